' Shared read-only properties report facts about the running application: its startup folder,
' assembly name, version, title, the executable's last write time, and whether another process
' shares its name. UpdateDate and PrevInstance derive their results from Path and EXEName.
' CommException only passes a reason message to its base exception.
Imports System.IO

Friend Class App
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
            ' The executable is assumed to be in the startup folder and named after the assembly
            ' plus ".exe".
            Dim strFileName As String = Path & "\" & EXEName & ".exe"
            Dim aFile As FileInfo = New FileInfo(strFileName)

            Return Format(aFile.LastWriteTime, "yyyy-MM-dd HH:mm:ss")
        End Get
    End Property

    Public Shared ReadOnly Property PrevInstance() As Boolean
        Get
            ' The count includes the current process, so a result above one means another copy is
            ' running.
            If System.Diagnostics.Process.GetProcessesByName(EXEName.ToString).Length > 1 Then
                Return True
            End If
            Return False
        End Get
    End Property
End Class

Friend Class CommException
    Inherits ApplicationException
    Public Sub New(ByVal Reason As String)
        MyBase.New(Reason)
    End Sub
End Class
