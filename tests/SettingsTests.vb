' Settings kept between runs, the server list, and the rules in the shared modules that they
' rest on.
Public Class SettingsTests

    <Fact>
    Public Sub SettingsListsAndPlaceComeBackInANewForm()
        ' Desk's shared constructor points XDG_CONFIG_HOME at a folder under the temp path, so the
        ' settings saved here stay apart from the user's own.
        Dim objForm As frmFileCheck = Desk.Start()
        Assert.Matches("^DaldeRex ver:\d+\.\d+\.\d+\.\d+$", objForm.Text)
        objForm.lstServer.Items.Clear()
        objForm.lstServer.Items.Add("srv1")
        objForm.lstShaerExclusion.Items.Clear()
        objForm.lstShaerExclusion.Items.Add("docs$")
        objForm.txtUser.Text = "user1"
        ' The password has a non-ASCII letter and a colon, to check that it comes back unchanged
        ' after it is saved and read again.
        objForm.txtPassword.Text = "pässword:1"
        ' "TXT,xls" is expected back as "txt,xls", so the extension list is lowercased when it is
        ' saved or loaded.
        objForm.txtExtend.Text = "TXT,xls"
        objForm.rdoMatch.Checked = True
        objForm.ChkPutLog.Checked = False
        objForm.txtDayNum.Text = "45"
        objForm.ChkKanma.Checked = True
        objForm.txtAddChar.Text = "$"
        objForm.Location = New Point(40, 50)
        ' Closing the form saves its settings, and the second Start reads them back into a new
        ' form.
        objForm.Close()

        objForm = Desk.Start()
        Try
            Assert.Equal({"srv1"}, objForm.lstServer.Items.Cast(Of String))
            Assert.Equal({"docs$"}, objForm.lstShaerExclusion.Items.Cast(Of String))
            Assert.Equal("user1", objForm.txtUser.Text)
            Assert.Equal("pässword:1", objForm.txtPassword.Text)
            Assert.Equal("txt,xls", objForm.txtExtend.Text)
            Assert.True(objForm.rdoMatch.Checked)
            Assert.False(objForm.rdoAll.Checked)
            ' The selected mode's radio button is shown with a LightGreen background.
            Assert.Equal(Color.LightGreen, objForm.rdoMatch.BackColor)
            Assert.False(objForm.ChkPutLog.Checked)
            ' With ChkPutLog off, the button that opens the log folder is hidden.
            Assert.False(objForm.cmdOpenLog.Visible)
            Assert.Equal("45", objForm.txtDayNum.Text)
            Assert.True(objForm.ChkKanma.Checked)
            Assert.Equal("$", objForm.txtAddChar.Text)
            Assert.Equal(New Point(40, 50), objForm.Location)
        Finally
            objForm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ServersAddOnceAndDelete()
        Dim objForm As frmFileCheck = Desk.Start()
        Try
            objForm.lstServer.Items.Clear()
            objForm.txtServer.Text = ""
            ' An empty server name adds nothing to the list.
            objForm.cmdAdd.PerformClick()
            Assert.Empty(objForm.lstServer.Items)
            For Each strServer As String In {"srvb", "srva", "srvb"}
                objForm.txtServer.Text = strServer
                objForm.cmdAdd.PerformClick()
            Next
            ' The repeated srvb is added only once, and the list comes out sorted rather than in
            ' the order the names were added.
            Assert.Equal({"srva", "srvb"}, objForm.lstServer.Items.Cast(Of String))
            ' txtServer is cleared after each add.
            Assert.Equal("", objForm.txtServer.Text)

            ' Selecting a server copies its name into txtServerCurr, which cmdDel then removes
            ' from the list.
            objForm.lstServer.SelectedIndex = 1
            Assert.Equal("srvb", objForm.txtServerCurr.Text)
            objForm.cmdDel.PerformClick()
            Assert.Equal({"srva"}, objForm.lstServer.Items.Cast(Of String))

            Dim objTitles As New Dictionary(Of Label, TextBox) From {{objForm.lblTitleServerName, objForm.txtServerCurr},
                {objForm.lblTitleUser, objForm.txtUser}, {objForm.lblTitleExtend, objForm.txtExtend}, {objForm.lblTitlePass, objForm.txtPassword}}
            For Each objTitle In objTitles
                objTitle.Value.Text = "x"
                ' OnClick is protected on Control, so reflection is used to raise the label's
                ' Click event; clicking each title label clears the text box paired with it.
                GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(objTitle.Key, {EventArgs.Empty})
                Assert.Equal("", objTitle.Value.Text)
            Next
        Finally
            ' The list is emptied before Close saves the settings, so later forms do not start
            ' with srva.
            objForm.lstServer.Items.Clear()
            objForm.Close()
        End Try
    End Sub

    <Fact>
    Public Sub NumbersPasswordAndUncPaths()
        ' pIn2Number gives 0 for empty or non-numeric text and accepts a thousands comma, so
        ' "1,234.5" becomes 1234.5.
        Assert.Equal(0.0, basComm.pIn2Number(""))
        Assert.Equal(0.0, basComm.pIn2Number("abc"))
        Assert.Equal(1234.5, basComm.pIn2Number("1,234.5"))
        Assert.Equal("", basComm.pBase64Decord(basComm.pBase64Encord("", "UTF-8"), "UTF-8"))
        ' Text that is not valid base64 decodes to an empty string instead of throwing.
        Assert.Equal("", basComm.pBase64Decord("not base64!", "UTF-8"))

        ' The extension is taken from the file name only, so the dot in the folder name docs.v2 is
        ' ignored; a name with no dot gives "".
        Assert.Equal("TXT", basFile.pGetFileName2ExtendNameNet("\\srv\docs.v2\a.b.TXT"))
        Assert.Equal("", basFile.pGetFileName2ExtendNameNet("\\srv\docs.v2\README"))
        Assert.Equal("a.b.txt", basFile.pGetFilePathName2FileNameNet("\\srv\docs\sub\a.b.txt"))
        Assert.Equal("\\srv\docs\sub", basFile.pGetFilePathName2PathNameNet("\\srv\docs\sub\a.b.txt"))
        ' The folder already ends in a backslash, and the join does not double it.
        Assert.Equal("\\srv\docs\a.txt", basFile.pAdd_PathFileNet("\\srv\docs\", "a.txt"))
    End Sub

End Class
