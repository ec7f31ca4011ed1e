Imports bkLib
Imports fpsGlobal

''' <summary>
''' The database the tests use: the connection string in the environment variable GCNT, else the
''' programs' own. EnsureOpen opens goFC (and sets gCntStr) once; every test calls it first.
''' </summary>
Public Module TestDb

    Public Const DefaultCntStr As String = "Host=127.0.0.1;Port=5432;Database=enterprise;Username=fits;Password=fits"

    Public ReadOnly Property CntStr As String
        Get
            Dim ls As String = Environment.GetEnvironmentVariable("GCNT")
            Return If(String.IsNullOrEmpty(ls), DefaultCntStr, ls)
        End Get
    End Property

    Public Function EnsureOpen() As FitsConnection
        If goFC Is Nothing OrElse Not goFC.IsOpen Then
            goFC = New FitsConnection(CntStr)
            If Not goFC.IsOpen Then Throw New InvalidOperationException("Cannot open the test database: " & CntStr.Split(";"c)(0))
        End If
        gCntStr = CntStr
        Return goFC
    End Function

    ''' <summary>A text no other test run uses, for the rows a test makes.</summary>
    Public Function UniqueTag(Optional ByVal psHead As String = "T") As String
        Return psHead & Guid.NewGuid().ToString("N").Substring(0, 10)
    End Function

End Module
