Imports System.IO

Friend Class App

	Public Shared ReadOnly Property Path() As String
		Get
			' Returns the folder that holds the EXE file.
			Return Application.StartupPath
		End Get
	End Property

	Public Shared ReadOnly Property EXEName() As String
		Get
			' Returns the assembly name (and, by default, the base name of the EXE file).
			Return My.Application.Info.AssemblyName
		End Get
	End Property

	Public Shared ReadOnly Property Version() As String
		Get
			' Returns the assembly version (as Major.Minor.Build.Revision).
			Return My.Application.Info.Version.ToString()
		End Get
	End Property

	Public Shared ReadOnly Property Title() As String
		Get
			' Returns the application title from Project|Properties|Application.
			Return My.Application.Info.Title
		End Get
	End Property

	Public Shared ReadOnly Property UpdateDate() As String
		Get
			' Returns the EXE last-modified time.
			Dim fi As FileInfo

			' This assumes the EXE file is named after the assembly; a renamed EXE points at the
			' wrong file.
			Dim FullName As String = Path & "\" & EXEName & ".exe"
			fi = New FileInfo(FullName)
			' A 24-hour, year-first layout sorts correctly as text.
			Return Format(fi.LastWriteTime, "yyyy-MM-dd HH:mm:ss")
		End Get
	End Property

	Public Shared ReadOnly Property PrevInstance() As Boolean
		Get
			Dim ProcName As String

			' Evaluates True if a previous instance of this application is found,
			' that is, if more than one process for this name is found.
			ProcName = EXEName
			' The current process is included in the list, so a count above one means another
			' process with this name is running, whether or not it is a copy of this program.
			If System.Diagnostics.Process.GetProcessesByName(ProcName).Length > 1 Then
				Return True
			End If
			Return False
		End Get
	End Property

End Class

' Generic communication exception class.
Class CommException
	Inherits ApplicationException
	Public Sub New(ByVal Reason As String)
		MyBase.New(Reason)
	End Sub
End Class
