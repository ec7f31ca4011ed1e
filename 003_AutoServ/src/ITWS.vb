' Uploads a batch of checks to a web service that is configured in the ini file. Each check
' carries a transaction number, a time, an item count and an amount. A caller constructs ITWS,
' which reads WebURL, UBNO, ApiKey and TestMode, calls AddCheck once per check, then calls
' SendCheck. SendCheck first runs Authenticate, an OAuth password-grant POST whose parsed reply
' stores the token type and access token in instance fields. Only then does it build the JSON
' upload and post it with that token in the Authorization header. Runtime errors go to ErrorSave
' through On Error handlers, which leave the function's default False or empty result.
Option Compare Text
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web
Imports Newtonsoft.Json.Linq

Public Class ITWS
    ''' <summary>
    ''' Checks only that WebURL is set. An instance also refuses to work when UBNO or ApiKey is
    ''' empty, so True here does not guarantee SendCheck will post. Any error returns the default
    ''' False.
    ''' </summary>
    Public Shared Function AllowWork() As Boolean
        Dim lsWebURL As String
        On Error GoTo ErrHandle
        lsWebURL = getIni("WebURL")
        If lsWebURL = "" Then
            Return False
        End If
        Return True
ErrExit:
        On Error Resume Next
        Exit Function
ErrHandle:
        ErrorSave("ITWS.AllowWork", "")
        GoTo ErrExit
        Resume Next
    End Function
    ''' <summary>
    ''' The comparison ignores case, so "y" or "Y" means True. Any other value, including empty,
    ''' gives False.
    ''' </summary>
    Public Shared Function IsTestMode() As Boolean
        Dim lsTest As String
        On Error GoTo ErrHandle
        lsTest = getIni("TestMode")
        If lsTest.ToUpper = "Y" Then
            Return True
        End If
        Return False
ErrExit:
        On Error Resume Next
        Exit Function
ErrHandle:
        ErrorSave("ITWS.AllowWork", "")
        GoTo ErrExit
        Resume Next
    End Function
    ''' <summary>
    ''' Holds one check as text, exactly as passed to AddCheck.
    ''' </summary>
    Private Class CheckData
        Public Property CheckNo As String
        Public Property CheckTime As String
        Public Property Qty As String
        Public Property Amt As String
        ''' <summary>
        ''' Builds one JSON object by concatenation. An error leaves the empty string set at the
        ''' start, and SendCheck appends that as-is.
        ''' </summary>
        Public Function GetJsonString() As String
            Dim lsSBuf As String
            On Error GoTo ErrHandle
            GetJsonString = ""
            lsSBuf = "{"
            lsSBuf = lsSBuf + QuotDStr("交易序號") + ":" + QuotDStr(Me.CheckNo) + ","
            lsSBuf = lsSBuf + QuotDStr("交易時間") + ":" + QuotDStr(Me.CheckTime) + ","
            ' Qty and Amt are inserted without quotes, so they must already be numeric text. An
            ' empty value yields invalid JSON such as "key":, which the server would reject.
            lsSBuf = lsSBuf + QuotDStr("品項數") + ":" + Qty + ","
            lsSBuf = lsSBuf + QuotDStr("點餐金額") + ":" + Amt
            lsSBuf = lsSBuf + "}"
            GetJsonString = lsSBuf
ErrExit:
            On Error Resume Next
            Exit Function
