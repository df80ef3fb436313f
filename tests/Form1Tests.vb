' Drives Form1 as the program does: shown, a version chosen, Patch clicked. Roaming AppData is
' XDG_CONFIG_HOME under Mono, pointed at a new folder for each test.
Public Class Form1Tests
    ''' <summary>
    ''' A fresh random folder name under the temp path; it is not created here, so a test that never
    ''' calls Folder still finds it missing.
    ''' </summary>
    Private ReadOnly AppData As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' The '|' marks line breaks; the tests split on it to compare whole lines.
    ''' </summary>
    Private Const Entry As String = "   <Launch.Addon>|      <Name>CMeteoXml</Name>|      <Disabled>False</Disabled>|      <Path>.\CMeteoXml.dll</Path>|   </Launch.Addon>"

    Public Sub New()
        ' xUnit builds a new instance for each test, so each test gets its own AppData root.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", AppData)
    End Sub

    ''' <summary>
    ''' CreateDirectory also creates intermediate folders, so "Lockheed Martin/Prepar3D" yields both
    ''' levels.
    ''' </summary>
    Private Function Folder(version As String) As String
        Dim result = Path.Combine(AppData, version)
        Directory.CreateDirectory(result)
        Return result
    End Function

    ' Shows Form1, chooses the version and presses Patch; every message box the job opens is
    ' closed by a timer. Returns the form and how many boxes were shown.
    Private Function Patch(version As String, ByRef boxes As Integer) As Form1
        Dim form As New Form1()
        form.Show()
        form.Controls("ComboBox1").Text = version
        Dim shown = 0
        ' The click runs synchronously, and a message box runs its own message loop, so this timer
        ' still ticks while a box waits. Each tick closes every form except the one under test and
        ' counts it as a box.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If open IsNot form Then shown += 1 : open.Close()
                                   Next
                               End Sub
        timer.Start()
        CType(form.Controls("Button1"), Button).PerformClick()
        ' Disposed only after PerformClick returns, so boxes opened later are neither closed nor
        ' counted.
        timer.Dispose()
        boxes = shown
        Return form
    End Function

    <Fact>
    Public Sub OffersTheVersionsWithFsxChosen()
        Dim form As New Form1()
        form.Show()
        Dim combo = CType(form.Controls("ComboBox1"), ComboBox)
        ' Order matters: the items must appear exactly in this sequence.
        Assert.Equal({"FSX", "P3D", "P3DV2"}, combo.Items.Cast(Of String)())
        Assert.Equal("FSX", combo.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub InsertsTheEntryBeforeTheClosingTagAndKeepsTheOldFile()
        Dim dir = Folder("Lockheed Martin/Prepar3D")
        ' The list declares Windows-1252; an accented path in it must come through unchanged.
        Dim latin = Text.Encoding.GetEncoding(1252)
        ' The file uses LF endings and holds one other addon, so the patch must add to it rather
        ' than replace it.
        Dim old = "<SimBase.Document Type=""Launch"">" & vbLf & "   <Launch.Addon><Path>C:\Café\Other.dll</Path></Launch.Addon>" & vbLf & "</SimBase.Document>" & vbLf
        File.WriteAllText(Path.Combine(dir, "dll.xml"), old, latin)
        File.WriteAllText(Path.Combine(dir, "dll.xml.bak"), "older backup")
        Dim boxes As Integer
        Dim form = Patch("P3D", boxes)
        ' The new entry sits between blank lines just above the closing tag. ReadAllLines drops
        ' the final line break.
        Dim expected = ("<SimBase.Document Type=""Launch"">|   <Launch.Addon><Path>C:\Café\Other.dll</Path></Launch.Addon>||" & Entry & "||</SimBase.Document>").Split("|"c)
        Assert.Equal(expected, File.ReadAllLines(Path.Combine(dir, "dll.xml")))
        ' The old backup is overwritten with the previous list, byte for byte in Windows-1252.
        Assert.Equal(old, File.ReadAllText(Path.Combine(dir, "dll.xml.bak"), latin))
        Assert.Equal(1, boxes)
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub LeavesAListThatHoldsTheAddonAsItWas()
        Dim dir = Folder("Lockheed Martin/Prepar3D v2")
        ' The addon's DLL is already listed, so no write, backup or box is expected.
        Dim old = "<SimBase.Document>" & vbCrLf & "<Path>CMeteoXml.dll</Path>" & vbCrLf & "</SimBase.Document>" & vbCrLf
        File.WriteAllText(Path.Combine(dir, "dll.xml"), old)
        Dim boxes As Integer
        Patch("P3DV2", boxes)
        Assert.Equal(old, File.ReadAllText(Path.Combine(dir, "dll.xml")))
        Assert.False(File.Exists(Path.Combine(dir, "dll.xml.bak")))
        Assert.Equal(0, boxes)
    End Sub

    <Fact>
    Public Sub WritesTheSkeletonWhenThereIsNoList()
        Dim dir = Folder("Microsoft/FSX")
        Dim boxes As Integer
        Patch("FSX", boxes)
        Dim lines = File.ReadAllLines(Path.Combine(dir, "dll.xml"))
        ' The root tag is the third line, after two header lines.
        Assert.Equal("<SimBase.Document Type=""Launch"" version=""1,0"">", lines(2))
        Assert.Equal(("   <Launch.ManualLoad>False</Launch.ManualLoad>|||" & Entry & "||</SimBase.Document>").Split("|"c), lines.Skip(6))
        Assert.Equal(9, File.ReadAllLines(Path.Combine(dir, "dll.xml.bak")).Length)
    End Sub

    <Fact>
    Public Sub ShowsAnErrorWhenTheSimulatorFolderIsMissing()
        Dim boxes As Integer
        Dim form = Patch("FSX", boxes)
        Assert.Equal(1, boxes)
        ' Reporting the missing folder must not create it as a side effect.
        Assert.False(Directory.Exists(AppData))
        ' On this error the form stays open, unlike a successful patch.
        Assert.False(form.IsDisposed)
        form.Close()
    End Sub
End Class
