' Stand-in for the company's cloud web services that 003_AutoServ calls over HTTP (the backup host's
' API): RealTimeBackup and ClearRTFile, plus the cloud registration. It keeps each store's files in
' the FTP server's folder for that store, <folder>/<first two characters of AP7CID>/<AP7CID>, where
' AutoServ's FTP uploads land and from where it reads them back. The registration is a licence
' check: this stand-in always refuses it.
'   mono CloudHost.exe <port> <FTP server's folder>      (defaults: 3090 and ./ftproot)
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
                lsReply = Answer(loCtx.Request.Url.AbsolutePath.Trim("/"c), lsBody)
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
    Private Function Answer(ByVal psEndPoint As String, ByVal psBody As String) As String
        Select Case psEndPoint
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
