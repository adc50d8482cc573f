' Wraps Excel automation for the rest of the program: starting an Excel instance and opening a
' workbook or a tab-delimited text file, reading and writing built-in document properties, turning
' header/footer labels into Excel codes, converting column numbers to letters, and formatting
' cells. Most formatting routines act on objExl.Selection, so the target must already be selected
' on the active sheet, either by the caller or by the routine's own Range.Select. Order of calls
' matters because each Select changes what the next Selection-based call affects. The open
' functions hand a new Excel.Application back through a ByRef argument, and the caller owns it
' from then on. Option Strict Off lets the Object-typed Selection be used with late binding.
Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop

Module basExcel
    ''' <summary>
    ''' Carries values between a workbook's BuiltinDocumentProperties and the caller, filled by
    ''' pGetBuiltinDocumentProperties and consumed by pSetBuiltinDocumentProperties.
    ''' </summary>
    Public Structure pinfExlBuiltinDocumentProperties
        ''' <summary>
        ''' When True, pSetBuiltinDocumentProperties writes every field even if it is empty, which
        ''' clears the workbook value. When False, empty fields leave the workbook value as it is.
        ''' </summary>
        Public bolSetSpace As Boolean   'スペースを設定する時true 
        Public strTitle As String
        Public strSubject As String
        Public strCategory As String
        Public strComments As String
        Public strAuthor As String
        Public strAuthorLast As String
        Public strCompany As String
        Public strKeyWord As String
    End Structure

    Private Const mMSG_SPACE As String = ""
    ''' <summary>
    ''' Returned by pColNo2ColName for column numbers outside 1 to 256.
    ''' </summary>
    Private Const mMSG_UNKNOWN As String = "UnKnown"

    ''' <summary>
    ''' These nine labels are both offered by pSetHeaderFooterExcelTitle2ComboBox and matched by
    ''' pGetHeaderFotterExcelTitle2Code, so one text serves both. The combined labels must keep
    ''' containing the single labels exactly as written, because the converter's case order relies
    ''' on that containment.
    ''' </summary>
    Private Const mMSG_ページ番号 As String = "[ページ番号]"
    Private Const mMSG_総ページ数 As String = "[総ページ数]"
    Private Const mMSG_ページ番号総ページ数 As String = "[ページ番号] / [総ページ数]"
    Private Const mMSG_日付 As String = "[日付]"
    Private Const mMSG_時刻 As String = "[時刻]"
    Private Const mMSG_日付時刻 As String = "[日付] + [時刻]"
    Private Const mMSG_パスファイル名 As String = "[パス] + [ファイル名]"
    Private Const mMSG_ファイル名 As String = "[ファイル名]"
    Private Const mMSG_シート名 As String = "[シート名]"

    ''' <summary>
    ''' These fields hold the numeric values of Excel's enumeration members of the same names and
    ''' are passed as plain numbers to late-bound Selection members. They are Public variables, not
    ''' constants. xlAutomatic and xlCalculationAutomatic share -4105, and xlNone and
    ''' xlPrintNoComments share -4142.
    ''' </summary>
    Public xlNone As Integer = -4142
    Public xlAutomatic As Integer = -4105
    Public xlThemeColorDark1 As Integer = 1
    Public xlThemeColorLight2 As Integer = 4
    Public xlThemeColorAccent2 As Integer = 6
    Public xlDiagonalDown As Integer = 5
    Public xlDiagonalUp As Integer = 6
    Public xlEdgeLeft As Integer = 7
    Public xlEdgeTop As Integer = 8
    Public xlEdgeBottom As Integer = 9
    Public xlEdgeRight As Integer = 10
    Public xlInsideVertical As Integer = 11
    Public xlInsideHorizontal As Integer = 12
    Public xlCalculationManual As Integer = -4135
    Public xlPortrait As Integer = 1
    Public xlLandscape As Integer = 2
    Public xlSolid As Integer = 1
    Public xlThin As Integer = 2
    Public xlSingle As Integer = 2
    Public xlContinuous As Integer = 1
    Public xlGeneral As Integer = 1
    Public xlCenter As Integer = -4108
    Public xlRight As Integer = -4152
    Public xlLeft As Integer = -4131
    Public xlToLeft As Integer = -4159
    Public xlDouble As Integer = -4119
    Public xlThick As Integer = 4
    Public xlUp As Integer = -4162
    Public xlToRight As Integer = -4161
    Public xlOpenXMLWorkbook As Integer = 51
    Public xlContext As Integer = -5002
    Public xlPaperA4 As Integer = 9
    ''' <summary>
    ''' A number-format string, not an enumeration value, of the kind pSelectionFormat takes.
    ''' </summary>
    Public xlFormatMMDD As String = "mm/dd"
    Public xlThemeColorAccent5 As Integer = 9
    Public xlDownThenOver As Integer = 1
    Public xlPrintErrorsDisplayed As Integer = 0
    Public xlCalculationAutomatic As Integer = -4105
    Public xlPrintNoComments As Integer = -4142

    ''' <summary>
    ''' Makes text fit for a worksheet name by swapping each of the seven characters Excel rejects
    ''' in sheet names for its full-width form. For example, "a/b:c" becomes "a／b：c". Every other
    ''' character passes through unchanged.
    ''' </summary>
    Public Function pReplaceSheetInvalidChar(ByVal strIn As String) As String
        Dim rTmp As String
        Dim AllWord As String
        Dim indxOfWord As Char()
        Dim i As Integer                 '任意数カウント
        rTmp = strIn
        AllWord = ":\?[]/*"
        indxOfWord = AllWord.ToCharArray
        For i = 0 To indxOfWord.Length - 1
            ' Replace runs once per forbidden character over the whole text, so every occurrence
            ' is converted. StrConv with VbStrConv.Wide gives the full-width counterpart of the
            ' one-character string.
            rTmp = Replace(rTmp, indxOfWord(i).ToString, StrConv(indxOfWord(i).ToString, VbStrConv.Wide))
        Next
        pReplaceSheetInvalidChar = rTmp
    End Function
    ''' <summary>
    ''' Starts a new Excel instance, returns it through objExl, and loads strFileFull with OpenText.
    ''' Returns eRetCode.ok or failed, and shows a warning box on failure only when bolMsg is True.
    ''' </summary>
    Public Function pOpenExcelToText(ByRef objExl As Microsoft.Office.Interop.Excel.Application, ByVal strFileFull As String, Optional ByVal bolMsg As Boolean = False) As basComm.eRetCode
        Dim eRtn As basComm.eRetCode = basComm.eRetCode.failed
        Dim strMsg As String
        '----------------------------------------------------------------------------
        '   ファイル存在チェック
        '----------------------------------------------------------------------------
        eRtn = basFile.pChk_File(strFileFull)
        ' The existence check runs before Excel is started, so a missing file returns failed
        ' without creating an instance and leaves objExl as the caller passed it.
        If (eRtn = basComm.eRetCode.failed) Then
            If (bolMsg = True) Then
                strMsg = "pOpenExcelToText.でエラーがありました."
                strMsg = strMsg & vbCrLf & " 指定のファイルが存在しません."
                System.Windows.Forms.MessageBox.Show(strMsg, "確認", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
            End If
            pOpenExcelToText = basComm.eRetCode.failed
            Exit Function
        End If

        Try
            ' From here objExl refers to the new instance even if OpenText later throws, so the
            ' caller is responsible for quitting it on either outcome.
            objExl = New Excel.Application                     ' Excel起動
            ' With alerts and events off during the load, Excel shows no prompts and runs no event
            ' code while opening.
            objExl.Application.DisplayAlerts = False
            objExl.Application.EnableEvents = False
            objExl.EnableEvents = False
            ' By position, the OpenText arguments are: origin 932, start row 1, double-quote text
            ' qualifier, consecutive delimiters not merged, and tab as the only delimiter
            ' (semicolon, comma, space and other are all False). The final True falls on
            ' TrailingMinusNumbers.
            objExl.Workbooks.OpenText(strFileFull, 932, 1, 1, Excel.XlTextQualifier.xlTextQualifierDoubleQuote, False, True, False, False, False, False, , , , , , True) ' 文字コードシフトJIS
            ' Alerts and events are restored, so the returned instance behaves normally for later
            ' calls.
            objExl.Application.DisplayAlerts = True
            objExl.EnableEvents = True
            pOpenExcelToText = basComm.eRetCode.ok
            Exit Function
        Catch ex As Exception
            If (bolMsg = True) Then
                strMsg = "pOpenExcelToText.でエラーがありました."
                strMsg = strMsg & vbCrLf & " " & ex.Message
                strMsg = strMsg & vbCrLf & "のエラーがありました."
                System.Windows.Forms.MessageBox.Show(strMsg, "確認", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
            End If
            ' Any exception from starting Excel or loading the file lands here; the message box,
            ' when shown, includes the exception text.
            pOpenExcelToText = basComm.eRetCode.failed
            Exit Function
        End Try

    End Function
    ''' <summary>
    ''' Follows the same pattern as pOpenExcelToText, but opens the file as a workbook with
    ''' Workbooks.Open, optionally read-only or with a password. It also returns the failure reason
    ''' in rMsgErr and reports with MsgBox instead of MessageBox.
    ''' </summary>
    Public Function pOpenExcel(ByRef objExl As Microsoft.Office.Interop.Excel.Application, ByVal strFileFull As String, Optional ByVal bolReadOnly As Boolean = False, Optional ByVal strPass As String = "", Optional ByVal bolMsg As Boolean = False, Optional ByRef rMsgErr As String = "") As basComm.eRetCode
        Dim eRtn As basComm.eRetCode = basComm.eRetCode.failed
        Dim strMsg As String
        '----------------------------------------------------------------------------
        '   ファイル存在チェック
        '----------------------------------------------------------------------------
        eRtn = basFile.pChk_File(strFileFull)
        If (eRtn = basComm.eRetCode.failed) Then
            If (bolMsg = True) Then
                strMsg = "pOpenExcelFileでエラーがありました."
                strMsg = strMsg & vbCrLf & " 指定のファイルが存在しません."
                MsgBox(strMsg, MsgBoxStyle.Critical, "確認")
            End If
            ' rMsgErr gets the message plus the full path, so the caller can log the reason even
            ' when bolMsg is False. On success rMsgErr is never assigned and keeps the caller's
            ' value.
            rMsgErr = "指定のファイルが存在しません." & strFileFull
            pOpenExcel = basComm.eRetCode.failed
            Exit Function
        End If


        Try
            ' As in pOpenExcelToText, objExl already holds the new instance if Open then fails.
            objExl = New Excel.Application
            objExl.Application.DisplayAlerts = False
            objExl.Application.EnableEvents = False
            objExl.EnableEvents = False
            ' An empty strPass means no password argument is passed at all; any other value goes
            ' to Open's fifth position, the password. UpdateLinks is False in both branches, so
            ' links are not updated on open.
            If (strPass <> "") Then
                objExl.Workbooks.Open(strFileFull, False, bolReadOnly, , strPass)
            Else
                objExl.Workbooks.Open(strFileFull, False, bolReadOnly)
            End If
            ' Only DisplayAlerts is restored here. EnableEvents stays False on the returned
            ' instance, so event code in the opened workbook does not run during later operations.
            objExl.Application.DisplayAlerts = True
            pOpenExcel = basComm.eRetCode.ok
            Exit Function
        Catch ex As Exception
            ' rMsgErr gets the raw exception text whether or not a box is shown.
            rMsgErr = ex.Message
            If (bolMsg = True) Then
                strMsg = "pOpenExcelFileでエラーがありました."
                strMsg = strMsg & vbCrLf & " " & ex.Message
                strMsg = strMsg & vbCrLf & "のエラーがありました."
                MsgBox(strMsg, MsgBoxStyle.Critical, "確認")
            End If
            pOpenExcel = basComm.eRetCode.failed
            Exit Function
        End Try

    End Function


    ''' <summary>
    ''' 組込み文章プロパティを取得する
    ''' </summary>
    ''' <param name="objBk"></param>
    ''' <param name="rinfProperty"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pGetBuiltinDocumentProperties(ByVal objBk As Microsoft.Office.Interop.Excel.Workbook, _
                                           ByRef rinfProperty As pinfExlBuiltinDocumentProperties) As basComm.eRetCode
        ' The result starts as failed and becomes ok only after all seven reads succeed. Because
        ' rinfProperty is ByRef, an error on one property leaves the fields read before it
        ' assigned and the later ones as they were.
        pGetBuiltinDocumentProperties = basComm.eRetCode.failed
        Try
            With objBk
                ' Each value passes through basComm.pIn2String with an empty-string default before
                ' it is stored.
                rinfProperty.strTitle = basComm.pIn2String(.BuiltinDocumentProperties("Title").value, False, "")                           'タイトル
                rinfProperty.strSubject = basComm.pIn2String(.BuiltinDocumentProperties("Subject").value, False, "")                       '件名
                rinfProperty.strCategory = basComm.pIn2String(.BuiltinDocumentProperties("Category").value, False, "")                     '分類
                rinfProperty.strComments = basComm.pIn2String(.BuiltinDocumentProperties("Comments").value, False, "")                     'コメント
                rinfProperty.strAuthor = basComm.pIn2String(.BuiltinDocumentProperties("Author").value, False, "")                         '作成者
                rinfProperty.strAuthorLast = basComm.pIn2String(.BuiltinDocumentProperties("Last author").value, False, "")                '最終更新者
                rinfProperty.strCompany = basComm.pIn2String(.BuiltinDocumentProperties("Company").value, False, "")                       '会社名
            End With
            ' Exceptions are caught without any message, so the only sign of failure is the failed
            ' return code.
            pGetBuiltinDocumentProperties = basComm.eRetCode.ok
        Catch ex As Exception
            '-- 処理終了

        End Try
    End Function

    ''' <summary>
    ''' 組込み文章プロパティを設定する
    ''' </summary>
    ''' <param name="objBk"></param>
    ''' <param name="infProperty"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pSetBuiltinDocumentProperties(ByVal objBk As Microsoft.Office.Interop.Excel.Workbook, _
                                                  ByVal infProperty As pinfExlBuiltinDocumentProperties) As basComm.eRetCode
        ' The result starts as failed and becomes ok only if every write succeeds. Six properties
        ' are written: Title, Subject, Comments, Author, Last author and Company. Category,
        ' although filled by pGetBuiltinDocumentProperties, is not among them.
        pSetBuiltinDocumentProperties = basComm.eRetCode.failed
        Try
            With objBk
                ' Every property uses the same pair of branches. With bolSetSpace True the value
                ' is written even when empty, so strTitle "" clears the title. With bolSetSpace
                ' False an empty string skips the write, and the workbook keeps its current title.
                If (infProperty.bolSetSpace = True) Then          'スペース設定
                    .BuiltinDocumentProperties("Title").value = infProperty.strTitle                                                'タイトル
                ElseIf (infProperty.strTitle <> "") Then
                    .BuiltinDocumentProperties("Title").value = infProperty.strTitle                                                'タイトル
                End If
                If (infProperty.bolSetSpace = True) Then          'スペース設定
                    .BuiltinDocumentProperties("Subject").value = infProperty.strSubject                                            '件名
                ElseIf (infProperty.strSubject <> "") Then
                    .BuiltinDocumentProperties("Subject").value = infProperty.strSubject                                            '件名
                End If
                If (infProperty.bolSetSpace = True) Then          'スペース設定
                    .BuiltinDocumentProperties("Comments").value = infProperty.strComments                                          'コメント
                ElseIf (infProperty.strComments <> "") Then
                    .BuiltinDocumentProperties("Comments").value = infProperty.strComments                                          'コメント
                End If
                If (infProperty.bolSetSpace = True) Then          'スペース設定
                    .BuiltinDocumentProperties("Author").value = infProperty.strAuthor                                              '作成者
                ElseIf (infProperty.strAuthor <> "") Then
                    .BuiltinDocumentProperties("Author").value = infProperty.strAuthor                                              '作成者
                End If
                If (infProperty.bolSetSpace = True) Then          'スペース設定
                    .BuiltinDocumentProperties("Last author").value = infProperty.strAuthorLast                                     '最終更新者
                ElseIf (infProperty.strAuthorLast <> "") Then
                    .BuiltinDocumentProperties("Last author").value = infProperty.strAuthorLast                                     '最終更新者
                End If
                If (infProperty.bolSetSpace = True) Then          'スペース設定
                    .BuiltinDocumentProperties("Company").value = infProperty.strCompany                                            '会社名
                ElseIf (infProperty.strCompany <> "") Then
                    .BuiltinDocumentProperties("Company").value = infProperty.strCompany                                            '会社名
                End If
            End With
            ' Properties are changed one at a time, so a write that throws leaves the earlier
            ' writes in place and the later ones undone.
            pSetBuiltinDocumentProperties = basComm.eRetCode.ok
        Catch ex As Exception
            '-- 処理終了

        End Try
    End Function
    ''' <summary>
    ''' Fills a combo box with an empty entry followed by the nine labels
    ''' pGetHeaderFotterExcelTitle2Code understands. Items are appended without clearing, so a
    ''' second call on the same box duplicates every entry.
    ''' </summary>
    Sub pSetHeaderFooterExcelTitle2ComboBox(ByVal objCmb As ComboBox)
        ' The empty entry takes index 0, so the labels occupy indexes 1 to 9 in the order added.
        objCmb.Items.Add("")
        objCmb.Items.Add(mMSG_ページ番号)                         ' [ページ番号]
        objCmb.Items.Add(mMSG_総ページ数)                         ' [総ページ数]
        objCmb.Items.Add(mMSG_ページ番号総ページ数)               ' [ページ番号] / [総ページ数]
        objCmb.Items.Add(mMSG_日付)                               ' [日付]
        objCmb.Items.Add(mMSG_時刻)                               ' [時刻]
        objCmb.Items.Add(mMSG_日付時刻)                           ' [日付] + [時刻]
        objCmb.Items.Add(mMSG_パスファイル名)                     ' [パス] + [ファイル名]
        objCmb.Items.Add(mMSG_ファイル名)                         ' [ファイル名]
        objCmb.Items.Add(mMSG_シート名)                           ' [シート名]
    End Sub

    ''' <summary>
    ''' Titles are replaced in case order, and the order matters because the combined titles contain
    ''' the single ones. "[ページ番号] / [総ページ数]" becomes "&amp;P / [総ページ数]" at case 0 and then "&amp;P /
    ''' &amp;N" at case 1, so case 2 never matches. "[日付] + [時刻]" is case 3, ahead of the single date
    ''' and time, or it would end as "&amp;D + &amp;T". Case 6 must stay ahead of case 7, or the "[ファイル名]"
    ''' inside "[パス] + [ファイル名]" would be replaced first and case 6 would no longer match. &amp;Z, the
    ''' path, ends with its separator. Text that matches no title passes through unchanged.
    ''' </summary>
    Function pGetHeaderFotterExcelTitle2Code(ByVal strIn As String) As String
        Dim i As Integer
        ' The input passes through basComm.pIn2String with an empty default before any
        ' replacement.
        Dim strTitle As String = basComm.pIn2String(strIn, False, "")
        Dim strCurrentTitle As String = ""
        Dim strCode As String = ""
        ' i runs up to 10, but Case Else exits at i = 9, so only cases 0 to 8 replace anything. A
        ' new label needs its own Case before Case Else, placed by the same containment rule.
        For i = 0 To 10
            Select Case i
                Case 0
                    strCurrentTitle = mMSG_ページ番号
                    strCode = "&P"
                Case 1
                    strCurrentTitle = mMSG_総ページ数
                    strCode = "&N"
                Case 2
                    strCurrentTitle = mMSG_ページ番号総ページ数
                    strCode = "&P / &N"
                Case 3
                    strCurrentTitle = mMSG_日付時刻
                    strCode = "&D &T"
                Case 4
                    strCurrentTitle = mMSG_時刻
                    strCode = "&T"
                Case 5
                    strCurrentTitle = mMSG_日付
                    strCode = "&D"
                Case 6
                    strCurrentTitle = mMSG_パスファイル名
                    strCode = "&Z&F"
                Case 7
                    strCurrentTitle = mMSG_ファイル名
                    strCode = "&F"
                Case 8
                    strCurrentTitle = mMSG_シート名
                    strCode = "&A"
                Case Else
                    Exit For
            End Select
            ' Replace with its default compare is case-sensitive and replaces every occurrence.
            ' For example, "[シート名] - [ページ番号]" becomes "&P" in the page part at case 0 and "&A" in
            ' the sheet part at case 8, giving "&A - &P".
            strTitle = Replace(strTitle, strCurrentTitle, strCode)
        Next
        pGetHeaderFotterExcelTitle2Code = strTitle
    End Function

    ''' <summary>
    ''' Returns the absolute sheet row of the last row in UsedRange. For a UsedRange of B3:D10,
    ''' Rows.Count is 8 and Rows(8).Row is 10, so blank rows above the used range still count toward
    ''' the result.
    ''' </summary>
    Function pGetSheetRowMax(ByVal objExl As Microsoft.Office.Interop.Excel.Application, ByVal objSh As Microsoft.Office.Interop.Excel.Worksheet) As Long
        ' Stays 1 when an exception is caught, which is the same value a sheet whose data ends at
        ' row 1 returns.
        Dim rval As Long = 1
        Try
            Dim objRng As Excel.Range
            objRng = objSh.UsedRange
            rval = objRng.Rows(objRng.Rows.Count).Row
            ' Releases this reference to the COM range object.
            objRng = Nothing
        Catch ex As Exception


        End Try
        pGetSheetRowMax = rval
    End Function

    ''' <summary>
    ''' Reads the column letters from the row-1 address of that column. For 28 the address is
    ''' "$AB$1": InStr finds "1" at position 5, and Mid from position 2 for 5 - 3 = 2 characters
    ''' gives "AB". For 1, "$A$1" gives 4 - 3 = 1 character, "A".
    ''' </summary>
    Function pColNo2ColName(ByVal objSh As Microsoft.Office.Interop.Excel.Worksheet, ByVal ColNum As Integer) As String
        Dim ColAddr As String
        If ColNum >= 1 And ColNum <= 256 Then
            ' Column letters never contain "1", so the first "1" in the address is always the row
            ' number.
            ColAddr = Mid(objSh.Cells(1, ColNum).Address, 2, InStr(objSh.Cells(1, ColNum).Address, "1") - 3)
        Else
            ' Numbers outside 1 to 256 return "UnKnown" without touching the sheet.
            ColAddr = mMSG_UNKNOWN
        End If
        pColNo2ColName = ColAddr
    End Function
    ''' <summary>
    ''' 罫線作成
    ''' </summary>
    ''' <param name="objExl"></param>
    ''' <remarks></remarks>
    Sub pDrawBoxLine(ByVal objExl As Microsoft.Office.Interop.Excel.Application)

        ' 斜め罫線
        objExl.Selection.Borders(xlDiagonalDown).LineStyle = xlNone
        ' ============================================================
        ' コード解説
        ' 選択範囲全てに対して適用となります。
        ' ============================================================

        ' 斜め罫線
        objExl.Selection.Borders(xlDiagonalUp).LineStyle = xlNone
        ' ============================================================
        ' コード解説
        ' 選択範囲全てに対して適用となります。
        ' ============================================================

        ' 外枠罫線(一番左)
        With objExl.Selection.Borders(xlEdgeLeft)
            ' Each of the six border groups gets the same continuous thin line with ColorIndex 0
            ' and TintAndShade 0, after both diagonals are cleared above. Nothing here selects a
            ' range, so the caller must select the target first.
            .LineStyle = xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = xlThin
        End With
        ' ============================================================
        ' 外枠罫線(上)
        With objExl.Selection.Borders(xlEdgeTop)
            .LineStyle = xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = xlThin
        End With
        ' ============================================================
        ' 外枠罫線(一番下)
        With objExl.Selection.Borders(xlEdgeBottom)
            .LineStyle = xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = xlThin
        End With
        ' ============================================================

        ' 外枠罫線(一番右)
        With objExl.Selection.Borders(xlEdgeRight)
            .LineStyle = xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = xlThin
        End With
        ' ============================================================
        ' 設定されている範囲の「中」すべての縦線の罫線設定
        With objExl.Selection.Borders(xlInsideVertical)
            ' The inside vertical and horizontal lines cover every internal boundary of a
            ' multi-cell selection, so together with the four edges they give a full grid.
            .LineStyle = xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = xlThin
        End With
        ' ============================================================
        ' 設定されている範囲の「中」すべての横線の罫線設定
        With objExl.Selection.Borders(xlInsideHorizontal)
            .LineStyle = xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = xlThin
        End With

    End Sub

    ''' <summary>
    ''' Selects strAreaName on objSh and draws the same thin grid as pDrawBoxLine, with both
    ''' diagonals cleared. The range stays selected afterward, so later Selection-based calls act on
    ''' it.
    ''' </summary>
    Sub pSetExcelSelectionArea2LineAllSingle(ByVal objExl As Microsoft.Office.Interop.Excel.Application, ByVal objSh As Microsoft.Office.Interop.Excel.Worksheet, ByVal strAreaName As String)

        ' On Error GoTo L0 ends the routine silently at the first failure. Borders set before the
        ' failing step stay, and the later ones are skipped.
        On Error GoTo L0
        ' Range.Select needs objSh to be the active sheet, and this routine does not activate it.
        ' If the select fails, the handler ends the routine before any border is drawn.
        objSh.Range(strAreaName).Select()
        '=============================================================================================
        ' 何もしない
        objExl.Selection.Borders(xlDiagonalDown).LineStyle = xlNone
        ' 何もしない
        objExl.Selection.Borders(xlDiagonalUp).LineStyle = xlNone
        ' ===============================================
        '   LineStyle	        連続する線		
        '   ColorIndex		    黒(自動)	自動設定した色	            罫線の色黒
        '   TintAndShade		0	    白黒の濃淡の変更	        罫線の太さ指定の時は0

        With objExl.Selection.Borders(xlEdgeLeft)
            .LineStyle = xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = xlThin
        End With
        ' ===============================================
        '   LineStyle	        連続する線		
        '   ColorIndex		    黒(自動)	自動設定した色	            罫線の色黒
        '   TintAndShade		0	    白黒の濃淡の変更	        罫線の太さ指定の時は0
        With objExl.Selection.Borders(xlEdgeTop)
            .LineStyle = xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = xlThin
        End With
        ' ===============================================
        '   LineStyle	        連続する線		
        '   ColorIndex		    黒(自動)	自動設定した色	            罫線の色黒
        '   TintAndShade		0	    白黒の濃淡の変更	        罫線の太さ指定の時は0

        With objExl.Selection.Borders(xlEdgeBottom)
            .LineStyle = xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = xlThin
        End With
        ' ===============================================
        '   LineStyle	        連続する線		
        '   ColorIndex		    黒(自動)	自動設定した色	            罫線の色黒
        '   TintAndShade		0	    白黒の濃淡の変更	        罫線の太さ指定の時は0

        With objExl.Selection.Borders(xlEdgeRight)
            .LineStyle = xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = xlThin
        End With
        ' ===============================================
        '   LineStyle	        連続する線		
        '   ColorIndex		    黒(自動)	自動設定した色	            罫線の色黒
        '   TintAndShade		0	    白黒の濃淡の変更	        罫線の太さ指定の時は0

        With objExl.Selection.Borders(xlInsideVertical)
            .LineStyle = xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = xlThin
        End With

        ' ===============================================
        '   LineStyle	        連続する線		
        '   ColorIndex		    黒(自動)	自動設定した色	            罫線の色黒
        '   TintAndShade		0	    白黒の濃淡の変更	        罫線の太さ指定の時は0

        With objExl.Selection.Borders(xlInsideHorizontal)
            .LineStyle = xlContinuous
            .ColorIndex = 0
            .TintAndShade = 0
            .Weight = xlThin
        End With
        '=============================================================================================
        '=============================================================================================
L0:
    End Sub
    '------------------------------------------------------------------------------
    '
    ' 機能: 選択されたセルの二重線を描く
    '
    ' 内容:
    '
    ' 引数: objExl -
    '       objSh  - オブジェクト（Worksheet,Sheet）
    '       strCell  - セル範囲 または セル名（自動選択）
    '       bolDownOnly  - true  - 下辺のみ二重線
    '       bolDownOnly  - false - 縦も二重線
    '
    ' 戻値:
    '
    '------------------------------------------------------------------------------
    Public Sub pExcelPut2DoubleLine(ByVal objExl As Microsoft.Office.Interop.Excel.Application, _
                           ByVal objSh As Microsoft.Office.Interop.Excel.Worksheet, _
                           ByVal strCell As String, _
                           Optional ByVal bolDownOnly As Boolean = True, _
                           Optional ByVal bolSingle As Boolean = False)

        ' Activating first lets the following Range.Select work even when objSh was not the active
        ' sheet.
        objSh.Activate()
        objSh.Range(strCell).Select()

        ' bolDownOnly  - true  - 下辺のみ二重線
        If (bolDownOnly = False) Then           ' 左斜め罫線
            ' With bolDownOnly False, the diagonal-up, left and top borders are also cleared; with
            ' True, they keep whatever they had. The right and inside borders are never changed by
            ' this routine.
            objExl.Selection.Borders(xlDiagonalUp).LineStyle = xlNone
            objExl.Selection.Borders(xlEdgeLeft).LineStyle = xlNone
            objExl.Selection.Borders(xlEdgeTop).LineStyle = xlNone
        End If
        '斜め罫線
        objExl.Selection.Borders(xlDiagonalDown).LineStyle = xlNone
        '                   標準	            一重線	二重線
        'LineStyle	    xlContinuous	    xlContinuous	xlDouble
        'Weight	                            xlThin	    xlThick
        'ColorIndex	    0	                0	        0
        'TintAndShade	0	                0	        0
        With objExl.Selection.Borders(xlEdgeBottom)
            ' bolSingle True gives a thin continuous bottom line. Otherwise the bottom becomes a
            ' double line with xlThick weight. Both paths then set ColorIndex 0 and TintAndShade
            ' 0.
            If (bolSingle = True) Then
                .LineStyle = xlContinuous                                       ' 単線
                .Weight = xlThin
            Else
                .LineStyle = xlDouble                                           ' 二重線
                .Weight = xlThick
            End If
            .ColorIndex = 0
            .TintAndShade = 0
        End With
    End Sub

    ''' <summary>
    ''' Selects strAreaName and gives it a solid fill based on theme color xlThemeColorDark1,
    ''' darkened by the negative TintAndShade. Errors end the routine silently through L0, and the
    ''' range stays selected.
    ''' </summary>
    Sub pSetExcelSelectionArea2BackColorLiteGray(ByVal objExl As Microsoft.Office.Interop.Excel.Application, ByVal objSh As Microsoft.Office.Interop.Excel.Worksheet, ByVal strAreaName As String)
        On Error GoTo L0
        ' As in pSetExcelSelectionArea2LineAllSingle, this Select needs objSh to be the active
        ' sheet.
        objSh.Range(strAreaName).Select()
        With objExl.Selection.Interior
            ' ===============================================
            '   Pattern
            .Pattern = xlSolid
            ' ===============================================
            '   PatternColorIndex
            .PatternColorIndex = xlAutomatic
            ' ===============================================
            '   ThemeColor
            .ThemeColor = xlThemeColorDark1
            ' ===============================================
            '   TintAndShade
            .TintAndShade = -0.0499893185216834
            ' ===============================================
            '   PatternTintAndShade
            .PatternTintAndShade = 0
        End With

