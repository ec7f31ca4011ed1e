''' <summary>
''' Contract for running an SQL string and getting back an IRecordSetBase; the affected-record count
''' parameter is passed by reference.
''' </summary>
Public Interface IConnection
    Function Execute(Optional ByVal psSQL As String = "", Optional ByRef piRecAffected As Integer = 0) As IRecordSetBase
End Interface
