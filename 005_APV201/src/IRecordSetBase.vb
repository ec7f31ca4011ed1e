''' <summary>
''' Interface IRecordSetBase
''' - Được thiết kế ra để đóng gói Recordset
''' </summary>
Public Interface IRecordSetBase

#Region "Property"

    ''' <summary>
    ''' Item
    ''' - Citing from MSDN:
    ''' The Index Property is a Visual Basic–style item property procedure and so can be used to return a field's 
    ''' value from the current record.
    ''' </summary>
    ReadOnly Property Item(ByVal Index As Integer) As String
    ''' <summary>
    ''' A String argument always binds to this overload, even when it holds digits such as "2".
    ''' Convert to Integer to read by position.
    ''' </summary>
    ReadOnly Property Item(ByVal FieldName As String) As String
    ''' <summary>
    ''' EOF: end of file
    ''' </summary>
    ReadOnly Property EOF() As Boolean

#End Region

#Region "Function"
    ''' <summary>
    ''' MoveNext
    ''' Moves to the next record, based on the most recent ordering of the records (see the Sort property). 
    ''' If the recordset contain no records, the MoveNext method causes an error.
    ''' </summary>
    ''' <returns>if move successful return true, else return false</returns>
    Function MoveNext() As Boolean
    ''' <summary>
    ''' MovePrevious
    ''' Moves to the previous record, based on the most recent ordering of the records (see the Sort property).
    ''' If the recordset contain no records, the MovePrevious method causes an error.
    ''' </summary>
    ''' <returns>if move successful return true, else return false</returns>
    Function MovePrevious() As Boolean
    ''' <summary>
    ''' MoveLast
    ''' </summary>
    ''' <returns>if move successful return true, else return false</returns>
    Function MoveLast() As Boolean
    ''' <summary>
    ''' MoveFirst
    ''' </summary>
    ''' <returns>if move successful return true, else return false</returns>
    Function MoveFirst() As Boolean
    ''' <summary>
    ''' Returns number of fields in the recordset.
    ''' </summary>
    ReadOnly Property FieldCount() As Integer
    ''' <summary>
    ''' Returns Field DataType (Integer/String/DateTime)
    ''' </summary>
    ''' <value>FitsDataType (Text,Numeric,DateTime)</value>
    ReadOnly Property DataType(ByVal Index As Integer) As FitsDataType
    ''' <summary>
    ''' returns the index corresponding to a given field name. 
    ''' </summary>
    ''' <param name="psFieldName">A String giving the name of the field.</param>
    ''' <returns> an Integer giving the index corresponding to a given field name. </returns>
    ReadOnly Property IndexOf(ByVal psFieldName As String) As Integer
    ''' <summary>
    ''' Unlike Item and DataType, IsNull takes no field index or name.
    ''' </summary>
    ReadOnly Property IsNull() As Boolean
#End Region

#Region "Write File"
    ''' <summary>
    ''' This overload leaves the text encoding to the implementation. Use the next overload when the
    ''' file's encoding matters.
    ''' </summary>
    Function WriteToFile(ByVal psFileName As String, Optional ByVal psTableName As String = "", Optional ByVal pbAppend As Boolean = False, Optional ByVal pbQuot As Boolean = True, Optional ByVal psSeparator As String = ",") As Boolean
    Function WriteToFile(ByVal psFileName As String, ByVal pEncoding As System.Text.Encoding, Optional ByVal psTableName As String = "", Optional ByVal pbAppend As Boolean = False, Optional ByVal pbQuot As Boolean = True, Optional ByVal psSeparator As String = ",") As Boolean
    ''' <summary>
    ''' Uses the same pbQuot and psSeparator defaults as WriteToFile. Keep them in step so lines
    ''' built here match file output.
    ''' </summary>
    Function WriteToLine(Optional ByVal pbQuot As Boolean = True, Optional ByVal psSeparator As String = ",") As String
    ''' <summary>
    ''' This method has no quote or separator parameters, so its quoting and separator are fixed by
    ''' the implementation.
    ''' </summary>
    Function WriteToCSV(ByVal psFileName As String, Optional ByVal psTableName As String = "", Optional ByVal pbAppend As Boolean = False) As Boolean
#End Region

End Interface
