' Reports facts about the running program (its folder, assembly name, version, title, the
' executable's last write time, and whether another process with the same name is running) and
' defines an exception type that carries a reason as its message.
Option Explicit On

Imports System.Diagnostics
Imports System.IO
Imports System.ComponentModel
Imports System.Drawing.Printing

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
            ' The executable is assumed to sit in the startup folder, named after the assembly
            ' with ".exe" appended.
            Dim pathExeFile As String = Path & "\" & EXEName & ".exe"
            Dim fi As New FileInfo(pathExeFile)
            ' Zero-padded 24-hour fields make these strings sort in time order.
            Return Format(fi.LastWriteTime, "yyyy-MM-dd HH:mm:ss")
        End Get

    End Property

    Public Shared ReadOnly Property PrevInstance() As Boolean
        Get
            Dim ProcessName As String = EXEName
            Dim ProcessListByName As Process() = Process.GetProcessesByName(ProcessName)
            ' The current process is counted too, so only a count above one means another instance
            ' exists.
            If ProcessListByName.Length > 1 Then
                Return True
            End If
            Return False
        End Get
    End Property

End Class

Class CommException
    Inherits ApplicationException
    Public Sub New(ByVal Reason As String)
        MyBase.New(Reason)
    End Sub
End Class
