''' <summary>
''' Runs a SQL string, returning a recordset and, by reference, an affected-row count.
''' </summary>
Public Interface IConnection
    Function Execute(Optional ByVal psSQL As String = "",
                     Optional ByRef piRecAffected As Integer = 0) As IRecordSetBase
End Interface