' The error target and the normal end are the same point, so the caller cannot tell whether the
' fill was applied.
L0:
    End Sub

    ''' <summary>
    ''' Uses the same select-then-fill steps as pSetExcelSelectionArea2BackColorLiteGray, but with
    ''' an explicit Color instead of a theme color. PatternColorIndex is left unchanged here.
    ''' </summary>
    Sub pSetExcelSelectionArea2BackColorLiteYellow(ByVal objExl As Microsoft.Office.Interop.Excel.Application, ByVal objSh As Microsoft.Office.Interop.Excel.Worksheet, ByVal strAreaName As String)
        On Error GoTo L0
        objSh.Range(strAreaName).Select()
        With objExl.Selection.Interior
            ' ===============================================
            '   Pattern
            .Pattern = xlSolid
            ' ===============================================
            '   Color
            .Color = 13434879
            ' ===============================================
            '   TintAndShade
            .TintAndShade = 0
            ' ===============================================
            '   PatternTintAndShade
            .PatternTintAndShade = 0
        End With

L0:
    End Sub
    ''' <summary>
    ''' 背景色-白黒の濃淡の変更・0、ﾊﾟﾀｰﾝの白黒の濃淡・0に設定する
    ''' </summary>
    ''' <param name="objExl"></param>
    ''' <remarks></remarks>
    Sub pDrawBackColorGray(ByVal objExl As Microsoft.Office.Interop.Excel.Application)
        ' Fills the current Selection without selecting anything, so the caller must select the
        ' target first. There is no Try here, so any Excel error reaches the caller.
        With objExl.Selection.Interior
            ' ===============================================
            '   Pattern
            .Pattern = xlSolid
            ' ===============================================
            '   PatternColorIndex
            .PatternColorIndex = xlAutomatic
            ' ===============================================
            '   Color
            .Color = 11711154
            ' ===============================================
            '   TintAndShade
            .TintAndShade = 0
            ' ===============================================
            '   PatternTintAndShade
            .PatternTintAndShade = 0
        End With
    End Sub
    ''' <summary>
    ''' 背景色-白黒の濃淡の変更・0、ﾊﾟﾀｰﾝの白黒の濃淡・0に設定する
    ''' </summary>
    ''' <param name="objExl"></param>
    ''' <remarks></remarks>
    Sub pDrawBackColorLiteGray(ByVal objExl As Microsoft.Office.Interop.Excel.Application)
        ' Same fill steps as pDrawBackColorGray with a different Color value; errors reach the
        ' caller.
        With objExl.Selection.Interior
            ' ===============================================
            '   Pattern
            .Pattern = xlSolid
            ' ===============================================
            '   PatternColorIndex
            .PatternColorIndex = xlAutomatic
            ' ===============================================
            '   Color
            .Color = 14540253
            ' ===============================================
            '   TintAndShade
            .TintAndShade = 0
            ' ===============================================
            '   PatternTintAndShade
            .PatternTintAndShade = 0
        End With
    End Sub
    ''' <summary>
    ''' 背景色-白黒の濃淡の変更・0、ﾊﾟﾀｰﾝの白黒の濃淡・0に設定する
    ''' </summary>
    ''' <param name="objExl"></param>
    ''' <remarks></remarks>
    Sub pDrawBackColorLiteGreen(ByVal objExl As Microsoft.Office.Interop.Excel.Application)
        ' Same fill steps as pDrawBackColorGray with a different Color value; errors reach the
        ' caller.
        With objExl.Selection.Interior
            ' ===============================================
            '   Pattern
            .Pattern = xlSolid
            ' ===============================================
            '   PatternColorIndex
            .PatternColorIndex = xlAutomatic
            ' ===============================================
            '   Color
            .Color = 13434777
            ' ===============================================
            '   TintAndShade
            .TintAndShade = 0
            ' ===============================================
            '   PatternTintAndShade
            .PatternTintAndShade = 0
        End With
    End Sub
    ''' <summary>
    ''' 背景色-白黒の濃淡の変更・0、ﾊﾟﾀｰﾝの白黒の濃淡・0に設定する
    ''' </summary>
    ''' <param name="objExl"></param>
    ''' <remarks></remarks>
    Sub pDrawBackColorYellow(ByVal objExl As Microsoft.Office.Interop.Excel.Application)
        ' Same fill steps as pDrawBackColorGray with a different Color value; errors reach the
        ' caller.
        With objExl.Selection.Interior
            ' ===============================================
            '   Pattern
            .Pattern = xlSolid
            ' ===============================================
            '   PatternColorIndex
            .PatternColorIndex = xlAutomatic
            ' ===============================================
            '   Color
            .Color = 65535
            ' ===============================================
            '   TintAndShade
            .TintAndShade = 0
            ' ===============================================
            '   PatternTintAndShade
            .PatternTintAndShade = 0
        End With
    End Sub
    ''' <summary>
    ''' 背景色-白黒の濃淡の変更・0、ﾊﾟﾀｰﾝの白黒の濃淡・0に設定する
    ''' </summary>
    ''' <param name="objExl"></param>
    ''' <remarks></remarks>
    Sub pDrawBackColorLiteYellow2(ByVal objExl As Microsoft.Office.Interop.Excel.Application)
        ' Same fill steps as pDrawBackColorGray with a different Color value; errors reach the
        ' caller.
        With objExl.Selection.Interior
            ' ===============================================
            '   Pattern
            .Pattern = xlSolid
            ' ===============================================
            '   PatternColorIndex
            .PatternColorIndex = xlAutomatic
            ' ===============================================
            '   Color
            .Color = 10092543
            ' ===============================================
            '   TintAndShade
            .TintAndShade = 0
            ' ===============================================
            '   PatternTintAndShade
            .PatternTintAndShade = 0
        End With
    End Sub

    ''' <summary>
    ''' 背景色-白黒の濃淡の変更・0、ﾊﾟﾀｰﾝの白黒の濃淡・0に設定する
    ''' </summary>
    ''' <param name="objExl"></param>
    ''' <remarks></remarks>
    Sub pDrawBackColorSatday(ByVal objExl As Microsoft.Office.Interop.Excel.Application)
        ' Unlike pDrawBackColorGray, errors here are caught and discarded, so a failed fill is not
        ' reported to the caller. PatternColorIndex is left unchanged.
        Try
            With objExl.Selection.Interior
                ' ===============================================
                '   Pattern
                .Pattern = xlSolid
                ' ===============================================
                '   Color
                .Color = 16764006
                ' ===============================================
                '   TintAndShade
                .TintAndShade = 0
                ' ===============================================
                '   PatternTintAndShade
                .PatternTintAndShade = 0
            End With
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' 背景色-白黒の濃淡の変更・0、ﾊﾟﾀｰﾝの白黒の濃淡・0に設定する
    ''' </summary>
    ''' <param name="objExl"></param>
    ''' <remarks></remarks>
    Sub pDrawBackColorSunday(ByVal objExl As Microsoft.Office.Interop.Excel.Application)
        ' Uses the same Color value as pDrawBackColorLitePink, so the two routines give identical
        ' fills. Errors are discarded.
        Try
            With objExl.Selection.Interior
                ' ===============================================
                '   Pattern
                .Pattern = xlSolid
                ' ===============================================
                '   Color
                .Color = 10053375
                ' ===============================================
                '   TintAndShade
                .TintAndShade = 0
                ' ===============================================
                '   PatternTintAndShade
                .PatternTintAndShade = 0
            End With
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' 背景色-白黒の濃淡の変更・0、ﾊﾟﾀｰﾝの白黒の濃淡・0に設定する
    ''' </summary>
    ''' <param name="objExl"></param>
    ''' <remarks></remarks>
    Sub pDrawBackColorLiteBlue(ByVal objExl As Microsoft.Office.Interop.Excel.Application)
        ' Same caught-error fill as pDrawBackColorSatday with its own Color value;
        ' PatternColorIndex is left unchanged.
        Try
            With objExl.Selection.Interior
                ' ===============================================
                '   Pattern
                .Pattern = xlSolid
                ' ===============================================
                '   Color
                .Color = 16764057
                ' ===============================================
                '   TintAndShade
                .TintAndShade = 0
                ' ===============================================
                '   PatternTintAndShade
                .PatternTintAndShade = 0
            End With
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' 背景色-白黒の濃淡の変更・0、ﾊﾟﾀｰﾝの白黒の濃淡・0に設定する
    ''' </summary>
    ''' <param name="objExl"></param>
    ''' <remarks></remarks>
    Sub pDrawBackColorLiteCyan(ByVal objExl As Microsoft.Office.Interop.Excel.Application)
        ' Same caught-error fill as pDrawBackColorSatday with its own Color value;
        ' PatternColorIndex is left unchanged.
        Try
            With objExl.Selection.Interior
                ' ===============================================
                '   Pattern
                .Pattern = xlSolid
                ' ===============================================
                '   Color
                .Color = 16772300
                ' ===============================================
                '   TintAndShade
                .TintAndShade = 0
                ' ===============================================
                '   PatternTintAndShade
                .PatternTintAndShade = 0
            End With
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' 背景色-白黒の濃淡の変更・0、ﾊﾟﾀｰﾝの白黒の濃淡・0に設定する
    ''' </summary>
    ''' <param name="objExl"></param>
    ''' <remarks></remarks>
    Sub pDrawBackColorLitePink(ByVal objExl As Microsoft.Office.Interop.Excel.Application)
        ' Uses the same Color value as pDrawBackColorSunday, so both give the same fill. Errors
        ' are discarded.
        Try
            With objExl.Selection.Interior
                ' ===============================================
                '   Pattern
                .Pattern = xlSolid
                ' ===============================================
                '   Color
                .Color = 10053375
                ' ===============================================
                '   TintAndShade
                .TintAndShade = 0
                ' ===============================================
                '   PatternTintAndShade
                .PatternTintAndShade = 0
            End With
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' 背景色-白黒の濃淡の変更・0、ﾊﾟﾀｰﾝの白黒の濃淡・0に設定する
    ''' </summary>
    ''' <param name="objExl"></param>
    ''' <remarks></remarks>
    Sub pDrawBackTitleColorLiteGreen(ByVal objExl As Microsoft.Office.Interop.Excel.Application)
        ' Same fill steps as pDrawBackColorGray with its own Color value; errors reach the caller.
        With objExl.Selection.Interior
            ' ===============================================
            '   Pattern
            .Pattern = xlSolid
            ' ===============================================
            '   PatternColorIndex
            .PatternColorIndex = xlAutomatic
            ' ===============================================
            '   Color
            .Color = 13434828
            ' ===============================================
            '   TintAndShade
            .TintAndShade = 0
            ' ===============================================
            '   PatternTintAndShade
            .PatternTintAndShade = 0
        End With
    End Sub
    ''' <summary>
    ''' Computes column letters arithmetically, without a sheet. The result is at most two letters.
    ''' </summary>
    Public Function pGetExcelColNo2ColName(ByVal intNo As Integer) As String
        Dim i1 As Integer = 0
        Dim i2 As Integer = 0
        Dim strCol As String = "A"
        If (intNo <= 26) Then
            i1 = 0
            i2 = intNo
            ' Chr(n + 64) maps 1 to "A" and 26 to "Z".
            strCol = Chr(i2 + 64)
        Else
            ' Subtracting 1 first keeps multiples of 26 on the right first letter. For 52: 51 \ 26
            ' = 1, giving "A", and (51 Mod 26) + 1 = 26, giving "Z", so the result is "AZ". Plain
            ' 52 \ 26 would give 2.
            i1 = (intNo - 1) \ 26
            i2 = ((intNo - 1) Mod 26) + 1
            ' Traced: 27 gives 1 and 1, so "AA"; 53 gives 2 and 1, so "BA".
            strCol = Chr(i1 + 64) & Chr(i2 + 64)
        End If

        pGetExcelColNo2ColName = strCol
    End Function
    ''' <summary>
    '''   機能: 選択されたセルの書式変更
    '''
    '''   内容:
    ''' </summary>
    ''' <param name="objExl"></param>
    ''' <param name="objSh"></param>
    ''' <param name="strSelect"></param>
    ''' <param name="strFormat"></param>
    Public Sub pSelectionFormat(ByVal objExl As Microsoft.Office.Interop.Excel.Application, _
                                ByVal objSh As Microsoft.Office.Interop.Excel.Worksheet, _
                                ByVal strSelect As String, _
                                ByVal strFormat As String)
        Try
            ' Selects strSelect and sets NumberFormatLocal, which takes a format in the user's
            ' locale form, such as "mm/dd". Any error is swallowed with no report, including one
            ' from Select when objSh is not active.
            objSh.Range(strSelect).Select()
            objExl.Selection.NumberFormatLocal = strFormat
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    '''   機能: 選択されたセルの文字列を右寄せする
    '''
    '''   内容:
    ''' </summary>
    ''' <param name="objExl"></param>
    Public Sub pSelectionRight(ByVal objExl As Microsoft.Office.Interop.Excel.Application)
        ' Sets right horizontal alignment and vertical centering on the current selection, and
        ' also resets orientation, indent, shrink-to-fit and reading order. Setting MergeCells to
        ' False unmerges any merged cells in the selection. Errors are swallowed.
        Try
            With objExl.Selection
                .HorizontalAlignment = xlRight
                .VerticalAlignment = xlCenter
                .Orientation = 0
                .AddIndent = False
                .IndentLevel = 0
                .ShrinkToFit = False
                .ReadingOrder = xlContext
                .MergeCells = False
            End With
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' 選択されたセルの文字列を左寄せする
    ''' </summary>
    ''' <param name="objExl"></param>
    Public Sub pSelectionLeft(ByVal objExl As Microsoft.Office.Interop.Excel.Application)
        ' Applies the same settings as pSelectionRight, including the unmerge, but with left
        ' horizontal alignment; errors are swallowed.
        Try
            With objExl.Selection
                .HorizontalAlignment = xlLeft
                .VerticalAlignment = xlCenter
                .Orientation = 0
                .AddIndent = False
                .IndentLevel = 0
                .ShrinkToFit = False
                .ReadingOrder = xlContext
                .MergeCells = False
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    '''   機能: 選択されたセルのフィルターを設定する
    '''
    '''   内容:
    ''' </summary>
    ''' <param name="objExl"></param>
    Public Sub pSelectionAutoFilter(ByVal objExl As Microsoft.Office.Interop.Excel.Application)
        Dim strMsg As String = ""
        Try
            With objExl.Selection
                ' AutoFilter with no arguments toggles the filter on the selection's region, so a
                ' second call removes the arrows the first one added.
                .AutoFilter()
            End With
        Catch ex As Exception
            strMsg = "pSelectionAutoFilter.で処理エラーがありました."
            strMsg = strMsg & vbCrLf & " " & ex.Message
            strMsg = strMsg & vbCrLf & "のエラーがありました."
            ' Unlike the Right and Left alignment routines, a failure here shows a warning box
            ' with the exception text.
            System.Windows.Forms.MessageBox.Show(strMsg, "確認", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
        End Try

    End Sub

    ''' <summary>
    '''   機能: 選択されたセルの文字列を中央寄せする
    '''
    '''   内容:
    ''' </summary>
    ''' <param name="objExl"></param>
    Public Sub pSelectionCenter(ByVal objExl As Microsoft.Office.Interop.Excel.Application)
        ' Applies the same settings as pSelectionRight, including the unmerge, but centered
        ' horizontally. A failure shows a warning box instead of being swallowed.
        Dim strMsg As String = ""
        Try
            With objExl.Selection
                .HorizontalAlignment = xlCenter
                .VerticalAlignment = xlCenter
                .Orientation = 0
                .AddIndent = False
                .IndentLevel = 0
                .ShrinkToFit = False
                .ReadingOrder = xlContext
                .MergeCells = False
            End With
        Catch ex As Exception
            strMsg = "pSelectionCenter.で処理エラーがありました."
            strMsg = strMsg & vbCrLf & " " & ex.Message
            strMsg = strMsg & vbCrLf & "のエラーがありました."
            System.Windows.Forms.MessageBox.Show(strMsg, "確認", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
        End Try

    End Sub

    ''' <summary>
    ''' 列幅の自動調整
    ''' </summary>
    ''' <param name="objExl"></param>
    ''' <param name="objSh"></param>
    ''' <param name="strColumn">A:B,列をAからBまで選択(C~D Dの時はA:D,C~Cの時C:C)</param>
    ''' <remarks></remarks>
    Public Sub pSelectionColumnAutoFit(ByVal objExl As Microsoft.Office.Interop.Excel.Application, _
                                       ByVal objSh As Microsoft.Office.Interop.Excel.Worksheet, _
                                       ByVal strColumn As String)
        Try
            ' strColumn is a column range such as "A:D". The columns are first set to width 100,
            ' and AutoFit then sizes them to their contents.
            objSh.Columns(strColumn).Select()
            objExl.Selection.ColumnWidth = 100
            ' If AutoFit throws, the columns stay at width 100 and the error is swallowed.
            objSh.Columns(strColumn).EntireColumn.AutoFit()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' 指定のセルより左、上の行を固定する
    ''' </summary>
    ''' <param name="objExl"></param>
    ''' <param name="objSh"></param>
    ''' <param name="strCell">固定する行、列の右下のセル</param>
    ''' <remarks></remarks>
    Public Sub pFreezePanes(ByVal objExl As Microsoft.Office.Interop.Excel.Application, _
                            ByVal objSh As Microsoft.Office.Interop.Excel.Worksheet, _
                            ByVal strCell As String)
        Try
            ' Freezes the rows above and the columns to the left of the selected cell; for
            ' example, "B2" keeps row 1 and column A in view. ActiveWindow shows the active sheet,
            ' so objSh must be active for the select and the freeze to apply to it. Errors are
            ' swallowed.
            objSh.Range(strCell).Select()
            objExl.ActiveWindow.FreezePanes = True
        Catch ex As Exception

        End Try

    End Sub

End Module
