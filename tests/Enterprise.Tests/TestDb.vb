Imports bkLib
Imports fpsGlobal
Imports System.Globalization
Imports Npgsql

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

    ''' <summary>Runs psSQL on a connection of its own, values as @p0, @p1 ...; each row's fields as text (NULL as "").</summary>
    Public Function Query(ByVal psSQL As String, ParamArray pvValues() As Object) As List(Of String())
        Dim lv As New List(Of String())
        Using lc As New NpgsqlConnection(TestDb.CntStr)
            lc.Open()
            Using lo As NpgsqlCommand = lc.CreateCommand()
                lo.CommandText = psSQL
                For i As Integer = 0 To pvValues.Length - 1
                    lo.Parameters.AddWithValue("p" & i, pvValues(i))
                Next
                Using lr = lo.ExecuteReader()
                    Do While lr.Read()
                        Dim ls(lr.FieldCount - 1) As String
                        For c As Integer = 0 To lr.FieldCount - 1
                            ls(c) = If(lr.IsDBNull(c), "", Convert.ToString(lr.GetValue(c), CultureInfo.InvariantCulture))
                        Next
                        lv.Add(ls)
                    Loop
                End Using
            End Using
        End Using
        Return lv
    End Function

End Module
