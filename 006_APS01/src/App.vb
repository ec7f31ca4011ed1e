' Shared read-only properties report facts about the running program: its startup folder, assembly
' name, version, title, the .exe file's last write time, and whether another process with the same
' name is running; CommException carries a reason message.
Imports ADODB
Imports System.IO
Imports System.Security.Permissions
Friend Class App
    Public Shared ReadOnly Property Path() As String
        Get
            Return Application.StartupPath
        End Get
    End Property
    Public Shared ReadOnly Property [EXEName]() As String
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
            ' Builds the path from the startup folder and the assembly name plus ".exe", so it
            ' assumes the executable carries that name.
            Dim EXEFile As String = App.Path & "\" & App.EXEName & ".exe"
            Dim objFileInfo As New FileInfo(EXEFile)
            Return Format(objFileInfo.LastWriteTime, "yyyy-MM-dd HH:mm:ss")
        End Get
    End Property

    Public Shared ReadOnly Property PrevInstance() As Boolean
        Get
            Dim strName As String = App.EXEName
            ' The current process matches its own name, so only a count above one means another
            ' instance is running.
            If Process.GetProcessesByName(strName).Length > 1 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property
End Class
Friend Class CommException
    Inherits System.ApplicationException

    Public Sub New(ByVal [Reason] As String)
        MyBase.New([Reason])
    End Sub
End Class
