' Test helpers: the main form started as the program starts it, settings and desktop in a folder
' of the tests' own, and answers to the message boxes the form shows.
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Class Desk
    Friend Shared ReadOnly Root As String = IO.Path.Combine(IO.Path.GetTempPath(), "telviVia.Tests")
    Friend Shared ReadOnly DeskTop As String = IO.Path.Combine(Root, "Desktop")
    ''' <summary>The texts of the message boxes shown during the last Run.</summary>
    Friend Shared ReadOnly Messages As New List(Of String)

    Shared Sub New()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(Root, "config"))
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", DeskTop)
    End Sub

    Friend Shared Function Start() As frmFileCheck
        Dim objForm As New frmFileCheck
        objForm.Show()
        Application.DoEvents()
        Return objForm
    End Function

    ''' <summary>
    ''' A form with user and password whose shares of strServer are listed, as after 一覧取得, with
    ''' the options that a scan asks about set plainly: 全件, no net use, no exclusions.
    ''' </summary>
    Friend Shared Function StartOn(strServer As String) As frmFileCheck
        Dim objForm As frmFileCheck = Start()
        objForm.lstServer.Items.Clear()
        objForm.lstShaerExclusion.Items.Clear()
        objForm.rdoAll.Checked = True
        objForm.ChkNetUseDelete.Checked = False
        objForm.ChkPutExclusion.Checked = False
        objForm.txtExtend.Text = "txt"
        objForm.txtShareMove.Text = "_DeleteFiles"
        objForm.txtDayNum.Text = "30"
        objForm.txtUser.Text = "user1"
        objForm.txtPassword.Text = "pass1"
        objForm.txtServer.Text = strServer
        objForm.cmdAdd.PerformClick()
        objForm.lstServer.SelectedIndex = 0
        objForm.cmdGet.PerformClick()
        Return objForm
    End Function

    ''' <summary>Sets the mode, runs 全リスト作成 and returns the listed files, sorted.</summary>
    Friend Shared Function Scan(objForm As frmFileCheck, objMode As RadioButton) As String()
        objMode.Checked = True
        objForm.lstFile.Items.Clear()
        Run(Sub() objForm.cmdSerchFilesAll.PerformClick())
        Return objForm.lstFile.Items.Cast(Of String).Select(Function(r) r.Split(vbTab)(1).Trim).OrderBy(Function(r) r).ToArray
    End Function

    ''' <summary>Lists the files of strShare through the share menu's 共有フォルダ内のファイル一覧.</summary>
    Friend Shared Sub ListFiles(objForm As frmFileCheck, strShare As String)
        SelectItem(objForm.lstShare, strShare)
        Run(Sub() objForm.objMenuFileList.PerformClick())
    End Sub

    Friend Shared Sub CloseAll()
        For Each objForm As Form In Application.OpenForms.Cast(Of Form).ToList
            objForm.Close()
        Next
    End Sub

    ''' <summary>Selects the item of objList whose text is strItem.</summary>
    Friend Shared Sub SelectItem(objList As ListBox, strItem As String)
        objList.SelectedIndex = objList.FindStringExact(strItem)
    End Sub

    ''' <summary>Runs objAction, answering every message box with eAnswer.</summary>
    Friend Shared Sub Run(objAction As Action, Optional eAnswer As DialogResult = DialogResult.Yes)
        Dim objTimer As New Timer With {.Interval = 50}
        Messages.Clear()
        AddHandler objTimer.Tick, Sub()
                                      For Each objForm As Form In Application.OpenForms.Cast(Of Form).ToList
                                          If objForm.Modal Then
                                              Messages.Add(CStr(objForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(objForm)))
                                              objForm.DialogResult = eAnswer
                                          End If
                                      Next
                                  End Sub
        objTimer.Start()
        Try
            objAction()
        Finally
            objTimer.Dispose()
        End Try
    End Sub

    ''' <summary>Makes /server/share/... with files of the given age in days, removed by Remove.</summary>
    Friend Shared Function MakeFile(strPath As String, Optional intDays As Integer = 0, Optional intBytes As Integer = 10) As String
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(strPath))
        IO.File.WriteAllBytes(strPath, New Byte(intBytes - 1) {})
        IO.File.SetLastWriteTime(strPath, Now.AddDays(-intDays))
        Return strPath
    End Function

    Friend Shared Sub Remove(ParamArray strFolders() As String)
        For Each strFolder As String In strFolders
            If IO.Directory.Exists(strFolder) Then IO.Directory.Delete(strFolder, True)
        Next
    End Sub
End Class
