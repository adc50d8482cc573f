' Against the network stand-in: a server's shares, exclusions, one share's files and the full
' scan.
Public Class NetworkTests
    Implements IDisposable

    ''' <summary>
    ''' The machine's own name is used as a second server. The folder under its name stays empty
    ''' unless a test creates a share there.
    ''' </summary>
    Private Shared ReadOnly Host As String = Environment.MachineName

    Public Sub New()
        Clean()
    End Sub

    Private Shared Sub Clean()
        ' Each share is a folder under /<server>, as the MakeFile paths show, so deleting these
        ' folders removes every share the tests create.
        Desk.Remove("/localhost/t3docs", "/localhost/t3adm$", "/localhost/t5docs", "/localhost/t6docs", "/localhost/T6Skip",
                    "/localhost/_DeleteFiles", "/" & Host & "/t6more")
        ' The Host folder is deleted only when it is empty, so entries these tests did not create
        ' there are kept.
        If IO.Directory.Exists("/" & Host) AndAlso Not IO.Directory.EnumerateFileSystemEntries("/" & Host).Any Then IO.Directory.Delete("/" & Host)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Desk.CloseAll()
        Clean()
    End Sub

    <Fact>
    Public Sub ListsSharesLessAdminSharesWithCount()
        IO.Directory.CreateDirectory("/localhost/t3docs")
        IO.Directory.CreateDirectory("/localhost/t3adm$")
        Dim objForm As frmFileCheck = Desk.StartOn("localhost")

        Assert.Contains("t3docs", objForm.lstShare.Items.Cast(Of String))
        ' A share name ending in $ is kept out of the list, while the plain share next to it is
        ' listed.
        Assert.DoesNotContain("t3adm$", objForm.lstShare.Items.Cast(Of String))
        Assert.Equal(objForm.lstShare.Items.Count.ToString, objForm.txtNumShare.Text)
    End Sub

    <Fact>
    Public Sub EmptyFieldsAndAServerWithoutShares()
        ' No folders exist under Host, so the share list is empty and an error line naming the
        ' server is logged.
        Dim objForm As frmFileCheck = Desk.StartOn(Host)
        Assert.Empty(objForm.lstShare.Items)
        Assert.Contains(" ERROR:" & Host & " 取得できませんでした.", objForm.LstLog.Items.Cast(Of String))

        ' The .invalid domain never resolves, so the lookup fails; the form must stay visible and
        ' log the error rather than close.
        objForm.txtServer.Text = "nosuchhost.invalid"
        objForm.cmdAdd.PerformClick()
        Desk.SelectItem(objForm.lstServer, "nosuchhost.invalid")
        objForm.cmdGet.PerformClick()
        Assert.True(objForm.Visible)
        Assert.Contains(" ERROR:nosuchhost.invalid 取得できませんでした.", objForm.LstLog.Items.Cast(Of String))

        ' The checks show the order in which missing fields are reported. A missing password alone
        ' gives the password message. When the user name is missing as well, the user message
        ' wins. When the server is also missing, the server message wins. So the server is checked
        ' first, then the user, then the password.
        objForm.txtPassword.Text = ""
        objForm.cmdGet.PerformClick()
        Assert.Equal("パスワードが未設定", objForm.lblMessageStatus.Text)
        objForm.txtUser.Text = ""
        objForm.cmdGet.PerformClick()
        Assert.Equal("ユーザー名が未設定", objForm.lblMessageStatus.Text)
        ' cmdGet reads the current server from txtServerCurr, not from txtServer, so that is the
        ' field cleared here.
        objForm.txtServerCurr.Text = ""
        objForm.cmdGet.PerformClick()
        Assert.Equal("サーバーが未選択", objForm.lblMessageStatus.Text)
    End Sub

    <Fact>
    Public Sub ExclusionsAndMoveTarget()
        IO.Directory.CreateDirectory("/localhost/t3docs")
        IO.Directory.CreateDirectory("/localhost/_DeleteFiles")
        Dim objForm As frmFileCheck = Desk.StartOn("localhost")

        Desk.SelectItem(objForm.lstShare, "t3docs")
        objForm.cmdAddExclusion.PerformClick()
        ' The second click adds nothing, so a share already in the exclusion list is not added
        ' twice.
        objForm.cmdAddExclusion.PerformClick()
        Assert.Equal({"t3docs"}, objForm.lstShaerExclusion.Items.Cast(Of String))
        objForm.lstShaerExclusion.SelectedIndex = 0
        objForm.cmdDelExclusion.PerformClick()
        Assert.Empty(objForm.lstShaerExclusion.Items)

        objForm.txtShareMove.Text = ""
        Desk.SelectItem(objForm.lstShare, "_DeleteFiles")
        ' cmdSetMove copies the selected share's name into txtShareMove.
        objForm.cmdSetMove.PerformClick()
        Assert.Equal("_DeleteFiles", objForm.txtShareMove.Text)
    End Sub

    <Fact>
    Public Sub ShareFilesInRowLayoutOldOnesMarked()
        ' StartOn sets txtDayNum to 30. The 30-day file is therefore not marked, and only the
        ' 31-day file gets the "*" mark, so a file exactly at the limit does not count as old.
        Desk.MakeFile("/localhost/t5docs/new.txt", 30, 2048)
        Desk.MakeFile("/localhost/t5docs/sub/old.LOG", 31)
        Dim objForm As frmFileCheck = Desk.StartOn("localhost")
        Desk.SelectItem(objForm.lstShare, "t5docs")
        objForm.objMenuFileList.PerformClick()

        ' Each row is split on tabs into six fields: the mark and date, the padded path, the size
        ' in bytes, the date again, and two more fields. Sorting by path puts new.txt before
        ' sub\old.LOG.
        Dim strRows = objForm.lstFile.Items.Cast(Of String).Select(Function(r) r.Split(vbTab)).OrderBy(Function(r) r(1)).ToList
        Assert.Equal("2", objForm.txtNumFile.Text)
        Assert.Equal("\\localhost\t5docs\new.txt", strRows(0)(1).Trim)
        ' The first field starts with two spaces for a file within the limit and with " *" for an
        ' old one.
        Assert.Equal("  " & Now.AddDays(-30).ToString("yyyy/MM/dd"), strRows(0)(0))
        Assert.Equal("2048", strRows(0)(2))
        Assert.Equal(Now.AddDays(-30).ToString("yyyy/MM/dd"), strRows(0)(3))
        Assert.Equal(6, strRows(0).Length)
        Assert.Equal("\\localhost\t5docs\sub\old.LOG", strRows(1)(1).Trim)
        Assert.Equal(" *" & Now.AddDays(-31).ToString("yyyy/MM/dd"), strRows(1)(0))
        ' After the listing, the status label shows the file name taken from the path of the first
        ' row.
        Assert.Equal(basFile.pGetFilePathName2FileNameNet(objForm.lstFile.Items(0).Split(vbTab)(1).Trim), objForm.lblMessageStatus.Text)
    End Sub

    <Fact>
    Public Sub AShareThatIsGoneLogsItsError()
        IO.Directory.CreateDirectory("/localhost/t5docs")
        Dim objForm As frmFileCheck = Desk.StartOn("localhost")
        Desk.SelectItem(objForm.lstShare, "t5docs")
        ' The share is deleted after it is selected but before its files are read, so the read
        ' fails; the list stays empty and the UNC path is logged.
        IO.Directory.Delete("/localhost/t5docs")
        objForm.objMenuFileList.PerformClick()

        Assert.Empty(objForm.lstFile.Items)
        Assert.Contains(" ERROR:接続失敗:\\localhost\t5docs", objForm.LstLog.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub FullScanOverTwoServersInEachMode()
        ' The files cover each rule at once: a.TXT matches txt and b.log does not, T6Skip is
        ' excluded, _DeleteFiles is the move target, and e.log sits on the second server.
        Desk.MakeFile("/localhost/t6docs/a.TXT")
        Desk.MakeFile("/localhost/t6docs/b.log")
        Desk.MakeFile("/localhost/T6Skip/c.log")
        Desk.MakeFile("/localhost/_DeleteFiles/d.log")
        Desk.MakeFile("/" & Host & "/t6more/e.log")
        Dim objForm As frmFileCheck = Desk.StartOn("localhost")
        objForm.txtServer.Text = Host
        objForm.cmdAdd.PerformClick()
        ' The exclusion is the lowercase "t6skip" while the folder is T6Skip, so excluded names
        ' are compared without regard to case.
        objForm.lstShaerExclusion.Items.Add("t6skip")
        objForm.ChkPutLog.Checked = True

        ' In 不一致 mode only files whose extension is not in txtExtend are listed, so b.log and
        ' e.log appear; the excluded share and the move-target share are skipped on every server.
        Dim strFiles() As String = Desk.Scan(objForm, objForm.rdoUnMatch)
        Assert.Contains("\\localhost\t6docs\b.log", strFiles)
        Assert.Contains("\\" & Host & "\t6more\e.log", strFiles)
        Assert.DoesNotContain("\\localhost\t6docs\a.TXT", strFiles)
        Assert.DoesNotContain("\\localhost\_DeleteFiles\d.log", strFiles)
        Assert.DoesNotContain("\\localhost\T6Skip\c.log", strFiles)
        ' Only localhost has a _DeleteFiles share, so only localhost is listed as a server with a
        ' move target.
        Assert.Equal({"localhost"}, objForm.lstServerShareMove.Items.Cast(Of String))
        Dim strLog = objForm.LstLog.Items.Cast(Of String).ToList
        Assert.Contains(" ◆除外フォルダ:\\localhost\T6Skip", strLog)
        Assert.Contains(" ◆移動先フォルダ:\\localhost\_DeleteFiles", strLog)
        Assert.Contains(" [ \\localhost\t6docs ]", strLog)
        ' With ChkPutLog on, the log file named in txtFileLog, under the log folder of the base
        ' directory, holds exactly the lines of LstLog, written in Shift-JIS.
        Assert.Equal(strLog, IO.File.ReadAllLines(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "log", objForm.txtFileLog.Text), Text.Encoding.GetEncoding("Shift-JIS")))

        strFiles = Desk.Scan(objForm, objForm.rdoMatch)
        Assert.Contains("\\localhost\t6docs\a.TXT", strFiles)
        Assert.DoesNotContain("\\localhost\t6docs\b.log", strFiles)

        ' 全件 lists the move-target share's files as well, but the excluded share stays out of the
        ' list.
        strFiles = Desk.Scan(objForm, objForm.rdoAll)
        Assert.Contains("\\localhost\t6docs\a.TXT", strFiles)
        Assert.Contains("\\localhost\_DeleteFiles\d.log", strFiles)
        Assert.DoesNotContain("\\localhost\T6Skip\c.log", strFiles)
    End Sub

    <Fact>
    Public Sub AllListsExclusionsWithPutExclusionAndStopsBetweenShares()
        Desk.MakeFile("/localhost/T6Skip/c.log")
        Desk.MakeFile("/localhost/t6docs/a.txt")
        Dim objForm As frmFileCheck = Desk.StartOn("localhost")
        objForm.lstShaerExclusion.Items.Add("t6skip")
        objForm.ChkPutExclusion.Checked = True
        ' With ChkPutExclusion set, 全件 also lists the files of a share in the exclusion list.
        Assert.Contains("\\localhost\T6Skip\c.log", Desk.Scan(objForm, objForm.rdoAll))

        ' With the "T6SKIP_all" entry added, the share is left out even though ChkPutExclusion is
        ' still set.
        objForm.lstShaerExclusion.Items.Add("T6SKIP_all")
        Assert.DoesNotContain("\\localhost\T6Skip\c.log", Desk.Scan(objForm, objForm.rdoAll))

        Dim strFirst As String = Nothing
        ' The scan selects each share in lstShare in turn. While cmdStop is visible and enabled,
        ' this handler records the share and clicks stop, so the scan halts at the first share it
        ' selects.
        AddHandler objForm.lstShare.SelectedIndexChanged, Sub()
                                                              If objForm.cmdStop.Visible AndAlso objForm.cmdStop.Enabled Then
                                                                  strFirst = objForm.lstShare.Text
                                                                  objForm.cmdStop.PerformClick()
                                                              End If
                                                          End Sub
        Desk.Scan(objForm, objForm.rdoAll)
        ' The stop is logged with the UNC path of the share at which the scan halted.
        Assert.Contains(" 処理を中止しました. [ \\localhost\" & strFirst & " ] ", objForm.LstLog.Items.Cast(Of String))
    End Sub
End Class
