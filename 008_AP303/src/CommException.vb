''' <summary>
''' An application exception that carries only a message supplied by the caller.
''' </summary>
Friend Class CommException
    Inherits ApplicationException

    Sub New(ByVal Reason As String)
        MyBase.New(Reason)
    End Sub
End Class
