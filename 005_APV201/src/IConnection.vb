''' <summary>
''' Runs an SQL statement and returns its rows wrapped as an IRecordSetBase.
''' </summary>
Public Interface IConnection
    ''' <summary>
    ''' The affected row count comes back through the ByRef argument.
    ''' </summary>
    Function Execute(Optional ByVal psSQL As String = "", Optional ByRef piRecAffected As Integer = 0) As IRecordSetBase
End Interface
