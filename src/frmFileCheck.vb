' Windows form that keeps saved lists of servers and excluded shares, looks up each server's
' shares, lists their files by an extension mode, marks files older than a day count, and exports
' the rows to an Excel workbook on the desktop. Load reads the form state, server list, exclusion
' list and settings file, and FormClosing writes them back. A scan runs GetFileExclusion, which
' calls GetShare, connects to each share, lists its files and hands them to ChkFile2AddFileList,
' which writes tab-separated rows into lstFile. The export, file move and folder-open menus split
' those rows again. mbolEvents keeps handlers from re-entering while Application.DoEvents pumps
' the UI, and mbolStop carries a 中断 click into the scan loops.
Imports System.Drawing
Imports System.IO
Imports Microsoft
Imports Microsoft.Office
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop

Public Class frmFileCheck
    ''' <summary>
    ''' Set by the first Shown event, so the activation and focus steps in frmFileCheck_Shown run
    ''' only once per form instance.
    ''' </summary>
    Private mbolShown As Boolean = False                        ' ロードされたか
    ''' <summary>
    ''' Re-entrancy guard. Handlers that start long work set it and return early when it is already
    ''' set, because Application.DoEvents inside that work lets further clicks run.
    ''' LstFile_SelectedIndexChanged also ignores events while it is set, and ObjMenuFileMove sets
    ''' it briefly around a row removal.
    ''' </summary>
    Private mbolEvents As Boolean = False                       ' イベント制御
    ''' <summary>
    ''' Set by cmdStop, read between shares and between servers in GetFileExclusion, and cleared at
    ''' the end of that method and again when the full scan's export has ended.
    ''' </summary>
    Private mbolStop As Boolean = False                         ' 処理中止ON/OFF
    ''' <summary>
    ''' True only while cmdSerchFilesAll runs its scan and export. While it is set, putFileListExcel
    ''' sends its errors and its file-in-use notice to LstLog instead of a message box, and it skips
    ''' the prompt to open the workbook.
    ''' </summary>
    Private mbolSerchAll As Boolean = False                     ' 全件かON/OFF
    ''' <summary>
    ''' Counts runs of the net use batch in StartNetUseDelete. GetFileExclusion and SetShareFileList
    ''' offer the deletion prompt only while it is 0, so once a run has been counted the prompt does
    ''' not appear again on this form.
    ''' </summary>
    Private mintNetUseDeleteCount As Integer = 0                ' 切断フラグ
    ''' <summary>
    ''' Full \\server\share paths of the shares last returned by GetShare, kept in the order the
    ''' lookup returned them. Unlike lstShare it is not sorted, so its indexes do not line up with
    ''' lstShare's. ObjMenuFileOpenShare searches it to map a file to its share.
    ''' </summary>
    Private mShare() As String = Nothing                        ' 共有フォルダリスト
    ''' <summary>
    ''' Marker written before the date of a listed file older than the day count. lstFile_DrawItem
    ''' shades rows that contain it, and putFileListExcel copies it into column G.
    ''' </summary>
    Private Const mFileOldMark As String = "*"
    ''' <summary>
    ''' Sentinel passed to GetFileExclusion meaning every server in lstServer is scanned, rather
    ''' than the single server at that index.
    ''' </summary>
    Private mListAll As Integer = -1
    ''' <summary>
    ''' Each header goes into lblMsgFileHead.Text when its mode is chosen and then into the Excel
    ''' file name, for example ShareFilesAll.xlsx, so each mode writes its own workbook.
    ''' </summary>
    Private Const mMSG_FILE_HEADER_ALL As String = "All"        ' 全件報告
    Private Const mMSG_FILE_HEADER_MATCH As String = "Match"    ' 一致報告
    Private Const mMSG_FILE_HEADER_UNMATCH As String = "UnMatch" ' 不一致報告

    ''' <summary>
    ''' 終了処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmFileCheck_FormClosing(
        sender As Object,
        e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' フォームの状態を保存
        Call basCommForm.pGetSaveFormSetting(basComm.eGetSave.eSave, Me, True, False, True, False, False, False, False)
        ' 調査対象サーバー・一覧を保存
        Call GetSaveServerList(basComm.eGetSave.eSave)
        ' 除外フォルダ一覧を保存
        Call GetSaveShareExclusionList(basComm.eGetSave.eSave)
        ' 設定情報を保存
        Call GetSaveFormSetting(basComm.eGetSave.eSave)
    End Sub

    ''' <summary>
    ''' 初期処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FrmFileCheck_Load(
        ByVal sender As System.Object,
        ByVal e As System.EventArgs) Handles Me.Load

        ' フォームの状態を設定
        Call basCommForm.pGetSaveFormSetting(basComm.eGetSave.eGet, Me, False, False, True, False, False, False, False)
        ' 調査対象サーバ―・一覧を設定
        Call GetSaveServerList(basComm.eGetSave.eGet)
        ' 除外フォルダ一覧を設定
        Call GetSaveShareExclusionList(basComm.eGetSave.eGet)
        ' フォームの状態を設定
        Call GetSaveFormSetting(basComm.eGetSave.eGet)

        ' タイトル表示
        Me.Text = Me.Text & " ver:" & basComm.pGetAppVersion(True)

        ' contraol
        Me.lblMessage.Visible = False
        ' The message label, stop button, mode header and progress bar start hidden. The scan and
        ' export handlers show them only while they run.
        Me.lblMessageStatus.Text = ""
        Me.cmdStop.Visible = False
        Me.lblMsgFileHead.Visible = False
        Me.objProgressBar.Visible = False

        ' OwnerDraw指定(fix)
        Me.lstFile.DrawMode = DrawMode.OwnerDrawFixed
        ' Both lists are owner-drawn so that lstFile_DrawItem and LstLog_DrawItem can shade
        ' old-file rows and error rows. Fixed mode gives every row the same height.
        Me.LstLog.DrawMode = DrawMode.OwnerDrawFixed

        ' 調査対象サーバー選択リスト非表示
        If basComm.pGetUserName().ToLower = "devuser01" Then
            ' lstServerShareMove, which 不一致 scans fill with the servers that hold the
            ' move-destination share, is shown only when the current user name, in lower case,
            ' equals one fixed name.
            lstServerShareMove.Visible = True
        Else
            lstServerShareMove.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Form表示処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmFileCheck_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If mbolShown Then Exit Sub
        mbolShown = True

        ' Activating, pumping pending messages and then focusing brings the window to the front
        ' once loading has finished.
        Me.Activate()
        Application.DoEvents()
        Me.Focus()
    End Sub

    ''' <summary>
    ''' 調査対象サーバー・追加
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CmdAdd_Click(
        sender As Object,
        e As System.EventArgs) Handles cmdAdd.Click

        ' An empty server box adds nothing. Otherwise the typed name goes into lstServer through
        ' pAddListBoxItem, and the box is cleared for the next entry.
        If Me.txtServer.Text.Length = 0 Then
            Exit Sub
        End If

        ' ListBox書き込み
        Call basCommForm.pAddListBoxItem(Me.txtServer.Text, Me.lstServer, True, False, False, False, False, False, True)
        Me.txtServer.Text = ""
    End Sub

    ''' <summary>
    ''' 調査対象サーバー・削除
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CmdDel_Click(sender As Object, e As System.EventArgs) Handles cmdDel.Click

        ' With no items, or with no selected server, there is nothing to delete.
        If Me.lstServer.Items.Count = 0 Then
            Exit Sub
        End If

        If Me.lstServer.SelectedIndex = -1 Then
            Exit Sub
        End If
        ' Items.Remove removes the first item equal to the selected text. The selection is then
        ' cleared so that no stale row stays selected.
        Me.lstServer.Items.Remove(Me.lstServer.Text)
        Me.lstServer.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' 除外リスト設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CmdAddExclusion_Click(
        sender As Object,
        e As System.EventArgs) Handles cmdAddExclusion.Click

        ' Needs a share selected from the last GetShare lookup. Only the bare share name is added,
        ' and GetFileExclusion and PutShareList later compare it in lower case.
        If Me.lstShare.Items.Count = 0 Then
            Exit Sub
        End If

        If Me.lstShare.SelectedIndex = -1 Then
            Exit Sub
        End If

        ' ListBox書き込み
        Call basCommForm.pAddListBoxItem(Me.lstShare.Text, Me.lstShaerExclusion, True, False, False, False, False, False, True)
    End Sub

    ''' <summary>
    ''' 移動先共有フォルダパス設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CmdSetMove_Click(
        sender As Object,
        e As System.EventArgs) Handles cmdSetMove.Click

        ' Needs a share selected from the last lookup before a destination can be taken.
        If Me.lstShare.Items.Count = 0 Then
            Exit Sub
        End If

        If Me.lstShare.SelectedIndex = -1 Then
            Exit Sub
        End If

        ' Only the share name is taken. ObjMenuFileMove builds the destination as \\server\<this
        ' name>\..., and 不一致 scans skip any share with this name.
        Me.txtShareMove.Text = Me.lstShare.Text

    End Sub

    ''' <summary>
    ''' 処理除外リスト・削除
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CmdDelExclusion_Click(
        sender As Object,
        e As System.EventArgs) Handles cmdDelExclusion.Click

        ' Deletion needs at least one entry and a selected one.
        If Me.lstShaerExclusion.Items.Count = 0 Then
            Exit Sub
        End If

        If Me.lstShaerExclusion.SelectedIndex = -1 Then
            Exit Sub
        End If

        ' Removal is by text, so the first entry equal to the selected text goes.
        Me.lstShaerExclusion.Items.Remove(Me.lstShaerExclusion.Text)
        Me.lstShaerExclusion.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' 共有リスト・作成
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CmdGet_Click(
        sender As Object,
        e As System.EventArgs) Handles cmdGet.Click

        ' The checks run in the order server, user, password. The first missing value is reported
        ' in lblMessageStatus and gets the focus, and no lookup runs.
        lblMessageStatus.Text = ""
        If Me.txtServerCurr.Text.Length = 0 Then
            Me.lblMessageStatus.Text = "サーバーが未選択"
            Me.lstServer.Focus()

        ElseIf Me.txtUser.Text.Length = 0 Then
            Me.lblMessageStatus.Text = "ユーザー名が未設定"
            Me.txtUser.Focus()

        ElseIf Me.txtPassword.Text.Length = 0 Then
            Me.lblMessageStatus.Text = "パスワードが未設定"
            Me.txtPassword.Focus()

        Else
            ' Returns when another long task holds the guard. The guard is released after GetShare
            ' whether or not the lookup found any shares.
            If mbolEvents Then Exit Sub
            mbolEvents = True

            Call basCommForm.pShowMessageLabel(Me, Me.lblMessage, True, Me.txtServerCurr.Text & " : 取得中です...", 3)
            Call basCommForm.pEnabledCommandBoutton(Me, False, False, True)

            ' Fills lstShare and mShare for the current server only. No share is connected or
            ' scanned here.
            Me.GetShare(Me.txtServerCurr.Text)

            Call basCommForm.pEnabledCommandBoutton(Me, True, False, True)
            Call basCommForm.pShowMessageLabel(Me, Me.lblMessage, False, "取得中です...", 3)
            lblMessageStatus.Text = ""

            mbolEvents = False
        End If
    End Sub

    ''' <summary>
    ''' ファイルリスト・作成(内部)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdSerchFilesAll_Click(sender As System.Object, e As System.EventArgs) Handles cmdSerchFilesAll.Click
        ' The guard is taken before the confirm dialog and released at the end on both the Yes
        ' path and the No path.
        If mbolEvents Then Exit Sub
        mbolEvents = True

        Dim strMsg As String = ""
        Dim intMode As MsgBoxResult = MsgBoxResult.No
        ' An empty file list starts the scan at once. A filled list asks first, because the scan
        ' clears lstFile and LstLog.
        If Me.lstFile.Items.Count = 0 Then
            intMode = MsgBoxResult.Yes
        Else
            strMsg = "検索済みです." & vbCrLf & "再検索しますか?"
            intMode = MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        End If
        If intMode = MsgBoxResult.Yes Then

            Call basCommForm.pShowMessageLabel(Me, Me.lblMessage, True, "準備中です...", 3)
            Call basCommForm.pEnabledCommandBoutton(Me, False, False, True)

            ' Places the stop button below lblMessage, lower by half its own height, and centres
            ' it on the form width. For example, a label bottom of 200 and a button height of 30
            ' give a Top of 215.
            Me.cmdStop.Top = ((Me.lblMessage.Top + Me.lblMessage.Height) + (Me.cmdStop.Height / 2))
            Me.cmdStop.Left = ((Me.Width / 2) - (Me.cmdStop.Width / 2))

            Me.cmdStop.Visible = True
            Me.cmdStop.Enabled = True

            ' Set before GetFileExclusion so that putFileListExcel, called after it, reports its
            ' problems into LstLog instead of showing dialogs.
            mbolSerchAll = True
            Application.DoEvents()

            ' Passing mListAll makes the scan cover every server in lstServer.
            Call GetFileExclusion(Me.mListAll)

            Call basCommForm.pShowMessageLabel(Me, Me.lblMessage, True, "ファイル出力中です...", 3)
            ' The export runs even when the scan was stopped, so the rows gathered so far are
            ' still written.
            Call Me.putFileListExcel()

            Me.cmdStop.Visible = False
            ' A click on 中断 during the export must not stop the next scan.
            mbolStop = False

            Call basCommForm.pEnabledCommandBoutton(Me, True, False, True)
            Call basCommForm.pShowMessageLabel(Me, Me.lblMessage, False, "取得中です...", 3)
            lblMessageStatus.Text = ""

            ' Cleared only after the export, because putFileListExcel reads it to pick its
            ' reporting style.
            mbolSerchAll = False
        End If
        mbolEvents = False
    End Sub

    ''' <summary>
    ''' ファイル出力
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CmdFilePut_Click(
        sender As Object,
        e As System.EventArgs) Handles cmdFilePut.Click

        ' Export needs at least one listed row. The guard keeps it from starting while a scan or
        ' another export is running.
        If Me.lstFile.Items.Count = 0 Then
            Exit Sub
        End If

        If mbolEvents Then Exit Sub
        mbolEvents = True

        Call basCommForm.pShowMessageLabel(Me, Me.lblMessage, True, "準備中です...", 3)
        Call basCommForm.pEnabledCommandBoutton(Me, False, False, True)

        ' mbolSerchAll is False on this path, so problems are shown in dialogs and, on success,
        ' the user is asked whether to open the workbook.
        Call Me.putFileListExcel()

        Call basCommForm.pEnabledCommandBoutton(Me, True, False, True)
        Call basCommForm.pShowMessageLabel(Me, Me.lblMessage, False, "取得中です...", 3)
        lblMessageStatus.Text = ""
        mbolEvents = False
    End Sub


    ''' <summary>
    ''' 閉じる
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CmdClose_Click(
        sender As Object,
        e As System.EventArgs) Handles cmdClose.Click

        Me.Close()
    End Sub

    ''' <summary>
    ''' ログフォルダを開く
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CmdOpenLog_Click(
        sender As Object,
        e As System.EventArgs) Handles cmdOpenLog.Click

        ' GetFolderLog also creates the log folder, so Explorer opens an existing folder even
        ' before any log has been written.
        Dim strFolder As String = Me.GetFolderLog()

        Call basFile.pOpenExploer(strFolder)

    End Sub

    ''' <summary>
    ''' 処理を中断する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CmdStop_Click(
        sender As Object,
        e As System.EventArgs) Handles cmdStop.Click

        ' GetFileExclusion checks this flag after each share and after each server. The stop
        ' therefore takes effect once the current share's listing ends. Disabling the button makes
        ' repeated clicks do nothing further.
        mbolStop = True
        Me.cmdStop.Enabled = False
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' ログ出力ON/OFF
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ChkPutLog_CheckedChanged(
        sender As Object,
        e As System.EventArgs) Handles ChkPutLog.CheckedChanged

        ' The log file name box and the open-log button are shown only while logging is on.
        ' GetFileExclusion reads the check box once, when a scan starts.
        Me.cmdOpenLog.Visible = Me.ChkPutLog.Checked
        Me.txtFileLog.Visible = Me.ChkPutLog.Checked

        Call Me.SetBackColorMatch()
    End Sub

    ''' <summary>
    ''' ネットユーザークリアーON/OFF
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ChkNetUseDelete_CheckedChanged(
            sender As System.Object,
            e As System.EventArgs) Handles ChkNetUseDelete.CheckedChanged

        ' Changing an option only recolours the controls. The option's value is read when the next
        ' scan, listing or export starts.
        Call Me.SetBackColorMatch()
    End Sub

    ''' <summary>
    ''' ,(カンマ)で区切るON/OFF
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ChkKanma_CheckedChanged(
            sender As System.Object,
            e As System.EventArgs) Handles ChkKanma.CheckedChanged

        Call Me.SetBackColorMatch()
    End Sub

    ''' <summary>
    ''' 共有フォルダを開く
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub objMenuOpenFolder_Click(
            sender As System.Object,
            e As System.EventArgs) Handles objMenuOpenShare.Click

        Dim strShare As String = ""

        If Me.lstShare.Items.Count = 0 Then
            Exit Sub
        End If
        If Me.lstShare.SelectedIndex = -1 Then
            Exit Sub
        End If

        ' Builds \\server\share from the current server box and the selected share name. For
        ' example, server srv and share docs give \\srv\docs.
        strShare = "\\" & Me.txtServerCurr.Text & "\" & Me.lstShare.Text.Trim

        Call Me.OpenShareFolder(strShare)

    End Sub
    ''' <summary>
    ''' 共有フォルダリスト出力(クリップボード)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub objMenuShareListClipbord_Click(
            sender As System.Object,
            e As System.EventArgs) Handles objMenuShareListClipbord.Click

        ' A share list can be output only after a lookup has filled lstShare.
        If Me.lstShare.Items.Count = 0 Then
            Exit Sub
        End If

        ' True writes the list to the clipboard, and False writes it to a text file on the
        ' desktop.
        Call Me.PutShareList(True)

    End Sub

    ''' <summary>
    ''' 共有フォルダリスト出力(テキスト)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub objMenuShareListText_Click(
            sender As System.Object,
            e As System.EventArgs) Handles objMenuShareListText.Click

        If Me.lstShare.Items.Count = 0 Then
            Exit Sub
        End If

        Call Me.PutShareList(False)

    End Sub
    ''' <summary>
    ''' ファイルリスト作成
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub objMenuFileList_Click(
            sender As System.Object,
            e As System.EventArgs) Handles objMenuFileList.Click

        ' The guard is checked before anything else. It is then taken and released again on every
        ' early exit below.
        If mbolEvents Then Exit Sub

        Dim intMode As MsgBoxResult = MsgBoxResult.No
        Dim strMsg As String = ""

        mbolEvents = True

        If Me.lstShare.Items.Count = 0 Then
            mbolEvents = False
            Exit Sub
        End If
        If Me.lstShare.SelectedIndex = -1 Then
            mbolEvents = False
            Exit Sub
        End If

        ' An empty file list needs no confirmation. Otherwise the user must agree, because
        ' SetShareFileList clears lstFile first.
        If Me.lstFile.Items.Count = 0 Then
            intMode = MsgBoxResult.Yes
        Else
            strMsg = "ファイルリストを削除します."
            strMsg &= vbNewLine & "よろしいですか."
            intMode = MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        End If
        ' Declining leaves the current list untouched and releases the guard.
        If intMode = MsgBoxResult.No Then
            mbolEvents = False
            Exit Sub
        End If

        Call basCommForm.pShowMessageLabel(Me, Me.lblMessage, True, "準備中です...", 3)
        Call basCommForm.pEnabledCommandBoutton(Me, False, False, True)

        ' Lists only the selected share of the server in txtServerCurr. The extensions typed in
        ' txtExtend are not applied.
        Call Me.SetShareFileList(Me.txtServerCurr.Text, Me.lstShare.Text)

        Call basCommForm.pShowMessageLabel(Me, Me.lblMessage, False, "", 3)
        Call basCommForm.pEnabledCommandBoutton(Me, True, False, True)
        mbolEvents = False
    End Sub
    ''' <summary>
    ''' ファイル移動
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>\\srv\docs\a\b.txt は \\srv\(移動先)\docs\a\b.txt へ移動する</remarks>
    Private Sub ObjMenuFileMove_Click(
            sender As System.Object,
            e As System.EventArgs) Handles objMenuFileMove.Click

        Dim strMsg As String = ""

        ' Moves are allowed only in 不一致 mode and need a selected row. The first failed check is
        ' shown, and nothing moves.
        If Me.rdoUnMatch.Checked = False Then
            strMsg = "不一致以外は処理できません."
        ElseIf Me.lstFile.Items.Count = 0 Then
            strMsg = "ファイルが存在しません."
        ElseIf Me.lstFile.SelectedIndex = -1 Then
            strMsg = "選択されていません."
        End If
        If strMsg.Length > 0 Then
            Call MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Try
            ' 移動元・移動先
            Dim strFile As String = Me.lstFile.Text.Split(vbTab)(1).Trim
            ' Searching from index 2 skips the leading \\ and finds the backslash after the server
            ' name. For \\srv\docs\a\b.txt it is 5, so the destination share is \\srv\_DeleteFiles
            ' and the target is \\srv\_DeleteFiles\docs\a\b.txt.
            Dim intServerEnd As Integer = strFile.IndexOf("\", 2)
            Dim strShareMove As String = strFile.Substring(0, intServerEnd) & "\" & Me.txtShareMove.Text
            Dim strFileMove As String = strShareMove & strFile.Substring(intServerEnd)

            ' サーバー接続
            pRetVal = basNetShare.pConnectServer(Me.txtUser.Text, Me.txtPassword.Text, strShareMove, strMsg)
            ' Only the destination share is connected here. On failure, strMsg from the connect
            ' call is shown and nothing moves.
            If pRetVal = basComm.eRetCode.failed Then
                Call MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' The target's folder tree is created before the move so that File.Move has an
            ' existing directory to write into.
            Call basFile.pCreateFolder(basFile.pGetFilePathName2PathNameNet(strFileMove))
            ' File.Move throws if the target file already exists. That exception, like any other
            ' here, ends in the dialog below, and the row stays in the list.
            System.IO.File.Move(strFile, strFileMove)

            ' 選択行を外す間は選択イベントを止める
            mbolEvents = True
            Me.lstFile.Items.RemoveAt(Me.lstFile.SelectedIndex)
            mbolEvents = False
            ' The count and the log line are updated only after the move has succeeded.
            Me.txtNumFile.Text = Me.lstFile.Items.Count.ToString("#,##0")
            strMsg = " 移動:" & strFile & " -> " & strFileMove
            ' The move is logged as source -> target, so the log file of a later scan does not
            ' record it unless the scan writes LstLog again.
            Call basCommForm.pAddListBoxItem(strMsg, Me.LstLog, False, False, True, False, False, False, True)
        Catch ex As Exception
            strMsg = "ObjMenuFileMove.でエラーがありました."
            strMsg = strMsg & vbCrLf & " " & ex.Message
            strMsg = strMsg & vbCrLf & "のエラーがありました."
            Call MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' 検索されたフォルダを開く
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ObjMenuFileOpenShare_Click(
            sender As System.Object,
            e As System.EventArgs) Handles objMenuFileOpenShare.Click

        Dim strFilePathName As String = ""
        Dim strItems() As String = Nothing
        Dim intCount As Integer = 0

        ' Opening a folder needs a selected file row.
        If Me.lstFile.Items.Count = 0 Then
            Exit Sub
        End If
        If Me.lstFile.SelectedIndex = -1 Then
            Exit Sub
        End If

        intCount = 0
        strItems = Me.lstFile.Text.Split(vbTab)
        ' Rows hold tab-separated fields. With fewer than two fields, nothing is opened.
        If strItems.Length > 1 Then
            ' フォルダ抽出
            strFilePathName = basFile.pGetFilePathName2PathNameNet(strItems(1).Trim).ToLower
            ' The first share path that the lowercased folder path lies in wins, and the share's
            ' original case is used. If none matches, the folder itself is opened.
            For intCount = 0 To mShare.Length - 1
                ' Appending \ to both sides stops \\srv\doc from matching \\srv\docs\a. For
                ' \\srv\docs\a\b.txt, the text \\srv\docs\a\ contains \\srv\docs\, so \\srv\docs
                ' is opened. mShare holds only the last server queried, so files from other
                ' servers open their own folder.
                If (strFilePathName & "\").IndexOf(mShare(intCount).ToLower & "\") > -1 Then
                    strFilePathName = mShare(intCount)
                    Exit For
                End If
            Next
            ' フォルダオープン
            Call Me.OpenShareFolder(strFilePathName)
        End If
    End Sub

    ''' <summary>
    ''' サーバー選択
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LstServer_SelectedIndexChanged(
        sender As Object,
        e As System.EventArgs) Handles lstServer.SelectedIndexChanged

        ' Copies the selection into txtServerCurr, which CmdGet, objMenuFileList and the
        ' open-share menu use. The selection changes made by GetFileExclusion update it as well.
        If Me.lstServer.Items.Count = 0 Then
            Exit Sub
        End If

        Me.txtServerCurr.Text = Me.lstServer.Text
    End Sub

    ''' <summary>
    ''' ファイル選択
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LstFile_SelectedIndexChanged(
            sender As System.Object,
            e As System.EventArgs) Handles lstFile.SelectedIndexChanged

        ' Skipped while a long task holds the guard, so rows selected during a scan or a listing
        ' do not update the status text.
        If mbolEvents Then Exit Sub

        If Me.lstFile.Items.Count = 0 Then
            Exit Sub
        End If

        Me.lblMessageStatus.Visible = True

        Dim strItems() As String = Me.lstFile.Text.Split(vbTab)
        Dim strFileName As String = ""

        If strItems.Length = 0 Then
        Else
            ' Shows only the file-name part of field 1 in lblMessageStatus.
            strFileName = basFile.pGetFilePathName2FileNameNet(strItems(1).Trim)
        End If
        Me.lblMessageStatus.Visible = True
        Me.lblMessageStatus.Text = strFileName

    End Sub

    ''' <summary>
    ''' フォントカラー変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lstFile_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles lstFile.DrawItem
        '選択されていない場合は何もしない
        If e.Index = -1 Then
            ' DrawItem can arrive with index -1, for example for an empty list. There is nothing
            ' to draw then.
            Return
        End If

        Try
            'ブラシ作成
            'フォントグラシ（初期値）
            Dim b_fontcolor As Brush = New SolidBrush(lstFile.ForeColor)

            '描画するアイテム取得
            Dim strItem As String = Me.lstFile.Items(e.Index)
            'アイテムの背景を描画する
            e.DrawBackground()

            ' Rows that carry the old-file marker and are not selected are drawn in black on light
            ' gray. Every other row keeps the standard background and the list's fore colour. For
            ' example, an unselected row ' *...' is shaded, and the same row shows normally while
            ' selected.
            If strItem.IndexOf(mFileOldMark) = -1 Or
                (e.State And DrawItemState.Selected) <> 0 Then
                '' 選択されていない場合
                'フォントカラー更新（デフォルト）
            Else
                '' 選択されている場合
                'フォントカラー更新（文字背景設定とフォント設定で競合しやすいので固定）
                b_fontcolor.Dispose()
                ' The brush created above is disposed before switching to the shared
                ' Brushes.Black, which the check after DrawString leaves undisposed.
                b_fontcolor = Brushes.Black
                'アイテムの背景描画を塗りつぶす(グレー)
                e.Graphics.FillRectangle(Brushes.LightGray, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))

            End If
            e.Graphics.DrawString(Me.lstFile.Items(e.Index), e.Font, b_fontcolor, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
            ' Disposes only the brush created in this call, never the shared system brush.
            If b_fontcolor IsNot Brushes.Black Then b_fontcolor.Dispose()
            ' フォーカスの四角を描画
            e.DrawFocusRectangle()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' フォントカラー変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LstLog_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles LstLog.DrawItem
        '選択されていない場合は何もしない
        If e.Index = -1 Then
            ' DrawItem can arrive with index -1, and there is nothing to draw then.
            Return
        End If

        Try
            'ブラシ作成
            'フォントグラシ（初期値）
            Dim b_fontcolor As Brush = New SolidBrush(LstLog.ForeColor)

            '描画するアイテム取得
            Dim strItem As String = Me.LstLog.Items(e.Index)
            'アイテムの背景を描画する
            e.DrawBackground()

            ' Same shading rule as lstFile_DrawItem, but it applies to log lines containing ERROR,
            ' such as the failed-lookup, connection and listing lines written during scans.
            If strItem.IndexOf("ERROR") = -1 Or
                (e.State And DrawItemState.Selected) <> 0 Then
                '' 選択されていない場合
                'フォントカラー更新（デフォルト）
            Else
                '' 選択されている場合
                'フォントカラー更新（文字背景設定とフォント設定で競合しやすいので固定）
                b_fontcolor.Dispose()
                b_fontcolor = Brushes.Black
                'アイテムの背景描画を塗りつぶす(グレー)
                e.Graphics.FillRectangle(Brushes.LightGray, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))

            End If
            e.Graphics.DrawString(Me.LstLog.Items(e.Index), e.Font, b_fontcolor, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
            ' Disposes only the brush created in this call, never the shared system brush.
            If b_fontcolor IsNot Brushes.Black Then b_fontcolor.Dispose()
            ' フォーカスの四角を描画
            e.DrawFocusRectangle()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' モード全件選択
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RdoAll_CheckedChanged(
            sender As System.Object,
            e As System.EventArgs) Handles rdoAll.CheckedChanged
        ' Each mode change only recolours the buttons. GetFileExclusion and ChkFile2AddFileList
        ' read the mode when they run.
        Call Me.SetBackColorMatch()
    End Sub

    ''' <summary>
    ''' モード一致選択
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RdoMatch_CheckedChanged(
            sender As System.Object,
            e As System.EventArgs) Handles rdoMatch.CheckedChanged
        Call Me.SetBackColorMatch()
    End Sub

    ''' <summary>
    ''' モード不一致選択
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RdoUnMatch_CheckedChanged(
            sender As System.Object,
            e As System.EventArgs) Handles rdoUnMatch.CheckedChanged
        Call Me.SetBackColorMatch()
    End Sub

    ''' <summary>
    ''' サーバー名クリア
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LblTitleServerName_Click(
        sender As System.Object,
        e As System.EventArgs) Handles lblTitleServerName.Click

        ' Clicking a field's title label clears that field. The other title labels below do the
        ' same for user, extensions and password.
        Me.txtServerCurr.Text = ""

    End Sub
    ''' <summary>
    ''' ユーザー名クリア
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LblTitleUser_Click(
            sender As System.Object,
            e As System.EventArgs) Handles lblTitleUser.Click
        Me.txtUser.Text = ""
    End Sub

    ''' <summary>
    ''' 拡張子クリア
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LblTitleExtend_Click(
            sender As System.Object,
            e As System.EventArgs) Handles lblTitleExtend.Click
        Me.txtExtend.Text = ""
    End Sub

    ''' <summary>
    ''' パスワードクリア
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LblTitlePass_Click(
            sender As System.Object,
            e As System.EventArgs) Handles lblTitlePass.Click
        Me.txtPassword.Text = ""
    End Sub

    ''' <summary>
    ''' 設定情報を操作する
    ''' </summary>
    ''' <param name="eMode">eGet=取得 / eSave=保存</param>
    ''' <remarks></remarks>
    Private Sub GetSaveFormSetting(eMode As basComm.eGetSave)
        Dim strFolder As String = basFile.pGetPath2GalratecAppSettingExeRoute
        Dim strFile As String
        Dim strLineData As String
        Dim intTemp As Integer = 0
        Dim dblNumData As Double = 0
        Dim strName As String
        Dim strValue As String = ""
        Dim bolValue As Boolean = False

        ' Settings are kept as NAME:value lines, in Shift-JIS, in <exe name>_<form name>.ini
        ' inside the settings folder.
        strFile = basFile.pAdd_PathFile(strFolder, basFile.pGetApp2RouteExecuteName & "_" & Me.Name & ".ini")

        If eMode = basComm.eGetSave.eGet Then
            ' Defaults are set first, so that missing keys or a missing file leave them in place:
            ' 不一致 or 全件 mode, logging on, move folder _DeleteFiles and a day count of 30.
            Me.rdoMatch.Checked = False
            Me.rdoUnMatch.Checked = True
            Me.rdoAll.Checked = True
            Me.ChkPutLog.Checked = True
            Me.txtShareMove.Text = "_DeleteFiles"
            Me.txtDayNum.Text = "30"

            If System.IO.File.Exists(strFile) = False Then Exit Sub
            Dim sr As System.IO.StreamReader = New System.IO.StreamReader(strFile, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Try
                Do
                    strLineData = sr.ReadLine
                    ' An empty line jumps to the loop test. At end of file ReadLine returns
                    ' Nothing, which Visual Basic also treats as equal to "", so the loop then
                    ' ends on the Is Nothing test.
                    If strLineData = "" Then Continue Do
                    intTemp = InStr(strLineData, ":")
                    If intTemp <= 0 Then Continue Do
                    ' The key keeps its colon, and the value is everything after the first colon.
                    ' For example, PASSWORD:ab:c gives the key PASSWORD: and the value ab:c.
                    strName = Mid(strLineData, 1, intTemp)
                    strValue = Mid(strLineData, intTemp + 1)
                    dblNumData = basComm.pIn2Number(strValue)

                    ' Any value other than TRUE, in any case, reads as False. Saving writes
                    ' Boolean.ToString, that is True or False, so the flags round-trip.
                    If UCase(strValue) = "TRUE" Then
                        bolValue = True
                    Else
                        bolValue = False
                    End If
                    Select Case strName
                        Case "USER:"
                            Me.txtUser.Text = strValue
                        Case "PASSWORD:"
                            ' The password is written through basComm.pBase64Encord with UTF-8 and
                            ' read back here through pBase64Decord.
                            Me.txtPassword.Text = basComm.pBase64Decord(strValue, "UTF-8")
                        Case "EXTEND:"
                            Me.txtExtend.Text = strValue.ToLower
                        Case "MATCH:"
                            Me.rdoMatch.Checked = bolValue
                        Case "UNMATCH:"
                            Me.rdoUnMatch.Checked = bolValue
                        Case "ALL:"
                            Me.rdoAll.Checked = bolValue
                        Case "PUTLOG:"
                            Me.ChkPutLog.Checked = bolValue
                        Case "SHAREMOVE:"
                            Me.txtShareMove.Text = strValue
                        Case "DAYNUM:"
                            ' The value goes through pIn2Number, so the box receives the parsed
                            ' number's text rather than the raw value.
                            Me.txtDayNum.Text = dblNumData.ToString
                        Case "NETUSER:"
                            Me.ChkNetUseDelete.Checked = bolValue
                        Case "KANMA:"
                            Me.ChkKanma.Checked = bolValue
                        Case "ADD_CHAR:"
                            Me.txtAddChar.Text = strValue
                        Case "CHKPUTEXCLUSION:"
                            Me.ChkPutExclusion.Checked = bolValue
                    End Select
                Loop Until strLineData Is Nothing
                ' A read error ends loading silently, and the defaults plus any keys read so far
                ' remain.
                sr.Close()
            Catch ex As Exception
            End Try

        Else
            ' 保存
            If System.IO.File.Exists(strFile) = True Then
                Try
                    ' The old file is deleted first. If it still exists afterwards, this save is
                    ' skipped rather than written over it.
                    File.Delete(strFile)
                Catch ex As Exception
                End Try
                If System.IO.File.Exists(strFile) = True Then Exit Sub
            End If
            Dim sw As System.IO.StreamWriter = New System.IO.StreamWriter(strFile, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Try
                sw.WriteLine("------------------------------------------------------")
                ' These header lines are ignored on load: the dash lines have no colon, and the
                ' date line's key matches no case.
                sw.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))
                sw.WriteLine("------------------------------------------------------")
                sw.WriteLine("USER:" & Me.txtUser.Text)
                ' The password is stored Base64-encoded through basComm, which GetSaveFormSetting
                ' reverses when it loads.
                sw.WriteLine("PASSWORD:" & basComm.pBase64Encord(Me.txtPassword.Text, "UTF-8"))
                sw.WriteLine("EXTEND:" & Me.txtExtend.Text.ToLower)
                sw.WriteLine("MATCH:" & Me.rdoMatch.Checked.ToString)
                sw.WriteLine("UNMATCH:" & Me.rdoUnMatch.Checked.ToString)
                sw.WriteLine("ALL:" & Me.rdoAll.Checked.ToString)
                sw.WriteLine("PUTLOG:" & Me.ChkPutLog.Checked.ToString)
                sw.WriteLine("SHAREMOVE:" & Me.txtShareMove.Text)
                sw.WriteLine("DAYNUM:" & Me.txtDayNum.Text)
                sw.WriteLine("NETUSER:" & Me.ChkNetUseDelete.Checked.ToString)
                sw.WriteLine("KANMA:" & Me.ChkKanma.Checked.ToString)
                sw.WriteLine("ADD_CHAR:" & Me.txtAddChar.Text)
                sw.WriteLine("CHKPUTEXCLUSION:" & Me.ChkPutExclusion.Checked.ToString)
                sw.Close()
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' 調査対象サーバー・一覧を操作する
    ''' </summary>
    ''' <param name="eMode">eGet=取得 / eSave=保存</param>
    ''' <remarks></remarks>
    Private Sub GetSaveServerList(eMode As basComm.eGetSave)
        Dim strFolder As String = basFile.pGetPath2GalratecAppSettingExeRoute
        Dim strFile As String
        Dim strLineData As String
        Dim intCount As Integer
        Dim strMsg As String = ""

        ' One server name per line, in <form name>_folder.lst inside the settings folder.
        strFile = basFile.pAdd_PathFile(strFolder, Me.Name & "_folder.lst")

        If eMode = basComm.eGetSave.eGet Then
            Me.lstServer.Items.Clear()
            ' Sorting is off while items are added and is turned on afterwards, which sorts the
            ' loaded items once.
            Me.lstServer.Sorted = False
            If System.IO.File.Exists(strFile) = False Then
            Else
                Dim sr As System.IO.StreamReader = New System.IO.StreamReader(strFile, System.Text.Encoding.GetEncoding("Shift-JIS"))
                Try
                    Do
                        strLineData = sr.ReadLine
                        ' Blank lines are skipped, and the loop ends when ReadLine returns
                        ' Nothing.
                        If strLineData = "" Then Continue Do
                        Call basCommForm.pAddListBoxItem(strLineData, Me.lstServer, True, False, False, False, False, False, True)

                    Loop Until strLineData Is Nothing
                    sr.Close()
                Catch ex As Exception
                    ' 読込エラー
                    strMsg = "GetSaveServerList.Read.でエラーがありました."
                    strMsg = strMsg & vbCrLf & " " & ex.Message
                    strMsg = strMsg & vbCrLf & "のエラーがありました."
                    Call MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            End If
            Me.lstServer.Sorted = True
        Else
            ' 保存 
            If System.IO.File.Exists(strFile) = True Then
                Try
                    File.Delete(strFile)
                Catch ex As Exception
                End Try
                ' Same delete-then-check rule as the settings file. The list is written in its
                ' current sorted order, one item per line.
                If System.IO.File.Exists(strFile) = True Then Exit Sub
            End If
            Dim sw As System.IO.StreamWriter = New System.IO.StreamWriter(strFile, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Try
                For intCount = 0 To Me.lstServer.Items.Count - 1
                    sw.WriteLine(Me.lstServer.Items.Item(intCount).ToString)
                Next
                sw.Close()
            Catch ex As Exception
                strMsg = "GetSaveServerList.Save.でエラーがありました."
                strMsg = strMsg & vbCrLf & " " & ex.Message
                strMsg = strMsg & vbCrLf & "のエラーがありました."
                Call MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End Try
        End If
    End Sub

    ''' <summary>
    ''' 除外共有フォルダ一覧操作(ファイルアクセス)
    ''' </summary>
    ''' <param name="eMode"></param>
    ''' <remarks></remarks>
    Private Sub GetSaveShareExclusionList(eMode As basComm.eGetSave)
        Dim strFolder As String = basFile.pGetPath2GalratecAppSettingExeRoute
        Dim strFile As String
        Dim strLineData As String
        Dim intCount As Integer
        Dim strMsg As String = ""

        ' One exclusion entry per line, in <form name>_ShareExclusion.lst. It is loaded and saved
        ' the same way as the server list.
        strFile = basFile.pAdd_PathFile(strFolder, Me.Name & "_ShareExclusion.lst")

        If eMode = basComm.eGetSave.eGet Then
            Me.lstShaerExclusion.Items.Clear()
            ' Sorting is off during the load and turned on afterwards, so the entries are sorted
            ' once.
            Me.lstShaerExclusion.Sorted = False

            If System.IO.File.Exists(strFile) = False Then
            Else
                Dim sr As System.IO.StreamReader = New System.IO.StreamReader(strFile, System.Text.Encoding.GetEncoding("Shift-JIS"))
                Try
                    Do
                        strLineData = sr.ReadLine
                        If strLineData = "" Then Continue Do
                        Call basCommForm.pAddListBoxItem(strLineData, Me.lstShaerExclusion, True, False, False, False, False, False, True)

                    Loop Until strLineData Is Nothing
                    sr.Close()
                Catch ex As Exception
                    ' 読込エラー
                    strMsg = "GetSaveShareExclusionList.Read.でエラーがありました."
                    strMsg = strMsg & vbCrLf & " " & ex.Message
                    strMsg = strMsg & vbCrLf & "のエラーがありました."
                    Call MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            End If
            Me.lstShaerExclusion.Sorted = True
        Else
            ' 保存 
            If System.IO.File.Exists(strFile) = True Then
                Try
                    File.Delete(strFile)
                Catch ex As Exception
                End Try
                ' When the old file cannot be removed, the save is skipped.
                If System.IO.File.Exists(strFile) = True Then Exit Sub
            End If
            Dim sw As System.IO.StreamWriter = New System.IO.StreamWriter(strFile, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Try
                For intCount = 0 To Me.lstShaerExclusion.Items.Count - 1
                    sw.WriteLine(Me.lstShaerExclusion.Items.Item(intCount).ToString)
                Next
                sw.Close()
            Catch ex As Exception
                strMsg = "GetSaveShareExclusionList.Save.でエラーがありました."
                strMsg = strMsg & vbCrLf & " " & ex.Message
                strMsg = strMsg & vbCrLf & "のエラーがありました."
                Call MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End Try
        End If

    End Sub

    ''' <summary>
    ''' 共有フォルダ・一覧
    ''' </summary>
    ''' <param name="strServer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetShare(strServer As String) As basComm.eRetCode

        ' The result stays failed unless at least one share comes back.
        GetShare = basComm.eRetCode.failed

        Dim objRet As New ArrayList
        Dim intCount As Integer = 0
        Dim strMsg As String = ""

        ' mShare and lstShare are reset before the lookup. After a failed lookup, both are empty.
        ReDim mShare(-1)
        Me.lstShare.Items.Clear()
        txtNumShare.Text = ""

        ' 共有フォルダの取得
        objRet = basNetShare.GetShareInfo(Me, strServer, False)

        '' チェック
        If objRet.Count = 0 Then
            ' An empty result, whatever its cause, is logged as an ERROR line, which
            ' LstLog_DrawItem then shades.
            strMsg = " ERROR:" & strServer & " 取得できませんでした."
            Call basCommForm.pAddListBoxItem(strMsg, Me.LstLog, False, False, True, False, False, False, True)
        Else
            ' 一覧取得
            Me.lstShare.Sorted = False
            ' Each result item is read late-bound through NetName. lstShare gets the bare names,
            ' and mShare gets \\server\name paths in the order returned.
            ReDim mShare(objRet.Count - 1)
            For intCount = 0 To objRet.Count - 1
                Me.lstShare.Items.Add(objRet.Item(intCount).NetName.ToString)
                mShare(intCount) = "\\" & strServer & "\" & objRet.Item(intCount).NetName.ToString
            Next
            ' Sorting after the fill reorders lstShare only. GetFileExclusion walks lstShare in
            ' this sorted order.
            Me.lstShare.Sorted = True
            Application.DoEvents()
            GetShare = basComm.eRetCode.ok
        End If
        ' Runs on both paths, so the count shows 0 after a failed lookup.
        txtNumShare.Text = Me.lstShare.Items.Count.ToString("#,##0")
    End Function

    ''' <summary>
    ''' 抽出モードの色変更
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetBackColorMatch()

        ' The checked mode and each checked option are highlighted light green, and the rest take
        ' the form's background colour.
        If Me.rdoMatch.Checked = True Then
            Me.rdoMatch.BackColor = Color.LightGreen
            Me.rdoUnMatch.BackColor = Me.BackColor
            Me.rdoAll.BackColor = Me.BackColor
        ElseIf Me.rdoUnMatch.Checked = True Then
            Me.rdoMatch.BackColor = Me.BackColor
            Me.rdoUnMatch.BackColor = Color.LightGreen
            Me.rdoAll.BackColor = Me.BackColor
        Else
            Me.rdoMatch.BackColor = Me.BackColor
            Me.rdoUnMatch.BackColor = Me.BackColor
            Me.rdoAll.BackColor = Color.LightGreen
        End If

        If Me.ChkPutLog.Checked = True Then
            Me.ChkPutLog.BackColor = Color.LightGreen
        Else
            Me.ChkPutLog.BackColor = Me.BackColor
        End If

        If Me.ChkNetUseDelete.Checked = True Then
            Me.ChkNetUseDelete.BackColor = Color.LightGreen
        Else
            Me.ChkNetUseDelete.BackColor = Me.BackColor
        End If

        If Me.ChkKanma.Checked = True Then
            Me.ChkKanma.BackColor = Color.LightGreen
        Else
            Me.ChkKanma.BackColor = Me.BackColor
        End If

    End Sub

    ''' <summary>
    ''' ファイルログのフォルダ名
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetFolderLog() As String

        ' The log folder is "log" under the application path. It is created on every call, so
        ' callers can write to it or open it directly.
        GetFolderLog = basFile.pAdd_PathFileNet(basFile.pGetAppPath, "log")
        Call basFile.pCreateFolder(GetFolderLog)

    End Function

    ''' <summary>
    ''' 除外フォルダかをチェックする
    ''' </summary>
    ''' <param name="strShare"></param>
    ''' <param name="strShareExclusion"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ChkShareExclusion(strShare As String, strShareExclusion() As String) As basComm.eRetCode

        ' Returns ok when the name equals one entry of the array and failed otherwise. A Nothing
        ' array raises on Length, which is caught, so the result is then failed.
        ChkShareExclusion = basComm.eRetCode.failed

        Dim intCount As Integer = 0

        Try
            For intCount = 0 To strShareExclusion.Length - 1
                If strShare = strShareExclusion(intCount) Then
                    ChkShareExclusion = basComm.eRetCode.ok
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' フォルダ検索
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetFileExclusion(intListNo As Integer) As basComm.eRetCode
        ' Runs a whole scan: it clears lstFile and LstLog, then for each chosen server fetches the
        ' shares, skips the move destination (in 不一致 mode) and excluded shares, connects to the
        ' rest, lists their files and adds rows. When logging was on at the start, LstLog is
        ' written to a timestamped file afterwards.
        GetFileExclusion = basComm.eRetCode.failed

        Dim intData As Integer = 0
        Dim intCount As Integer = 0
        Dim strServer As String = ""
        Dim strShare As String = ""
        Dim strShareName As String = ""
        ' Credentials, the logging choice and the extensions are read once here, so edits made
        ' during the scan do not affect it.
        Dim strUser As String = Me.txtUser.Text
        Dim strPass As String = Me.txtPassword.Text
        Dim strMsg As String = ""
        Dim strMsg2 As String = ""
        Dim dblNumData As Double = 0
        Dim strExtends() As String = Nothing

        Dim strShareExclusion() As String = Nothing
        Dim intShareExclusionCount As Integer = -1
        Dim strExcludeExtend As String = Me.txtExtend.Text.ToLower

        Dim infFiles() As basFile.pinfFile = Nothing
        Dim bolAdd As Boolean = False
        Dim bolPutLog As Boolean = Me.ChkPutLog.Checked
        Dim strFolderLog As String = Me.GetFolderLog
        ' The name is log plus the start time as yyyyMMddHHmmss plus .txt. txtFileLog shows only
        ' this name, and the full path is built further down.
        Dim strLogFile As String = "log" & Now.ToString("yyyyMMddHHmmss") & ".txt"
        Dim strStop As String = ""
        Dim strAllListSuffix As String = ""
        Dim intStartServerCount As Integer = 0
        Dim intEndServerCount As Integer = lstServer.Items.Count - 1
        Dim bResult As MsgBoxResult = MsgBoxResult.No

        Try
            ' Offers the net use deletion only until it has been counted once on this form.
            If Me.ChkNetUseDelete.Checked = True And Me.mintNetUseDeleteCount = 0 Then
                strMsg = "net use * /delete で"
                strMsg &= vbNewLine & "全セッションを接続情報を削除します."
                bResult = MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If bResult = MsgBoxResult.Yes Then
                    ' net use * /delete
                    Call Me.StartNetUseDelete()
                End If
            End If


            ' 抽出モード
            If Me.rdoMatch.Checked = True Then
                ' lblMsgFileHead carries the mode to putFileListExcel, which puts it in the
                ' workbook name. strMsg2 prefixes the progress label.
                strMsg2 = "一致 : "
                Me.lblMsgFileHead.Text = mMSG_FILE_HEADER_MATCH
            ElseIf Me.rdoAll.Checked = True Then
                strMsg2 = "全件 : "
                Me.lblMsgFileHead.Text = mMSG_FILE_HEADER_ALL
                ' In 全件 mode with ChkPutExclusion checked, "_all" is added to the lowercased share
                ' name before the exclusion lookup. Share "Docs" is then looked up as "docs_all",
                ' so a plain entry "docs" no longer excludes it. Only entries ending in "_all"
                ' still do, in any case, because the list is lowercased.
                If Me.ChkPutExclusion.Checked = True Then
                    strAllListSuffix = "_all"
                Else
                    strAllListSuffix = ""
                End If
            Else
                strMsg2 = "不一致 : "
                Me.lblMsgFileHead.Text = mMSG_FILE_HEADER_UNMATCH
            End If
            ' ログファイル
            If bolPutLog Then
                Me.txtFileLog.Text = strLogFile
            Else
                Me.txtFileLog.Text = ""
            End If
            ' Only mListAll scans every server. Any other value scans that single index.
            If intListNo = Me.mListAll Then
                ' サーバー指定がない場合 
                intStartServerCount = 0
                intEndServerCount = lstServer.Items.Count - 1
            Else
                intStartServerCount = intListNo
                intEndServerCount = intListNo
            End If
            '
            strLogFile = basFile.pAdd_PathFileNet(strFolderLog, strLogFile)
            ' 拡張子チェック
            If strExcludeExtend.IndexOf(",") = -1 Then
                ReDim strExtends(0)
                strExtends(0) = strExcludeExtend
            Else
                strExtends = strExcludeExtend.Split(",")
            End If

            ' 対象外
            If Me.lstShaerExclusion.Items.Count = 0 Then
            Else
                ' intShareExclusionCount stays -1 when the list is empty, and the share loop reads
                ' -1 as "no exclusions".
                intShareExclusionCount = Me.lstShaerExclusion.Items.Count - 1
                ReDim strShareExclusion(Me.lstShaerExclusion.Items.Count - 1)
                For intCount = 0 To Me.lstShaerExclusion.Items.Count - 1
                    ' Entries are lowercased once here to match the lowercased share names passed
                    ' to ChkShareExclusion.
                    strShareExclusion(intCount) = Me.lstShaerExclusion.Items.Item(intCount).ToString.ToLower
                Next
            End If

            ' Previous results and the move-destination server list are cleared, so each scan
            ' starts fresh.
            lstFile.Items.Clear()
            lstServerShareMove.Items.Clear()
            Me.txtNumFile.Text = ""

            Me.LstLog.Items.Clear()
            LstLog.Sorted = False
            Me.lblMessageStatus.Text = ""
            Me.lblMessageStatus.Visible = True
            Application.DoEvents()

            ' The start and end lines frame the log, and both are written to the log file.
            strMsg = "処理開始 : " & Now.ToString("yyyy/MM/dd HH:mm:ss")
            Call basCommForm.pAddListBoxItem(strMsg, Me.LstLog, False, False, True, False, False, False, True)

            ' サーバー
            For intData = intStartServerCount To intEndServerCount
                ' Selecting the server row shows progress and also updates txtServerCurr through
                ' LstServer_SelectedIndexChanged.
                Me.lstServer.SelectedIndex = intData
                strServer = lstServer.Items(intData)
                Call basCommForm.pShowMessageLabel(Me, Me.lblMessage, True, strServer & " : 共有フォルダ取得中です...", 3)
                strMsg = "[ " & strServer & " ] サーバーの処理"
                Call basCommForm.pAddListBoxItem(strMsg, Me.LstLog, False, False, True, False, False, False, True)

                ' 共有フォルダリスト作成
                pRetVal = Me.GetShare(strServer)
                ' A failed share lookup skips this server, which GetShare has already logged.
                If pRetVal = basComm.eRetCode.failed Then
                Else
                    strMsg = " " & lstShare.Items.Count & " 件の共有フォルダ取得"
                    Call basCommForm.pAddListBoxItem(strMsg, Me.LstLog, False, False, True, False, False, False, True)

                    '共有フォルダ
                    For intCount = 0 To Me.lstShare.Items.Count - 1
                        bolAdd = False
                        ' Selecting the share row only shows progress. The share name is read from
                        ' the items directly.
                        Me.lstShare.SelectedIndex = intCount
                        strShareName = Me.lstShare.Items(intCount).ToString
                        '
                        strShare = "\\" & strServer & "\" & strShareName
                        '
                        If Me.rdoUnMatch.Checked = True And Me.txtShareMove.Text.ToLower = strShareName.ToLower Then
                            ' In 不一致 mode the share named in txtShareMove, compared in lower case,
                            ' receives moved files, so it is not scanned. Its server is recorded
                            ' in lstServerShareMove instead.
                            Me.lstServerShareMove.Items.Add(strServer)
                            bolAdd = False
                            strMsg = " ◆移動先フォルダ:" & strShare
                            Call basCommForm.pAddListBoxItem(strMsg, Me.LstLog, False, False, True, False, False, False, True)
                        Else
                            ' Without exclusions, every share other than the move destination is
                            ' scanned.
                            If intShareExclusionCount = -1 Then
                                ' 除外指定なし
                                bolAdd = True
                            Else
                                '除外指定あり
                                If Me.ChkShareExclusion(strShareName.ToLower & strAllListSuffix, strShareExclusion) = basComm.eRetCode.ok Then
                                    bolAdd = False
                                    ' Excluded shares are logged with their full path so the log
                                    ' shows what was skipped.
                                    strMsg = " ◆除外フォルダ:" & strShare
                                    Call basCommForm.pAddListBoxItem(strMsg, Me.LstLog, False, False, True, False, False, False, True)
                                Else
                                    bolAdd = True
                                End If
                            End If
                        End If
                        If bolAdd = True Then
                            Call basCommForm.pShowMessageLabel(Me, Me.lblMessage, True, strShare & ".接続中です...", 3)
                            Me.lblMessageStatus.Text = "[ " & strShare & " ].共有フォルダ処理中です..."
                            ' サーバー接続
                            pRetVal = basNetShare.pConnectServer(strUser, strPass, strShare, strMsg)
                            ' A failed connection is logged as an ERROR line, and the loop moves
                            ' on to the next share.
                            If pRetVal = basComm.eRetCode.failed Then
                                strMsg = " ERROR:接続失敗:" & strShare
                                Call basCommForm.pAddListBoxItem(strMsg, Me.LstLog, False, False, True, False, False, False, True)
                            Else
                                Call basCommForm.pShowMessageLabel(Me, Me.lblMessage, True, strMsg2 & "リスト作成中です...", 3)

                                ' ファイルリスト
                                pRetVal = basFile.pGetPath2FileListNet(strShare, infFiles, dblNumData, True, "", False, True, Nothing, Date.MinValue, "")
                                ' A listing failure is logged and the share is skipped. Otherwise
                                ' rows are filtered by the mode and the typed extensions.
                                If pRetVal = basComm.eRetCode.failed Then
                                    strMsg = " ERROR:ファイルリスト取得失敗:" & strShare
                                    Call basCommForm.pAddListBoxItem(strMsg, Me.LstLog, False, False, True, False, False, False, True)
                                Else
                                    ' フォルダ除外
                                    pRetVal = Me.ChkFile2AddFileList(infFiles, strExtends, strShare)
                                End If

                                ' The file count is refreshed after each share so that progress is
                                ' visible.
                                Me.txtNumFile.Text = Me.lstFile.Items.Count.ToString("#,##0")
                                Application.DoEvents()
                            End If

                        End If
                        ' Pumping messages here lets a 中断 click run. The share just handled is
                        ' recorded as the point where the scan stopped.
                        Application.DoEvents()
                        If mbolStop = True Then
                            strStop = strShare
                            Exit For
                        End If
                    Next
                End If
                ' Checked again after each server so that a stop ends the outer loop as well.
                Application.DoEvents()
                If mbolStop = True Then
                    Exit For
                End If
            Next
            Application.DoEvents()

        Catch ex As Exception

            ' Any exception ends the rest of the scan. The log lines, the log file and the
            ' clean-up below still run.
            strMsg = "GetFileExclusion.Main.でエラーがありました."
            strMsg = strMsg & vbCrLf & " " & ex.Message
            strMsg = strMsg & vbCrLf & "のエラーがありました."
            Call MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

        If mbolStop = True Then
            ' The stopped share's path is logged. It is blank when no share loop recorded one.
            strMsg = " 処理を中止しました. [ " & strStop & " ] "
            Call basCommForm.pAddListBoxItem(strMsg, Me.LstLog, False, False, True, False, False, False, True)
        End If

        strMsg = "処理終了 : " & Now.ToString("yyyy/MM/dd HH:mm:ss")
        Call basCommForm.pAddListBoxItem(strMsg, Me.LstLog, False, False, True, False, False, False, True)

        If bolPutLog = True Then
            Try
                ' The file receives every LstLog line at this point, including the start and end
                ' lines, in Shift-JIS.
                Dim sw As System.IO.StreamWriter = New System.IO.StreamWriter(strLogFile, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
                For intData = 0 To LstLog.Items.Count - 1
                    sw.WriteLine(LstLog.Items.Item(intData).ToString)
                Next
                sw.Close()
            Catch ex As Exception
                strMsg = "GetFileExclusion.PutLog.でエラーがありました."
                strMsg = strMsg & vbCrLf & " " & ex.Message
                strMsg = strMsg & vbCrLf & "のエラーがありました."
                Call MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End If

        ' lstShare is cleared, but mShare keeps the shares of the last server queried.
        Me.lstServer.SelectedIndex = -1
        Me.lstShare.Items.Clear()
        Me.txtNumShare.Text = ""
        Me.txtNumFile.Text = Me.lstFile.Items.Count.ToString("#,##0")
        mbolStop = False
    End Function

    ''' <summary>
    ''' ファイル一覧作成
    ''' </summary>
    ''' <param name="strServer">サーバー名</param>
    ''' <param name="strShare">共有名</param>
    ''' <remarks></remarks>
    Private Sub SetShareFileList(strServer As String, strShare As String)
        ' Builds \\server\share, for example \\srv\docs from srv and docs.
        Dim strShareFull As String = "\\" & strServer & "\" & strShare
        Dim strUserName As String = Me.txtUser.Text
        Dim strPassword As String = Me.txtPassword.Text
        Dim strMessage As String = ""
        Dim infFiles() As basFile.pinfFile = Nothing
        Dim dblNumData As Double = 0
        Dim strExclude() As String = Nothing
        Dim strFileName As String = ""
        Dim strItems() As String = Nothing
        Dim bResult As MsgBoxResult = MsgBoxResult.No

        ' 除外拡張子なし
        ReDim strExclude(0)
        ' The typed extensions are not used here. A single empty entry is passed to
        ' ChkFile2AddFileList instead.
        strExclude(0) = ""

        ' lstFile is cleared even when the connection below fails. LstLog is not cleared, so
        ' errors add to the previous log.
        lstFile.Items.Clear()

        ' 接続情報を消去
        If Me.ChkNetUseDelete.Checked = True And Me.mintNetUseDeleteCount = 0 Then
            strMessage = "net use * /delete で"
            strMessage &= vbNewLine & "全セッションを接続情報を削除します."
            bResult = MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If bResult = MsgBoxResult.Yes Then
                ' net use * /delete
                Call Me.StartNetUseDelete()
            End If
        End If

        ' サーバー接続
        pRetVal = basNetShare.pConnectServer(strUserName, strPassword, strShareFull, strMessage)
        ' On a connection failure the error is logged and the list stays empty.
        If pRetVal = basComm.eRetCode.failed Then
            strMessage = " ERROR:接続失敗:" & strShareFull
            Call basCommForm.pAddListBoxItem(strMessage, Me.LstLog, False, False, True, False, False, False, True)
            Exit Sub
        End If

        ' The progress label shows only the bare share name.
        Call basCommForm.pShowMessageLabel(Me, Me.lblMessage, True, strShare & ".リスト作成中です...", 3)

        ' ファイルリスト
        pRetVal = basFile.pGetPath2FileListNet(strShareFull, infFiles, dblNumData, True, "", False, True, Nothing, Date.MinValue, "")
        If pRetVal = basComm.eRetCode.failed Then
            strMessage = " ERROR:ファイルリスト取得失敗:" & strShareFull
            Call basCommForm.pAddListBoxItem(strMessage, Me.LstLog, False, False, True, False, False, False, True)
        Else
            ' Rows are filtered by the current mode against the single entry set above.
            pRetVal = Me.ChkFile2AddFileList(infFiles, strExclude, strShareFull)
        End If

        ' The count is shown for the listed share only.
        Me.txtNumFile.Text = Me.lstFile.Items.Count.ToString("#,##0")
        Application.DoEvents()

        ' ファイル選択
        If Me.lstFile.Items.Count = 0 Then
            Exit Sub
        End If
        ' Selects the first row. The calling menu holds mbolEvents, so the selection event is
        ' ignored and the file name is shown here directly.
        Me.lstFile.SelectedIndex = 0
        strItems = Me.lstFile.Text.Split(vbTab)
        If strItems.Length = 0 Then
            Exit Sub
        End If
        strFileName = basFile.pGetFilePathName2FileNameNet(strItems(1).Trim)
        Me.lblMessageStatus.Visible = True
        Me.lblMessageStatus.Text = strFileName


    End Sub

    ''' <summary>
    ''' net use * /delete コマンド実行
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub StartNetUseDelete()
        ' Writes a two-line batch file into the application temp folder, runs it through
        ' basComm.pProcessWait, counts the run and deletes the file.
        Dim strFolder As String = basFile.pGetPath2AppTemp
        Dim strFileName As String = "netusedelete.bat"
        Dim strMsg As String = ""
        Try
            strFileName = basFile.pAdd_PathFileNet(strFolder, strFileName)
            pRetVal = basFile.pChk_File(strFileName)
            ' When the batch file already exists, it is neither rewritten nor run, and the counter
            ' is not raised, so the prompt can appear again. The file is deleted below in either
            ' case.
            If pRetVal = basComm.eRetCode.ok Then
            Else
                Dim sw As New System.IO.StreamWriter(strFileName, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
                ' net use * /delete removes the current user's network connections, and exit
                ' closes the command window.
                sw.WriteLine("net use * /delete")
                sw.WriteLine("exit")
                sw.Close()
                sw.Dispose()

                ' 処理実行
                Call basComm.pProcessWait(strFileName, "", -1, Nothing, 0)
                ' Raising the counter stops further prompts from GetFileExclusion and
                ' SetShareFileList.
                Me.mintNetUseDeleteCount += 1
            End If

            ' batファイルはごみとして捨て置く
            Call basFile.pFileDelete(strFileName, "")

        Catch ex As Exception
            ' Errors go to LstLog rather than a dialog, and the batch file is still deleted
            ' afterwards.
            strMsg = " StartNetUseDelete.でエラーがありました." & ex.Message
            Call basCommForm.pAddListBoxItem(strMsg, Me.LstLog, False, False, True, False, False, False, True)
        End Try
        ' batファイルはごみとして捨て置く
        Call basFile.pFileDelete(strFileName, "")
    End Sub

    ''' <summary>
    ''' 検索したファイル一覧を作成する
    ''' </summary>
    ''' <param name="infFiles">ファイル情報</param>
    ''' <param name="strExtends">対象拡張子</param>
    ''' <param name="strShare">共有フォルダフルパス名</param>
    ''' <remarks></remarks>
    Private Function ChkFile2AddFileList(infFiles() As basFile.pinfFile, strExtends As String(), strShare As String) As basComm.eRetCode
        ' Per-file rules: 全件 takes every file, 一致 takes files whose lowercased extension equals an
        ' entry of strExtends, and 不一致 takes files that equal none. Only 不一致 hits are also copied
        ' into LstLog.
        ChkFile2AddFileList = basComm.eRetCode.failed

        Dim bolAll As Boolean = rdoAll.Checked
        Dim bolMatch As Boolean = rdoMatch.Checked
        Dim lngCount As Long = 0
        Dim intCount As Integer = 0
        Dim bolMatchMode As Boolean = False
        Dim bolMatchExecute As Boolean = False
        Dim strData As String = ""
        Dim intMatchCount As Integer = 0
        Dim dateLastWrite As Date = CDate("1990/01/01")
        Dim strPut As String = ""
        Dim dblNumData As Double = 0
        ' Day threshold for the old-file marker. A value of 0, including text that parses to 0,
        ' falls back to 30, and the box is reset to match.
        Dim intDayNum As Integer = basComm.pIn2Number(txtDayNum.Text)

        Try
            If intDayNum = 0 Then
                txtDayNum.Text = "30"
                intDayNum = 30
            End If
            ' A Nothing infFiles raises on Count, which the Catch below swallows, so no rows are
            ' added.
            For lngCount = 0 To infFiles.Count - 1
                bolMatchExecute = False
                If bolAll = True Then
                    ' 全件
                    bolMatchMode = True
                Else
                    ' 一致・非一致
                    If bolMatch = True Then
                        '一致
                        bolMatchMode = False
                        For intCount = 0 To strExtends.Count - 1
                            If infFiles(lngCount).Extend.ToLower = strExtends(intCount) Then
                                bolMatchMode = True
                                Exit For
                            End If
                        Next
                    Else
                        ' 非一致
                        bolMatchMode = True
                        For intCount = 0 To strExtends.Count - 1
                            If infFiles(lngCount).Extend.ToLower = strExtends(intCount) Then
                                bolMatchMode = False
                                Exit For
                            End If
                        Next
                        ' intMatchCount counts the 不一致 hits of this call. The first hit adds the
                        ' share's header line to LstLog.
                        If bolMatchMode = True Then
                            intMatchCount += 1
                            bolMatchExecute = True
                        End If
                    End If
                End If
                ' Excel出力項目
                If bolMatchMode = True Then
                    dateLastWrite = infFiles(lngCount).DateWrite
                    ' Whole days from the write date to today, ignoring the time of day. With the
                    ' threshold 30, a file written 31 days ago gets " *", and one written 30 days
                    ' ago gets two spaces.
                    dblNumData = DateDiff(DateInterval.Day, dateLastWrite.Date, Now.Date)

                    If dblNumData > intDayNum Then
                        strData = " " & mFileOldMark
                    Else
                        strData = "  "
                    End If

                    ' Row layout that other code splits on tabs: field 0 is the marker and write
                    ' date, field 1 the full path with commas turned into full-width commas plus
                    ' 100 spaces of padding, field 2 the size, and fields 3 to 5 the write, create
                    ' and access dates.
                    strPut = strData & dateLastWrite.ToString("yyyy/MM/dd") _
                                   & vbTab & infFiles(lngCount).FullName.Replace(",", "，") & Space(100) _
                                   & vbTab & infFiles(lngCount).Size _
                                   & vbTab & infFiles(lngCount).DateWrite.ToString("yyyy/MM/dd") _
                                   & vbTab & infFiles(lngCount).DateCreate.ToString("yyyy/MM/dd") _
                                   & vbTab & infFiles(lngCount).DateAccess.ToString("yyyy/MM/dd")

                    Me.lstFile.Items.Add(strPut)
                    ' Selecting each new row scrolls the list to it, and DoEvents repaints during
                    ' long listings.
                    Me.lstFile.SelectedIndex = Me.lstFile.Items.Count - 1
                    Application.DoEvents()

                    If bolMatchExecute = True Then
                        ' The share header is written only before the first 不一致 hit, so a share
                        ' with no hits adds nothing to the log.
                        If intMatchCount = 1 Then
                            strData = " [ " & strShare & " ]"
                            Call basCommForm.pAddListBoxItem(strData, Me.LstLog, False, False, True, False, False, False, True)
                        End If
                        strData = "  " & strPut
                        Call basCommForm.pAddListBoxItem(strData, Me.LstLog, False, False, True, False, False, False, True)
                    End If
                End If

            Next
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' 共有ファイルを開く
    ''' </summary>
    ''' <param name="strShare">共有フォルダフルパス</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function OpenShareFolder(strShare As String) As basComm.eRetCode
        ' Connects to the share with the typed credentials and then opens it in Explorer. A failed
        ' connect shows its message, and an exception shows the exception text.
        OpenShareFolder = basComm.eRetCode.failed

        Dim strUserName As String = Me.txtUser.Text
        Dim strPassword As String = Me.txtPassword.Text
        Dim strMsg As String = ""

        Try
            pRetVal = basNetShare.pConnectServer(strUserName, strPassword, strShare, strMsg)
            If pRetVal = basComm.eRetCode.failed Then
                Call MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                ' ファイル位置へ
                Call basFile.pOpenExploer(strShare)
            End If

        Catch ex As Exception
            strMsg = "OpenShareFolder.でエラーがありました."
            strMsg = strMsg & vbCrLf & " " & ex.Message
            strMsg = strMsg & vbCrLf & " " & ex.Message
            strMsg = strMsg & vbCrLf & " " & ex.Message
            strMsg = strMsg & vbCrLf & "のエラーがありました."
            Call MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Function

    ''' <summary>
    ''' ファイルリストExcel作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Sub putFileListExcel()
        ' The workbook is written to the desktop.
        Dim strFolder As String = basFile.pGetPath2DeskTop()
        Dim strFile As String = "ShareFileList.xlsx"

        Dim strFilePathName As String = ""
        Dim strMsg As String = ""

        Dim strData As String = ""
        Dim strSplit() As String = Nothing
        Dim intCount As Integer = 0
        Dim strShareArray() As String = Nothing

        Dim intServer As Integer = 0
        Dim strServer As String = ""
        Dim strShare As String = ""

        Dim lngRowCount As Long = 0
        Dim intColCount As Integer = 0

        Dim intColumnCount As Integer = 0
        Dim strHeader() As String = Nothing
        ' Excel 
        Dim objExcel As Excel.Application = Nothing
        Dim wb As Excel.Workbook = Nothing
        Dim ws As Excel.Worksheet = Nothing
        Dim bolRelease As Boolean = False

        Dim fltColWidth As Single = 0
        Dim strColumnEndName As String = ""

        Dim strExclude() As String = Nothing
        Dim strExtend As String = ""

        Dim bolFound As Boolean = False
        Dim bolChkErr As Boolean = False

        Try
            '取得時刻を追加するとき
            If Me.mbolSerchAll = False Then
                strFile = "ShareFileList.xlsx"
            Else
                strFile = "ShareFileList_" & Now.ToString("yyyyMMdd") & ".xlsx"
            End If
            ' 
            ReDim strShareArray(lstServer.Items.Count - 1)
            For intServer = 0 To lstServer.Items.Count - 1
                strShareArray(intServer) = "\\" & lstServer.Items.Item(intServer).ToString
            Next

            ' The name written is ShareFiles plus the mode header that GetFileExclusion put in
            ' lblMsgFileHead, for example ShareFilesUnMatch.xlsx.
            strFile = "ShareFiles" & Me.lblMsgFileHead.Text & ".xlsx"

            ' 拡張子
            strExtend = Me.txtExtend.Text.Trim
            If strExtend.IndexOf(",") = -1 Then
                ReDim strExclude(0)
                strExclude(0) = strExtend.ToLower
            Else
                strExclude = strExtend.Split(",")
                For intCount = 0 To strExclude.Length - 1
                    strExclude(intCount) = strExclude(intCount).ToLower
                Next
            End If

            ' Excelファイル完成
            strFilePathName = basFile.pAdd_PathFileNet(strFolder, strFile)
            ' 存在チェック
            pRetVal = basFile.pChk_File(strFilePathName)
            ' An existing file is deleted first. If it still exists afterwards, it is treated as
            ' in use and the export stops, with a dialog or, during a full scan, a LstLog line.
            If pRetVal = basComm.eRetCode.failed Then
            Else
                ' ファイル削除
                Call basFile.pFileDelete(strFilePathName, "")
                ' 再チェック
                pRetVal = basFile.pChk_File(strFilePathName)
                If pRetVal = basComm.eRetCode.failed Then
                Else
                    strMsg = "出力先ファイルが使用中です."
                    strMsg &= vbNewLine & " File : " & strFile
                    If mbolSerchAll = False Then
                        Call MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        Call basCommForm.pAddListBoxItem(strMsg.Replace(vbCrLf, " "), Me.LstLog, True, False, True, False, False, False, True)
                    End If

                    Exit Sub
                End If
            End If


            Try
                ' Excel アプリケーション
                objExcel = New Excel.Application
                ' Marks that Excel was started, so that Quit runs below even after a failure
                ' inside this block.
                bolRelease = True
                ' エクセルアプリ非表示
                ' メッセージ非表示
                objExcel.DisplayAlerts = False
                ' スクリーン更新停止
                objExcel.ScreenUpdating = False

                objExcel.Visible = False
                ' workbook作成
                objExcel.Workbooks.Add()
                wb = objExcel.ActiveWorkbook
                ' 再計算をOFF
                objExcel.Calculation = Excel.XlCalculation.xlCalculationManual
                lblMessage.BackColor = Color.Blue
                lblMessage.ForeColor = Color.Yellow
                Call basCommForm.pShowMessageLabel(Me, Me.lblMessage, True, "Excel出力中です...", 3)
                ' ファイル情報取得
                wb.Sheets.Add()
                ' The added sheet becomes the active sheet and is the one filled and named here.
                ws = wb.ActiveSheet
                ws.Name = "ファイルリスト"
                '
                intColumnCount = 10
                ReDim strHeader(intColumnCount - 1)
                strHeader(0) = "サーバー名"
                strHeader(1) = "共有名"
                strHeader(2) = "ファイル名"
                strHeader(3) = "拡張子"
                strHeader(4) = "指定" & vbCrLf & "拡張子"
                strHeader(5) = "ファイル" & vbCrLf & "サイズ(MB)"
                strHeader(6) = "過去F"
                strHeader(7) = "更新日"
                strHeader(8) = "作成日"
                strHeader(9) = "アクセス日"

                strColumnEndName = basExcel.pGetExcelColNo2ColName(intColumnCount)
                lngRowCount = 1
                ' Assigning an array to a one-row range fills the whole row in a single call.
                ws.Range(ws.Cells(lngRowCount, 1), ws.Cells(lngRowCount, intColumnCount)).Value = strHeader
                ' プログレスバーをセット
                objProgressBar.Minimum = 0
                ' The progress bar advances by row index during the fill.
                objProgressBar.Maximum = lstFile.Items.Count + 2
                objProgressBar.Value = 0
                objProgressBar.Visible = True
                Application.DoEvents()
                For intCount = 0 To lstFile.Items.Count - 1
                    strData = lstFile.Items(intCount).ToString
                    strSplit = strData.Split(vbTab)

                    strServer = ""
                    objProgressBar.Value = intCount
                    ' The first saved server whose \\server\ prefix starts the path wins. For
                    ' \\srv\docs\a\b.txt this gives server srv, remainder docs\a\b.txt and share
                    ' column docs.
                    For intServer = 0 To strShareArray.Count - 1
                        If strSplit(1).IndexOf(strShareArray(intServer) & "\") = 0 Then
                            strServer = strShareArray(intServer).Replace("\\", "")
                            strShare = strSplit(1).Replace(strShareArray(intServer) & "\", "")
                            ' strFolder, which held the desktop path, is reused for the share
                            ' column. The output path was already built from it.
                            If strShare.IndexOf("\") = 0 Then
                                strFolder = strShare
                            Else
                                strFolder = strShare.Substring(0, strShare.IndexOf("\"))
                            End If
                            Exit For
                        End If
                    Next
                    strExtend = basFile.pGetFileName2ExtendNameNet(strSplit(1).Trim)

                    strHeader(0) = strServer
                    strHeader(1) = strFolder
                    ' Column C takes the trimmed path, without the padding spaces.
                    strHeader(2) = strSplit(1).Trim
                    strHeader(3) = strExtend.ToLower
                    ' ○ marks an extension from the typed list. It is overwritten with - below
                    ' when the extension is not in the list.
                    strHeader(4) = "○"
                    strHeader(5) = strSplit(2)
                    strHeader(6) = ""
                    strHeader(7) = strSplit(3)
                    strHeader(8) = strSplit(4)
                    strHeader(9) = strSplit(5)
                    lngRowCount += 1
                    ws.Range(ws.Cells(lngRowCount, 1), ws.Cells(lngRowCount, intColumnCount)).Value = strHeader

                    ' Rows whose trimmed field 0 starts with the old-file marker get the
                    ' update-date cell H marked through pDrawBackColorGray and * in G.
                    If strSplit(0).Trim.IndexOf(mFileOldMark) = 0 Then
                        ws.Range("H" & lngRowCount.ToString & ":H" & lngRowCount.ToString).Select()
                        Call pDrawBackColorGray(objExcel)
                        ws.Range("G" & lngRowCount.ToString).Value = mFileOldMark
                    End If

                    ' 指定拡張子チェック
                    bolFound = False
                    ' Extensions outside the typed list get cell D marked through
                    ' pDrawBackColorGray and - in E.
                    For intColCount = 0 To strExclude.Length - 1
                        If strExtend.ToLower = strExclude(intColCount) Then
                            bolFound = True
                            Exit For
                        End If
                    Next
                    If bolFound = False Then
                        ws.Range("D" & lngRowCount.ToString & ":D" & lngRowCount.ToString).Select()
                        Call pDrawBackColorGray(objExcel)
                        ws.Range("E" & lngRowCount.ToString).Value = "-"
                    End If

                    ws.Range("F" & lngRowCount.ToString).Select()
                    objExcel.Selection.NumberFormatLocal = "#,##0_ ;"

                    ' The size is read back through pIn2Number and divided by 1024 * 1024 for the
                    ' MB column, so 5,242,880 becomes 5. The format shows whole numbers with
                    ' grouping.
                    ws.Range("F" & lngRowCount.ToString).Value = (basComm.pIn2Number(ws.Range("F" & lngRowCount.ToString).Value) / (1024 * 1024))
                Next

                ws.Cells.Select()
                ws.Cells.EntireColumn.AutoFit()
                ' Each column is auto-fitted and then capped at width 50, so long paths in column
                ' C wrap instead of widening the sheet.
                For intColCount = 0 To intColumnCount - 1
                    ws.Columns(intColCount + 1).select()
                    ws.Columns(intColCount + 1).EntireColumn.AutoFit()
                    fltColWidth = objExcel.Selection.ColumnWidth
                    If fltColWidth > 50 Then
                        objExcel.Selection.ColumnWidth = 50
                    End If
                Next
                objExcel.Cells.Select()
                ' フォントサイズ設定
                objExcel.Selection.Font.Size = 10
                ' タイトル背景色 
                ws.Range("A1:" & strColumnEndName & "1").Select()
                Call pDrawBackTitleColorLiteGreen(objExcel)
                ' 中央寄せ
                Call basExcel.pSelectionCenter(objExcel)
                ' オートフィルター
                Call basExcel.pSelectionAutoFilter(objExcel)
                '罫線
                ws.Range("A1:" & strColumnEndName & lngRowCount).Select()
                Call basExcel.pDrawBoxLine(objExcel)

                ' Column C wraps its text and is centred vertically so that long paths stay
                ' readable within the 50 width.
                ws.Columns("C:C").Select()
                With objExcel.Selection
                    .VerticalAlignment = basExcel.xlCenter
                    .WrapText = True
                    .Orientation = 0
                    .AddIndent = False
                    .ShrinkToFit = False
                    .ReadingOrder = basExcel.xlContext
                    .MergeCells = False
                End With
                ' The three date columns H to J are formatted yyyy/mm/dd and centred.
                ws.Columns("H:J").Select()
                objExcel.Selection.NumberFormatLocal = "yyyy/mm/dd"
                With objExcel.Selection
                    .HorizontalAlignment = basExcel.xlCenter
                    .VerticalAlignment = basExcel.xlCenter
                End With

                ws.Columns("D:D").Select()
                With objExcel.Selection
                    .HorizontalAlignment = basExcel.xlCenter
                    .VerticalAlignment = basExcel.xlCenter
                End With

                ' Freezing at C2 keeps the header row and the server and share columns in view
                ' while scrolling.
                Call pFreezePanes(objExcel, ws, "C2")

                ws.Range("A2").Select()
                ' 保存方法
                Call basCommForm.pShowMessageLabel(Me, Me.lblMessage, True, "保存中です...", 3)
                ' DisplayAlerts is still off during SaveAs, so Excel shows no prompts there.
                objExcel.Calculation = Excel.XlCalculation.xlCalculationAutomatic
                wb.SaveAs(strFilePathName)

            Catch ex As Exception
                strMsg = "putFileList.でエラーがありました."
                strMsg &= vbCrLf & " " & ex.Message
                strMsg &= vbCrLf & "のエラーがありました."
                If Me.mbolSerchAll = False Then
                    Call MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    Call basCommForm.pAddListBoxItem(strMsg.Replace(vbCrLf, " "), Me.LstLog, True, False, True, False, False, False, True)
                End If
                ' Even after an error, Excel is still closed below. The error also suppresses the
                ' open prompt.
                bolChkErr = True
            End Try

            ' エクセルExit
            If bolRelease = True Then
                ' メッセージ表示
                objExcel.DisplayAlerts = True
                ' スクリーン更新停止解除
                objExcel.ScreenUpdating = True

                objExcel.Visible = False
                ' Excel quits whether or not the save succeeded.
                objExcel.Quit()
                objExcel = Nothing
            End If
        Catch ex As Exception
            strMsg = "putFileList.でエラーがありました."
            strMsg &= vbCrLf & " " & ex.Message
            strMsg &= vbCrLf & "のエラーがありました."
            If Me.mbolSerchAll = False Then
                Call MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                Call basCommForm.pAddListBoxItem(strMsg.Replace(vbCrLf, " "), Me.LstLog, True, False, True, False, False, False, True)
            End If
            bolChkErr = True
        End Try
        ' Restores the message-label colours changed for the export and hides the progress bar.
        Me.lblMessage.BackColor = Color.Yellow
        Me.lblMessage.ForeColor = Color.Blue
        Me.objProgressBar.Value = 0
        Me.objProgressBar.Visible = False
        Application.DoEvents()

        ' During a full scan no prompt appears. Otherwise, after a successful export, the user may
        ' open the file through pOpenExploer.
        If mbolSerchAll = True Then
        Else
            If bolChkErr = False Then
                ' 起動
                strMsg = "出力Excelを開くきます."
                Dim bResult As MsgBoxResult = MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If bResult = MsgBoxResult.Yes Then
                    Call basFile.pOpenExploer(strFilePathName)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' 共有フォルダリスト出力
    ''' </summary>
    ''' <param name="bolClipBord"></param>
    ''' <remarks></remarks>
    Private Sub PutShareList(bolClipBord As Boolean)
        Dim strList As String = ""
        Dim intCount As Integer = 0
        Dim intCount2 As Integer = 0
        Dim strFolder As String = basFile.pGetPath2DeskTop
        Dim strFilePathName As String = ""
        ' The text file is ShareList(<server>).txt on the desktop, for example ShareList(srv).txt.
        Dim strFilePathNameFile As String = "ShareList(" & Me.txtServerCurr.Text & ").txt"
        Dim strMsg As String = ""
        Dim strSeparate As String = ""
        Dim strAddChar As String = Me.txtAddChar.Text.Trim
        Dim bolError As Boolean = False
        Dim bolExclusion As Boolean = False
        Dim intPushCount As Integer = 0

        Try
            ' With ChkKanma checked, a comma goes before each name, and txtAddChar is appended
            ' after it. Shares A and B with add character $ give ,A$ and ,B$ on two lines.
            If Me.ChkKanma.Checked = True Then
                strSeparate = ","
            End If
            '
            If bolClipBord = False Then
                strFilePathName = basFile.pAdd_PathFileNet(strFolder, strFilePathNameFile)
                pRetVal = basFile.pChk_File(strFilePathName)
                ' An existing file must be deleted first. If the deletion fails, the user is told
                ' the file seems to be in use, and nothing is written.
                If pRetVal = basComm.eRetCode.failed Then
                Else
                    pRetVal = basFile.pFileDelete(strFilePathName, "")
                    If pRetVal = basComm.eRetCode.ok Then
                    Else
                        bolError = True
                        strMsg = "出力ファイルが使用中のようです."
                        strMsg = strMsg & vbCrLf & " ファイル:" & strFilePathNameFile
                        Call MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
            End If
            If bolError = True Then
                Exit Sub
            End If

            For intCount = 0 To Me.lstShare.Items.Count - 1
                bolExclusion = False
                If Me.lstShaerExclusion.Items.Count = 0 Then
                    bolExclusion = False
                Else
                    For intCount2 = 0 To Me.lstShaerExclusion.Items.Count - 1
                        ' Exclusions are compared in lower case against the bare share name. The
                        ' _all suffix used by 全件 scans plays no part here.
                        If Me.lstShare.Items.Item(intCount).ToString.ToLower = Me.lstShaerExclusion.Items.Item(intCount2).ToString.ToLower Then
                            bolExclusion = True
                            Exit For
                        End If
                    Next
                End If
                If bolExclusion = False Then
                    ' The first listed name starts the text, and each later one starts a new line,
                    ' so there is no trailing newline.
                    If intPushCount = 0 Then
                        strList = strSeparate & Me.lstShare.Items.Item(intCount) & strAddChar
                    Else
                        strList &= vbNewLine & strSeparate & Me.lstShare.Items.Item(intCount) & strAddChar
                    End If
                    intPushCount += 1
                End If
            Next

            ' Clear and then SetText replace the whole clipboard content with the list.
            If bolClipBord = True Then
                Clipboard.Clear()
                Clipboard.SetText(strList)
                strMsg = "Clipbordへ出力しました."
            Else
                ' Written in Shift-JIS, with no newline after the last name.
                Dim sw As New System.IO.StreamWriter(strFilePathName, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
                sw.Write(strList)
                sw.Close()
                strMsg = "テキストファイルへ出力しました."
            End If
            Call MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            strMsg = "PutShareList.でエラーがありました."
            strMsg = strMsg & vbCrLf & " " & ex.Message
            strMsg = strMsg & vbCrLf & "のエラーがありました."
            Call MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

End Class
