' Wraps the Windows Forms file and folder pickers and manages a shortcut to the running executable
' in the user's SendTo folder. Both dialog functions return the chosen path, or an empty string
' when the user cancels. The three SendTo functions build the link path the same way, from the
' route executable name plus an optional suffix. So creating, deleting and checking refer to the
' same file only when they are given the same suffix. Outcomes are reported as eRetCode values.
Option Explicit On

Imports System.Windows.Forms
Imports telviVia.basComm
Imports telviVia.basFile

Module basFileForm

    Dim mRetVal As eRetCode = eRetCode.failed

    ''' <summary>
    ''' The start folder falls back to the desktop when strFolder is empty, and a default file name
    ''' is applied only when pIn2String yields a non-empty value.
    ''' </summary>
    Public Function pOpenFileDialog(Optional strFileDefault As String = "", Optional strFileExtend As String = "", Optional strFolder As String = "") As String
        'ファイルを開くダイアログ

        '戻り値定義
        Dim retVal As String = ""
        Dim objDialog As OpenFileDialog = New OpenFileDialog()

        'チェック
        If pIn2String(strFileDefault, False, "") = "" Then
            'ファイル名初期値が無い場合
        Else
            'ファイル名初期値が有る場合
            objDialog.FileName = strFileDefault
        End If

        If strFolder.Length = 0 Then
            'ディレクトリ設定
            objDialog.InitialDirectory = pGetPath2DeskTop
        Else
            'ディレクトリ設定
            objDialog.InitialDirectory = strFolder
        End If

        '拡張子指定が無い場合
        If strFileExtend = "" Then
            objDialog.Filter = "すべてのファイル(*.*)|*.*"
        Else
            ' The extension is given without its dot: strFileExtend "csv" gives the single filter
            ' pattern *.csv.
            objDialog.Filter = "指定の拡張子(*." & strFileExtend & ")|*." & strFileExtend
        End If

        'フィルタインデックス
        objDialog.FilterIndex = 2

        'タイトル
        objDialog.Title = "ファイルを選択してください"

        'ダイアログボックスを閉じる前に存在するディレクトリを復元
        objDialog.RestoreDirectory = True

        'ファイル存在チェック
        objDialog.CheckFileExists = True

        'パスの存在チェック
        objDialog.CheckPathExists = True

        'ダイアログを表示
        If objDialog.ShowDialog() = DialogResult.OK Then
            ' FileName is read only after OK, so cancelling leaves retVal as the empty string.
            retVal = objDialog.FileName
        End If
        objDialog.Dispose()

        Return retVal

    End Function

    ''' <summary>
    ''' The dialog starts at strDefPath, and the new-folder button is hidden unless bolNewFolder is
    ''' True.
    ''' </summary>
    Public Function pOpenFolderDialog(Optional strTitle As String = "フォルダを選択して下さい.", _
                                       Optional strDefPath As String = "", _
                                       Optional bolNewFolder As Boolean = False) As String

        '戻り値定義
        Dim retVal As String = ""

        Dim objFolder As New FolderBrowserDialog()

        '説明
        objFolder.Description = strTitle

        'デフォルトフォルダの設定
        objFolder.SelectedPath = strDefPath

        'ユーザーが新しいフォルダを作成できる
        objFolder.ShowNewFolderButton = bolNewFolder

        'ダイアログを表示
        If objFolder.ShowDialog() = DialogResult.OK Then
            ' SelectedPath is taken only on OK; a cancel returns the empty string.
            retVal = objFolder.SelectedPath
        End If

        'ダイアログを閉じる
        objFolder.Dispose()

        Return retVal
    End Function

    ''' <summary>
    ''' Builds the shortcut through late-bound WScript.Shell COM calls. strLinkAdd lets one
    ''' executable own several SendTo entries: with suffix "_B" the link becomes the route name
    ''' followed by "_B.lnk". strCommand, when given, becomes the shortcut's arguments.
    ''' </summary>
    Public Function pCreateApp2SendTo(Optional ByVal strLinkAdd As String = "",
                                        Optional ByVal strCommand As String = "") As eRetCode
        'アプリを「送る」に登録する

        'ローカル変数定義
        Dim retVal As eRetCode = eRetCode.failed
        Dim errMsg As String = ""

        '「送る」ディレクトリ
        Dim sendToPath As String = Environment.GetFolderPath(Environment.SpecialFolder.SendTo)
        'この実行ファイルのパス名.
        Dim exefile As String = Application.ExecutablePath

        'リンクファイル名
        Dim linkFile As String = pAdd_PathFile(sendToPath, pGetApp2RouteExecuteName() & ".lnk")

        If IsNull(strLinkAdd, True) = False Then
            ' The suffix goes before the extension, so pDelApp2SendTo and pChkApp2SendTo must
            ' receive the same suffix to find this link.
            linkFile = pAdd_PathFile(sendToPath, pGetApp2RouteExecuteName() & strLinkAdd & ".lnk")
        End If

        Try
            'ショートカットを作り、送るフォルダにコピーする
            Dim shell As Object = CreateObject("WScript.Shell")

            ' CreateShortcut on an existing path loads that link, so Save overwrites it rather
            ' than failing.
            Dim lnk As Object = shell.CreateShortcut(linkFile)
            'プロパティ設定
            lnk.Description = pGetApp2RouteExecuteName()    'いつもの起動配送名
            '起動するプログラム等のパス
            lnk.TargetPath = exefile
            If IsNull(strCommand, True) = False Then
                '引数パラメータ
                lnk.Arguments = strCommand
            End If
            'ファイルに保存
            lnk.Save()

            retVal = eRetCode.ok

        Catch myError As Exception
            ' Any failure in COM creation, property setting or saving is shown to the user, and
            ' the function returns failed.
            errMsg = "スタートアップ登録に失敗しました."
            errMsg &= vbCrLf & " " & myError.Message
            errMsg &= vbCrLf & "のエラーがありました."
            MsgBox(errMsg, MsgBoxStyle.Critical, "確認")
        End Try

        Return retVal

    End Function

    ''' <summary>
    ''' Returns ok both after a successful delete and when no link exists. Failed comes only from an
    ''' exception during the delete.
    ''' </summary>
    Public Function pDelApp2SendTo(ByVal Optional strLinkAdd As String = "") As eRetCode
        '「送る」のアプリ登録を取り消する

        '「送る」ディレクトリ
        Dim sendToPath As String = Environment.GetFolderPath(Environment.SpecialFolder.SendTo)

        'リンクファイル名
        Dim linkFile As String = pAdd_PathFile(sendToPath, pGetApp2RouteExecuteName() & ".lnk")

        If IsNull(strLinkAdd, True) = False Then
            linkFile = pAdd_PathFile(sendToPath, pGetApp2RouteExecuteName() & strLinkAdd & ".lnk")
        End If

        'ショートカット存在確認
        If System.IO.File.Exists(linkFile) = True Then

            'ファイル削除
            Try

                Call System.IO.File.Delete(linkFile)

                pDelApp2SendTo = eRetCode.ok

            Catch ex As Exception

                pDelApp2SendTo = eRetCode.failed

            End Try

        Else
            pDelApp2SendTo = eRetCode.ok
        End If
    End Function

    ''' <summary>
    ''' Checks only that the link file exists, not where it points.
    ''' </summary>
    Public Function pChkApp2SendTo(ByVal Optional strLinkAdd As String = "") As eRetCode
        '「送る」にアプリが登録されているかを調べる

        '「送る」ディレクトリ
        Dim sendToPath As String = Environment.GetFolderPath(Environment.SpecialFolder.SendTo)

        'リンクファイル名
        Dim linkFile As String = pAdd_PathFile(sendToPath, pGetApp2RouteExecuteName() & ".lnk")

        If IsNull(strLinkAdd, True) = False Then
            linkFile = pAdd_PathFile(sendToPath, pGetApp2RouteExecuteName() & strLinkAdd & ".lnk")
        End If

        'ショートカット存在確認
        If System.IO.File.Exists(linkFile) = True Then

            Return eRetCode.ok

        Else

            Return eRetCode.failed

        End If

    End Function

End Module
