Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' The hosts the programs talk to, started for a test on this machine: Debian's FTP server (pyftpdlib)
''' and mail server (aiosmtpd, each message kept as a file in a maildir). Each runs until disposed.
''' </summary>
Public NotInheritable Class TestHost
    Implements IDisposable

    Public ReadOnly Port As Integer
    Public ReadOnly Folder As String
    Private ReadOnly mProc As Process

    Private Sub New(psArgs As String, piPort As Integer, psFolder As String)
        Port = piPort
        Folder = psFolder
        Dim psi As New ProcessStartInfo("/usr/bin/python3", psArgs) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        mProc = Process.Start(psi)
        mProc.BeginOutputReadLine()
        mProc.BeginErrorReadLine()
        Dim ldEnd = Now.AddSeconds(15)
        Do
            Try
                Using c As New TcpClient("127.0.0.1", piPort)
                    Exit Do
                End Using
            Catch ex As SocketException
                If Now > ldEnd OrElse mProc.HasExited Then Throw New InvalidOperationException("host did not start: " & psArgs)
                Threading.Thread.Sleep(200)
            End Try
        Loop
    End Sub

    ''' <summary>An FTP server on 127.0.0.1 serving psFolder (created) to one user with write rights.</summary>
    Public Shared Function Ftp(psFolder As String, Optional psUser As String = "ftpuser", Optional psPwd As String = "ftppwd") As TestHost
        Directory.CreateDirectory(psFolder)
        Dim liPort = FreePort()
        Return New TestHost(String.Format("-m pyftpdlib -i 127.0.0.1 -p {0} -w -d ""{1}"" -u {2} -P {3}", liPort, psFolder, psUser, psPwd), liPort, psFolder)
    End Function

    ''' <summary>A mail server on 127.0.0.1 that keeps each message it takes as a file under psFolder\new.</summary>
    Public Shared Function Smtp(psFolder As String) As TestHost
        For Each lsSub In {"tmp", "new", "cur"}
            Directory.CreateDirectory(Path.Combine(psFolder, lsSub))
        Next
        Dim liPort = FreePort()
        Return New TestHost(String.Format("-m aiosmtpd -n -l 127.0.0.1:{0} -c aiosmtpd.handlers.Mailbox ""{1}""", liPort, psFolder), liPort, psFolder)
    End Function

    ''' <summary>The texts of the messages the mail server has taken.</summary>
    Public Function Mails() As String()
        Dim lsDir = Path.Combine(Folder, "new")
        If Not Directory.Exists(lsDir) Then Return New String() {}
        Return Directory.GetFiles(lsDir).Select(Function(f) File.ReadAllText(f)).ToArray()
    End Function

    Private Shared Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim liPort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return liPort
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If Not mProc.HasExited Then mProc.Kill()
            mProc.WaitForExit(5000)
        Catch
        End Try
    End Sub
End Class
