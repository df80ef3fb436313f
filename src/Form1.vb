''' <summary>
''' A form that adds a launch entry for the add-on DLL to a simulator's dll.xml in the user's
''' roaming AppData folder. The button handler works in stages: it picks a relative path from the
''' combo box, creates a minimal dll.xml if none exists, and copies it line by line into a temp
''' file, inserting the entry before the closing root tag. If the name was not already present, it
''' keeps the old file as dll.xml.bak and copies the temp file over the original.
''' </summary>
Public Class Form1

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.CenterToScreen()
        With Me.ComboBox1
            .Items.Add("FSX")
            .Items.Add("P3D")
            .Items.Add("P3DV2")
            ' Preselects the first entry so the button works without a user choice.
            .Text = "FSX"
        End With
    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' The add-on name is used both to detect an existing entry and to build the Name and Path
        ' elements.
        Dim SyvivoDLL As String = "CMeteoXml"
        Dim PathXML As String = Nothing

        If ComboBox1.Text = "FSX" Then
            PathXML = "\Microsoft\FSX\dll.xml"
        End If
        If ComboBox1.Text = "P3D" Then
            PathXML = "\Lockheed Martin\Prepar3D\dll.xml"
        End If
        If ComboBox1.Text = "P3DV2" Then
            PathXML = "\Lockheed Martin\Prepar3D v2\dll.xml"
        End If
        If ComboBox1.Text = "STEAM" Then
            PathXML = "\Microsoft\FSX\dll.xml"
        End If

        Dim PathXMLDLL As String = ""
        Dim xTrovato As Boolean = False
        Try
            ' If the combo text matches no branch above, PathXML stays Nothing and .Trim throws;
            ' the Catch then reports the error and stops.
            PathXMLDLL = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            PathXMLDLL = PathXMLDLL & PathXML.Trim
        Catch ex As Exception
            MessageBox.Show("Error: " & ex.Message)
            Exit Sub
        End Try

        Dim TempFile As System.IO.StreamWriter = Nothing
        Try
            'File temporaneo
            Dim PathTemp As String = My.Computer.FileSystem.GetTempFileName.Trim
            TempFile = My.Computer.FileSystem.OpenTextFileWriter(PathTemp, False)


            ' Writes a minimal launch document whose only content is the closing root tag, so the
            ' scan below always has a point at which to insert.
            If Not My.Computer.FileSystem.FileExists(PathXMLDLL.Trim) Then
                Dim XXMLNoex As IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(PathXMLDLL.Trim, False)
                XXMLNoex.WriteLine("<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "Windows-1252" & Chr(34) & "?>")
                XXMLNoex.WriteLine("")
                XXMLNoex.WriteLine("<SimBase.Document Type=" & Chr(34) & "Launch" & Chr(34) & " version=" & Chr(34) & "1,0" & Chr(34) & ">")
                XXMLNoex.WriteLine("   <Descr>Launch</Descr>")
                XXMLNoex.WriteLine("   <Filename>dll.xml</Filename>")
                XXMLNoex.WriteLine("   <Disabled>False</Disabled>")
                XXMLNoex.WriteLine("   <Launch.ManualLoad>False</Launch.ManualLoad>")
                XXMLNoex.WriteLine("")
                XXMLNoex.WriteLine("</SimBase.Document>")
                XXMLNoex.Close()
            End If


            'Apro file dll.xml
            Using XXML As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(PathXMLDLL.Trim, System.Text.Encoding.GetEncoding(1252))
                ' The reader uses code page 1252, which matches the encoding declared in the
                ' generated header.
                Dim tstLine As String

                'Cerco
                Do While Not XXML.EndOfStream
                    tstLine = XXML.ReadLine
                    ' A match anywhere in a line counts, so the name appearing in any element or
                    ' comment marks the entry as present.
                    If tstLine.Contains(SyvivoDLL.Trim) = True Then
                        xTrovato = True
                    End If
                    ' Detection is progressive. If the name appears only after the closing tag,
                    ' the entry has already been inserted by then, and the later match then blocks
                    ' the replacement.
                    If tstLine.Contains("</SimBase.Document>") And xTrovato = False Then
                        TempFile.WriteLine("")
                        TempFile.WriteLine("   <Launch.Addon>")
                        TempFile.WriteLine("      <Name>" & SyvivoDLL.Trim & "</Name>")
                        TempFile.WriteLine("      <Disabled>False</Disabled>")
                        TempFile.WriteLine("      <Path>.\" & SyvivoDLL.Trim & ".dll</Path>")
                        TempFile.WriteLine("   </Launch.Addon>")
                        TempFile.WriteLine("")
                        TempFile.WriteLine(tstLine)
                    Else
                        TempFile.WriteLine(tstLine)
                    End If
                Loop
                ' The temp writer must be closed before PathTemp is copied over the original.
                TempFile.Close()
                XXML.Close()
            End Using

            'Se non trovato leggo il file temporaneo e lo salvo sul file originale
            If xTrovato = False Then
                'DLL NON TROVATA
                'cancello vecchio file .bak
                If My.Computer.FileSystem.FileExists(PathXMLDLL.Trim & ".bak") = True Then
                    ' RenameFile fails if a file with the new name exists, so any old backup is
                    ' deleted first.
                    My.Computer.FileSystem.DeleteFile(PathXMLDLL.Trim & ".bak")
                End If
                'Rinonimo file
                My.Computer.FileSystem.RenameFile(PathXMLDLL.Trim, "dll.xml.bak")
                'Copio file temporaneo sul file origianale
                My.Computer.FileSystem.CopyFile(PathTemp, My.Computer.FileSystem.GetParentPath(PathXMLDLL) & "\dll.xml")
                MsgBox(SyvivoDLL & vbCrLf & "back file: dll.xml.bak", MsgBoxStyle.Information)
            End If
            'cancello file temporaneo
            My.Computer.FileSystem.DeleteFile(PathTemp)

            ' The form closes after success whether or not an entry was added.
            Me.Close()

        Catch ex As Exception
            ' On failure the temp file is left in place, and the original may already have been
            ' renamed.
            If TempFile IsNot Nothing Then TempFile.Close()
            MessageBox.Show(ex.Message)
        End Try


    End Sub


    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click

    End Sub
End Class
