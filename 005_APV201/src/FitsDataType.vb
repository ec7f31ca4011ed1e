''' <summary>
''' Enum FitsDataType
''' - Chứa các dạng dữ liệu trả về: String, Numeric, DateTime
''' </summary>
Public Enum FitsDataType
    ''' <summary>
    ''' The members have no explicit values, so Text is 0 and is the default of an unset variable,
    ''' not Unknown. Reordering the members changes their stored numbers.
    ''' </summary>
    Text
    Numeric
    DateTime
    Unknown
End Enum
