Imports System.IO
Imports System.Net

Namespace bkLib

    ''' <summary>
    ''' An FTP session (FtpWebRequest, passive, binary) to check and create folders; its shared
    ''' helpers do the file transfers of bmBase and bmBK3. A host without a port uses the port of
    ''' setting FTPPort (21 when unset).
    ''' </summary>
    Public Class FitsFTP

        Private mvHost, mvUser, mvPwd As String

        ''' <summary>
        ''' Only stores the values; no connection is made until Open, ChDir or MKDir sends a
        ''' request, and each request logs in with these three values.
        ''' </summary>
        Public Sub New(ByVal psHost As String, ByVal psUser As String, ByVal psPwd As String, ByVal psX4 As String, ByVal psX5 As String)
            mvHost = psHost
            mvUser = psUser
            mvPwd = psPwd
        End Sub

        ''' <summary>Logs in; False when the host does not answer or refuses the login.</summary>
        Public Function Open() As Boolean
            ' Asking for the working directory is a small round trip: any answer means the host
            ' accepted the login, while a failed connect or login raises a WebException that Ask
            ' turns into False.
            Return Ask(WebRequestMethods.Ftp.PrintWorkingDirectory, "")
        End Function

        ''' <summary>True when folder psDir exists (can be listed).</summary>
        Public Function ChDir(ByVal psDir As String) As Boolean
            Return Ask(WebRequestMethods.Ftp.ListDirectory, psDir & "/")
        End Function

        ''' <summary>Creates folder psDir with the folders above it that are missing; True when it exists afterwards.</summary>
        Public Function MKDir(ByVal psDir As String) As Boolean
            Dim ls As String = ""
            ' Splits on both slash kinds and drops empty pieces, so "\a//b\c" is handled level by
            ' level as "/a", "/a/b", "/a/b/c", and only a level that cannot be listed is created.
            For Each lsPart As String In psDir.Split("/\".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)
                ls &= "/" & lsPart
                If Not ChDir(ls) Then Ask(WebRequestMethods.Ftp.MakeDirectory, ls)
            Next
            ' The result of each MakeDirectory is ignored; success is decided here by listing the
            ' full path once all levels have been tried.
            Return ChDir(psDir)
        End Function

        Public Sub Close()
        End Sub

        ''' <summary>
        ''' Sends one command and throws the response away. Only WebException is caught, so any
        ''' other exception, such as a bad URI from Request, reaches the caller.
        ''' </summary>
        Private Function Ask(ByVal psMethod As String, ByVal psPath As String) As Boolean
            Try
                Using lo As WebResponse = Request(mvHost, mvUser, mvPwd, psPath, psMethod).GetResponse()
                End Using
                Return True
            Catch ex As WebException
                Return False
            End Try
        End Function

        Friend Shared Function Request(ByVal psHost As String, ByVal psUser As String, ByVal psPwd As String,
                                       ByVal psPath As String, ByVal psMethod As String) As FtpWebRequest
            Dim lsHost As String = psHost
            ' A port is added only when the host has no colon, e.g. host "srv" with FTPPort "2121"
            ' gives "srv:2121"; with the setting empty the URI has no port and FTP's default 21
            ' applies.
            If lsHost.IndexOf(":"c) < 0 AndAlso bmBase.getIni("FTPPort") <> "" Then lsHost &= ":" & bmBase.getIni("FTPPort")
            ' Backslashes become slashes and leading slashes are dropped, so "\out\x.txt" and
            ' "out/x.txt" give the same address under the host root.
            Dim lo As FtpWebRequest = CType(WebRequest.Create(New Uri("ftp://" & lsHost & "/" & psPath.Replace("\", "/").TrimStart("/"c))), FtpWebRequest)
            lo.Method = psMethod
            lo.Credentials = New NetworkCredential(psUser, psPwd)
            lo.UseBinary = True
            lo.UsePassive = True
            ' With KeepAlive off the control connection closes after each request, so every call
            ' logs in again; both time limits are 30 seconds.
            lo.KeepAlive = False
            lo.Timeout = 30000
            lo.ReadWriteTimeout = 30000
            Return lo
        End Function

        ''' <summary>
        ''' Joins folder and name with exactly one slash: "\in\" and "x" give "in/x", and an empty
        ''' folder gives the name alone.
        ''' </summary>
        Private Shared Function RemotePath(ByVal psDir As String, ByVal psName As String) As String
            Dim ls As String = psDir.Replace("\", "/").Trim("/"c)
            Return If(ls = "", psName, ls & "/" & psName)
        End Function

        ''' <summary>Uploads psLocalFile as psDir/psName.</summary>
        Friend Shared Sub Upload(ByVal psHost As String, ByVal psUser As String, ByVal psPwd As String,
                                 ByVal psDir As String, ByVal psLocalFile As String, ByVal psName As String)
            ' The whole file is read into memory first so ContentLength can be set to its exact
            ' size before the upload stream opens.
            Dim lb As Byte() = File.ReadAllBytes(psLocalFile)
            Dim lo As FtpWebRequest = Request(psHost, psUser, psPwd, RemotePath(psDir, psName), WebRequestMethods.Ftp.UploadFile)
            lo.ContentLength = lb.Length
            Using ls As Stream = lo.GetRequestStream()
                ls.Write(lb, 0, lb.Length)
            End Using
            ' Reading the response finishes the transfer and turns a server refusal into a
            ' WebException, which is not caught here.
            Using lr As WebResponse = lo.GetResponse()
            End Using
        End Sub

        ''' <summary>Downloads psDir/psName into psLocalFile.</summary>
        Friend Shared Sub Download(ByVal psHost As String, ByVal psUser As String, ByVal psPwd As String,
                                   ByVal psDir As String, ByVal psName As String, ByVal psLocalFile As String)
            Using lr As WebResponse = Request(psHost, psUser, psPwd, RemotePath(psDir, psName), WebRequestMethods.Ftp.DownloadFile).GetResponse()
                ' The download is buffered in memory and written in one step, so the local file is
                ' only created or replaced once the whole response has arrived.
                Using ls As New MemoryStream()
                    lr.GetResponseStream().CopyTo(ls)
                    File.WriteAllBytes(psLocalFile, ls.ToArray())
                End Using
            End Using
        End Sub

        ''' <summary>The names in folder psDir.</summary>
        Friend Shared Function List(ByVal psHost As String, ByVal psUser As String, ByVal psPwd As String, ByVal psDir As String) As List(Of String)
            Dim ll As New List(Of String)
            ' An empty name makes RemotePath end in "/", so folder "in" is listed as "in/" and an
            ' empty folder string lists the root.
            Using lr As WebResponse = Request(psHost, psUser, psPwd, RemotePath(psDir, ""), WebRequestMethods.Ftp.ListDirectory).GetResponse()
                Using ls As New StreamReader(lr.GetResponseStream())
                    Do While ls.Peek() >= 0
                        ' Blank lines and surrounding spaces are dropped, so an empty folder gives
                        ' an empty list.
                        Dim lsLine As String = ls.ReadLine().Trim()
                        If lsLine <> "" Then ll.Add(lsLine)
                    Loop
                End Using
            End Using
            Return ll
        End Function

    End Class

End Namespace