ErrHandle:
            ErrorSave("CheckData.GetJSonString", "")
            GoTo ErrExit
            Resume Next
        End Function
    End Class
    ''' <summary>
    ''' The type picks the endpoint and content type in MessagePost and the parse branch in
    ''' MessageParse. Other has no endpoint, so MessagePost returns False for it.
    ''' </summary>
    Public Enum MessageType
        Auth
        SendCheck
        Other = 9
    End Enum

    ''' <summary>
    ''' Carries one request/response exchange. The same fields are used for either an auth reply or
    ''' an upload reply, depending on Type.
    ''' </summary>
    Private Class MessageData
        Public Property Type As ITWS.MessageType = ITWS.MessageType.Auth
        Public Property RequestData As String = ""
        Public Property ResponseData As String = ""

        Public Property TokenType As String = ""
        Public Property ExpiresIn As Integer = 0
        Public Property AccessToken As String = ""
        Public Property RefershToken As String = ""
        Public Property UserName As String = ""
        Private _Issued As String = ""
        ''' <summary>
        ''' The setter takes the first 10 characters as whole seconds since the Unix epoch (UTC) and
        ''' stores them as local time text. A non-numeric prefix makes CLng throw, which fails
        ''' MessageParse.
        ''' </summary>
        Public Property Issued As String
            Get
                Return _Issued
            End Get
            Set(ByVal value As String)
                Dim lsSec As String
                Dim llSec As Long
                Dim ldtTZ As DateTime
                lsSec = LeftFS(value, 10)
                llSec = CLng(lsSec)
                ldtTZ = New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)
                ldtTZ = ldtTZ.AddSeconds(llSec).ToLocalTime()
                _Issued = FormatFS(ldtTZ, "yyyy-MM-dd HH:mm:ss")
            End Set
        End Property
        Private _Expires As String = ""
        ''' <summary>
        ''' Converted the same way as Issued: the first 10 characters as epoch seconds, stored as
        ''' local time text.
        ''' </summary>
        Public Property Expires As String
            Get
                Return _Expires
            End Get
            Set(ByVal value As String)
                Dim lsSec As String
                Dim llSec As Long
                Dim ldtTZ As DateTime
                lsSec = LeftFS(value, 10)
                llSec = CLng(lsSec)
                ldtTZ = New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)
                ldtTZ = ldtTZ.AddSeconds(llSec).ToLocalTime()
                _Expires = FormatFS(ldtTZ, "yyyy-MM-dd HH:mm:ss")
            End Set
        End Property

        Public Property Status As Boolean = False
        Public Property Message As String = ""
        Public Property ErrMessage As String = ""
    End Class

    ''' <summary>
    ''' Filled by AddCheck and read by SendCheck. SendCheck does not clear it, so a second SendCheck
    ''' resends the same checks.
    ''' </summary>
    Private _CheckList As New List(Of CheckData)
    Private _WebURL As String = ""
    Private _UBNO As String = ""
    Private _ApiKey As String = ""
    ''' <summary>
    ''' Starts True and is cleared by the constructor when WebURL, UBNO or ApiKey is empty.
    ''' SendCheck and Authenticate then return without any network call.
    ''' </summary>
    Private _AllowWork As Boolean = True
    Private _TokenType As String = ""
    ''' <summary>
    ''' Set only by MessageParse when it handles an Auth reply. The upload header depends on
    ''' Authenticate having succeeded first.
    ''' </summary>
    Private _Token As String
    Private _TestMode As Boolean = False
    Public Sub New()
        Dim lsTest As String
        On Error GoTo ErrHandle
        _CheckList.Clear()
        _WebURL = getIni("WebURL")
        If _WebURL = "" Then
            _AllowWork = False
        Else
            ' The endpoint paths are appended directly. A base of "x" therefore becomes "x/Token"
            ' rather than "xToken".
            If RightFS(_WebURL, 1) <> "/" Then
                _WebURL = _WebURL & "/"
            End If
        End If
        _UBNO = getIni("UBNO")
        _ApiKey = getIni("ApiKey")

        If _UBNO = "" OrElse _ApiKey = "" Then
            Dim lsMsg As String = "在參數檔中未設定UBNO(統編)或ApiKey(上傳金鑰）,無法作業"
            WriteLog(lsMsg)
            _AllowWork = False
        End If
        lsTest = getIni("TestMode")
        If lsTest.ToUpper = "Y" Then
            _TestMode = True
        Else
            _TestMode = False
        End If
ErrExit:
        On Error Resume Next
        Exit Sub
ErrHandle:
        ErrorSave("ITWS.New", "")
        GoTo ErrExit
        Resume Next
    End Sub
    Public Sub AddCheck(psCheckNo As String, psCheckTime As String, psQty As String, psAmt As String)
        Dim loCheck As CheckData
        On Error GoTo ErrHandle
        loCheck = New CheckData()
        loCheck.CheckNo = psCheckNo
        ' Normalises the date separator, so a value like a/b/c becomes a-b-c. Other characters are
        ' kept.
        loCheck.CheckTime = Replace(psCheckTime, "/", "-")
        loCheck.Amt = psAmt
        loCheck.Qty = psQty
        _CheckList.Add(loCheck)
ErrExit:
        On Error Resume Next
        Exit Sub
ErrHandle:
        ErrorSave("ITWS.AddCheck", "")
        GoTo ErrExit
        Resume Next
    End Sub
    Public Sub SendCheck()
        Dim loData As New MessageData
        Dim loCk As CheckData
        Dim i As Integer
        Dim lsMsg As String
        On Error GoTo ErrHandle
        ' The guards run in this order so that no token is requested when work is disabled or
        ' there is nothing to send.
        If Not _AllowWork Then Exit Sub
        If _CheckList.Count = 0 Then Exit Sub
        If Not Authenticate() Then Exit Sub

        loData.Type = MessageType.SendCheck
        ' The body has the form {key: ApiKey, upload data: [check, check, ...]}, with commas added
        ' only between elements.
        loData.RequestData = "{" + QuotDStr("金鑰") + ":" + QuotDStr(_ApiKey) + "," + QuotDStr("上傳資料") + ":["
        For i = 0 To _CheckList.Count - 1
            loCk = _CheckList(i)
            If i <> 0 Then
                loData.RequestData += ","
            End If
            loData.RequestData += loCk.GetJsonString
        Next
        loData.RequestData += "]"
        loData.RequestData += "}"

        lsMsg = ""
        If Not MessagePost(loData) Then
            lsMsg = "上傳帳單失敗!"
            WriteLog(lsMsg)
            Exit Sub
        End If

        If Not MessageParse(loData) Then
            lsMsg = "解析回傳資料失敗!"
            WriteLog(lsMsg)
            Exit Sub
        End If

        ' Success is the server's status flag, not the HTTP outcome. A false flag logs the
        ' server's message, and nothing is returned to the caller either way.
        If Not loData.Status Then
            lsMsg = "未能成功上傳帳單資料" + loData.Message
        Else
            lsMsg = "成功上傳帳單資料"
        End If

        WriteLog(lsMsg)

ErrExit:
        On Error Resume Next
        Exit Sub
ErrHandle:
        ErrorSave("ITWS.SendCheck", "")
        GoTo ErrExit
        Resume Next
    End Sub
    ''' <summary>
    ''' Requests a fresh token on every SendCheck. It returns True only when posting and parsing
    ''' both succeed and both token fields are non-empty.
    ''' </summary>
    Private Function Authenticate() As Boolean
        Dim loMsg As New MessageData
        Dim lsMsg As String
        Authenticate = False
        On Error GoTo ErrHandle
        If Not _AllowWork Then Exit Function

        loMsg.Type = MessageType.Auth
        ' The values are URL-encoded before they are appended to the form body.
        loMsg.RequestData = "grant_type=password&username=" + HttpUtility.UrlEncode(_UBNO, Encoding.UTF8) + "&password=" + HttpUtility.UrlEncode(_ApiKey, Encoding.UTF8)

        lsMsg = ""
        If Not MessagePost(loMsg) Then
            lsMsg = "Oath認證失敗,無法取得Token"
            WriteLog(lsMsg)
            Exit Function
        End If

        If Not MessageParse(loMsg) Then
            lsMsg = "解析回傳資料失敗!"
            WriteLog(lsMsg)
            Exit Function
        End If

        ' Both fields form the Authorization header. If either were empty, the upload would carry
        ' a malformed header.
        If loMsg.AccessToken = "" OrElse loMsg.TokenType = "" Then
            lsMsg = "Token及TokenType不可為空值!"
            WriteLog(lsMsg)
            Exit Function
        End If

        Authenticate = True

ErrExit:
        On Error Resume Next
        Exit Function
ErrHandle:
        ErrorSave("ITWS.Authenticate", "")
        GoTo ErrExit
        Resume Next
    End Function
    Private Function MessagePost(ByRef puData As MessageData) As Boolean
        Dim laSendData As Byte()
        Dim loprocess As Stream
        Dim lsEndPoint As String
        MessagePost = False
        On Error GoTo ErrHandle

        ' ServicePointManager settings are process-wide, so this callback and the TLS 1.2 setting
        ' apply to every later request in the process.
        ServicePointManager.ServerCertificateValidationCallback = AddressOf AcceptAllCertifications
        System.Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

        lsEndPoint = _WebURL
        Select Case puData.Type
            Case MessageType.Auth
                lsEndPoint = lsEndPoint + "Token"
            Case MessageType.SendCheck
                If _TestMode Then
                    lsEndPoint = lsEndPoint + "v1/Test/Upload/DATA1010"
                Else
                    lsEndPoint = lsEndPoint + "v1/Upload/DATA1010"
                End If
            Case Else
                Exit Function
        End Select
        WriteLog("EndPoint=" & lsEndPoint)

        Dim loRequest As WebRequest = WebRequest.Create(lsEndPoint)
        ' The timeout is in milliseconds (7 seconds). A timeout throws and is handled as a failed
        ' post.
        loRequest.Timeout = 7000
        loRequest.Method = "POST"

        If puData.Type = MessageType.Auth Then
            loRequest.ContentType = "application/x-www-form-urlencoded"
        Else
            loRequest.ContentType = "application/json"
            ' Auth posts a form body without this header. Uploads use the token stored by the last
            ' successful Authenticate.
            loRequest.Headers.Add("Authorization", _TokenType + " " + _Token)
        End If
        ' The key is masked in both its raw and URL-encoded forms, because the auth body contains
        ' only the encoded form.
        WriteLog("SendData = " & Replace(Replace(puData.RequestData, _ApiKey, "***"), HttpUtility.UrlEncode(_ApiKey, Encoding.UTF8), "***"))
        laSendData = Encoding.UTF8.GetBytes(puData.RequestData)
        loRequest.ContentLength = laSendData.Length

        loprocess = loRequest.GetRequestStream()
        loprocess.Write(laSendData, 0, laSendData.Length)
        loprocess.Close()

        ' A non-success HTTP status makes GetResponse throw. Control then goes to ErrHandle and
        ' the function returns False.
        Dim loResponse As WebResponse = loRequest.GetResponse()
        Dim loReceiveStream As Stream = loResponse.GetResponseStream()
        Dim loReader As New StreamReader(loReceiveStream, Encoding.UTF8)
        puData.ResponseData = loReader.ReadToEnd()
        loResponse.Close()
        ' The body is URL-decoded before MessageParse reads it as JSON.
        puData.ResponseData = HttpUtility.UrlDecode(puData.ResponseData, Encoding.UTF8)
        ' Auth replies are not logged, which keeps the access token out of the log.
        If puData.Type <> MessageType.Auth Then
            WriteLog("ReturnData = " & puData.ResponseData)
        End If

        MessagePost = True

ErrExit:
        On Error Resume Next
        ' Under Resume Next, these closes also run after an early error, when some objects may
        ' still be Nothing.
        If loReader IsNot Nothing Then loReader.Close()
        If loResponse IsNot Nothing Then loResponse.Close()
        If loprocess IsNot Nothing Then loprocess.Close()
        Exit Function
ErrHandle:
        ErrorSave("ITWS.MessagePost", "")
        GoTo ErrExit
        Resume Next
    End Function
    Private Function MessageParse(ByRef puData As MessageData) As Boolean
        Dim jo As JObject
        MessageParse = False
        On Error GoTo ErrHandle

        ' Unparsable text throws and returns False. A well-formed reply with missing keys is read
        ' field by field below.
        jo = Newtonsoft.Json.JsonConvert.DeserializeObject(Of JObject)(puData.ResponseData)
        Select Case puData.Type
            Case MessageType.Auth
                puData.TokenType = CStr(jo("token_type"))
                puData.ExpiresIn = CInt(jo("expires_in"))
                puData.AccessToken = CStr(jo("access_token"))
                puData.RefershToken = CStr(jo("refresh_token"))
                puData.UserName = CStr(jo("userName"))
                puData.Issued = CStr(jo(".issued"))
                puData.Expires = CStr(jo(".expires"))

                ' The instance fields are updated only after the Issued and Expires conversions
                ' succeed. A bad timestamp therefore leaves the previous token unchanged.
                _TokenType = puData.TokenType
                _Token = puData.AccessToken
            Case MessageType.SendCheck
                puData.Status = CBool(jo("status"))
                puData.Message = CStr(jo("message"))
                puData.ErrMessage = CStr(jo("data"))
        End Select
        MessageParse = True
ErrExit:
        On Error Resume Next
        Exit Function
ErrHandle:
        ErrorSave("ITWS.MessageParse", "")
        GoTo ErrExit
        Resume Next
    End Function
    ''' <summary>
    ''' Returns True only when certificate validation reported no SslPolicyErrors. Any name mismatch
    ''' or chain problem rejects the connection.
    ''' </summary>
    Public Function AcceptAllCertifications(sender As Object, certification As System.Security.Cryptography.X509Certificates.X509Certificate, chain As System.Security.Cryptography.X509Certificates.X509Chain, sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None
    End Function
End Class
