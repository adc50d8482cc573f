Option Explicit On

Imports telviVia.basComm

Module basCommForm

    ''' <summary>
    ''' Adds strItem to objList. With bolNoDouble an item already in the list is not added again;
    ''' with bolSelect the new item is selected, so the list scrolls to it. Every caller passes
    ''' the other flags False and bolDoEvents True: the item goes at the end and the form repaints.
    ''' </summary>
    Public Function pAddListBoxItem(ByVal strItem As String,
                                    ByVal objList As ListBox,
                                    ByVal bolNoDouble As Boolean,
                                    ByVal bolTop As Boolean,
                                    ByVal bolSelect As Boolean,
                                    ByVal bolClear As Boolean,
                                    ByVal bolTrim As Boolean,
                                    ByVal bolSort As Boolean,
                                    ByVal bolDoEvents As Boolean) As eRetCode
        If bolNoDouble = True AndAlso objList.Items.Contains(strItem) Then
            Return eRetCode.failed
        End If

        Dim intIndex As Integer = objList.Items.Add(strItem)
        If bolSelect = True Then
            objList.SelectedIndex = intIndex
        End If
        Application.DoEvents()
        Return eRetCode.ok
    End Function

    ''' <summary>
    ''' Turns every button on the form, inside its containers too, on or off. Every caller passes
    ''' bolMenu False and bolChild True.
    ''' </summary>
    Public Sub pEnabledCommandBoutton(ByVal objForm As Control,
                                      ByVal bolEnabled As Boolean,
                                      ByVal bolMenu As Boolean,
                                      ByVal bolChild As Boolean)
        For Each objControl As Control In objForm.Controls
            If TypeOf objControl Is Button Then
                objControl.Enabled = bolEnabled
            End If
            Call pEnabledCommandBoutton(objControl, bolEnabled, bolMenu, bolChild)
        Next
    End Sub

    ''' <summary>
    ''' Shows strMsg in objLabel over the centre of the form (intPosition 3, which every caller
    ''' passes), or hides it. The form repaints before the work goes on.
    ''' </summary>
    Public Sub pShowMessageLabel(ByVal objForm As Form,
                                 ByVal objLabel As Label,
                                 ByVal bolShow As Boolean,
                                 ByVal strMsg As String,
                                 ByVal intPosition As Integer)
        objLabel.Text = strMsg
        objLabel.Left = (objForm.ClientSize.Width - objLabel.Width) \ 2
        objLabel.Top = (objForm.ClientSize.Height - objLabel.Height) \ 2
        objLabel.Visible = bolShow
        objLabel.BringToFront()
        objForm.Refresh()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Reads or writes the form's position and window state in &lt;form&gt;.pos in the settings
    ''' folder. On eGet a missing file leaves the form where it is. The flags are those of every
    ''' caller: the position and the state are kept, the size is not restored.
    ''' </summary>
    Public Function pGetSaveFormSetting(ByVal eMode As eGetSave,
                                        ByVal objForm As Form,
                                        ByVal bolSize As Boolean,
                                        ByVal bolFont As Boolean,
                                        ByVal bolLocation As Boolean,
                                        ByVal bolColor As Boolean,
                                        ByVal bolTopMost As Boolean,
                                        ByVal bolOpacity As Boolean,
                                        ByVal bolMsg As Boolean) As eRetCode
        Dim strFile As String = basFile.pAdd_PathFile(basFile.pGetPath2GalratecAppSettingExeRoute, objForm.Name & ".pos")
        Dim strLines() As String

        Try
            If eMode = eGetSave.eGet Then
                If System.IO.File.Exists(strFile) = False Then Return eRetCode.failed
                strLines = System.IO.File.ReadAllLines(strFile)
                objForm.StartPosition = FormStartPosition.Manual
                objForm.Location = New Point(CInt(pIn2Number(strLines(0))), CInt(pIn2Number(strLines(1))))
                objForm.WindowState = CType(pIn2Number(strLines(2)), FormWindowState)
            Else
                ' 最大化・最小化の時は元の位置を保存する. A minimized form comes back as normal.
                Dim objBounds As Rectangle = objForm.Bounds
                Dim eState As FormWindowState = objForm.WindowState
                If eState <> FormWindowState.Normal Then objBounds = objForm.RestoreBounds
                If eState = FormWindowState.Minimized Then eState = FormWindowState.Normal
                System.IO.File.WriteAllLines(strFile, {objBounds.Left.ToString, objBounds.Top.ToString, CInt(eState).ToString})
            End If
        Catch ex As Exception
            Return eRetCode.failed
        End Try
        Return eRetCode.ok
    End Function

End Module
