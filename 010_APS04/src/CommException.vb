''' <summary>
''' Exception type that carries a caller-supplied reason as its message.
''' </summary>
Class CommException
    Inherits ApplicationException
    Public Sub New(ByVal Reason As String)
        MyBase.New(Reason)
    End Sub
End Class
