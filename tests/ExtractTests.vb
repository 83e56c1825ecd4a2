Public Class ExtractTests
    Implements IDisposable

    Private ReadOnly dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    Private ReadOnly form As MainForm = My.MyProject.Forms.MainForm
    Private ReadOnly hostBytes() As Byte = Text.Encoding.ASCII.GetBytes("host's own bytes")

    Public Sub Dispose() Implements IDisposable.Dispose
        My.Settings.vacateHost = False
        My.Settings.quickWritePath = ""
        form.quickModeCheckBox.Checked = False
        Directory.Delete(dir, True)
    End Sub

    'Host layout: host bytes, start tag and 0, hidden bytes inverted, stop tag and 0, extension inverted
    Private Function makeHost(ByVal hidden() As Byte, ByVal extension As String) As FileInfo
        Dim inverted = Function(b() As Byte) Array.ConvertAll(b, Function(x) CByte(255 - x))
        Dim stream As New MemoryStream()
        For Each part In {hostBytes, Text.Encoding.ASCII.GetBytes("&)($#^@*#^(" & vbNullChar), inverted(hidden),
                          Text.Encoding.ASCII.GetBytes("$#&)*@&(#^*" & vbNullChar), inverted(Text.Encoding.ASCII.GetBytes(extension))}
            stream.Write(part, 0, part.Length)
        Next
        File.WriteAllBytes(Path.Combine(dir, "host.jpg"), stream.ToArray())
        Return New FileInfo(Path.Combine(dir, "host.jpg"))
    End Function

    'Presses OK in the next dialogs or message boxes, as a user would
    Private Sub answerNextDialog(Optional ByVal count As Integer = 1)
        Dim answer As New Timer With {.Interval = 200}
        AddHandler answer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms
                                        If f.AcceptButton IsNot Nothing Then
                                            count -= 1
                                            If count = 0 Then answer.Stop()
                                            f.AcceptButton.PerformClick()
                                            Return
                                        End If
                                    Next
                                End Sub
        answer.Start()
    End Sub

    <Fact>
    Public Sub DialogModeSavesUnderDetectedExtension()
        Dim host = makeHost({1, 2, 0, 255}, ".png")
        form.extractFileDialog.InitialDirectory = dir
        answerNextDialog()
        Extract.extractFile(host)
        Assert.Equal(New Byte() {1, 2, 0, 255}, File.ReadAllBytes(Path.Combine(dir, "host - extracted.png")))
        Assert.Contains("Extraction Successful!", form.logBox.Text)
    End Sub

    <Fact>
    Public Sub QuickModeWritesBesideHostThenNumbersThenIntoQuickWritePath()
        Dim host = makeHost({7, 8, 9}, ".txt")
        Assert.Equal(Path.Combine(dir, "host - extracted.txt"), Extract.extractFile(host, True))
        Assert.Equal(New Byte() {7, 8, 9}, File.ReadAllBytes(Path.Combine(dir, "host - extracted.txt")))
        Extract.extractFile(host, True)
        Assert.Equal(New Byte() {7, 8, 9}, File.ReadAllBytes(Path.Combine(dir, "host - extracted (1).txt")))
        My.Settings.quickWritePath = Directory.CreateDirectory(Path.Combine(dir, "out")).FullName
        Extract.extractFile(host, True)
        Assert.Equal(New Byte() {7, 8, 9}, File.ReadAllBytes(Path.Combine(dir, "out", "host - extracted.txt")))
    End Sub

    <Fact>
    Public Sub VacateHostWritesHostWithoutHiddenFile()
        My.Settings.vacateHost = True
        Extract.extractFile(makeHost({7, 8, 9}, ".txt"), True)
        Assert.Equal(hostBytes, File.ReadAllBytes(Path.Combine(dir, "host - empty.jpg")))
    End Sub

    <Fact>
    Public Sub HostWithoutHiddenFileWritesNothing()
        File.WriteAllBytes(Path.Combine(dir, "plain.jpg"), hostBytes)
        answerNextDialog()
        Extract.extractFile(New FileInfo(Path.Combine(dir, "plain.jpg")), True)
        Assert.Contains("ERROR: No hidden file was detected.", form.logBox.Text)
        Assert.Single(Directory.GetFiles(dir))
    End Sub

    <Fact>
    Public Sub ExtractButtonExtractsChosenHostInQuickMode()
        form.openHostDialog.FileName = makeHost({7, 8, 9}, ".txt").FullName
        form.quickModeCheckBox.Checked = True
        form.Show()
        answerNextDialog()
        form.extractButton.PerformClick()
        Assert.Equal(New Byte() {7, 8, 9}, File.ReadAllBytes(Path.Combine(dir, "host - extracted.txt")))
    End Sub

    <Fact>
    Public Sub HiddenArchiveUnpacksIntoChosenFolder()
        File.WriteAllText(Path.Combine(dir, "a.txt"), "first")
        File.WriteAllText(Path.Combine(dir, "b.txt"), "second")
        Process.Start(New ProcessStartInfo("gcab", "-c -n archive.cab a.txt b.txt") With {.WorkingDirectory = dir, .UseShellExecute = False}).WaitForExit()
        Dim chosen = Directory.CreateDirectory(Path.Combine(dir, "chosen")).FullName
        form.folderBrowserDialog1.SelectedPath = chosen
        answerNextDialog()
        Extract.extractFile(makeHost(File.ReadAllBytes(Path.Combine(dir, "archive.cab")), ".1"))
        Assert.Equal("first", File.ReadAllText(Path.Combine(chosen, "a.txt")))
        Assert.Equal("second", File.ReadAllText(Path.Combine(chosen, "b.txt")))
        Assert.Matches("a\.txt\s+b\.txt|b\.txt\s+a\.txt", form.logBox.Text)
    End Sub

    <Fact>
    Public Sub DamagedArchiveLogsTheError()
        Dim chosen = Directory.CreateDirectory(Path.Combine(dir, "chosen")).FullName
        form.folderBrowserDialog1.SelectedPath = chosen
        answerNextDialog(2)
        Extract.extractFile(makeHost({1, 2, 3}, ".1"))
        Assert.Contains("ERROR: extract.exe could not unpack", form.logBox.Text)
        Assert.Empty(Directory.GetFiles(chosen))
    End Sub

End Class
