''' <summary>
''' Numeric codes for kinds of database, with zero marking an unrecognised one.
''' </summary>
Public Enum DBType
    MSSQL = 1
    Access = 2
    Postgres = 3
    SQLite = 4
    Oracle = 5
    Unknow = 0
End Enum
