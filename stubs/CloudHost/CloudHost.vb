' Stand-in for the company's cloud web services that 003_AutoServ calls over HTTP (the backup host's
' API): RealTimeBackup and ClearRTFile, the survey link by SMS (sendAQUrl), plus the cloud registration.
' It keeps each store's files in the FTP server's folder for that store, <folder>/<first two characters
' of AP7CID>/<AP7CID>, where AutoServ's FTP uploads land and from where it reads them back. The
' registration is a licence check: this stand-in always refuses it. It also stands in for the checks
' upload web API that ITWS.vb calls (Token, v1/Upload/DATA1010, v1/Test/Upload/DATA1010): it issues
' a token for the configured UBNO and ApiKey only and keeps the checks it receives under
' <folder>/ITWS/<UBNO>.
'   mono CloudHost.exe <port> <FTP server's folder> [<UBNO> <ApiKey>]   (defaults: 3090 and ./ftproot)
Option Compare Text

Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Imports Newtonsoft.Json.Linq

Public Module Program
    Public Sub Main(ByVal args() As String)
        Dim liPort As Integer = If(args.Length > 0, CInt(args(0)), 3090)
        Dim lsFolder As String = If(args.Length > 1, args(1), "ftproot")
        Dim loHost As CloudServer = CloudServer.Start(liPort, lsFolder)
        If args.Length > 3 Then loHost.ApiUBNO = args(2) : loHost.ApiKey = args(3)
        Console.WriteLine("CloudHost: http://127.0.0.1:" & loHost.Port & "/, folder " & loHost.Folder)
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Module

''' <summary>The HTTP server: one request at a time, on a background thread, until disposed.</summary>
Public Class CloudServer
    Implements IDisposable

    Public ReadOnly Port As Integer
    Public ReadOnly Folder As String
    Private ReadOnly mListener As New HttpListener
    Private ReadOnly mUTF8 As New UTF8Encoding(False)
    ''' <summary>The credentials the checks upload API issues a token for; none when empty.</summary>
    Public ApiUBNO As String = ""
    Public ApiKey As String = ""
    Private ReadOnly mTokens As New Dictionary(Of String, String)

    Private Sub New(ByVal piPort As Integer, ByVal psFolder As String)
        Port = piPort
        Folder = Path.GetFullPath(psFolder)
        Directory.CreateDirectory(Folder)
        mListener.Prefixes.Add("http://127.0.0.1:" & piPort & "/")
        mListener.Prefixes.Add("http://localhost:" & piPort & "/")
        mListener.Start()
        Dim loThread As New Thread(AddressOf Serve)
        loThread.IsBackground = True
        loThread.Start()
    End Sub

    Public Shared Function Start(ByVal piPort As Integer, ByVal psFolder As String) As CloudServer
        Return New CloudServer(piPort, psFolder)
    End Function

    ''' <summary>The store's folder on the FTP server (gsAP7UpDir of that store).</summary>
    Public Function StoreDir(ByVal psUserID As String) As String
        Return Path.Combine(Folder, Left(psUserID, 2), psUserID)
    End Function

    Private Sub Serve()
        Do While mListener.IsListening
            Dim loCtx As HttpListenerContext
            Try
                loCtx = mListener.GetContext()
            Catch ex As Exception
                Exit Do
            End Try
            Dim liStatus As Integer = 200
            Dim lsReply As String
            Try
                Dim lsBody As String
                Using loReader As New StreamReader(loCtx.Request.InputStream, Encoding.UTF8)
                    lsBody = loReader.ReadToEnd()
                End Using
                lsReply = Answer(loCtx.Request.Url.AbsolutePath.Trim("/"c), lsBody, loCtx.Request.Headers("Authorization"), liStatus)
                If lsReply Is Nothing Then liStatus = 404 : lsReply = "not found"
            Catch ex As Exception
                lsReply = "NG:" & ex.Message
            End Try
            Console.WriteLine(Now.ToString("HH:mm:ss ") & loCtx.Request.Url.AbsolutePath & " -> " & lsReply)
            Try
                Dim lbyReply = mUTF8.GetBytes(lsReply)
                loCtx.Response.StatusCode = liStatus
                loCtx.Response.ContentType = "text/plain; charset=utf-8"
                loCtx.Response.ContentLength64 = lbyReply.Length
                loCtx.Response.OutputStream.Write(lbyReply, 0, lbyReply.Length)
                loCtx.Response.Close()
            Catch ex As Exception
            End Try
        Loop
    End Sub

    ''' <summary>The reply to one request; Nothing for an endpoint this host does not have.</summary>
    Private Function Answer(ByVal psEndPoint As String, ByVal psBody As String, ByVal psAuth As String, ByRef piStatus As Integer) As String
        If psEndPoint.StartsWith("sendAQUrl/") Then
            ' The survey link goes by SMS to the phone number of the path; the request is kept.
            Dim lsPhone As String = psEndPoint.Substring(10)
            If lsPhone = "" OrElse Not lsPhone.All(AddressOf Char.IsDigit) Then Return "NG:phone"
            File.AppendAllText(Path.Combine(Folder, "sendAQUrl.txt"), Now.ToString("yyyy/MM/dd HH:mm:ss ") & lsPhone & vbCrLf, mUTF8)
            Return "OK"
        End If
        Select Case psEndPoint
            Case "Token"
                ' grant_type=password&username=<UBNO>&password=<ApiKey>
                Dim loForm = Web.HttpUtility.ParseQueryString(psBody)
                If ApiUBNO = "" OrElse loForm("grant_type") <> "password" OrElse loForm("username") <> ApiUBNO OrElse loForm("password") <> ApiKey Then
                    piStatus = 400
                    Return "{""error"":""invalid_grant""}"
                End If
                Dim lsToken As String = Guid.NewGuid().ToString("N")
                mTokens(lsToken) = ApiUBNO
                Dim llNow As Long = CLng((Date.UtcNow - New Date(1970, 1, 1)).TotalSeconds)
                Dim loReply As New JObject From {{"access_token", lsToken}, {"token_type", "bearer"}, {"expires_in", 86399},
                    {"refresh_token", Guid.NewGuid().ToString("N")}, {"userName", ApiUBNO},
                    {".issued", CStr(llNow)}, {".expires", CStr(llNow + 86399)}}
                Return loReply.ToString(Newtonsoft.Json.Formatting.None)
            Case "v1/Upload/DATA1010", "v1/Test/Upload/DATA1010"
                ' {"金鑰":ApiKey,"上傳資料":[{"交易序號":..,"交易時間":..,"品項數":n,"點餐金額":n},..]}, "bearer <token>"
                Dim lsParts As String() = If(psAuth, "").Split(" "c)
                If lsParts.Length <> 2 OrElse lsParts(0).ToLower() <> "bearer" OrElse Not mTokens.ContainsKey(lsParts(1)) Then
                    piStatus = 401
                    Return "{""message"":""Authorization has been denied for this request.""}"
                End If
                Dim loMsg = JObject.Parse(psBody)
                If CStr(loMsg("金鑰")) <> ApiKey Then Return "{""status"":false,""message"":""金鑰錯誤"",""data"":""""}"
                Dim lsDir As String = Path.Combine(Folder, "ITWS", mTokens(lsParts(1)), If(psEndPoint.Contains("/Test/"), "Test", ""))
                Directory.CreateDirectory(lsDir)
                Dim loText As New StringBuilder
                For Each loCheck As JToken In loMsg("上傳資料")
                    loText.Append(loCheck.ToString(Newtonsoft.Json.Formatting.None)).Append(vbCrLf)
                Next
                File.AppendAllText(Path.Combine(lsDir, "DATA1010.txt"), loText.ToString(), mUTF8)
                Return "{""status"":true,""message"":""OK"",""data"":""" & loMsg("上傳資料").Count() & """}"
            Case "RealTimeBackup"
                ' {"userid":..,"InvNo":..,"InvLast":..,"InvNOBE":..,"TxnData":[{"line":".."},..]}
                Dim loMsg = JObject.Parse(psBody)
                Dim lsDir = CheckedStoreDir(CStr(loMsg("userid")))
                If lsDir = "" Then Return "NG:userid"
                Dim loText As New StringBuilder
                For Each loLine As JToken In loMsg("TxnData")
                    loText.Append(CStr(loLine("line"))).Append(vbCrLf)
                Next
                Directory.CreateDirectory(lsDir)
                File.AppendAllText(Path.Combine(lsDir, "RT_TXN2.txt"), loText.ToString(), mUTF8)
                Return "OK"
            Case "ClearRTFile"
                ' {"userid":..,"ddfile":"DDyyyymmdd_Bak.TXT"}
                Dim loMsg = JObject.Parse(psBody)
                Dim lsDir = CheckedStoreDir(CStr(loMsg("userid")))
                Dim lsFile = CStr(loMsg("ddfile"))
                If lsDir = "" Then Return "NG:userid"
                If lsFile = "" OrElse lsFile <> Path.GetFileName(lsFile) Then Return "NG:ddfile"
                If File.Exists(Path.Combine(lsDir, lsFile)) Then File.Delete(Path.Combine(lsDir, lsFile))
                Return "OK"
            Case "CustReg"
                Return "NG:registration refused"
        End Select
        Return Nothing
    End Function

    ''' <summary>The store's folder, or "" for an id that names no plain folder.</summary>
    Private Function CheckedStoreDir(ByVal psUserID As String) As String
        If psUserID = "" OrElse psUserID.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 OrElse psUserID.StartsWith(".") Then Return ""
        Return StoreDir(psUserID)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            mListener.Stop()
            mListener.Close()
        Catch ex As Exception
        End Try
    End Sub
End Class
