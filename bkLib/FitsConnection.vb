Imports System.Data.Common
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions

Namespace bkLib

    ''' <summary>
    ''' The programs' connection to their database. An Npgsql string (Host=...;Database=...) opens
    ''' PostgreSQL. An OLE DB string names its provider: SQLOLEDB is MSSQL, which has no engine here
    ''' and stays closed; Microsoft.Jet.OLEDB.4.0 is Access, whose .mdb file is opened through the
    ''' stand-in engine SQLite (there is no Jet engine here). Errors of Execute reach the caller;
    ''' the Boolean helpers answer False instead.
    ''' </summary>
    Public Class FitsConnection
        Implements AP303.IConnection

        Private mvCnt As DbConnection
        Private mvCntStr As String = ""
        Private mvDscp As AP303.DBType = AP303.DBType.Unknow
        Private mvSQL As String = ""
        Private mvTrans As DbTransaction

        ''' <summary>The open mode ConnectADO was given (gCnt.Mode).</summary>
        Public Property Mode As Integer

        ''' <summary>Opens a connection from the string; IsOpen tells whether that worked.</summary>
        Public Sub New(ByVal psCntStr As String)
            OpenCnt(psCntStr)
        End Sub

        ''' <summary>Shares the open connection poCnt (a FitsConnection or DbConnection), else opens psCntStr.</summary>
        Public Sub New(ByVal poCnt As Object, ByVal psCntStr As String)
            Dim lo As FitsConnection = TryCast(poCnt, FitsConnection)
            If lo IsNot Nothing AndAlso lo.IsOpen Then
                mvCnt = lo.mvCnt
                mvCntStr = lo.mvCntStr
                mvDscp = lo.mvDscp
                Mode = lo.Mode
            ElseIf TypeOf poCnt Is DbConnection AndAlso CType(poCnt, DbConnection).State = ConnectionState.Open Then
                mvCnt = CType(poCnt, DbConnection)
                mvCntStr = psCntStr
                mvDscp = KindOf(psCntStr)
            Else
                OpenCnt(psCntStr)
            End If
        End Sub

        ''' <summary>The database kind named by a connection string.</summary>
        Private Shared Function KindOf(ByVal psCntStr As String) As AP303.DBType
            Dim lsProv As String = CntValue(psCntStr, "Provider").ToUpperInvariant()
            If lsProv.StartsWith("SQLOLEDB") OrElse lsProv.StartsWith("SQLNCLI") OrElse lsProv.StartsWith("MSOLEDBSQL") Then Return AP303.DBType.MSSQL
            If lsProv.StartsWith("MICROSOFT.JET.OLEDB") OrElse lsProv.StartsWith("MICROSOFT.ACE.OLEDB") Then Return AP303.DBType.Access
            If lsProv = "" AndAlso (CntValue(psCntStr, "Host") <> "" OrElse CntValue(psCntStr, "Server") <> "") Then Return AP303.DBType.Postgres
            Return AP303.DBType.Unknow
        End Function

        Private Shared Function CntValue(ByVal psCntStr As String, ByVal psKey As String) As String
            Dim lm As Match = Regex.Match(If(psCntStr, ""), "(^|;)\s*" & psKey & "\s*=\s*([^;]*)", RegexOptions.IgnoreCase)
            Return If(lm.Success, lm.Groups(2).Value.Trim(), "")
        End Function

        Private Sub OpenCnt(ByVal psCntStr As String)
            mvCntStr = If(psCntStr, "")
            mvDscp = KindOf(mvCntStr)
            Try
                Select Case mvDscp
                    Case AP303.DBType.Postgres
                        mvCnt = New Npgsql.NpgsqlConnection(mvCntStr)
                        mvCnt.Open()
                    Case AP303.DBType.Access
                        ' The .mdb file is an SQLite database here. The native engine takes no
                        ' backslash paths, so the path is written with this system's separator.
                        Dim lsFile As String = CntValue(mvCntStr, "Data Source").Replace("\"c, Path.DirectorySeparatorChar)
                        mvCnt = New Mono.Data.Sqlite.SqliteConnection("Data Source=" & lsFile & ";FailIfMissing=True")
                        mvCnt.Open()
                        ' A damaged or foreign file only fails on its first read.
                        Execute("SELECT count(*) FROM sqlite_master")
                End Select
            Catch ex As Exception
                If mvCnt IsNot Nothing Then mvCnt.Dispose()
                mvCnt = Nothing
            End Try
        End Sub

        ''' <summary>The database kind.</summary>
        Public ReadOnly Property Dscp As AP303.DBType
            Get
                Return mvDscp
            End Get
        End Property

        Public ReadOnly Property IsOpen As Boolean
            Get
                Return mvCnt IsNot Nothing AndAlso mvCnt.State = ConnectionState.Open
            End Get
        End Property

        Public Sub Close()
            If mvCnt IsNot Nothing Then mvCnt.Close()
        End Sub

        ''' <summary>The string the connection was made from; New(ConnectionString) reconnects.</summary>
        Public ReadOnly Property ConnectionString As String
            Get
                Return mvCntStr
            End Get
        End Property

        ''' <summary>The statement Execute runs when it is given none.</summary>
        Public Property SQL As String
            Get
                Return mvSQL
            End Get
            Set(ByVal value As String)
                mvSQL = If(value, "")
            End Set
        End Property

        ''' <summary>
        ''' Runs psSQL, or SQL when psSQL is "". Gives the rows of a query, or an empty FitsRS for a
        ''' statement that returns none; piRecAffected gets the number of rows changed (-1 for a
        ''' query). Errors reach the caller.
        ''' </summary>
        Public Function Execute(Optional ByVal psSQL As String = "", Optional ByRef piRecAffected As Integer = 0) As FitsRS
            If psSQL = "" Then psSQL = mvSQL
            If mvCnt Is Nothing Then Throw New InvalidOperationException("The database connection is not open: " & MaskedCntStr())
            If mvDscp = AP303.DBType.Postgres Then psSQL = PgDDL(psSQL)
            Using lc As DbCommand = mvCnt.CreateCommand()
                lc.CommandText = psSQL
                lc.Transaction = mvTrans
                Return Run(lc, piRecAffected)
            End Using
        End Function

        ''' <summary>Starts a transaction: what Execute and ExecParams change stays pending until CommitTrans.</summary>
        Public Sub BeginTrans()
            mvTrans = mvCnt.BeginTransaction()
        End Sub

        Public Sub CommitTrans()
            Dim lt As DbTransaction = mvTrans
            mvTrans = Nothing
            lt.Commit()
        End Sub

        ''' <summary>Undoes what the open transaction changed; nothing when none is open.</summary>
        Public Sub RollbackTrans()
            Dim lt As DbTransaction = mvTrans
            mvTrans = Nothing
            If lt IsNot Nothing Then lt.Rollback()
        End Sub

        Private Function IConnection_Execute(Optional ByVal psSQL As String = "", Optional ByRef piRecAffected As Integer = 0) As AP303.IRecordSetBase Implements AP303.IConnection.Execute
            Return Execute(psSQL, piRecAffected)
        End Function

        Private Shared Function Run(ByVal poCmd As DbCommand, ByRef piRecAffected As Integer) As FitsRS
            Dim lrs As FitsRS = Nothing
            Using lr As DbDataReader = poCmd.ExecuteReader()
                Do
                    If lrs Is Nothing AndAlso lr.FieldCount > 0 Then lrs = New FitsRS(lr)
                Loop While lr.NextResult()
                piRecAffected = lr.RecordsAffected
            End Using
            Return If(lrs, New FitsRS())
        End Function

        ''' <summary>Runs new SQL whose values are given as parameters @p0, @p1 ...</summary>
        Public Function ExecParams(ByVal psSQL As String, ByRef piRecAffected As Integer, ByVal ParamArray pvValues() As Object) As FitsRS
            If mvCnt Is Nothing Then Throw New InvalidOperationException("The database connection is not open: " & MaskedCntStr())
            Using lc As DbCommand = mvCnt.CreateCommand()
                lc.CommandText = psSQL
                lc.Transaction = mvTrans
                For i As Integer = 0 To pvValues.Length - 1
                    Dim lp As DbParameter = lc.CreateParameter()
                    lp.ParameterName = "@p" & i
                    lp.Value = If(pvValues(i), DBNull.Value)
                    lc.Parameters.Add(lp)
                Next
                Return Run(lc, piRecAffected)
            End Using
        End Function

        Public Function ExecParams(ByVal psSQL As String, ByVal ParamArray pvValues() As Object) As FitsRS
            Return ExecParams(psSQL, 0, pvValues)
        End Function

        Private Function MaskedCntStr() As String
            Return Regex.Replace(mvCntStr, "(Password|Pwd)\s*=[^;]*", "$1=***", RegexOptions.IgnoreCase)
        End Function

        ''' <summary>
        ''' The programs' schema checks are written in SQL Server's DDL: [brackets], NVARCHAR,
        ''' "ALTER COLUMN c type NULL" and "DROP INDEX table.index". Those are given PostgreSQL's
        ''' spelling (the column keeps its NOT NULL); any other statement is left as it is.
        ''' </summary>
        Private Shared Function PgDDL(ByVal psSQL As String) As String
            Dim ls As String = psSQL.Trim()
            If Not Regex.IsMatch(ls, "^(ALTER\s+TABLE|DROP\s+INDEX)\s", RegexOptions.IgnoreCase) Then Return psSQL
            ls = Regex.Replace(ls, "\[(\w+)\]", "$1")
            ls = Regex.Replace(ls, "\bnvarchar\b", "varchar", RegexOptions.IgnoreCase)
            ls = Regex.Replace(ls, "^DROP\s+INDEX\s+\w+\.(\w+)$", "DROP INDEX $1", RegexOptions.IgnoreCase)
            Dim lm As Match = Regex.Match(ls, "^(ALTER\s+TABLE\s+\w+\s+ALTER\s+COLUMN\s+\w+)\s+(?!TYPE\s|SET\s|DROP\s)(.+?)(\s+(NOT\s+)?NULL)?$", RegexOptions.IgnoreCase)
            If lm.Success Then ls = lm.Groups(1).Value & " TYPE " & lm.Groups(2).Value
            Return ls
        End Function

        ''' <summary>
        ''' The date literal for this kind of database: 'yyyy-MM-dd', or 'yyyy-MM-dd HH:mm:ss' when
        ''' there is a time of day ('yyyyMMdd ...' on MSSQL). "", Nothing and DBNull give NULL. Takes
        ''' a Date or text: year first with "/", "-" or "." (or yyyyMMdd), an optional time, a
        ''' 3-digit ROC year (105/6/25), else the local culture's form; other text raises an error.
        ''' </summary>
        Public Function QuotDate(ByVal pvDate As Object) As String
            Dim ld As Date? = ToDate(pvDate)
            If Not ld.HasValue Then Return "NULL"
            Dim lsFmt As String = If(mvDscp = AP303.DBType.MSSQL, "yyyyMMdd", "yyyy-MM-dd")
            If ld.Value.TimeOfDay <> TimeSpan.Zero Then lsFmt &= " HH:mm:ss"
            Return "'" & ld.Value.ToString(lsFmt, CultureInfo.InvariantCulture) & "'"
        End Function

        Private Shared ReadOnly mvDateForms As String() = {"yyyy/M/d", "yyyy-M-d", "yyyy.M.d", "yyyyMMdd"}
        Private Shared ReadOnly mvTimeForms As String() = {"", " H:m", " H:m:s", " H:m:s.FFFFFFF", "'T'H:m:s", "'T'H:m:s.FFFFFFF"}

        ''' <summary>The date in pvDate as QuotDate reads it; Nothing for a blank value.</summary>
        Friend Shared Function ToDate(ByVal pvDate As Object) As Date?
            If pvDate Is Nothing OrElse TypeOf pvDate Is DBNull Then Return Nothing
            If TypeOf pvDate Is Date Then Return CDate(pvDate)
            Dim ls As String = CStr(pvDate).Trim()
            If ls = "" Then Return Nothing
            Dim ld As Date
            Dim lm As Match = Regex.Match(ls, "^(\d{3})([/.-]\d{1,2}[/.-]\d{1,2}(\s.*)?)$")
            If lm.Success Then ls = (CInt(lm.Groups(1).Value) + 1911).ToString() & lm.Groups(2).Value
            Dim lsForms As New List(Of String)
            For Each lsD As String In mvDateForms
                For Each lsT As String In mvTimeForms
                    lsForms.Add(lsD & lsT)
                Next
            Next
            If Date.TryParseExact(ls, lsForms.ToArray(), CultureInfo.InvariantCulture, DateTimeStyles.None, ld) Then Return ld
            If Date.TryParse(ls, CultureInfo.CurrentCulture, DateTimeStyles.None, ld) Then Return ld
            If Date.TryParse(ls, CultureInfo.InvariantCulture, DateTimeStyles.None, ld) Then Return ld
            Throw New InvalidCastException("Conversion from string """ & ls & """ to type 'Date' is not valid.")
        End Function

        ''' <summary>The value of parameter psName (xxPARAM) into pvValue; False when there is none.</summary>
        Public Function GetParamValue(ByVal psName As String, ByRef pvValue As Object) As Boolean
            Try
                Dim lrs As FitsRS = ExecParams("SELECT paramvalue FROM xxparam WHERE paramid = CAST(@p0 AS citext)", psName)
                If lrs.EOF Then Return False
                pvValue = lrs(0)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Creates parameter psName or gives it the new value.</summary>
        Public Sub SetParamValue(ByVal psName As String, ByVal pvValue As Object)
            ExecParams("INSERT INTO xxparam (paramid, paramvalue) VALUES (@p0, @p1)" &
                       " ON CONFLICT (paramid) DO UPDATE SET paramvalue = EXCLUDED.paramvalue, upddate = localtimestamp(0)",
                       psName, FitsRS.FieldText(pvValue, ""))
        End Sub

        ''' <summary>The value of parameter psName, or psDefault when there is none.</summary>
        Public Function Param(ByVal psName As String, ByVal psDefault As String) As String
            Dim lv As Object = Nothing
            If GetParamValue(psName, lv) Then Return CStr(lv)
            Return psDefault
        End Function

        ''' <summary>The description (Dscp) of a code in xxCODE into psDscp; False when there is none.</summary>
        Public Function GetCodeDscp(ByVal psCodeType As String, ByVal psCode As String, ByRef psDscp As String) As Boolean
            Try
                Dim lrs As FitsRS = ExecParams("SELECT dscp FROM xxcode WHERE codetype = CAST(@p0 AS citext) AND code = CAST(@p1 AS citext) ORDER BY rno",
                                               psCodeType, psCode)
                If lrs.EOF Then Return False
                psDscp = lrs(0)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' The next running number of psType and psHead (table xxNO, one series per NoBy psDate,
        ''' "" for one that never restarts) into piNo; every call gives a new number.
        ''' </summary>
        Public Function GetNextXXNo(ByVal psType As String, ByVal psHead As String, ByRef piNo As Integer, ByRef psDate As String) As Boolean
            Try
                psDate = If(psDate, "")
                Dim lrs As FitsRS = ExecParams("INSERT INTO xxno (notype, nohead, noby, lastno) VALUES (@p0, @p1, @p2, 1)" &
                                               " ON CONFLICT (notype, nohead, noby) DO UPDATE SET lastno = xxno.lastno + 1, upddate = localtimestamp(0)" &
                                               " RETURNING lastno", psType, If(psHead, ""), psDate)
                piNo = CInt(lrs(0))
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>True when the table exists.</summary>
        Public Function TableExists(ByVal psTable As String) As Boolean
            Try
                If mvDscp = AP303.DBType.Postgres Then
                    Return Not ExecParams("SELECT 1 FROM information_schema.tables WHERE table_schema = current_schema() AND lower(table_name) = lower(@p0)", psTable).EOF
                End If
                Return Not ExecParams("SELECT 1 FROM sqlite_master WHERE type = 'table' AND lower(name) = lower(@p0)", psTable).EOF
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Deletes the row plRNo of psTable; False when the statement fails.</summary>
        Public Function DelByRNo(ByVal psTable As String, ByVal plRNo As Long) As Boolean
            Try
                ExecParams("DELETE FROM " & psTable & " WHERE rno = @p0", plRNo)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Adds a line to the application log xxAPLog, with the user gUserID.</summary>
        Public Sub WriteAPLog(ByVal psProg As String, ByVal psTitle As String, ByVal psMsg As String)
            ExecParams("INSERT INTO xxaplog (apid, aptitle, apmsg, userid) VALUES (@p0, @p1, @p2, @p3)",
                       If(psProg, ""), If(psTitle, ""), If(psMsg, ""), If(gUserID, ""))
        End Sub

        ''' <summary>Writes the rows of psSQL to psFile: a header of the field names, then one line a row, tab-separated.</summary>
        Public Sub WriteText(ByVal psSQL As String, ByVal psFile As String)
            If Not Execute(psSQL).WriteToFile(psFile, "", False, False, vbTab) Then
                Throw New IOException("Cannot write " & psFile)
            End If
        End Sub

        ''' <summary>
        ''' Loads a text file as FitsRS.WriteToCSV writes it (a header of column names, then quoted,
        ''' comma-separated rows) into psTable, in one transaction. piRows gets the number of data
        ''' lines, piRecCnt the number of rows added. A blank value of a column that is not text
        ''' is written as NULL. False, with nothing added, when a line fails.
        ''' </summary>
        Public Function LoadText(ByVal psFile As String, ByVal psTable As String, ByRef piRecCnt As Integer, ByRef piRows As Integer,
                                 Optional ByVal poX As Object = Nothing) As Boolean
            piRecCnt = 0
            piRows = 0
            Dim lt As DbTransaction = Nothing
            Try
                Dim lsLines As String() = File.ReadAllLines(psFile, System.Text.Encoding.UTF8)
                If lsLines.Length = 0 Then Return True
                Dim lsCols As List(Of String) = SplitCSV(lsLines(0))
                Dim lrs As FitsRS = ExecParams("SELECT column_name, data_type FROM information_schema.columns" &
                                               " WHERE table_schema = current_schema() AND table_name = lower(@p0)", psTable)
                Dim lvText As New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)
                Do Until lrs.EOF
                    lvText(lrs(0)) = lrs(1) = "text" OrElse lrs(1) = "USER-DEFINED" OrElse lrs(1).StartsWith("char")
                    lrs.MoveNext()
                Loop
                Dim lsMarks As New List(Of String)
                For i As Integer = 0 To lsCols.Count - 1
                    If Not lvText.ContainsKey(lsCols(i)) Then Throw New ArgumentException(psTable & " has no column " & lsCols(i))
                    lsCols(i) = lsCols(i).ToLowerInvariant()
                    lsMarks.Add("@p" & i)
                Next
                Dim lsSQL As String = "INSERT INTO " & psTable & " (" & String.Join(", ", lsCols) & ") VALUES (" & String.Join(", ", lsMarks) & ")"
                lt = mvCnt.BeginTransaction()
                Dim liCnt As Integer = 0
                For l As Integer = 1 To lsLines.Length - 1
                    If lsLines(l).Trim() = "" Then Continue For
                    piRows += 1
                    Dim lsVals As List(Of String) = SplitCSV(lsLines(l))
                    Using lc As DbCommand = mvCnt.CreateCommand()
                        lc.CommandText = lsSQL
                        lc.Transaction = lt
                        For i As Integer = 0 To lsCols.Count - 1
                            Dim lp As New Npgsql.NpgsqlParameter("@p" & i, NpgsqlTypes.NpgsqlDbType.Unknown)
                            Dim ls As String = If(i < lsVals.Count, lsVals(i), "")
                            lp.Value = If(ls = "" AndAlso Not lvText(lsCols(i)), CObj(DBNull.Value), ls)
                            lc.Parameters.Add(lp)
                        Next
                        liCnt += lc.ExecuteNonQuery()
                    End Using
                Next
                If lsCols.Contains("rno") Then
                    Using lc As DbCommand = mvCnt.CreateCommand()
                        lc.Transaction = lt
                        lc.CommandText = "SELECT setval(pg_get_serial_sequence(lower(@p0), 'rno'), max(rno)) FROM " & psTable
                        Dim lp As DbParameter = lc.CreateParameter()
                        lp.ParameterName = "@p0"
                        lp.Value = psTable
                        lc.Parameters.Add(lp)
                        lc.ExecuteNonQuery()
                    End Using
                End If
                lt.Commit()
                piRecCnt = liCnt
                Return True
            Catch ex As Exception
                If lt IsNot Nothing Then lt.Rollback()
                Return False
            End Try
        End Function

        ''' <summary>The fields of one CSV line: '"' quotes a field, '""' inside one is a '"'.</summary>
        Friend Shared Function SplitCSV(ByVal psLine As String) As List(Of String)
            Dim lv As New List(Of String)
            Dim lb As New System.Text.StringBuilder()
            Dim lbQuot As Boolean = False
            Dim i As Integer = 0
            While i < psLine.Length
                Dim c As Char = psLine(i)
                If lbQuot Then
                    If c = """"c AndAlso i + 1 < psLine.Length AndAlso psLine(i + 1) = """"c Then
                        lb.Append(c)
                        i += 1
                    ElseIf c = """"c Then
                        lbQuot = False
                    Else
                        lb.Append(c)
                    End If
                ElseIf c = """"c Then
                    lbQuot = True
                ElseIf c = ","c Then
                    lv.Add(lb.ToString())
                    lb.Clear()
                Else
                    lb.Append(c)
                End If
                i += 1
            End While
            lv.Add(lb.ToString())
            Return lv
        End Function

    End Class

End Namespace
