''' <summary>
''' Shared read-only properties report facts about the running program: its startup folder, assembly
''' name, version and title. UpdateDate joins Path, EXEName and ".exe" into a file path and formats
''' that file's last write time as yyyy-MM-dd HH:mm:ss. PrevInstance returns True when more than one
''' process carries the assembly name, counting the current one.
''' </summary>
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
      Dim s As String = App.Path & "\" & App.EXEName & ".exe"
      Dim fi As System.IO.FileInfo = New System.IO.FileInfo(s)
      Return Format(fi.LastWriteTime, "yyyy-MM-dd HH:mm:ss")
    End Get
  End Property


  Public Shared ReadOnly Property PrevInstance() As Boolean
    Get
      Dim psbn As Process() = Process.GetProcessesByName(App.EXEName)
      If psbn.Length > 1 Then
        Return True
      End If
      Return False
    End Get
  End Property
End Class
