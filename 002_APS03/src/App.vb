' Gives the program shared, read-only facts about the running executable, each read fresh from the
' application info or the file system on every access, plus a plain exception type that carries a
' reason text.
Imports System.IO

Class App
    Public Shared ReadOnly Property Path() As String
        Get
            Return Application.StartupPath
        End Get
    End Property

    Public Shared ReadOnly Property EXEName() As String
        Get
            Return My.Application.Info.AssemblyName
        End Get
    End Property
    Public Shared ReadOnly Property Version() As String
        Get
            Return My.Application.Info.Version.ToString
        End Get
    End Property

    Public Shared ReadOnly Property Title() As String
        Get
            Return My.Application.Info.Title
        End Get
    End Property

    Public Shared ReadOnly Property UpdateDate() As String
        Get
            ' The executable path is rebuilt from the startup folder and the assembly name, so it
            ' matches only when the file on disk carries the assembly name plus ".exe".
            Dim updateFile As String = Path + "\" + EXEName + ".exe"
            Dim FI As New FileInfo(updateFile)
            Return Format$(FI.LastWriteTime, "yyyy-MM-dd HH:mm:ss")
        End Get
    End Property


    Public Shared ReadOnly Property PrevInstance() As Boolean
        Get
            Dim proceName As String = EXEName
            ' The current process is in this list too, so a count above one means another process
            ' with the same name is running.
            If (System.Diagnostics.Process.GetProcessesByName(proceName).Length > 1) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
End Class

Class CommException
    Inherits System.ApplicationException

    Public Sub New(ByVal Reason As String)
        MyBase.New(Reason)
    End Sub
End Class
