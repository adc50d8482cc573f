<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFileCheck
    Inherits System.Windows.Forms.Form

    '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
    '
    '   [名 称] Form.Dispose
    '
    '
    '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso (components IsNot Nothing) Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
    '
    '   [名 称] Form.InitializeComponent
    '
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFileCheck))
        Me.Label1 = New System.Windows.Forms.Label
        Me.lstServer = New System.Windows.Forms.ListBox
        Me.txtServer = New System.Windows.Forms.TextBox
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdDel = New System.Windows.Forms.Button
        Me.cmdGet = New System.Windows.Forms.Button
        Me.cmdSerchFilesAll = New System.Windows.Forms.Button
        Me.cmdOpenLog = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdStop = New System.Windows.Forms.Button
        Me.cmdDelExclusion = New System.Windows.Forms.Button
        Me.cmdAddExclusion = New System.Windows.Forms.Button
        Me.cmdSetMove = New System.Windows.Forms.Button
        Me.cmdFilePut = New System.Windows.Forms.Button
        Me.txtNumShare = New System.Windows.Forms.TextBox
        Me.txtAddChar = New System.Windows.Forms.TextBox
        Me.lstShare = New System.Windows.Forms.ListBox
        Me.objMenuShare = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.objMenuFileList = New System.Windows.Forms.ToolStripMenuItem
        Me.objMenuOpenShare = New System.Windows.Forms.ToolStripMenuItem
        Me.objMenuShareListClipbord = New System.Windows.Forms.ToolStripMenuItem
        Me.objMenuShareListText = New System.Windows.Forms.ToolStripMenuItem
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblTitleServerName = New System.Windows.Forms.Label
        Me.txtServerCurr = New System.Windows.Forms.TextBox
        Me.objStatusStrip = New System.Windows.Forms.StatusStrip
        Me.objProgressBar = New System.Windows.Forms.ToolStripProgressBar
        Me.lblMessageStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblMessage = New System.Windows.Forms.Label
        Me.lblTitleUser = New System.Windows.Forms.Label
        Me.txtUser = New System.Windows.Forms.TextBox
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.lblTitleExtend = New System.Windows.Forms.Label
        Me.txtExtend = New System.Windows.Forms.TextBox
        Me.lstFile = New System.Windows.Forms.ListBox
        Me.objMenuFile = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.objMenuFileOpenShare = New System.Windows.Forms.ToolStripMenuItem
        Me.objMenuFileMove = New System.Windows.Forms.ToolStripMenuItem
        Me.LstLog = New System.Windows.Forms.ListBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtNumFile = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.rdoAll = New System.Windows.Forms.RadioButton
        Me.rdoMatch = New System.Windows.Forms.RadioButton
        Me.rdoUnMatch = New System.Windows.Forms.RadioButton
        Me.lblTitlePass = New System.Windows.Forms.Label
        Me.objPic = New System.Windows.Forms.PictureBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtFileLog = New System.Windows.Forms.TextBox
        Me.ChkPutLog = New System.Windows.Forms.CheckBox
        Me.txtShareMove = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.lstServerShareMove = New System.Windows.Forms.ListBox
        Me.lstShaerExclusion = New System.Windows.Forms.ListBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtDayNum = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.lblMsgFileHead = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.ChkNetUseDelete = New System.Windows.Forms.CheckBox
        Me.ChkKanma = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.ChkPutExclusion = New System.Windows.Forms.CheckBox
        Me.objMenuShare.SuspendLayout()
        Me.objStatusStrip.SuspendLayout()
        Me.objMenuFile.SuspendLayout()
        CType(Me.objPic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Green
        Me.Label1.Location = New System.Drawing.Point(33, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "調査対象" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "サーバー一覧"
        '
        'lstServer
        '
        Me.lstServer.FormattingEnabled = True
        Me.lstServer.ItemHeight = 12
        Me.lstServer.Location = New System.Drawing.Point(113, 9)
        Me.lstServer.Name = "lstServer"
        Me.lstServer.Size = New System.Drawing.Size(159, 52)
        Me.lstServer.TabIndex = 1
        Me.lstServer.TabStop = False
        '
        'txtServer
        '
        Me.txtServer.Location = New System.Drawing.Point(325, 9)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(100, 19)
        Me.txtServer.TabIndex = 2
        Me.txtServer.TabStop = False
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(278, 9)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(41, 23)
        Me.cmdAdd.TabIndex = 3
        Me.cmdAdd.TabStop = False
        Me.cmdAdd.Text = "追加"
        Me.objToolTip.SetToolTip(Me.cmdAdd, "対象サーバーの追加")
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'cmdDel
        '
        Me.cmdDel.BackColor = System.Drawing.Color.Silver
        Me.cmdDel.Location = New System.Drawing.Point(278, 38)
        Me.cmdDel.Name = "cmdDel"
        Me.cmdDel.Size = New System.Drawing.Size(41, 23)
        Me.cmdDel.TabIndex = 4
        Me.cmdDel.TabStop = False
        Me.cmdDel.Tag = ""
        Me.cmdDel.Text = "削除"
        Me.objToolTip.SetToolTip(Me.cmdDel, "対象サーバーの削除")
        Me.cmdDel.UseVisualStyleBackColor = False
        '
        'cmdGet
        '
        Me.cmdGet.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdGet.Location = New System.Drawing.Point(278, 65)
        Me.cmdGet.Name = "cmdGet"
        Me.cmdGet.Size = New System.Drawing.Size(83, 23)
        Me.cmdGet.TabIndex = 9
        Me.cmdGet.TabStop = False
        Me.cmdGet.Tag = ""
        Me.cmdGet.Text = "一覧取得"
        Me.objToolTip.SetToolTip(Me.cmdGet, "指定サーバーの共有フォルダ一覧を取得")
        Me.cmdGet.UseVisualStyleBackColor = False
        '
        'cmdSerchFilesAll
        '
        Me.cmdSerchFilesAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdSerchFilesAll.Location = New System.Drawing.Point(817, 27)
        Me.cmdSerchFilesAll.Name = "cmdSerchFilesAll"
        Me.cmdSerchFilesAll.Size = New System.Drawing.Size(101, 26)
        Me.cmdSerchFilesAll.TabIndex = 18
        Me.cmdSerchFilesAll.TabStop = False
        Me.cmdSerchFilesAll.Tag = ""
        Me.cmdSerchFilesAll.Text = "全リスト作成"
        Me.objToolTip.SetToolTip(Me.cmdSerchFilesAll, "ファイルリストを作成する")
        Me.cmdSerchFilesAll.UseVisualStyleBackColor = False
        '
        'cmdOpenLog
        '
        Me.cmdOpenLog.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdOpenLog.Location = New System.Drawing.Point(835, 292)
        Me.cmdOpenLog.Name = "cmdOpenLog"
        Me.cmdOpenLog.Size = New System.Drawing.Size(83, 23)
        Me.cmdOpenLog.TabIndex = 37
        Me.cmdOpenLog.TabStop = False
        Me.cmdOpenLog.Tag = ""
        Me.cmdOpenLog.Text = "ログを確認"
        Me.objToolTip.SetToolTip(Me.cmdOpenLog, "ログフォルダを開く")
        Me.cmdOpenLog.UseVisualStyleBackColor = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.Color.Silver
        Me.cmdClose.Location = New System.Drawing.Point(817, 1)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(101, 27)
        Me.cmdClose.TabIndex = 38
        Me.cmdClose.TabStop = False
        Me.cmdClose.Tag = ""
        Me.cmdClose.Text = "閉じる"
        Me.objToolTip.SetToolTip(Me.cmdClose, "閉じる")
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'cmdStop
        '
        Me.cmdStop.BackColor = System.Drawing.Color.Red
        Me.cmdStop.ForeColor = System.Drawing.Color.White
        Me.cmdStop.Location = New System.Drawing.Point(560, 182)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(156, 31)
        Me.cmdStop.TabIndex = 39
        Me.cmdStop.TabStop = False
        Me.cmdStop.Tag = ""
        Me.cmdStop.Text = "中断"
        Me.objToolTip.SetToolTip(Me.cmdStop, "処理の中断")
        Me.cmdStop.UseVisualStyleBackColor = False
        '
        'cmdDelExclusion
        '
        Me.cmdDelExclusion.BackColor = System.Drawing.Color.Silver
        Me.cmdDelExclusion.Location = New System.Drawing.Point(219, 226)
        Me.cmdDelExclusion.Name = "cmdDelExclusion"
        Me.cmdDelExclusion.Size = New System.Drawing.Size(41, 23)
        Me.cmdDelExclusion.TabIndex = 48
        Me.cmdDelExclusion.TabStop = False
        Me.cmdDelExclusion.Tag = ""
        Me.cmdDelExclusion.Text = "削除"
        Me.objToolTip.SetToolTip(Me.cmdDelExclusion, "処理除外フォルダ名の削除")
        Me.cmdDelExclusion.UseVisualStyleBackColor = False
        '
        'cmdAddExclusion
        '
        Me.cmdAddExclusion.Location = New System.Drawing.Point(188, 128)
        Me.cmdAddExclusion.Name = "cmdAddExclusion"
        Me.cmdAddExclusion.Size = New System.Drawing.Size(72, 23)
        Me.cmdAddExclusion.TabIndex = 47
        Me.cmdAddExclusion.TabStop = False
        Me.cmdAddExclusion.Text = "追加"
        Me.objToolTip.SetToolTip(Me.cmdAddExclusion, "処理除外フォルダ名の追加")
        Me.cmdAddExclusion.UseVisualStyleBackColor = True
        '
        'cmdSetMove
        '
        Me.cmdSetMove.Location = New System.Drawing.Point(188, 266)
        Me.cmdSetMove.Name = "cmdSetMove"
        Me.cmdSetMove.Size = New System.Drawing.Size(72, 23)
        Me.cmdSetMove.TabIndex = 49
        Me.cmdSetMove.TabStop = False
        Me.cmdSetMove.Text = "値を設定"
        Me.objToolTip.SetToolTip(Me.cmdSetMove, "移動先共有フォルダ名に設定する")
        Me.cmdSetMove.UseVisualStyleBackColor = True
        '
        'cmdFilePut
        '
        Me.cmdFilePut.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFilePut.Location = New System.Drawing.Point(817, 53)
        Me.cmdFilePut.Name = "cmdFilePut"
        Me.cmdFilePut.Size = New System.Drawing.Size(101, 26)
        Me.cmdFilePut.TabIndex = 53
        Me.cmdFilePut.TabStop = False
        Me.cmdFilePut.Tag = ""
        Me.cmdFilePut.Text = "ファイルへ出力"
        Me.objToolTip.SetToolTip(Me.cmdFilePut, "デスクトップへファイルリストの出力")
        Me.cmdFilePut.UseVisualStyleBackColor = False
        '
        'txtNumShare
        '
        Me.txtNumShare.BackColor = System.Drawing.Color.Green
        Me.txtNumShare.ForeColor = System.Drawing.Color.White
        Me.txtNumShare.Location = New System.Drawing.Point(113, 92)
        Me.txtNumShare.Name = "txtNumShare"
        Me.txtNumShare.ReadOnly = True
        Me.txtNumShare.Size = New System.Drawing.Size(73, 19)
        Me.txtNumShare.TabIndex = 26
        Me.txtNumShare.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.objToolTip.SetToolTip(Me.txtNumShare, "指定サーバーの公開されている共有フォルダ数")
        '
        'txtAddChar
        '
        Me.txtAddChar.Location = New System.Drawing.Point(113, 437)
        Me.txtAddChar.MaxLength = 50
        Me.txtAddChar.Name = "txtAddChar"
        Me.txtAddChar.Size = New System.Drawing.Size(280, 19)
        Me.txtAddChar.TabIndex = 59
        Me.txtAddChar.TabStop = False
        Me.objToolTip.SetToolTip(Me.txtAddChar, "共有フォルダリストを作成するときの追加文字")
        '
        'lstShare
        '
        Me.lstShare.ContextMenuStrip = Me.objMenuShare
        Me.lstShare.FormattingEnabled = True
        Me.lstShare.ItemHeight = 12
        Me.lstShare.Location = New System.Drawing.Point(26, 113)
        Me.lstShare.Name = "lstShare"
        Me.lstShare.Size = New System.Drawing.Size(159, 196)
        Me.lstShare.TabIndex = 5
        Me.lstShare.TabStop = False
        '
        'objMenuShare
        '
        Me.objMenuShare.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objMenuFileList, Me.objMenuOpenShare, Me.objMenuShareListClipbord, Me.objMenuShareListText})
        Me.objMenuShare.Name = "objMenu"
        Me.objMenuShare.Size = New System.Drawing.Size(214, 92)
        '
        'objMenuFileList
        '
        Me.objMenuFileList.Name = "objMenuFileList"
        Me.objMenuFileList.Size = New System.Drawing.Size(213, 22)
        Me.objMenuFileList.Text = "共有フォルダ内のファイル一覧"
        '
        'objMenuOpenShare
        '
        Me.objMenuOpenShare.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.objMenuOpenShare.Name = "objMenuOpenShare"
        Me.objMenuOpenShare.Size = New System.Drawing.Size(213, 22)
        Me.objMenuOpenShare.Text = "共有フォルダを開く"
        '
        'objMenuShareListClipbord
        '
        Me.objMenuShareListClipbord.Name = "objMenuShareListClipbord"
        Me.objMenuShareListClipbord.Size = New System.Drawing.Size(213, 22)
        Me.objMenuShareListClipbord.Text = "共有フォルダリスト(Clipbord)"
        '
        'objMenuShareListText
        '
        Me.objMenuShareListText.Name = "objMenuShareListText"
        Me.objMenuShareListText.Size = New System.Drawing.Size(213, 22)
        Me.objMenuShareListText.Text = "共有フォルダリスト(Text)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 95)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(89, 12)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "共有フォルダ名"
        '
        'lblTitleServerName
        '
        Me.lblTitleServerName.AutoSize = True
        Me.lblTitleServerName.Location = New System.Drawing.Point(45, 70)
        Me.lblTitleServerName.Name = "lblTitleServerName"
        Me.lblTitleServerName.Size = New System.Drawing.Size(65, 12)
        Me.lblTitleServerName.TabIndex = 7
        Me.lblTitleServerName.Text = "サーバー名"
        '
        'txtServerCurr
        '
        Me.txtServerCurr.BackColor = System.Drawing.Color.Navy
        Me.txtServerCurr.ForeColor = System.Drawing.Color.White
        Me.txtServerCurr.Location = New System.Drawing.Point(113, 67)
        Me.txtServerCurr.Name = "txtServerCurr"
        Me.txtServerCurr.ReadOnly = True
        Me.txtServerCurr.Size = New System.Drawing.Size(159, 19)
        Me.txtServerCurr.TabIndex = 8
        Me.txtServerCurr.TabStop = False
        '
        'objStatusStrip
        '
        Me.objStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objProgressBar, Me.lblMessageStatus})
        Me.objStatusStrip.Location = New System.Drawing.Point(0, 466)
        Me.objStatusStrip.Name = "objStatusStrip"
        Me.objStatusStrip.Size = New System.Drawing.Size(924, 22)
        Me.objStatusStrip.TabIndex = 10
        Me.objStatusStrip.Text = "StatusStrip1"
        '
        'objProgressBar
        '
        Me.objProgressBar.Name = "objProgressBar"
        Me.objProgressBar.Size = New System.Drawing.Size(100, 16)
        '
        'lblMessageStatus
        '
        Me.lblMessageStatus.BackColor = System.Drawing.Color.Navy
        Me.lblMessageStatus.ForeColor = System.Drawing.Color.White
        Me.lblMessageStatus.Name = "lblMessageStatus"
        Me.lblMessageStatus.Size = New System.Drawing.Size(12, 17)
        Me.lblMessageStatus.Text = "-"
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Yellow
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessage.ForeColor = System.Drawing.Color.Blue
        Me.lblMessage.Location = New System.Drawing.Point(466, 387)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(338, 28)
        Me.lblMessage.TabIndex = 11
        Me.lblMessage.Text = "message"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTitleUser
        '
        Me.lblTitleUser.AutoSize = True
        Me.lblTitleUser.ForeColor = System.Drawing.Color.Green
        Me.lblTitleUser.Location = New System.Drawing.Point(45, 319)
        Me.lblTitleUser.Name = "lblTitleUser"
        Me.lblTitleUser.Size = New System.Drawing.Size(65, 12)
        Me.lblTitleUser.TabIndex = 12
        Me.lblTitleUser.Text = "ユーザー名"
        '
        'txtUser
        '
        Me.txtUser.Location = New System.Drawing.Point(113, 316)
        Me.txtUser.MaxLength = 50
        Me.txtUser.Name = "txtUser"
        Me.txtUser.Size = New System.Drawing.Size(138, 19)
        Me.txtUser.TabIndex = 13
        Me.txtUser.TabStop = False
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(113, 341)
        Me.txtPassword.MaxLength = 50
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(138, 19)
        Me.txtPassword.TabIndex = 14
        Me.txtPassword.TabStop = False
        '
        'lblTitleExtend
        '
        Me.lblTitleExtend.AutoSize = True
        Me.lblTitleExtend.ForeColor = System.Drawing.Color.Green
        Me.lblTitleExtend.Location = New System.Drawing.Point(69, 369)
        Me.lblTitleExtend.Name = "lblTitleExtend"
        Me.lblTitleExtend.Size = New System.Drawing.Size(41, 12)
        Me.lblTitleExtend.TabIndex = 16
        Me.lblTitleExtend.Text = "拡張子"
        '
        'txtExtend
        '
        Me.txtExtend.Location = New System.Drawing.Point(113, 366)
        Me.txtExtend.MaxLength = 50
        Me.txtExtend.Name = "txtExtend"
        Me.txtExtend.Size = New System.Drawing.Size(138, 19)
        Me.txtExtend.TabIndex = 17
        Me.txtExtend.TabStop = False
        '
        'lstFile
        '
        Me.lstFile.ContextMenuStrip = Me.objMenuFile
        Me.lstFile.FormattingEnabled = True
        Me.lstFile.ItemHeight = 12
        Me.lstFile.Location = New System.Drawing.Point(481, 80)
        Me.lstFile.Name = "lstFile"
        Me.lstFile.Size = New System.Drawing.Size(437, 208)
        Me.lstFile.TabIndex = 22
        Me.lstFile.TabStop = False
        '
        'objMenuFile
        '
        Me.objMenuFile.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objMenuFileOpenShare, Me.objMenuFileMove})
        Me.objMenuFile.Name = "objMenu"
        Me.objMenuFile.Size = New System.Drawing.Size(167, 48)
        '
        'objMenuFileOpenShare
        '
        Me.objMenuFileOpenShare.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.objMenuFileOpenShare.Name = "objMenuFileOpenShare"
        Me.objMenuFileOpenShare.Size = New System.Drawing.Size(166, 22)
        Me.objMenuFileOpenShare.Text = "フォルダを開く"
        '
        'objMenuFileMove
        '
        Me.objMenuFileMove.Name = "objMenuFileMove"
        Me.objMenuFileMove.Size = New System.Drawing.Size(166, 22)
        Me.objMenuFileMove.Text = "選択ファイルの移動"
        '
        'LstLog
        '
        Me.LstLog.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LstLog.FormattingEnabled = True
        Me.LstLog.ItemHeight = 12
        Me.LstLog.Location = New System.Drawing.Point(481, 316)
        Me.LstLog.Name = "LstLog"
        Me.LstLog.Size = New System.Drawing.Size(437, 148)
        Me.LstLog.TabIndex = 23
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(253, 369)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(185, 12)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "※ 複数指定は,(カンマ)で区切る"
        '
        'txtNumFile
        '
        Me.txtNumFile.BackColor = System.Drawing.Color.Green
        Me.txtNumFile.ForeColor = System.Drawing.Color.White
        Me.txtNumFile.Location = New System.Drawing.Point(560, 6)
        Me.txtNumFile.Name = "txtNumFile"
        Me.txtNumFile.ReadOnly = True
        Me.txtNumFile.Size = New System.Drawing.Size(65, 19)
        Me.txtNumFile.TabIndex = 27
        Me.txtNumFile.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(468, 9)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(89, 12)
        Me.Label7.TabIndex = 21
        Me.Label7.Text = "ファイルリスト"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(469, 297)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 12)
        Me.Label9.TabIndex = 28
        Me.Label9.Text = "処理ログ"
        '
        'rdoAll
        '
        Me.rdoAll.Location = New System.Drawing.Point(631, 7)
        Me.rdoAll.Name = "rdoAll"
        Me.rdoAll.Size = New System.Drawing.Size(50, 17)
        Me.rdoAll.TabIndex = 29
        Me.rdoAll.Text = "全件"
        Me.rdoAll.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rdoAll.UseVisualStyleBackColor = True
        '
        'rdoMatch
        '
        Me.rdoMatch.Location = New System.Drawing.Point(687, 7)
        Me.rdoMatch.Name = "rdoMatch"
        Me.rdoMatch.Size = New System.Drawing.Size(50, 17)
        Me.rdoMatch.TabIndex = 30
        Me.rdoMatch.Text = "一致"
        Me.rdoMatch.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rdoMatch.UseVisualStyleBackColor = True
        '
        'rdoUnMatch
        '
        Me.rdoUnMatch.Location = New System.Drawing.Point(743, 7)
        Me.rdoUnMatch.Name = "rdoUnMatch"
        Me.rdoUnMatch.Size = New System.Drawing.Size(61, 16)
        Me.rdoUnMatch.TabIndex = 31
        Me.rdoUnMatch.Text = "不一致"
        Me.rdoUnMatch.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rdoUnMatch.UseVisualStyleBackColor = True
        '
        'lblTitlePass
        '
        Me.lblTitlePass.AutoSize = True
        Me.lblTitlePass.ForeColor = System.Drawing.Color.Green
        Me.lblTitlePass.Location = New System.Drawing.Point(45, 344)
        Me.lblTitlePass.Name = "lblTitlePass"
        Me.lblTitlePass.Size = New System.Drawing.Size(65, 12)
        Me.lblTitlePass.TabIndex = 32
        Me.lblTitlePass.Text = "パスワード"
        '
        'objPic
        '
        Me.objPic.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.objPic.Location = New System.Drawing.Point(455, 12)
        Me.objPic.Name = "objPic"
        Me.objPic.Size = New System.Drawing.Size(5, 454)
        Me.objPic.TabIndex = 33
        Me.objPic.TabStop = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(253, 319)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(191, 12)
        Me.Label10.TabIndex = 34
        Me.Label10.Text = "※ 共有フォルダに権限付与が必要"
        '
        'txtFileLog
        '
        Me.txtFileLog.BackColor = System.Drawing.Color.Navy
        Me.txtFileLog.ForeColor = System.Drawing.Color.White
        Me.txtFileLog.Location = New System.Drawing.Point(652, 294)
        Me.txtFileLog.Name = "txtFileLog"
        Me.txtFileLog.ReadOnly = True
        Me.txtFileLog.Size = New System.Drawing.Size(159, 19)
        Me.txtFileLog.TabIndex = 35
        Me.txtFileLog.TabStop = False
        '
        'ChkPutLog
        '
        Me.ChkPutLog.AutoSize = True
        Me.ChkPutLog.Location = New System.Drawing.Point(542, 296)
        Me.ChkPutLog.Name = "ChkPutLog"
        Me.ChkPutLog.Size = New System.Drawing.Size(108, 16)
        Me.ChkPutLog.TabIndex = 36
        Me.ChkPutLog.Text = "ログを出力する"
        Me.ChkPutLog.UseVisualStyleBackColor = True
        '
        'txtShareMove
        '
        Me.txtShareMove.BackColor = System.Drawing.Color.White
        Me.txtShareMove.Location = New System.Drawing.Point(266, 268)
        Me.txtShareMove.MaxLength = 50
        Me.txtShareMove.Name = "txtShareMove"
        Me.txtShareMove.Size = New System.Drawing.Size(159, 19)
        Me.txtShareMove.TabIndex = 40
        Me.txtShareMove.TabStop = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(253, 253)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(125, 12)
        Me.Label11.TabIndex = 41
        Me.Label11.Text = "移動先共有フォルダ名"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(247, 291)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(203, 12)
        Me.Label12.TabIndex = 42
        Me.Label12.Text = "※ モード不一致のときのみ処理可能"
        '
        'lstServerShareMove
        '
        Me.lstServerShareMove.BackColor = System.Drawing.Color.Red
        Me.lstServerShareMove.ForeColor = System.Drawing.Color.White
        Me.lstServerShareMove.FormattingEnabled = True
        Me.lstServerShareMove.ItemHeight = 12
        Me.lstServerShareMove.Location = New System.Drawing.Point(283, 387)
        Me.lstServerShareMove.Name = "lstServerShareMove"
        Me.lstServerShareMove.Size = New System.Drawing.Size(159, 76)
        Me.lstServerShareMove.TabIndex = 44
        Me.lstServerShareMove.TabStop = False
        '
        'lstShaerExclusion
        '
        Me.lstShaerExclusion.FormattingEnabled = True
        Me.lstShaerExclusion.ItemHeight = 12
        Me.lstShaerExclusion.Location = New System.Drawing.Point(266, 113)
        Me.lstShaerExclusion.Name = "lstShaerExclusion"
        Me.lstShaerExclusion.Size = New System.Drawing.Size(159, 136)
        Me.lstShaerExclusion.TabIndex = 45
        Me.lstShaerExclusion.TabStop = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(253, 95)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(101, 12)
        Me.Label13.TabIndex = 46
        Me.Label13.Text = "処理除外フォルダ"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(469, 58)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(89, 12)
        Me.Label14.TabIndex = 50
        Me.Label14.Text = "過去日判定日数"
        '
        'txtDayNum
        '
        Me.txtDayNum.Location = New System.Drawing.Point(560, 55)
        Me.txtDayNum.MaxLength = 2
        Me.txtDayNum.Name = "txtDayNum"
        Me.txtDayNum.Size = New System.Drawing.Size(50, 19)
        Me.txtDayNum.TabIndex = 51
        Me.txtDayNum.TabStop = False
        Me.txtDayNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(612, 59)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(17, 12)
        Me.Label15.TabIndex = 52
        Me.Label15.Text = "日"
        '
        'lblMsgFileHead
        '
        Me.lblMsgFileHead.BackColor = System.Drawing.Color.Red
        Me.lblMsgFileHead.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMsgFileHead.Location = New System.Drawing.Point(542, 129)
        Me.lblMsgFileHead.Name = "lblMsgFileHead"
        Me.lblMsgFileHead.Size = New System.Drawing.Size(44, 22)
        Me.lblMsgFileHead.TabIndex = 54
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(635, 59)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(125, 12)
        Me.Label3.TabIndex = 55
        Me.Label3.Text = "※ リスト先頭に * 印"
        '
        'ChkNetUseDelete
        '
        Me.ChkNetUseDelete.AutoSize = True
        Me.ChkNetUseDelete.Location = New System.Drawing.Point(113, 394)
        Me.ChkNetUseDelete.Name = "ChkNetUseDelete"
        Me.ChkNetUseDelete.Size = New System.Drawing.Size(312, 16)
        Me.ChkNetUseDelete.TabIndex = 56
        Me.ChkNetUseDelete.TabStop = False
        Me.ChkNetUseDelete.Text = "net use * /delete コマンドで全ての接続を解除する"
        Me.ChkNetUseDelete.UseVisualStyleBackColor = True
        '
        'ChkKanma
        '
        Me.ChkKanma.AutoSize = True
        Me.ChkKanma.Location = New System.Drawing.Point(113, 416)
        Me.ChkKanma.Name = "ChkKanma"
        Me.ChkKanma.Size = New System.Drawing.Size(324, 16)
        Me.ChkKanma.TabIndex = 57
        Me.ChkKanma.TabStop = False
        Me.ChkKanma.Text = "共有フォルダリストを作成するとき ,(カンマ)をつける"
        Me.ChkKanma.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(57, 440)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 12)
        Me.Label4.TabIndex = 58
        Me.Label4.Text = "追加文字"
        '
        'ChkPutExclusion
        '
        Me.ChkPutExclusion.AutoSize = True
        Me.ChkPutExclusion.Location = New System.Drawing.Point(560, 32)
        Me.ChkPutExclusion.Name = "ChkPutExclusion"
        Me.ChkPutExclusion.Size = New System.Drawing.Size(252, 16)
        Me.ChkPutExclusion.TabIndex = 60
        Me.ChkPutExclusion.TabStop = False
        Me.ChkPutExclusion.Text = "全件出力のとき、除外フォルダも出力する"
        Me.ChkPutExclusion.UseVisualStyleBackColor = True
        '
        'frmFileCheck
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(924, 488)
        Me.Controls.Add(Me.ChkPutExclusion)
        Me.Controls.Add(Me.cmdStop)
        Me.Controls.Add(Me.txtAddChar)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.ChkKanma)
        Me.Controls.Add(Me.ChkNetUseDelete)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblMsgFileHead)
        Me.Controls.Add(Me.cmdFilePut)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.txtDayNum)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.cmdSetMove)
        Me.Controls.Add(Me.cmdDelExclusion)
        Me.Controls.Add(Me.cmdAddExclusion)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.lstShaerExclusion)
        Me.Controls.Add(Me.lstServerShareMove)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtShareMove)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdOpenLog)
        Me.Controls.Add(Me.ChkPutLog)
        Me.Controls.Add(Me.txtFileLog)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.lblTitlePass)
        Me.Controls.Add(Me.rdoUnMatch)
        Me.Controls.Add(Me.rdoMatch)
        Me.Controls.Add(Me.rdoAll)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtNumFile)
        Me.Controls.Add(Me.txtNumShare)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.LstLog)
        Me.Controls.Add(Me.lstFile)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cmdSerchFilesAll)
        Me.Controls.Add(Me.txtExtend)
        Me.Controls.Add(Me.lblTitleExtend)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.txtUser)
        Me.Controls.Add(Me.lblTitleUser)
        Me.Controls.Add(Me.objStatusStrip)
        Me.Controls.Add(Me.cmdGet)
        Me.Controls.Add(Me.txtServerCurr)
        Me.Controls.Add(Me.lblTitleServerName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lstShare)
        Me.Controls.Add(Me.cmdDel)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.txtServer)
        Me.Controls.Add(Me.lstServer)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.objPic)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmFileCheck"
        Me.Text = "DaldeRex"
        Me.objMenuShare.ResumeLayout(False)
        Me.objStatusStrip.ResumeLayout(False)
        Me.objStatusStrip.PerformLayout()
        Me.objMenuFile.ResumeLayout(False)
        CType(Me.objPic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lstServer As System.Windows.Forms.ListBox
    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents objToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents cmdDel As System.Windows.Forms.Button
    Friend WithEvents lstShare As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblTitleServerName As System.Windows.Forms.Label
    Friend WithEvents txtServerCurr As System.Windows.Forms.TextBox
    Friend WithEvents cmdGet As System.Windows.Forms.Button
    Friend WithEvents objStatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents lblMessageStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents lblTitleUser As System.Windows.Forms.Label
    Friend WithEvents txtUser As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblTitleExtend As System.Windows.Forms.Label
    Friend WithEvents txtExtend As System.Windows.Forms.TextBox
    Friend WithEvents cmdSerchFilesAll As System.Windows.Forms.Button
    Friend WithEvents lstFile As System.Windows.Forms.ListBox
    Friend WithEvents LstLog As System.Windows.Forms.ListBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtNumShare As System.Windows.Forms.TextBox
    Friend WithEvents txtNumFile As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents rdoAll As System.Windows.Forms.RadioButton
    Friend WithEvents rdoMatch As System.Windows.Forms.RadioButton
    Friend WithEvents rdoUnMatch As System.Windows.Forms.RadioButton
    Friend WithEvents lblTitlePass As System.Windows.Forms.Label
    Friend WithEvents objPic As System.Windows.Forms.PictureBox
    Friend WithEvents objMenuShare As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents objMenuOpenShare As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtFileLog As System.Windows.Forms.TextBox
    Friend WithEvents ChkPutLog As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOpenLog As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdStop As System.Windows.Forms.Button
    Friend WithEvents txtShareMove As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents objMenuFile As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents objMenuFileOpenShare As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objMenuFileMove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lstServerShareMove As System.Windows.Forms.ListBox
    Friend WithEvents lstShaerExclusion As System.Windows.Forms.ListBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cmdDelExclusion As System.Windows.Forms.Button
    Friend WithEvents cmdAddExclusion As System.Windows.Forms.Button
    Friend WithEvents cmdSetMove As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtDayNum As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cmdFilePut As System.Windows.Forms.Button
    Friend WithEvents lblMsgFileHead As System.Windows.Forms.Label
    Friend WithEvents objProgressBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ChkNetUseDelete As System.Windows.Forms.CheckBox
    Friend WithEvents objMenuFileList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objMenuShareListClipbord As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objMenuShareListText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChkKanma As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtAddChar As System.Windows.Forms.TextBox
    Friend WithEvents ChkPutExclusion As System.Windows.Forms.CheckBox
End Class
