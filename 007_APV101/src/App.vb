''' <summary>
''' Reports facts about the running executable, read from the startup folder and the assembly info,
''' and checks whether another copy is already running. UpdateDate rebuilds the executable's full
''' path from Path and EXEName, so it depends on the file on disk being named after the assembly
''' with an .exe extension. CommException is a separate exception type that carries only a message.
''' </summary>
Class App
    Public Shared ReadOnly Property Path() As String
        Get
            Return System.Windows.Forms.Application.StartupPath
        End Get
    End Property

    Public Shared ReadOnly Property EXEName() As String
        Get
            Return My.Application.Info.AssemblyName
        End Get
    End Property
    '/*-------------------------------------------------------
    '20091006 : Version จะเอามาไว้ใน About
    '/*-------------------------------------------------------
    Public Shared ReadOnly Property Version() As String
        Get
            Return My.Application.Info.Version.ToString
        End Get
    End Property
    '/*-------------------------------------------------------
    '20091006 : Last Modify
    '/*-------------------------------------------------------
    Public Shared ReadOnly Property UpdateDate() As String
        Get
            Dim fi As System.IO.FileInfo
            Dim Fname As String

            Fname = Path & "\" & EXEName & ".exe"
            fi = New System.IO.FileInfo(Fname)
            ' The 24-hour, zero-padded pattern makes these strings sort as text in time order.
            Return Format(fi.LastWriteTime, "yyyy-MM-dd HH:mm:ss")
        End Get
    End Property
    '/*-------------------------------------------------------
    '20091006 : Title จะเอาไว้ที่ Form Load
    '/*-------------------------------------------------------
    Public Shared ReadOnly Property Title() As String
        Get
            Return My.Application.Info.Title
        End Get
    End Property
    '/*------------------------------------------------------------
    '20131016 : เปิดมาแล้ว มี EXE ซ้ำ
    '/*------------------------------------------------------------
    Public Shared ReadOnly Property PrevInstance() As Boolean
        Get
            Dim AppName As String = EXEName

            ' The count includes this process itself, so only a count above one means another copy
            ' is running. Processes are matched by name without the .exe extension, which is why
            ' the assembly name is passed.
            If System.Diagnostics.Process.GetProcessesByName(AppName).Length > 1 Then
                Return True
            End If
            Return False
        End Get
    End Property
End Class

'/**********************************************************
' Class CommException
'/**********************************************************
Class CommException
    Inherits ApplicationException
    ''' <summary>
    ''' Reason becomes the exception's Message.
    ''' </summary>
    Public Sub New(ByVal Reason As String)
        MyBase.New(Reason)
    End Sub
End Class
