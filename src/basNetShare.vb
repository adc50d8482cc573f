Option Explicit On


Imports System.Runtime.InteropServices '共有ディレクトリ

Module basNetShare

    Private Const ERROR_SUCCESS As Long = 0
    ''' <summary>
    ''' Passed as prefmaxlen, -1 lets the API allocate a buffer large enough for every entry in one
    ''' call, so no resume loop is needed.
    ''' </summary>
    Private Const MAX_PREFERRED_LENGTH As Long = -1
    Private Const PERM_FILE_READ As Integer = &H1
    Private Const PERM_FILE_WRITE As Integer = &H2
    Private Const PERM_FILE_CREATE As Integer = &H4
    Private Const ACCESS_EXEC As Integer = &H8
    Private Const ACCESS_DELETE As Integer = &H10
    Private Const ACCESS_ATRIB As Integer = &H20
    Private Const ACCESS_PERM As Integer = &H40
    Private Const STYPE_DISKTREE As Integer = 0
    Private Const STYPE_PRINTQ As Integer = 1
    Private Const STYPE_DEVICE As Integer = 2
    Private Const STYPE_IPC As Integer = 3
    Private Const STYPE_DFS As Integer = 100
    ''' <summary>
    ''' This is the high bit of a share type. It is combined with one of the base types, so it must
    ''' be tested with And, not compared for equality.
    ''' </summary>
    Private Const STYPE_SPECIAL As Integer = &H80000000

    Public Enum ShareType
        STYPE_DISKTREE = 0
        STYPE_PRINTQ = 1
        STYPE_DEVICE = 2
        STYPE_IPC = 3
        STYPE_DFS = 100
        STYPE_SPECIAL = &H80000000
    End Enum


    '共有フォルダURL
    Public Declare Unicode Function WNetAddConnection2 Lib "mpr.dll" Alias "WNetAddConnection2W" (ByRef lpNetResource As NETRESOURCE, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpPassword As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpUserName As String, ByVal dwFlags As Integer) As Integer
    ''' <summary>
    ''' A nonzero fForce drops the connection even while files or jobs are still open on it.
    ''' </summary>
    Public Declare Unicode Function WNetCancelConnection2 Lib "mpr.dll" Alias "WNetCancelConnection2W" (<MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpName As String, ByVal dwFlags As Integer, ByVal fForce As Integer) As Integer

    Public Declare Ansi Function WNetAddConnection Lib "mpr.dll" Alias "WNetAddConnectionA" (<MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpRemoteName As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpPassword As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpLocalName As String) As Integer
    '
    '    Applications can use this function to disconnect from a shared
    '    network resource. The resource can be a mapped network drive or a
    '    shared network printer.
    '
    '    Parameters
    '    lpName    Pointer to a null-terminated string specifying the
    '                name of either the redirected local device or the
    '                remote network resource to disconnect from.
    '    fForce    Specifies whether the disconnection
    '                should occur if there are open files or jobs
    '                on the connection. If this parameter is FALSE,
    '                the function fails if there are open files or jobs.
    '
    Public Declare Ansi Function WNetCancelConnection Lib "mpr.dll" Alias "WNetCancelConnectionA" (<MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpName As String, Optional ByVal fForce As Boolean = False) As Boolean

    ''' <summary>
    ''' Frees a buffer that NetShareEnum or NetFileEnum allocated. Returns 0 on success.
    ''' </summary>
    Public Declare Auto Function NetApiBufferFree Lib "netapi32" (ByVal Buffer As IntPtr) As Integer
    ''' <summary>
    ''' Closes a file that a client holds open on the server, using the id that NetFileEnum
    ''' reported. The call needs administrative rights on that server.
    ''' </summary>
    Public Declare Auto Function NetFileClose Lib "netapi32" (<MarshalAs(UnmanagedType.VBByRefStr)> ByRef servername As String, ByVal FileID As Integer) As Integer

    Public Const RESOURCE_CONNECTED As Integer = &H1


    ' Enums
    Public Const RESOURCETYPE_ANY As Integer = &H0

    ' Enums
    Public Const RESOURCEDISPLAYTYPE_SHARE As Integer = &H3

    ' Enums
    Public Const CONNECT_UPDATE_PROFILE As Integer = &H1
    Public Declare Unicode Function NetShareEnum Lib "netapi32" (ByVal servername As String, ByVal level As Integer, ByRef bufptr As IntPtr, ByVal prefmaxlen As Integer, ByRef entriesread As Integer, ByRef totalentries As Integer, ByRef resume_handle As IntPtr) As Integer

    ''' <summary>
    ''' resume_handle is passed by value as a null pointer, so every call starts at the first entry.
    ''' basepath and username may be Nothing, so they are marshalled as plain string pointers: a
    ''' Declare's default for a String (VBByRefStr) fails on Nothing under Mono.
    ''' </summary>
    Public Declare Unicode Function NetFileEnum Lib "netapi32.dll" (ByVal servername As String, <MarshalAs(UnmanagedType.LPWStr)> ByVal basepath As String, <MarshalAs(UnmanagedType.LPWStr)> ByVal username As String, ByVal level As Integer, ByRef bufptr As IntPtr, ByVal prefmaxlen As Integer, ByRef entriesread As Integer, ByRef totalentries As Integer, ByVal resume_handle As IntPtr) As Integer


    ' ドメイン使用可能リソース列挙用
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
        Public Structure NETRESOURCE
        ''' <summary>
        ''' Field order and types mirror the Win32 NETRESOURCE. The four strings marshal as Unicode
        ''' pointers, so reordering or retyping a field breaks the call.
        ''' </summary>
        Public dwScope As Integer
        Public dwType As Integer
        Public dwDisplayType As Integer
        Public dwUsage As Integer
        Public lpLocalName As String
        Public lpRemoteName As String
        Public lpComment As String
        Public lpProvider As String
    End Structure

    ''' <summary>
    '''     Contains information about a file on an SMB server.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto, Pack:=4)> _
    Structure FILE_INFO_3
        ''' <summary>
        ''' Mirrors the Win32 FILE_INFO_3 field order. GetOpenFiles steps through the buffer by
        ''' Marshal.SizeOf of this layout, so fields must not be added or moved. In a 32-bit process
        ''' that is three Int32 and two pointers, 20 bytes.
        ''' </summary>
        Dim Id As Int32
        Dim Permissions As Int32
        Dim FileLocks As Int32
        <MarshalAs(UnmanagedType.LPWStr)> _
        Dim PathName As String
        <MarshalAs(UnmanagedType.LPWStr)> _
        Dim UserName As String
    End Structure

    ''' <summary>
    '''     Contains information about a shared resource.
    ''' </summary>
    ''' <remarks>
    '''     Used with the <see cref="NetShareEnum" /> Platform Invoke.
    ''' </remarks>
    <StructLayout(LayoutKind.Sequential, Pack:=4, CharSet:=CharSet.Auto)> _
    Structure SHARE_INFO_2

        ''' <summary>
        '''     The name of the resource.
        ''' </summary>
        ''' <remarks>
        '''     For special resources, the suffix is a dollar sign ($).
        ''' </remarks>
        Dim netname As String
        ''' <summary>
        '''     The type of the resource.
        ''' </summary>
        ''' <remarks>
        '''     If this is <see cref="basNetShare.ShareType.STYPE_SPECIAL" />, then the resource is special.  Otherwise, it is not special.
        ''' </remarks>
        Dim type As Int32
        ''' <summary>
        '''     A short description of the resource.
        ''' </summary>
        Dim remark As String
        ''' <summary>
        '''     The permissions of the resource.
        ''' </summary>
        ''' <remarks>
        '''     Always returns 0.
        ''' </remarks>
        Dim permissions As Int32
        ''' <summary>
        '''     The maximum number of concurrent connections that the resource can accommodate. 
        ''' </summary>
        Dim max_uses As Int32
        ''' <summary>
        '''     The number of current connections to the resource.
        ''' </summary>
        Dim current_uses As Int32
        ''' <summary>
        '''     The local path name of the device for a device of type <see cref="basNetShare.ShareType.STYPE_DISKTREE" />. If type is STYPE_PRINTQ, path is NULL.
        ''' </summary>
        Dim path As String
        ''' <summary>
        '''     The password for share-level security. Always returns NULL.
        ''' </summary>
        Dim passwd As String
    End Structure


    ''' <summary>
    ''' GetShareInfo fills ServerName, NetName, MaxUses, Path, OpenFiles and Special, and the other
    ''' fields keep their defaults. OpenFiles holds NetFileInfo items.
    ''' </summary>
    Public Class NetShareInfo
        Public ServerName As String
        Public NetName As String
        Public Type As ShareType
        Public Special As Boolean
        Public Remark As String
        Public Permissions As Integer
        Public MaxUses As Integer
        Public CurrentUses As Integer
        Public Path As String
        Public Password As String
        Public OpenFiles As ArrayList
    End Class


    Public Class NetFileInfo
        Public ServerName As String
        Public UserName As String
        Public PathName As String
        Public FileID As Integer
        Public FileLocks As Integer
        ''' <summary>
        ''' Holds the names of the granted rights joined by "+", so bits 1 and 2 give "Read+Write".
        ''' </summary>
        Public Permissions As String
        Public Type As Integer = 0
        Private Closed As Boolean = False
        Private _directory As Boolean = False
        Private _fileinfo As System.IO.FileInfo

        Public Property IsDirectory() As Boolean
            Get
                Return _directory
            End Get
            Set(ByVal Value As Boolean)
                _directory = Value
            End Set
        End Property

        Public Property FileInfo() As System.IO.FileInfo
            Get
                Return _fileinfo
            End Get
            Set(ByVal Value As System.IO.FileInfo)
                _fileinfo = Value
            End Set
        End Property

        ''' <summary>
        ''' Closed is set only after a zero status, so a failed close can be tried again. Errors go
        ''' to the console only and are not raised.
        ''' </summary>
        Public Sub Close()
            If Not Closed Then
                Dim result As Integer
                result = NetFileClose(ServerName, FileID)
                If result <> ERROR_SUCCESS Then
                    System.Console.WriteLine("File Close error : " & result)
                Else
                    Closed = True
                End If
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Returns False for a null pointer without calling the API. A nonzero status is raised as an
    ''' exception with the code in hex, so 2123 appears as "84B".
    ''' </summary>
    Public Function NetBufferFree(ByVal buffer As IntPtr) As Boolean
        If buffer = IntPtr.Zero Then Return False
        Dim result As Integer
        Try
            result = NetApiBufferFree(buffer)
        Catch ex As Exception
        Finally
            If result Then
                Throw New Exception("NetBuffer Free Failed:" & Hex(result))
            End If
        End Try
        Return True
    End Function

    ''' <summary>
    ''' An empty ServerName means this machine. The list is empty when the host does not answer a
    ''' ping or the enumeration returns an error. On an exception, a message box owned by objF is
    ''' shown and the shares read so far are returned.
    ''' </summary>
    Public Function GetShareInfo(ByVal objF As System.Windows.Forms.Form, _
                                 Optional ByVal ServerName As String = "", _
                                 Optional ByVal IncludeAdmin As Boolean = False) As ArrayList

        Dim result As Integer = 0
        Dim bufptr As IntPtr = 0
        Dim ssi As SHARE_INFO_2
        Dim entriesread As Integer = 0
        Dim totalentries As Integer = 0
        Dim ShareList As New ArrayList
        Dim NSI As NetShareInfo
        Dim strMsg As String = ""

        If ServerName = "" Then ServerName = Environment.MachineName

        ' A host that blocks ICMP echo is treated as unreachable here, even if its shares could be
        ' reached.
        If Not PingServer(ServerName) Then Return ShareList

        Try
            '-------------------------------------
            '    Parameters
            '    servername      The server name
            '    level           The information requested
            '                    currently only level 2 is supported
            '                    by this API
            '    bufptr          Receives the server information buffer
            '    prefmaxlen      The maximum size for the returned info
            '                    also MAX_PREFERRED_LENGTH
            '    entriesread     The actual number of entries returned
            '    totalentries    The total number that are available
            '-------------------------------------
            Dim resume_handle As IntPtr
            ' Level 2 returns SHARE_INFO_2 entries, and entriesread of them lie back to back
            ' starting at bufptr.
            result = NetShareEnum(ServerName, 2, bufptr, MAX_PREFERRED_LENGTH, entriesread, totalentries, resume_handle)
            If result = ERROR_SUCCESS Then
                ' bufptr moves through the entries, so the start is kept to free the buffer.
                Dim bufstart As IntPtr = bufptr
                'start reading the ShareInfo2 structures located in the buffer
                Dim i As Integer = 0
                For i = 0 To entriesread - 1
                    ' Each entry is read and the pointer advanced before the admin filter, so a
                    ' skipped share still moves on to the next entry. In a 32-bit process one
                    ' entry is four pointers and four Int32, 32 bytes, so entry 3 starts at bufptr
                    ' + 96; in a 64-bit process, with Pack 4, it is 48 bytes. The address is
                    ' added as 64 bits, since a 64-bit buffer may lie above 2 GB.
                    ssi = CType(Marshal.PtrToStructure(bufptr, GetType(SHARE_INFO_2)), SHARE_INFO_2)

                    'increment the pointer
                    bufptr = CType(bufptr.ToInt64() + Marshal.SizeOf(ssi), IntPtr)

                    ' STYPE_SPECIAL is the high bit. An admin disk share has type &H80000000 and
                    ' IPC$ has &H80000003, and both count as special.
                    Dim SpecialShare As Boolean = (ssi.type And ShareType.STYPE_SPECIAL) = ShareType.STYPE_SPECIAL
                    'ignore if it's an admin share (share that ends with $) and we don't
                    'want to include those
                    If SpecialShare And (Not IncludeAdmin) Then
                        Continue For
                    End If
                    NSI = New NetShareInfo
                    NSI.ServerName = ServerName
                    NSI.NetName = ssi.netname
                    NSI.MaxUses = ssi.max_uses
                    NSI.Path = ssi.path
                    ' Makes one NetFileEnum call per share, limited to files under the share's
                    ' local path on the server.
                    NSI.OpenFiles = GetOpenFiles(ServerName, NSI.Path)
                    NSI.Special = SpecialShare
                    ShareList.Add(NSI)
                Next

                Try
                    bufptr = Nothing
                    Call NetBufferFree(bufstart)
                Catch ex As Exception
                End Try

            End If
        Catch ex As Exception

            strMsg = "GetShareInfo.でエラーがありました."
            strMsg &= vbCrLf & " " & ex.Message
            strMsg &= vbCrLf & "のエラーがありました."
            MessageBox.Show(objF, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try

        Return ShareList
    End Function

    ''' <summary>
    ''' A Nothing PathName lists every file open on the server. Any status other than success gives
    ''' an empty list. An entry that throws while being read is left out, and the rest are kept.
    ''' </summary>
    Public Function GetOpenFiles(ByVal Optional ServerName As String = "", Optional ByVal PathName As String = Nothing) As ArrayList
        Dim result As Integer = 0
        Dim bufptr As IntPtr = IntPtr.Zero
        Dim fi3 As FILE_INFO_3
        Dim totalentries, entriesread As Integer
        Dim OpenFileList As New ArrayList
        If ServerName = "" Then ServerName = Environment.MachineName

        result = NetFileEnum(ServerName, PathName, Nothing, 3, bufptr, MAX_PREFERRED_LENGTH, entriesread, totalentries, Nothing)
        If result = ERROR_SUCCESS Then
            'start reading the FILE_INFO_3 structures located in the buffer
            Dim offset As IntPtr
            offset = bufptr

            Dim i As Integer = 0
            For i = 0 To entriesread - 1
                Try
                    Dim NFI As New NetFileInfo
                    ' Steps through the buffer the same way as GetShareInfo, with a 64-bit
                    ' address. Each FILE_INFO_3 is 20 bytes in a 32-bit process.
                    fi3 = CType(Marshal.PtrToStructure(offset, GetType(FILE_INFO_3)), FILE_INFO_3)
                    'increment the pointer
                    offset = CType(offset.ToInt64() + Marshal.SizeOf(fi3), IntPtr)
                    With NFI
                        'Permissions
                        If fi3.Permissions And PERM_FILE_READ Then .Permissions &= "+Read"
                        If fi3.Permissions And PERM_FILE_WRITE Then .Permissions &= "+Write"
                        If fi3.Permissions And PERM_FILE_CREATE Then .Permissions &= "+Create"
                        If fi3.Permissions And ACCESS_EXEC Then .Permissions &= "+Execute"
                        If fi3.Permissions And ACCESS_DELETE Then .Permissions &= "+Delete"
                        If fi3.Permissions And ACCESS_ATRIB Then .Permissions &= "+Security"
                        If .Permissions.Length > 1 Then .Permissions = .Permissions.Remove(0, 1)
                        'Other Info
                        .ServerName = ServerName
                        .UserName = fi3.UserName
                        .PathName = fi3.PathName
                        ' PathName is the path as the server reports it, but FileInfo and
                        ' IsDirectory are read through this machine's file system.
                        .FileInfo = New System.IO.FileInfo(.PathName)
                        .IsDirectory = System.IO.Directory.Exists(.PathName)
                        .FileID = fi3.Id
                        .FileLocks = fi3.FileLocks
                    End With
                    OpenFileList.Add(NFI)
                Catch ex As Exception

                End Try
            Next
            Call NetBufferFree(bufptr)
        End If
        Return OpenFileList
    End Function

    ''' <summary>
    ''' Returns True only when an echo reply with status Success arrives within 400 ms. A
    ''' PingException, the SocketException that Mono throws itself for a host name it cannot
    ''' resolve, or any other status writes a coloured warning to the console, plays the
    ''' exclamation sound and returns False.
    ''' </summary>
    Public Function PingServer(ByVal Servername As String) As Boolean
        Dim objPing As New Net.NetworkInformation.Ping
        Dim PingBuffer As Byte()
        Dim PingOptions As New Net.NetworkInformation.PingOptions()
        Dim pingreply As Net.NetworkInformation.PingReply

        pingreply = Nothing

        PingServer = True

        ' These are 23 ASCII bytes of echo data. Only the reply status decides the result.
        PingBuffer = System.Text.ASCIIEncoding.ASCII.GetBytes("NetShareEnum Says Hello")
        Try
            pingreply = objPing.Send(Servername, 400, PingBuffer, PingOptions)
        Catch objException As Exception When TypeOf objException Is Net.NetworkInformation.PingException OrElse TypeOf objException Is Net.Sockets.SocketException
            Console.ForegroundColor = ConsoleColor.Yellow
            Console.BackgroundColor = ConsoleColor.Red
            My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Exclamation)
            Console.WriteLine("NETAPI::Host {0} is not responding.", Servername)
            Console.ResetColor()
            PingServer = False
        End Try

        If Not IsNothing(pingreply) Then
            'If pingreply is not nothing, then the host responded in some way.  Check the status.
            If Not pingreply.Status = Net.NetworkInformation.IPStatus.Success Then
                'If we are here then we assume the pingreply object contains information about a ping binding error
                Console.ForegroundColor = ConsoleColor.Yellow
                Console.BackgroundColor = ConsoleColor.Red
                My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Exclamation)
                Console.WriteLine("NETAPI::Host {0} returned status: {1}.", Servername, pingreply.Status)
                Console.ResetColor()
                PingServer = False
            Else
                PingServer = True
            End If
        Else
            PingServer = False
        End If
        objPing.Dispose()

    End Function

    ''' <summary>
    ''' strShare is the remote name in UNC form. No local drive is assigned because lpLocalName is
    ''' Nothing, and flags 0 keep the connection out of the user profile. rMsg is written on each
    ''' failed attempt and stays set after a successful retry, so callers should test the returned
    ''' code.
    ''' </summary>
    Public Function pConnectServer(ByVal strUser As String, _
                                    ByVal strPass As String, _
                                    ByVal strShare As String, _
                                    ByRef rMsg As String) As eRetCode
        'サーバーに接続する

        Dim retVal As eRetCode = eRetCode.failed

        'ローカル変数定義
        Dim res As Long = 0
        Dim nr As NETRESOURCE
        Dim bolRetry As Boolean = False


        nr = New NETRESOURCE()
        'NETRESOURCE構造体の設定
        ' null = 指定なし
        ' Enums
        '
        nr.dwScope = RESOURCETYPE_ANY
        nr.dwType = RESOURCE_CONNECTED
        nr.dwDisplayType = RESOURCETYPE_ANY
        nr.dwUsage = RESOURCETYPE_ANY
        nr.lpComment = Nothing
        nr.lpLocalName = Nothing
        nr.lpProvider = Nothing

        Try

            Do
                nr.lpRemoteName = strShare

                'ログインする
                res = WNetAddConnection2(nr, strPass, strUser, 0)

                If res = ERROR_SUCCESS Then Exit Do

                rMsg = "ネットワーク.共有フォルダに接続できませんでした "
                rMsg &= vbCrLf & " status = " & getAPIErrCode2ErrMsg(res)

                ' 1219 means this session already holds a connection to the server under other
                ' credentials. The existing connection is dropped and the login is tried once
                ' more. bolRetry prevents a second retry.
                If res = 1219 And bolRetry = False Then
                    ' pDisConnectServer forces the disconnect, so files that other programs hold
                    ' open over that connection are cut off.
                    Call pDisConnectServer(pGetFilePathName2PathName(strShare))
                    bolRetry = True
                Else
                    Exit Do
                End If

            Loop

            'resをチェックする
            If res = ERROR_SUCCESS Then
                'エラーでない
                retVal = eRetCode.ok
            End If

        Catch ex As Exception

            rMsg = "ファイルのコピーに失敗しました." & vbCrLf & ex.Message

        Finally


        End Try

        Return retVal

    End Function

    'サーバーから切断する関数
    Public Function pDisConnectServer(ByRef strRemoteName As String) As eRetCode
        'ローカル変数定義
        Dim retVal As eRetCode = eRetCode.failed
        Dim res As Integer = 0

        'サーバー切断
        Try
            ' dwFlags 0 leaves any remembered connection in the profile, and fForce -1 disconnects
            ' even when files are open.
            res = WNetCancelConnection2(strRemoteName, 0, -1)
            If res = ERROR_SUCCESS Then retVal = eRetCode.ok
        Catch ex As Exception

        End Try

        Return retVal

    End Function

    ''' <summary>
    ''' Formats a WNet status as the number, a line break, " : " and a Japanese message. Unlisted
    ''' codes get "&lt;不明&gt;:", so 53 becomes "53", a line break and " : &lt;不明&gt;:".
    ''' </summary>
    Private Function getAPIErrCode2ErrMsg(ByVal lngCode As Long) As String
        Dim strRetVal As String = "<不明>:"

        Select Case lngCode
            Case 0
                strRetVal = "この操作を正しく終了しました。"
            Case 5
                strRetVal = "アクセスが拒否されました。"
            Case 66
                strRetVal = "ネットワーク リソースの種類が正しくありません。"
            Case 67
                strRetVal = "ネットワーク名が見つかりません。"
            Case 85
                strRetVal = "ローカル デバイス名は既に使用されています。"
            Case 330
                strRetVal = "コマンドを対象デバイスに" & vbCrLf & _
                            "送信しようとしましたが、パスが無効です。"
            Case 1200 'ERROR_BAD_DEVICE
                strRetVal = "指定されたデバイス名は無効です。"
            Case 1202 'ERROR_DEVICE_ALREADY_REMEMBERED
                strRetVal = "このローカル デバイス名は" & vbCrLf & _
                            "別のネットワーク・リソースへの接続を記憶しています。"
            Case 1203 'ERROR_NO_NET_OR_BAD_PATH
                strRetVal = "指定されたネットワーク パスは" & vbCrLf & _
                            "どのネットワーク プロバイダーによっても受け付けられませんでした。"
            Case 1205 'ERROR_CANNOT_OPEN_PROFILE
                strRetVal = "ネットワーク接続プロファイルを" & vbCrLf & _
                            "開くことができませんでした。"
            Case 1206 'ERROR_BAD_PROFILE
                strRetVal = "ネットワーク接続プロファイルが壊れています。"
            Case 1208 'ERROR_EXTENDED_ERROR
                strRetVal = "拡張エラーが発生しました。"
            Case 1216
                strRetVal = "指定されたパスワードの形式が無効です。"
            Case 1219
                strRetVal = "別のユーザーで接続済み。" & vbCrLf & _
                            "そのため接続できない"
            Case 1222
                strRetVal = "ネットワークが存在しないか、または起動されていません。"
        End Select

        Return lngCode.ToString & vbCrLf & " : " & strRetVal

    End Function

End Module
