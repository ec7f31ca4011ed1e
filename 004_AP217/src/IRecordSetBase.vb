''' <summary>
''' Describes a cursor over query results whose field values are read as strings, by position or by
''' field name. It also offers navigation, per-field type information and export of rows to
''' delimited text.
''' </summary>
Public Interface IRecordSetBase
    ''' <summary>
    ''' Values come back as String whatever the DataType reports for that field.
    ''' </summary>
    ReadOnly Property Item(ByVal Index As Integer) As String
    ReadOnly Property Item(ByVal FieldName As String) As String
    ReadOnly Property EOF As Boolean
    Function MoveNext() As Boolean
    Function MovePrevious() As Boolean
    Function MoveLast() As Boolean
    Function MoveFirst() As Boolean
    ReadOnly Property FieldCount As Integer
    ReadOnly Property DataType(ByVal Index As Integer) As FitsDataType
    ReadOnly Property IndexOf(ByVal psFieldName As String) As Integer
    ReadOnly Property IsNull() As Boolean
    ''' <summary>
    ''' By default, output is quoted, comma-separated and overwrites the file rather than appending.
    ''' </summary>
    Function WriteToFile(ByVal psFileName As String,
                         Optional ByVal psTableName As String = "",
                         Optional ByVal pbAppend As Boolean = False,
                         Optional ByVal pbQuot As Boolean = True,
                         Optional ByVal psSeparator As String = ",") As Boolean
    ''' <summary>
    ''' Same as the overload above but takes the text encoding to write with.
    ''' </summary>
    Function WriteToFile(ByVal psFileName As String,
                         ByVal pEncoding As System.Text.Encoding,
                         Optional ByVal psTableName As String = "",
                         Optional ByVal pbAppend As Boolean = False,
                         Optional ByVal pbQuot As Boolean = True,
                         Optional ByVal psSeparator As String = ",") As Boolean
    ''' <summary>
    ''' Builds one delimited line with the same quoting and separator defaults.
    ''' </summary>
    Function WriteToLine(Optional ByVal pbQuot As Boolean = True, Optional ByVal psSeparator As String = ",") As String
    Function WriteToCSV(ByVal psFileName As String,
                        Optional ByVal psTableName As String = "",
                        Optional ByVal pbAppend As Boolean = False) As Boolean
End Interface
