' Shared read-only properties expose application metadata and the startup folder; UpdateDate and
' PrevInstance build on Path and EXEName to read the executable's timestamp and scan running
' processes.
Imports System.IO
Imports System.Windows.Forms
Class App
    Public Shared ReadOnly Property Path() As String
        Get
            Return Application.StartupPath
        End Get
    End Property

    Shared ReadOnly Property EXEName() As String
        Get
            Return My.Application.Info.AssemblyName
        End Get
    End Property

    Shared ReadOnly Property Version() As String
        Get
            Return My.Application.Info.Version.ToString
        End Get
    End Property

    Shared ReadOnly Property Title() As String
        Get
            Return My.Application.Info.Title
        End Get
    End Property

    Shared ReadOnly Property UpdateDate() As String
        Get
            ' Assumes the executable sits in the startup folder and is named after the assembly
            ' with an .exe extension.
            Dim sFile As String = App.Path & "\" & App.EXEName & ".exe"
            Dim fi As New FileInfo(sFile)
            Return Format(fi.LastWriteTime, "yyyy-MM-dd HH:mm:ss")
        End Get
    End Property
    Shared ReadOnly Property PrevInstance() As Boolean
        Get
            Dim sEXEName As String = App.EXEName
            ' The running process counts itself, so more than one match means another copy is
            ' running.
            If Process.GetProcessesByName(sEXEName).Length > 1 Then
                Return True
            End If
            Return False
        End Get
    End Property
End Class
