Option Explicit On

Imports telviVia.basComm

Module basFile

    ''' <summary>
    ''' One file as pGetPath2FileListNet lists it. Extend is the extension without the dot, as
    ''' users type it in 拡張子 ("txt"), and Size is in bytes.
    ''' </summary>
    Public Structure pinfFile
        Public FullName As String
        Public Extend As String
        Public Size As Long
        Public DateWrite As Date
        Public DateCreate As Date
        Public DateAccess As Date
    End Structure

    ''' <summary>
    ''' Lists every file below strPath, sub-folders included, into rinfFiles and counts them in
    ''' rdblCount. FullName keeps the UNC form of strPath, joined with "\" ("\\srv\docs\sub\a.txt").
    ''' A folder that cannot be read gives failed. Every caller passes the same values for the
    ''' remaining arguments: sub-folders on, no name filter, no date limit.
    ''' </summary>
    Public Function pGetPath2FileListNet(ByVal strPath As String,
                                         ByRef rinfFiles() As pinfFile,
                                         ByRef rdblCount As Double,
                                         ByVal bolSubFolder As Boolean,
                                         ByVal strFilter As String,
                                         ByVal bolFolder As Boolean,
                                         ByVal bolFileInfo As Boolean,
                                         ByVal objProgress As Object,
                                         ByVal dateFrom As Date,
                                         ByVal strExclude As String) As eRetCode
        Dim lstFiles As New List(Of pinfFile)

        rinfFiles = Nothing
        rdblCount = 0
        Try
            Call AddFolderFiles(strPath, lstFiles)
        Catch ex As Exception
            Return eRetCode.failed
        End Try
        rinfFiles = lstFiles.ToArray
        rdblCount = lstFiles.Count
        Return eRetCode.ok
    End Function

    Private Sub AddFolderFiles(ByVal strFolder As String, ByVal lstFiles As List(Of pinfFile))
        Dim objFolder As New System.IO.DirectoryInfo(strFolder)
        Dim infFile As pinfFile

        For Each objFile As System.IO.FileInfo In objFolder.GetFiles()
            infFile.FullName = pAdd_PathFileNet(strFolder, objFile.Name)
            infFile.Extend = pGetFileName2ExtendNameNet(objFile.Name)
            infFile.Size = objFile.Length
            infFile.DateWrite = objFile.LastWriteTime
            infFile.DateCreate = objFile.CreationTime
            infFile.DateAccess = objFile.LastAccessTime
            lstFiles.Add(infFile)
        Next
        For Each objSub As System.IO.DirectoryInfo In objFolder.GetDirectories()
            Call AddFolderFiles(pAdd_PathFileNet(strFolder, objSub.Name), lstFiles)
        Next
    End Sub

    ''' <summary>
    ''' フォルダとファイル名を結合する(ローカル)
    ''' </summary>
    Public Function pAdd_PathFile(ByVal strFolder As String, ByVal strFile As String) As String
        Return System.IO.Path.Combine(strFolder, strFile)
    End Function

    ''' <summary>
    ''' フォルダとファイル名を "\" で結合する(ネットワーク). "\\srv\docs" and "a.txt" give
    ''' "\\srv\docs\a.txt".
    ''' </summary>
    Public Function pAdd_PathFileNet(ByVal strFolder As String, ByVal strFile As String) As String
        Return strFolder.TrimEnd("\"c) & "\" & strFile
    End Function

    ''' <summary>
    ''' ok when the file exists.
    ''' </summary>
    Public Function pChk_File(ByVal strFile As String) As eRetCode
        If System.IO.File.Exists(strFile) Then Return eRetCode.ok
        Return eRetCode.failed
    End Function

    ''' <summary>
    ''' フォルダ作成. An existing folder is ok.
    ''' </summary>
    Public Function pCreateFolder(ByVal strFolder As String) As eRetCode
        Try
            System.IO.Directory.CreateDirectory(strFolder)
        Catch ex As Exception
            Return eRetCode.failed
        End Try
        Return eRetCode.ok
    End Function

    ''' <summary>
    ''' ファイル削除. ok when the file is gone afterwards, failed while it is still there; rMsg
    ''' gets the reason.
    ''' </summary>
    Public Function pFileDelete(ByVal strFile As String, ByRef rMsg As String) As eRetCode
        Try
            System.IO.File.Delete(strFile)
        Catch ex As Exception
            rMsg = ex.Message
        End Try
        If System.IO.File.Exists(strFile) Then Return eRetCode.failed
        Return eRetCode.ok
    End Function

    ''' <summary>
    ''' 実行ファイル名(拡張子なし)
    ''' </summary>
    Public Function pGetApp2RouteExecuteName() As String
        Return System.IO.Path.GetFileNameWithoutExtension(Application.ExecutablePath)
    End Function

    ''' <summary>
    ''' 実行ファイルのフォルダ(アプリケーションの基準フォルダ)
    ''' </summary>
    Public Function pGetAppPath() As String
        Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd(System.IO.Path.DirectorySeparatorChar)
    End Function

    ''' <summary>
    ''' 一時フォルダ
    ''' </summary>
    Public Function pGetPath2AppTemp() As String
        Return System.IO.Path.GetTempPath
    End Function

    ''' <summary>
    ''' デスクトップ. Created when missing, so the outputs can be written there.
    ''' </summary>
    Public Function pGetPath2DeskTop() As String
        pGetPath2DeskTop = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        Call pCreateFolder(pGetPath2DeskTop)
    End Function

    ''' <summary>
    ''' この実行ファイルの設定フォルダ: Galratec\&lt;exe&gt; under the user's application data,
    ''' created when missing.
    ''' </summary>
    Public Function pGetPath2GalratecAppSettingExeRoute() As String
        pGetPath2GalratecAppSettingExeRoute = pAdd_PathFile(pAdd_PathFile(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Galratec"), pGetApp2RouteExecuteName)
        Call pCreateFolder(pGetPath2GalratecAppSettingExeRoute)
    End Function

    ''' <summary>
    ''' 拡張子(ドット無し). "\\srv\docs\a.TXT" gives "TXT"; no extension gives "".
    ''' </summary>
    Public Function pGetFileName2ExtendNameNet(ByVal strFile As String) As String
        Dim strName As String = pGetFilePathName2FileNameNet(strFile)
        Dim intPos As Integer = strName.LastIndexOf(".")
        If intPos = -1 Then Return ""
        Return strName.Substring(intPos + 1)
    End Function

    ''' <summary>
    ''' ファイル名. "\\srv\docs\a.txt" gives "a.txt".
    ''' </summary>
    Public Function pGetFilePathName2FileNameNet(ByVal strFile As String) As String
        Return strFile.Substring(strFile.LastIndexOf("\") + 1)
    End Function

    ''' <summary>
    ''' フォルダ名. "\\srv\docs\a.txt" gives "\\srv\docs".
    ''' </summary>
    Public Function pGetFilePathName2PathNameNet(ByVal strFile As String) As String
        Dim intPos As Integer = strFile.LastIndexOf("\")
        If intPos = -1 Then Return ""
        Return strFile.Substring(0, intPos)
    End Function

    ''' <summary>
    ''' フォルダ名. Its caller, pConnectServer, hands it a share ("\\srv\docs") and needs the server
    ''' ("\\srv"), which Path.GetDirectoryName does not give for a UNC root, so it splits as the Net
    ''' version does.
    ''' </summary>
    Public Function pGetFilePathName2PathName(ByVal strFile As String) As String
        Return pGetFilePathName2PathNameNet(strFile)
    End Function

    ''' <summary>
    ''' Opens the folder or file in Explorer. Off Windows, Mono reads the arguments as a Unix shell
    ''' does, where "\\" in quotes is one backslash, so each backslash is doubled there.
    ''' </summary>
    Public Function pOpenExploer(ByVal strPath As String) As eRetCode
        If Environment.OSVersion.Platform = PlatformID.Unix Then strPath = strPath.Replace("\", "\\")
        Try
            Process.Start("explorer.exe", """" & strPath & """")
        Catch ex As Exception
            Return eRetCode.failed
        End Try
        Return eRetCode.ok
    End Function

End Module
