''' <summary>
''' Contract for a cursor over query results. Item reads a field by column index or by name, the
''' Move methods change the position, and EOF marks the end. DataType sorts a column into the
''' FitsDataType categories. The results can also be exported as delimited text, either to a file or
''' as a single string.
''' </summary>
Public Interface IRecordSetBase
    ReadOnly Property Item(ByVal Index As Integer) As String
    ReadOnly Property Item(ByVal FieldName As String) As String
    ReadOnly Property EOF() As Boolean
    Function MoveNext() As Boolean
    Function MovePrevious() As Boolean
    Function MoveLast() As Boolean
    Function MoveFirst() As Boolean
    ReadOnly Property FieldCount() As Integer
    ReadOnly Property DataType(ByVal Index As Integer) As FitsDataType
    ReadOnly Property IndexOf(ByVal psFieldName As String) As Integer
    ReadOnly Property IsNull() As Boolean
    Function WriteToFile(ByVal psFileName As String, Optional ByVal psTableName As String = "", _
                         Optional ByVal pbAppend As Boolean = False, Optional ByVal pbQuot As Boolean = True, _
                         Optional ByVal psSeparator As String = ",") As Boolean
    ''' <summary>
    ''' Does the same export as the overload above, but writes the file in an explicit text
    ''' encoding.
    ''' </summary>
    Function WriteToFile(ByVal psFileName As String, ByVal pEncoding As System.Text.Encoding, _
                         Optional ByVal psTableName As String = "", _
                         Optional ByVal pbAppend As Boolean = False, Optional ByVal pbQuot As Boolean = True, _
                         Optional ByVal psSeparator As String = ",") As Boolean
    ''' <summary>
    ''' Returns the delimited text instead of writing a file, using the same quoting and separator
    ''' options as WriteToFile.
    ''' </summary>
    Function WriteToLine(Optional ByVal pbQuot As Boolean = True, Optional ByVal psSeparator As String = ",") As String
    Function WriteToCSV(ByVal psFileName As String, Optional ByVal psTableName As String = "", Optional ByVal pbAppend As Boolean = False) As Boolean
End Interface
