''' <summary>
''' Defines a cursor-style record set contract in which field values are read as strings by position
''' or name, navigation methods move the current row, and rows can be exported to a file or to a
''' single delimited line. FitsDataType classifies each field's kind for callers.
''' </summary>
Public Enum FitsDataType
    Text = 0
    Numeric = 1
    DateTime = 2
    Unknown = 3
End Enum

Public Interface IRecordSetBase
    ''' <summary>
    ''' Both Item overloads return values as strings, so callers must convert numbers and dates
    ''' themselves, using DataType to tell which conversion applies.
    ''' </summary>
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

    ''' <summary>
    ''' The two WriteToFile overloads differ only by an explicit Encoding; their defaults request
    ''' quoted, comma-separated values without appending.
    ''' </summary>
    Function WriteToFile(ByVal psFileName As String, _
                    Optional ByVal psTableName As String = "", Optional ByVal pbAppend As Boolean = False, _
                    Optional ByVal pbQuot As Boolean = True, Optional ByVal psSeparator As String = ",") As Boolean
    Function WriteToFile(ByVal psFileName As String, ByVal pEncoding As System.Text.Encoding, _
                    Optional ByVal psTableName As String = "", Optional ByVal pbAppend As Boolean = False, _
                    Optional ByVal pbQuot As Boolean = True, Optional ByVal psSeparator As String = ",") As Boolean
    Function WriteToLine(Optional ByVal pbQuot As Boolean = True, Optional ByVal psSeparator As String = ",") As String
    Function WriteToCSV(ByVal psFileName As String, _
                    Optional ByVal psTableName As String = "", Optional ByVal pbAppend As Boolean = False) As Boolean
End Interface
