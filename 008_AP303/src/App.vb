' Shared read-only properties report facts about the running program, read fresh on each access.
' The file-date and duplicate-instance checks both start from the startup folder and assembly
' name, so they expect the executable to be named after the assembly and to sit in the startup
' folder.
Imports System.IO
Imports C1.Win.C1FlexGrid

Public Class App
#Region " Properties "
    ' 응용프로그램 기본경로
    Public Shared ReadOnly Property Path As String
        Get
            Return Application.StartupPath
        End Get
    End Property
    ' 응용프로그램 실행파일명
    Public Shared ReadOnly Property EXEName As String
        Get
            Return My.Application.Info.AssemblyName
        End Get
    End Property
    ' 응용프로그램 버전
    Public Shared ReadOnly Property Version As String
        Get
            Return My.Application.Info.Version.ToString
        End Get
    End Property
    ' 응용프로그램 타이틀
    Public Shared ReadOnly Property Title As String
        Get
            Return My.Application.Info.Title
        End Get
    End Property
    ' 응용프로그램 실행파일 Update 일자
    Public Shared ReadOnly Property UpdateDate As String
        Get
            Dim FI As IO.FileInfo
            ' The path is built as startup folder plus assembly name plus ".exe", so a renamed
            ' executable points the lookup at a different file.
            Dim AppName As String = Path & "\" & EXEName & ".exe"

            FI = New IO.FileInfo(AppName)
            Return Format(FI.LastWriteTime, "yyyy-MM-dd HH:mm:ss")
        End Get
    End Property
    ' 사전실행 여부
    Public Shared ReadOnly Property PrevInstance As Boolean
        Get
            Dim AppName As String
            Dim PrevProcess As System.Diagnostics.Process()

            AppName = App.EXEName
            PrevProcess = System.Diagnostics.Process.GetProcessesByName(AppName)
            ' The current process is itself in the list, so a count above one means another copy
            ' is running; matching is by process name only, not by file location.
            If PrevProcess.Length > 1 Then Return True
            Return False
        End Get
    End Property
#End Region
End Class
