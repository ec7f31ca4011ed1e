Imports System.IO
Imports bkLib
Imports fpsGlobal
Imports Xunit

''' <summary>The rules of the data layer (bkLib) that the programs' jobs rest on.</summary>
Public Class DataLayerTests

    Public Sub New()
        TestDb.EnsureOpen()
    End Sub

    ''' <summary>
    ''' Cases: slashes; dashes without zero padding; eight digits; a time that is kept; a midnight
    ''' time that is dropped; a year of 105 read as 2016 (105 + 1911); and blank or spaces as NULL.
    ''' </summary>
    <Theory>
    <InlineData("2026/12/15", "'2026-12-15'")>
    <InlineData("2026-1-5", "'2026-01-05'")>
    <InlineData("20261215", "'2026-12-15'")>
    <InlineData("2026/12/15 08:05:09", "'2026-12-15 08:05:09'")>
    <InlineData("2026/12/15 00:00:00", "'2026-12-15'")>
    <InlineData("105/6/25", "'2016-06-25'")>
    <InlineData("", "NULL")>
    <InlineData("   ", "NULL")>
    Public Sub QuotDate_TakesEachTextForm(ByVal psIn As String, ByVal psOut As String)
        Assert.Equal(psOut, goFC.QuotDate(psIn))
    End Sub

    <Fact>
    Public Sub QuotDate_TakesDatesAndNullsAndRefusesOtherText()
        ' Date values keep their time unless it is midnight. Nothing and DBNull both give NULL,
        ' and text that is no date throws InvalidCastException.
        Assert.Equal("'2026-12-15'", goFC.QuotDate(New Date(2026, 12, 15)))
        Assert.Equal("'2026-12-15 23:59:01'", goFC.QuotDate(New Date(2026, 12, 15, 23, 59, 1)))
        Assert.Equal("NULL", goFC.QuotDate(Nothing))
        Assert.Equal("NULL", goFC.QuotDate(DBNull.Value))
        Assert.Throws(Of InvalidCastException)(Function() goFC.QuotDate("no date"))
    End Sub

    <Fact>
    Public Sub FitsRS_GivesText_NullAsBlank_FieldsInAnyCase()
        Dim lsTag As String = UniqueTag()
        Dim lo As New MATRPT
        lo.StoreID = lsTag
        lo.SCDate = "2026/12/15"
        ' BBDate is blank and SCQty is empty, and FileDate is never set.
        lo.BBDate = ""
        lo.MatName = "M1"
        lo.BBQty = "1.5"
        lo.SCQty = ""
        Assert.True(lo.AddNew(goFC))

        ' BBQty is read under the alias SumQty, and the columns below are asked for in mixed case.
        Dim rs As FitsRS = goFC.Execute("SELECT StoreID, SCDate, BBDate, BBQty AS SumQty, SCQty, FileDate FROM MATRPT WHERE StoreID = '" & lsTag & "'")
        Assert.False(rs.EOF)
        Assert.Equal(lsTag, rs(0))
        ' A NULL date reads as an empty string, both by name and in the bang form.
        Assert.Equal("", rs("BBDATE"))
        Assert.Equal("", rs!bbDate)
        Assert.Equal("2026/12/15", rs("scdate"))
        Assert.Equal("1.5", rs!sumQty)
        ' The empty quantity reads back as "0".
        Assert.Equal("0", rs("SCQty"))
        ' FileDate was filled without being set, in yyyy/MM/dd HH:mm:ss form.
        Assert.Matches("^\d{4}/\d{2}/\d{2} \d{2}:\d{2}:\d{2}$", rs("FileDate"))
        ' A date read back goes into QuotDate again and finds the same row.
        Assert.False(goFC.Execute("SELECT rno FROM matrpt WHERE storeid = '" & lsTag & "' AND scdate = " & goFC.QuotDate(rs("SCDate"))).EOF)
        ' The tag matches only the one row added.
        rs.MoveNext()
        Assert.True(rs.EOF)
    End Sub

    <Fact>
    Public Sub AddNew_AddsARowAndGivesItsRNoOnEveryCall_UpdateChangesThatRow()
        Dim lsTag As String = UniqueTag()
        Dim lo As New xxCODE
        lo.CodeType = lsTag
        lo.Code = "A"
        lo.Dscp = "first"
        ' The same object is added twice. Each AddNew inserts a new row and replaces RNo with that
        ' row's number.
        Assert.True(lo.AddNew(goFC))
        Dim llRNo1 As Long = lo.RNo
        lo.Code = "B"
        Assert.True(lo.AddNew(goFC))
        Dim llRNo2 As Long = lo.RNo
        Assert.NotEqual(llRNo1, llRNo2)
        Assert.Equal("A", goFC.Execute("SELECT code FROM xxcode WHERE rno = " & llRNo1)(0))
        Assert.Equal("B", goFC.Execute("SELECT code FROM xxcode WHERE rno = " & llRNo2)(0))

        lo.Dscp = "second"
        ' Update writes to the row of the current RNo, the second one, and leaves the first
        ' unchanged.
        Assert.True(lo.Update(goFC))
        Assert.Equal("first", goFC.Execute("SELECT dscp FROM xxcode WHERE rno = " & llRNo1)(0))
        Assert.Equal("second", goFC.Execute("SELECT dscp FROM xxcode WHERE rno = " & llRNo2)(0))
        goFC.Execute("DELETE FROM xxcode WHERE codetype = '" & lsTag & "'")
    End Sub

    <Fact>
    Public Sub CustUpdate_KeepsAFieldNotSet_WritesBlankDatesAsNull()
        Dim lsTag As String = UniqueTag()
        Dim lo As New CUST
        lo.CUSTNO = lsTag
        lo.IsuDate = "2026/01/02"
        lo.BirthDate = "1990/5/6"
        lo.PointValidDate = ""
        Assert.True(lo.AddNew(goFC))

        ' A fresh object sets only RNo, the key and two dates. IsuDate is left unset and must keep
        ' its stored value.
        Dim lu As New CUST
        lu.RNo = lo.RNo
        lu.CUSTNO = lsTag
        ' An empty date is written as NULL, which reads back as "".
        lu.BirthDate = ""
        lu.PointValidDate = "2026/12/31"
        Assert.True(lu.Update(goFC))
        Dim rs As FitsRS = goFC.Execute("SELECT IsuDate, BirthDate, PointValidDate FROM Cust WHERE RNo = " & lo.RNo)
        Assert.Equal("2026/01/02", rs("IsuDate"))
        Assert.Equal("", rs("BirthDate"))
        Assert.Equal("2026/12/31", rs("PointValidDate"))
        Assert.True(goFC.DelByRNo("Cust", lo.RNo))
    End Sub

    <Fact>
    Public Sub Execute_HandsBackRowsAffected_RunsSQLWhenGivenNone()
        Dim lsTag As String = UniqueTag()
        ' vRecAffected is a shared global passed by reference, and the two-row insert sets it to
        ' 2.
        goFC.Execute("INSERT INTO xxAPLog (APID, APTitle) VALUES ('" & lsTag & "', 'a'), ('" & lsTag & "', 'b')", vRecAffected)
        Assert.Equal(2, vRecAffected)

        ' With an empty statement, Execute runs what was set in SQL. Starting liCnt at -5 shows
        ' the count is overwritten, and the update returns no rows, hence EOF.
        goFC.SQL = "UPDATE xxAPLog SET APMsg = 'x' WHERE APID = '" & lsTag & "'"
        Dim liCnt As Integer = -5
        Dim rs As FitsRS = goFC.Execute("", liCnt)
        Assert.Equal(2, liCnt)
        Assert.True(rs.EOF)

        goFC.Execute("DELETE FROM xxAPLog WHERE APID = '" & lsTag & "' AND APMsg = 'x'", liCnt)
        Assert.Equal(2, liCnt)
        ' The second delete finds nothing left, so it reports 0.
        goFC.Execute("DELETE FROM xxAPLog WHERE APID = '" & lsTag & "'", liCnt)
        Assert.Equal(0, liCnt)
    End Sub

    ''' <summary>
    ''' On Error sends a failure raised inside Execute to L1 here, so the test sees the database's
    ''' error text only if Execute passes the error on to its caller.
    ''' </summary>
    Private Function RunBadStatement() As String
        On Error GoTo L1
        goFC.Execute("SELECT nosuchcolumn FROM xxparam", 0)
        Return "no error"
L1:
        Return Err.Description
    End Function

    <Fact>
    Public Sub Execute_ErrorReachesTheCallersHandler_ConnectionStaysUsable()
        Assert.Contains("nosuchcolumn", RunBadStatement())
        ' The same connection still runs a query after the failed one.
        Assert.Equal("1", goFC.Execute("SELECT 1")(0))
    End Sub

    <Fact>
    Public Sub GivenSqlServerForms_RunOnPostgres()
        Dim lsTag As String = UniqueTag("Supp")
        ' The code is stored as a01 under the upper-case tag, while the query asks for A01 under
        ' the tag as generated. The match below therefore shows that text comparison ignores case.
        goFC.Execute("INSERT INTO xxcode (codetype, code) VALUES ('" & lsTag.ToUpperInvariant() & "', 'a01')")
        ' SQL Server forms: + joins text, month() and day() take parts of a date, and len ignores
        ' trailing spaces, so len('ab  ') is 2.
        Dim rs As FitsRS = goFC.Execute("SELECT 'S' + Code AS CheckNo, month(date '2026-03-05') AS m, day(date '2026-03-05') AS d," &
                                        " len('ab  ') AS l FROM xxCode WHERE codetype = '" & lsTag & "' AND Code = 'A01'")
        Assert.Equal("Sa01", rs("checkno"))
        Assert.Equal("3", rs("M"))
        Assert.Equal("5", rs("D"))
        Assert.Equal("2", rs("L"))
        goFC.Execute("DELETE FROM xxcode WHERE codetype = '" & lsTag & "'")

        ' 004's schema check on every start: what the schema already has fails as it does on SQL
        ' Server; the rest runs.
        Dim liCnt As Integer
        ' MatType already exists, so adding it again must throw, as it would on SQL Server. The
        ' alterations, the index drop and the re-create that follow must run without error.
        Assert.ThrowsAny(Of Exception)(Function() goFC.Execute("ALTER TABLE MATIO ADD [MatType] Varchar(20) NULL ", 0))
        goFC.Execute("Alter Table MATOrder Alter Column Qty decimal(11, 4) NULL ", liCnt)
        goFC.Execute("Alter Table MATIO Alter Column MatType NVarchar(20) NULL ", liCnt)
        goFC.Execute("Drop index MATIO.idx_matiomatname", liCnt)
        goFC.Execute("ALTER TABLE MATIO Alter Column MatName nVarchar(40) NULL ", liCnt)
        goFC.Execute(" CREATE INDEX idx_matiomatname ON MATIO (MatName) ", liCnt)
        Assert.True(goFC.TableExists("MatIO"))
    End Sub

    <Fact>
    Public Sub Params_CreateUpdateAndFindWithoutRegardToCase()
        Dim lsName As String = UniqueTag("P")
        Dim lv As Object = Nothing
        ' An unknown name is not found, and Param falls back to the given default.
        Assert.False(GetParamValue(lsName, lv, Nothing))
        Assert.Equal("dflt", goFC.Param(lsName, "dflt"))
        SetParamValue(lsName, "A", Nothing)
        ' Setting the upper-case name updates the row made under the mixed-case one. One row
        ' holding B remains, and a lower-case lookup finds it.
        SetParamValue(lsName.ToUpperInvariant(), "B")
        Dim ls As String = ""
        Assert.True(GetParamValue(lsName.ToLowerInvariant(), ls))
        Assert.Equal("B", ls)
        Assert.Equal("B", goFC.Param(lsName, "dflt"))
        Assert.Equal(1, CInt(goFC.Execute("SELECT count(*) FROM xxparam WHERE upper(paramid) = '" & lsName.ToUpperInvariant() & "'")(0)))
        goFC.Execute("DELETE FROM xxparam WHERE paramid = '" & lsName & "'")
    End Sub

    <Fact>
    Public Sub GetNextXXNo_GivesANewNumberOnEveryCall()
        Dim lsType As String = UniqueTag()
        Dim liNo1, liNo2 As Integer
        Dim lsDate As String = ""
        Assert.True(goFC.GetNextXXNo(lsType, "CU", liNo1, lsDate))
        Assert.True(goFC.GetNextXXNo(lsType, "CU", liNo2, lsDate))
        ' Two calls for the same type and key return consecutive numbers.
        Assert.Equal(liNo1 + 1, liNo2)
        goFC.Execute("DELETE FROM xxno WHERE notype = '" & lsType & "'")
    End Sub

    ''' <summary>
    ''' None of these strings reaches a database, yet each is given its kind.
    ''' </summary>
    <Theory>
    <InlineData("Host=127.0.0.1;Port=5432;Database=nosuchdb;Username=nosuchuser;Password=p;Timeout=3", AP303.DBType.Postgres)>
    <InlineData("Provider=SQLOLEDB.1;Persist Security Info=False;User ID=sa;Initial Catalog=BK3;Data Source=(local)", AP303.DBType.MSSQL)>
    <InlineData("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=nosuchdir\MenuExt.mdb;Persist Security Info=False", AP303.DBType.Access)>
    Public Sub Dscp_ComesFromTheConnectionString(ByVal psCntStr As String, ByVal piKind As AP303.DBType)
        Assert.Equal(piKind, New FitsConnection(psCntStr).Dscp)
    End Sub

    <Fact>
    Public Sub JetFile_OpensWhenSound_NotWhenDamaged()
        Dim lsDir As String = Path.Combine(Path.GetTempPath(), UniqueTag())
        Directory.CreateDirectory(lsDir)
        Try
            ' A zero-byte file at the data source still opens as an Access database in which
            ' tables can be created.
            File.WriteAllBytes(Path.Combine(lsDir, "MenuExt.mdb"), New Byte() {})
            Dim lo As New FitsConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & lsDir & "\MenuExt.mdb;Persist Security Info=False")
            Assert.True(lo.IsOpen)
            Assert.Equal(AP303.DBType.Access, lo.Dscp)
            lo.Execute("CREATE TABLE MenuItem (ItemNo integer, ItemName text)")
            lo.Execute("INSERT INTO MenuItem VALUES (1, 'Tea')")
            Assert.Equal("Tea", lo.Execute("SELECT itemname FROM menuitem")!ITEMNAME)
            Assert.True(lo.TableExists("MENUITEM"))
            lo.Close()

            ' A file of plain text is not a database, so the connection does not open.
            File.WriteAllText(Path.Combine(lsDir, "Bad.mdb"), "this is no database file, only text that is long enough to have a header")
            Assert.False(New FitsConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & lsDir & "\Bad.mdb").IsOpen)
        Finally
            Directory.Delete(lsDir, True)
        End Try
    End Sub

    <Fact>
    Public Sub WriteToCSV_IsReadBackByLoadText()
        Dim lsTag As String = UniqueTag()
        Dim lsFile As String = Path.Combine(Path.GetTempPath(), lsTag & ".txt")
        ' The first name holds a comma and quotes, and the second row has a NULL birth date. Both
        ' must come through the file unchanged.
        goFC.Execute("INSERT INTO cust (custno, custname, birthdate, remark) VALUES ('" & lsTag & "', 'A, ""B""', '1990-05-06', ''), ('" & lsTag & "', 'C', NULL, 'r')")
        Dim rs As FitsRS = goFC.Execute("SELECT CustNO, CustName, BirthDate, Remark, Point FROM CUST WHERE custno = '" & lsTag & "' ORDER BY custname")
        Assert.True(rs.WriteToCSV(lsFile, "", False))
        ' The rows are deleted before loading, so the two found afterwards came from the file.
        goFC.Execute("DELETE FROM cust WHERE custno = '" & lsTag & "'")

        Dim liRecCnt, liRows As Integer
        Assert.True(goFC.LoadText(lsFile, "CUST", liRecCnt, liRows, Nothing))
        File.Delete(lsFile)
        Assert.Equal(2, liRecCnt)
        rs = goFC.Execute("SELECT custname, birthdate, remark FROM cust WHERE custno = '" & lsTag & "' ORDER BY custname")
        Assert.Equal("A, ""B""", rs(0))
        ' Dates come back in yyyy/MM/dd form, and the NULL date comes back as "".
        Assert.Equal("1990/05/06", rs(1))
        rs.MoveNext()
        Assert.Equal("", rs(1))
        Assert.Equal("r", rs(2))
        goFC.Execute("DELETE FROM cust WHERE custno = '" & lsTag & "'")
    End Sub

    <Fact>
    Public Sub DailyTXNbackup_WritesATableSectionForEachTableWithRowsThatDay()
        Dim lsTag As String = UniqueTag()
        ' A random day between 1900 and about 1998, so other rows are unlikely to fall on it.
        Dim lsDate As String = New Date(1900, 1, 1).AddDays(New Random().Next(0, 36000)).ToString("yyyy/MM/dd")
        Dim lsFile As String = Path.Combine(Path.GetTempPath(), lsTag & ".TXT")
        goFC.Execute("INSERT INTO ocheck (storeid, opdate, checkno) VALUES ('S01', " & goFC.QuotDate(lsDate) & ", '" & lsTag & "')")
        ' The MATORDER row is added with no store of its own.
        Dim lo As New MATORDER
        lo.OrderDate = lsDate
        lo.MatName = lsTag
        lo.Qty = 2
        Assert.True(lo.AddNew(goFC))

        Dim lsStoreID As String = bmBK3.gStoreID
        ' The store is set to S01 for the backup and put back afterwards.
        bmBK3.gStoreID = "S01"
        Assert.True(DailyTXNbackup(lsDate, lsFile))
        bmBK3.gStoreID = lsStoreID
        Dim lsLines As String() = File.ReadAllLines(lsFile)
        File.Delete(lsFile)
        goFC.Execute("DELETE FROM ocheck WHERE checkno = '" & lsTag & "'")
        goFC.Execute("DELETE FROM matorder WHERE matname = '" & lsTag & "'")

        Dim i As Integer = Array.IndexOf(lsLines, "TABLECSV_OCHECK")
        Assert.StartsWith("storeid,opdate,", lsLines(i + 1))
        Assert.StartsWith("S01," & lsDate & ",", lsLines(i + 2))
        i = Array.IndexOf(lsLines, "TABLECSV_MATORDER")
        Assert.StartsWith("storeid,orderdate,", lsLines(i + 1))
        ' The MATORDER row leads with S01 though no store was set on it, so the leading store
        ' column comes from the gStoreID set above.
        Assert.StartsWith("S01," & lsDate & ",", lsLines(i + 2))
        ' The material name and the quantity 2 sit side by side in the row.
        Assert.Contains("," & lsTag & ",2,", lsLines(i + 2))
        ' MATIO had no rows that day, so it gets no section.
        Assert.Equal(-1, Array.IndexOf(lsLines, "TABLECSV_MATIO"))
    End Sub

End Class
