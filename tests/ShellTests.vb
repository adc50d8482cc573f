' With the Explorer, command interpreter and net stand-ins on PATH: the share list out, opening
' folders, clearing network sessions and moving a file.
Public Class ShellTests
    Implements IDisposable

    ''' <summary>
    ''' The path is passed to the programs the form starts through STUBS_REPORT, and each program
    ''' run adds one line to the file.
    ''' </summary>
    Private ReadOnly mReport As String = IO.Path.Combine(Desk.Root, "report.txt")

    Public Sub New()
        Clean()
        IO.Directory.CreateDirectory(Desk.Root)
        ' The report is emptied for each test, so the line counts that Reports waits for begin at
        ' zero.
        IO.File.WriteAllText(mReport, "")
        Environment.SetEnvironmentVariable("STUBS_REPORT", mReport)
    End Sub

    Private Shared Sub Clean()
        Desk.Remove("/localhost/t8a", "/localhost/t8b", "/localhost/t8c", "/localhost/t9docs", "/localhost/t9docs2", "/localhost/t11docs", "/localhost/_DeleteFiles")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Desk.CloseAll()
        Clean()
    End Sub

    ''' <summary>The stand-ins' reports so far, waiting a little for one that runs on its own.</summary>
    Private Function Reports(intCount As Integer) As String()
        ' Reports polls up to 50 times at 100 ms intervals, about five seconds, until the file has
        ' intCount lines. It then returns all lines even if fewer arrived, and the caller's
        ' assertion fails on the short array.
        For intTry As Integer = 1 To 50
            If IO.File.ReadAllLines(mReport).Length >= intCount Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return IO.File.ReadAllLines(mReport)
    End Function

    <Fact>
    Public Sub ShareListToClipboardAndTextLessExclusions()
        For Each strShare As String In {"t8a", "t8b", "t8c"}
            IO.Directory.CreateDirectory("/localhost/" & strShare)
        Next
        Dim objForm As frmFileCheck = Desk.StartOn("localhost")
        ' The exclusion "T8C" leaves out the t8c share, so excluded names are compared without
        ' regard to case.
        objForm.lstShaerExclusion.Items.Add("T8C")
        objForm.ChkKanma.Checked = True
        ' With ChkKanma on and "$" as the added text, each line takes the form ",<share>$".
        objForm.txtAddChar.Text = "$"
        Dim strFile As String = IO.Path.Combine(Desk.DeskTop, "ShareList(localhost).txt")
        IO.Directory.CreateDirectory(Desk.DeskTop)
        ' The file is filled with "old" first, so the equality check below shows that the text
        ' export overwrites it.
        IO.File.WriteAllText(strFile, "old")

        Desk.Run(Sub() objForm.objMenuShareListClipbord.PerformClick())
        Assert.Equal({"Clipbordへ出力しました."}, Desk.Messages)
        Dim strList As String = Clipboard.GetText()
        Desk.Run(Sub() objForm.objMenuShareListText.PerformClick())

        ' The text export writes in Shift-JIS the same text that the clipboard export produced.
        Assert.Equal(strList, IO.File.ReadAllText(strFile, Text.Encoding.GetEncoding("Shift-JIS")))
        Dim strLines() As String = strList.Split({vbNewLine}, StringSplitOptions.None)
        ' There is one line for each listed share except the excluded t8c, with no empty entry
        ' after the last line.
        Assert.Equal(objForm.lstShare.Items.Count - 1, strLines.Length)
        Assert.Contains(",t8a$", strLines)
        Assert.Contains(",t8b$", strLines)
        Assert.DoesNotContain(",t8c$", strLines)
    End Sub

    <Fact>
    Public Sub OpensTheShareTheFilesShareAndTheLogFolder()
        Desk.MakeFile("/localhost/t9docs/sub/a.txt")
        Desk.MakeFile("/localhost/t9docs2/b.txt")
        Dim objForm As frmFileCheck = Desk.StartOn("localhost")
        Desk.SelectItem(objForm.lstShare, "t9docs")
        objForm.objMenuOpenShare.PerformClick()
        Assert.Equal({"explorer.exe \\localhost\t9docs"}, Reports(1))

        ' A share whose name begins another's is not taken for it.
        Desk.ListFiles(objForm, "t9docs2")
        objForm.lstFile.SelectedIndex = 0
        objForm.objMenuFileOpenShare.PerformClick()
        ' Reports(2) returns every line so far, so index 1 is the second command run.
        Assert.Equal("explorer.exe \\localhost\t9docs2", Reports(2)(1))

        Desk.ListFiles(objForm, "t9docs")
        objForm.lstFile.SelectedIndex = 0
        objForm.objMenuFileOpenShare.PerformClick()
        Assert.Equal("explorer.exe \\localhost\t9docs", Reports(3)(2))

        ' After a server that lists no shares, the file's own folder is opened.
        objForm.txtServer.Text = Environment.MachineName
        objForm.cmdAdd.PerformClick()
        Desk.SelectItem(objForm.lstServer, Environment.MachineName)
        objForm.cmdGet.PerformClick()
        objForm.objMenuFileOpenShare.PerformClick()
        Assert.Equal("explorer.exe \\localhost\t9docs\sub", Reports(4)(3))

        objForm.ChkPutLog.Checked = True
        objForm.cmdOpenLog.PerformClick()
        ' The trailing "/" is trimmed from the base directory before "\log" is appended; opening
        ' the log folder also creates it.
        Assert.Equal("explorer.exe " & AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c) & "\log", Reports(5)(4))
        Assert.True(IO.Directory.Exists(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "log")))
    End Sub

    <Fact>
    Public Sub NetUseDeleteIsAskedAndRunOnce()
        IO.Directory.CreateDirectory("/localhost/t9docs")
        Dim objForm As frmFileCheck = Desk.StartOn("localhost")
        objForm.ChkNetUseDelete.Checked = True

        Desk.Scan(objForm, objForm.rdoAll)
        ' The net use prompt is answered Yes by Desk.Run, and the command runs once and reports
        ' its output line.
        Assert.Contains(Desk.Messages, Function(m) m.StartsWith("net use * /delete で"))
        Assert.Equal({"net use * /delete: there are no entries in the list."}, Reports(1))
        ' The batch file written to the temp folder for the command is gone after it runs.
        Assert.False(IO.File.Exists(IO.Path.Combine(IO.Path.GetTempPath(), "netusedelete.bat")))

        Desk.Scan(objForm, objForm.rdoAll)
        ' The second scan neither asks again nor runs the command, so the report still holds only
        ' one line.
        Assert.DoesNotContain(Desk.Messages, Function(m) m.StartsWith("net use * /delete で"))
        Assert.Single(Reports(1))
    End Sub

    ''' <summary>Lists t11docs in 不一致 mode and selects the row of sub\b.log.</summary>
    Private Shared Function SelectFileToMove() As frmFileCheck
        Desk.MakeFile("/localhost/t11docs/sub/b.log")
        Desk.MakeFile("/localhost/t11docs/a.log")
        Dim objForm As frmFileCheck = Desk.StartOn("localhost")
        objForm.rdoUnMatch.Checked = True
        Desk.ListFiles(objForm, "t11docs")
        ' The row is found by its path rather than by index, because the listing order is not
        ' fixed.
        objForm.lstFile.SelectedIndex = objForm.lstFile.Items.Cast(Of String).ToList.FindIndex(Function(r) r.Contains("\sub\b.log"))
        Return objForm
    End Function

    <Fact>
    Public Sub MovesTheSelectedFileUnderTheMoveTargetShare()
        ' This test creates the move-target share, and the next test leaves it out to check the
        ' failure path.
        IO.Directory.CreateDirectory("/localhost/_DeleteFiles")
        Dim objForm As frmFileCheck = SelectFileToMove()

        Desk.Run(Sub() objForm.objMenuFileMove.PerformClick())
        Assert.Empty(Desk.Messages)
        Assert.False(IO.File.Exists("/localhost/t11docs/sub/b.log"))
        ' The file goes under the target share, keeping its share name and subfolder:
        ' _DeleteFiles/t11docs/sub/b.log.
        Assert.True(IO.File.Exists("/localhost/_DeleteFiles/t11docs/sub/b.log"))
        ' The file count falls from 2 to 1, and the moved row leaves the list.
        Assert.Equal({"1"}, {objForm.txtNumFile.Text})
        Assert.DoesNotContain(objForm.lstFile.Items.Cast(Of String), Function(r) r.Contains("\sub\b.log"))
        Assert.Contains(" 移動:\\localhost\t11docs\sub\b.log -> \\localhost\_DeleteFiles\t11docs\sub\b.log", objForm.LstLog.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub AMoveTargetThatCannotBeReachedSaysSoAndKeepsTheFile()
        Dim objForm As frmFileCheck = SelectFileToMove()

        Desk.Run(Sub() objForm.objMenuFileMove.PerformClick())
        ' Without the _DeleteFiles folder, the move shows one connection message, the file stays
        ' in place, and both rows remain listed.
        Assert.StartsWith("ネットワーク.共有フォルダに接続できませんでした", Desk.Messages.Single)
        Assert.True(IO.File.Exists("/localhost/t11docs/sub/b.log"))
        Assert.Equal(2, objForm.lstFile.Items.Count)
    End Sub

End Class
