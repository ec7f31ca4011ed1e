''' <summary>
''' Enum DBType
''' Chứa các kiểu Database Server mà Apv200 hỗ trợ
''' </summary>
Public Enum DBType

    MSSQL = 1
    Access = 2
    Postgres = 3
    SQLite = 4
    Oracle = 5
    ''' <summary>
    ''' Zero is the default of any DBType variable or field never assigned, so an unset value reads
    ''' as Unknow. Keep Unknow at zero.
    ''' </summary>
    Unknow = 0

End Enum
