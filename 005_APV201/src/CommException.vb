''' <summary>
''' Carries a caller-supplied reason as the message of an ApplicationException.
''' </summary>
Class CommException
  Inherits ApplicationException
  Public Sub New(ByVal Reason As String)
    MyBase.New(Reason)
  End Sub
End Class
