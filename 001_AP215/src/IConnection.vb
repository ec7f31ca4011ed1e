''' <summary>
''' Contract for executing an SQL string and getting results back as an IRecordSetBase.
''' </summary>
Public Interface IConnection
    Function Execute(Optional ByVal psSQL As String = "", Optional ByRef piRecAffected As Integer = 0) As IRecordSetBase
End Interface
