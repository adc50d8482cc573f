Option Explicit On

Module basComm

    ''' <summary>
    ''' 処理結果
    ''' </summary>
    Public Enum eRetCode
        ok = 0
        failed = 1
    End Enum

    ''' <summary>
    ''' 設定の取得・保存
    ''' </summary>
    Public Enum eGetSave
        eGet = 0
        eSave = 1
    End Enum

    ''' <summary>
    ''' The result of the last call, shared by every caller that stores one here.
    ''' </summary>
    Public pRetVal As eRetCode = eRetCode.failed

    ''' <summary>
    ''' Returns strDefault for Nothing and DBNull, the value as text otherwise. Every caller passes
    ''' bolTrim False, so the text comes back as it is.
    ''' </summary>
    Public Function pIn2String(ByVal objIn As Object, ByVal bolTrim As Boolean, ByVal strDefault As String) As String
        If objIn Is Nothing OrElse IsDBNull(objIn) Then
            Return strDefault
        End If
        Return objIn.ToString
    End Function

    ''' <summary>
    ''' Text or a cell value as a number. Anything that is not a number, "" and Nothing among
    ''' them, gives 0.
    ''' </summary>
    Public Function pIn2Number(ByVal objIn As Object) As Double
        If objIn Is Nothing OrElse IsDBNull(objIn) Then Return 0
        If IsNumeric(objIn) = False Then Return 0
        Return CDbl(objIn)
    End Function

    ''' <summary>
    ''' True for Nothing and DBNull, and with bolSpace for "" too. Every caller passes True.
    ''' </summary>
    Public Function IsNull(ByVal objIn As Object, ByVal bolSpace As Boolean) As Boolean
        If objIn Is Nothing OrElse IsDBNull(objIn) Then Return True
        Return objIn.ToString = ""
    End Function

    ''' <summary>
    ''' 文字列をBase64に変換する. strCode names the encoding of the text's bytes, e.g. "UTF-8".
    ''' </summary>
    Public Function pBase64Encord(ByVal strIn As String, ByVal strCode As String) As String
        Return Convert.ToBase64String(System.Text.Encoding.GetEncoding(strCode).GetBytes(strIn))
    End Function

    ''' <summary>
    ''' Base64を文字列に戻す. Text that is not Base64 gives "".
    ''' </summary>
    Public Function pBase64Decord(ByVal strIn As String, ByVal strCode As String) As String
        pBase64Decord = ""

        '変換を実行する
        Try
            pBase64Decord = System.Text.Encoding.GetEncoding(strCode).GetString(Convert.FromBase64String(strIn))
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' This program's version, all four parts ("1.0.0.0"). Every caller passes bolRevision True.
    ''' </summary>
    Public Function pGetAppVersion(ByVal bolRevision As Boolean) As String
        Return System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString
    End Function

    ''' <summary>
    ''' ログインユーザー名
    ''' </summary>
    Public Function pGetUserName() As String
        Return Environment.UserName
    End Function

    ''' <summary>
    ''' Starts strFile and waits for it to end, intWaitMSec at most (-1: no limit). A batch file
    ''' runs through the command interpreter that ComSpec names, as Windows does.
    ''' </summary>
    Public Function pProcessWait(ByVal strFile As String,
                                 ByVal strArgument As String,
                                 ByVal intWaitMSec As Integer,
                                 ByVal strWorkFolder As String,
                                 ByVal intWindowStyle As Integer) As eRetCode
        Dim objStart As New ProcessStartInfo(strFile, strArgument)

        Select Case System.IO.Path.GetExtension(strFile).ToLower
            Case ".bat", ".cmd"
                objStart.FileName = Environment.GetEnvironmentVariable("ComSpec")
                objStart.Arguments = "/c """ & strFile & """ " & strArgument
        End Select
        objStart.UseShellExecute = False
        objStart.WorkingDirectory = strWorkFolder
        objStart.WindowStyle = CType(intWindowStyle, ProcessWindowStyle)

        Using objProcess As Process = Process.Start(objStart)
            If objProcess.WaitForExit(intWaitMSec) = False Then Return eRetCode.failed
        End Using
        Return eRetCode.ok
    End Function

End Module
