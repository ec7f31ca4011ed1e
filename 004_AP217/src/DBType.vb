''' <summary>
''' Lists database engines; Unknow is zero, so an unassigned variable defaults to it.
''' </summary>
Public Enum DBType
    MSSQL = 1
    Access = 2
    Postgres = 3
    SQLite = 4
    Oracle = 5
    Unknow = 0
End Enum
