Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Threading
Imports bkLib
Imports fpsGlobal
Imports Npgsql
Imports NPOI.HSSF.UserModel
Imports Xunit
Imports AutoServ
Imports AP303

''' <summary>
''' 003_AutoServ, the store's daily reports: the cloud report files and their upload,
''' the status page, the report mail, the mail folder and the AQ uploads, each through the routine
''' fmMain's Timer1 runs, on checks the test makes on business days of its own, against an FTP and a
''' mail server of the test's own.
''' </summary>
Public Class DailyReportTests
    Implements IDisposable

    ''' <summary>
    ''' Tag from UniqueTag for this test instance. It names the temp folder, the store ID, the cloud
    ''' ID and the upload folder, and it prefixes every check number and item name, so Dispose
    ''' deletes only this test's rows and the asserts can pick them out from other data.
    ''' </summary>
    Private ReadOnly msTag As String = UniqueTag("R")
    Private ReadOnly msDir As String
    Private ReadOnly mdDay As Date
    Private ReadOnly msDay As String
    Private ReadOnly mvFtp As TestHost
    Private ReadOnly mvForm As fmMain
    ''' <summary>
    ''' rno keys of the m_check rows that AddMCheck inserted, kept as the strings Exec returns, so
    ''' Dispose can delete those rows one by one.
    ''' </summary>
    Private ReadOnly mvMCheck As New List(Of String)
    ''' <summary>
    ''' Original xxparam values. SetParam records each one on its first change only, and Dispose
    ''' writes them back.
    ''' </summary>
    Private ReadOnly msParams As New Dictionary(Of String, String)

    Public Sub New()
        TestDb.EnsureOpen()
        ' Invariant culture makes the program's number and date formatting (e.g. "3,200",
        ' "yyyy/MM/dd") match the asserted strings on any machine.
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        msDir = Path.Combine(Path.GetTempPath(), msTag)
        Directory.CreateDirectory(Path.Combine(msDir, "work"))
        ' Globals fmMain reads, set before the form exists. The work folder and the log, error and
        ' ini files all lie in this test's own folder, so the LOG file checked for the mail
        ' failure holds only this test's lines.
        gWorkDir = Path.Combine(msDir, "work")
        gLOGFile = Path.Combine(msDir, "AutoServ.LOG")
        gERRFile = Path.Combine(msDir, "AutoServ.ERR")
        gINIFile = Path.Combine(msDir, "AutoServ.ini")
        gCalendar = "yyyy/MM/dd"
        gAmtFmt = "#,##0"
        ' The store ID and the cloud ID both take the tag, and the upload directory "02/<tag>" is
        ' the path that Remote builds under the FTP folder.
        gStoreID = msTag
        gsAP7CID = msTag
        gvCustApp = ""
        gsAP7Host = "127.0.0.1"
        gsAP7UpDir = "02/" & msTag
        ' A business day no other test uses: the 2nd to the 28th of a month far ahead.
        Dim lvRandom As New Random()
        ' Every month has days 2 to 28, and AddDays(-1) then stays in the same month. The month
        ' totals in ME and YR depend on that, because they add the day and the day before.
        mdDay = New Date(3000 + lvRandom.Next(0, 900), lvRandom.Next(1, 13), lvRandom.Next(2, 29))
        msDay = Fmt(mdDay)
        ' The FTP server logs in with ap7/ap7, the same values SetField later writes into the
        ' form. The upload folder is created ahead so the AQ uploads have a target.
        mvFtp = TestHost.Ftp(Path.Combine(msDir, "ftp"), "ap7", "ap7")
        Directory.CreateDirectory(Path.Combine(mvFtp.Folder, "02", msTag, "upload"))
        ' The program reads this ini for the test server's FTP port, the local SMTP host and the
        ' sender. SMTPPort is added later, by Smtp, and only in tests that send mail.
        File.WriteAllLines(gINIFile, {"[PARAM]", "FTPPort=" & mvFtp.Port, "SMTPHost=127.0.0.1", "MailFrom=ap7@localhost"})
        ' Report files left in App.Path by an earlier run are removed first. Tests assert that
        ' these files exist, or, for the workbooks on a day without sales, that they don't.
        For Each ls In {"DE.html", "ME.html", "ML.html", "SR.html", "YR.html", "CDE.txt", "CDL.txt", "DE.xls", "DE2.xls", "DC.html"}
            File.Delete(Path.Combine(App.Path, ls))
        Next
        ' The form is created only after the globals and the ini are in place. Its FTP login is
        ' then written straight into its private fields by reflection.
        mvForm = New fmMain()
        SetField("msFTPLoginID", "ap7")
        SetField("msFTPLoginPWD", "ap7")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The form and the FTP server are closed first, so no file in msDir is still held open
        ' when the folder is deleted at the end.
        mvForm.Dispose()
        mvFtp.Dispose()
        For Each ls In {"DE.html", "ME.html", "ML.html", "SR.html", "YR.html", "CDE.txt", "CDL.txt", "DE.xls", "DE2.xls", "DC.html"}
            File.Delete(Path.Combine(App.Path, ls))
        Next
        ' Rows are found by the tag: order lines and checks by storeid, the time slot by its name.
        Exec("DELETE FROM ocheck WHERE storeid = @p0", msTag)
        Exec("DELETE FROM orderi WHERE storeid = @p0", msTag)
        Exec("DELETE FROM orderh WHERE storeid = @p0", msTag)
        Exec("DELETE FROM rpttimeset WHERE rpttimename = @p0", msTag)
        For Each ls In mvMCheck
            Exec("DELETE FROM m_check WHERE rno = @p0", CInt(ls))
        Next
        ' Each parameter goes back to the value recorded at its first SetParam.
        For Each lv In msParams
            Exec("UPDATE xxparam SET paramvalue = @p1 WHERE paramid = @p0", lv.Key, lv.Value)
        Next
        ' An IOException here is swallowed, so cleanup never fails the test; the temp folder may
        ' then stay behind.
        Try
            Directory.Delete(msDir, True)
        Catch ex As IOException
        End Try
    End Sub

#Region "Helpers"
    Private Shared Function Fmt(ByVal pd As Date) As String
        Return pd.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture)
    End Function

    Private Shared Function Exec(ByVal psSQL As String, ParamArray pvValues() As Object) As List(Of String())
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

    ''' <summary>A settled check (or an open one: no business day) of the test's store with its order lines (item, price, qty).</summary>
    Private Sub AddCheck(ByVal psNo As String, ByVal pvDay As Object, ByVal psBillTime As String, ByVal piCust As Integer,
                         ByVal pnService As Decimal, ByVal pnDiscount As Decimal, ByVal pnPay1 As Decimal, ParamArray pvItems() As Object)
        ' pvItems is read in triples of name, price and qty. Each line's amount is price × qty,
        ' and their sum is the order amount; for example ("B", 1000, 2) gives a 2000 line.
        Dim lnOrder As Decimal = 0
        For i As Integer = 0 To pvItems.Length - 1 Step 3
            Dim lnAmt As Decimal = CDec(pvItems(i + 1)) * CDec(pvItems(i + 2))
            lnOrder += lnAmt
            ' When pvDay is Nothing, the line gets a null opdate, because it belongs to an open
            ' check, but still gets mdDay as its orderdate.
            Exec("INSERT INTO orderi (storeid, opdate, orderdate, typeno, itemname, price, qty, amt, refcheckno) VALUES (@p0, @p1, @p2, 1, @p3, @p4, @p5, @p6, @p7)",
                 msTag, If(pvDay, DBNull.Value), If(pvDay, mdDay), msTag & pvItems(i), pvItems(i + 1), pvItems(i + 2), lnAmt, msTag & psNo)
        Next
        ' Check amount = order + service − discount; for check 2 of the first test that is 2000 +
        ' 200 − 100 = 2100. cashamt takes whatever pnPay1 doesn't cover.
        Dim lnCheck As Decimal = lnOrder + pnService - pnDiscount
        ' An open check gets a null opdate and a filedate of noon on mdDay; a settled check is the
        ' other way round. The status page test expects that noon time as its ini mark.
        Exec("INSERT INTO ocheck (storeid, opdate, checkno, billtime, custtotal, orderamt, service, discount, checkamt, cashamt, payamt1, filedate)" &
             " VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11)",
             msTag, If(pvDay, DBNull.Value), msTag & psNo, psBillTime, piCust, lnOrder, pnService, pnDiscount, lnCheck, lnCheck - pnPay1, pnPay1,
             If(pvDay Is Nothing, CObj(mdDay.AddHours(12)), DBNull.Value))
    End Sub

    Private Sub AddMCheck(ByVal pd As Date, ByVal piCust As Integer, ByVal pnAmt As Decimal)
        ' RETURNING rno brings back the new key as the first cell of the first row.
        mvMCheck.Add(Exec("INSERT INTO m_check (opdate, custtotal, checkamt) VALUES (@p0, @p1, @p2) RETURNING rno", pd, piCust, pnAmt)(0)(0))
    End Sub

    Private Sub SetParam(ByVal psID As String, ByVal psValue As String)
        ' Only the first change records the original, so later calls still restore the value from
        ' before the test. The parameter row must already exist, since (0)(0) on an empty result
        ' throws.
        If Not msParams.ContainsKey(psID) Then msParams(psID) = Exec("SELECT paramvalue FROM xxparam WHERE paramid = @p0", psID)(0)(0)
        Exec("UPDATE xxparam SET paramvalue = @p1 WHERE paramid = @p0", psID, psValue)
    End Sub

    Private Sub SetField(ByVal psName As String, ByVal pvValue As Object)
        ' Writes a private instance field by reflection. A name that doesn't exist makes GetField
        ' return Nothing, and the call then throws.
        GetType(fmMain).GetField(psName, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(mvForm, pvValue)
    End Sub

    ''' <summary>Runs one of fmMain's routines, as Timer1's round does.</summary>
    Private Function Run(ByVal psName As String, ParamArray pvArgs() As Object) As Object
        ' Calls a private instance method by reflection and returns its result, e.g. DoDCFile's
        ' Boolean. A wrong name makes GetMethod return Nothing, and the call then throws.
        Return GetType(fmMain).GetMethod(psName, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(mvForm, pvArgs)
    End Function

    ''' <summary>The rows of an HTML report's tables, each as its cells' texts joined by "|".</summary>
    Private Shared Function Rows(ByVal psFile As String) As List(Of String)
        ' Without RegexOptions.Singleline, "." doesn't cross line breaks, so only rows written on
        ' one line are found. Cell contents are taken raw; for example
        ' "<tr><td>合計</td><td></td><td>3,000</td></tr>" becomes "合計||3,000".
        Return Regex.Matches(File.ReadAllText(psFile), "<tr>(.*?)</tr>").Cast(Of Match)().
            Select(Function(m) String.Join("|", Regex.Matches(m.Groups(1).Value, "<t[dh][^>]*>(.*?)</t[dh]>").Cast(Of Match)().Select(Function(c) c.Groups(1).Value))).ToList()
    End Function

    ''' <summary>The messages fmMain's list shows.</summary>
    Private Function Shown() As String
        Dim lb As New Text.StringBuilder
        ' Row 0 is skipped as the header. Each other row gives column 1 and column 2 joined by
        ' ":".
        For r As Integer = 1 To mvForm.fgList.Rows - 1
            lb.AppendLine(mvForm.fgList.TextMatrix(r, 1) & ":" & mvForm.fgList.TextMatrix(r, 2))
        Next
        Return lb.ToString()
    End Function

    ''' <summary>A mail server for the test, named in the settings.</summary>
    Private Function Smtp() As TestHost
        ' putIni writes the port into the ini, so the program's next send reaches this server.
        ' Callers wrap it in Using, and sends made after that block find no server listening.
        Dim lv As TestHost = TestHost.Smtp(Path.Combine(msDir, "mail"))
        putIni("SMTPPort", CStr(lv.Port))
        Return lv
    End Function

    ''' <summary>A mail as the mail server keeps it, with its encoded subject and base64 parts decoded.</summary>
    Private Shared Function Decoded(ByVal psMail As String) As String
        ' Encoded words "=?utf-8?Q?...?=" are decoded: each "=XX" becomes that hex byte and every
        ' other character its own code. The bytes are then read as UTF-8, so a subject in Chinese
        ' can be compared as text.
        psMail = Regex.Replace(psMail, "=\?utf-8\?Q\?(.*?)\?=", Function(m) Text.Encoding.UTF8.GetString(
            Regex.Matches(m.Groups(1).Value, "=([0-9A-F]{2})|.").Cast(Of Match)().Select(Function(c) If(c.Groups(1).Success, Convert.ToByte(c.Groups(1).Value, 16), CByte(AscW(c.Value)))).ToArray()), RegexOptions.IgnoreCase)
        ' A base64 part is taken as the text after a "base64" header line, any further header
        ' lines and a blank line, up to the next blank line or boundary. Its line breaks are
        ' removed before UTF-8 decoding, and the headers stay in front of it.
        Return Regex.Replace(psMail, "(base64\r?\n(?:[^\r\n]+\r?\n)*\r?\n)([A-Za-z0-9+/=\r\n]+?)(?=\r?\n\r?\n|\r?\n--)",
            Function(m) m.Groups(1).Value & Text.Encoding.UTF8.GetString(Convert.FromBase64String(Regex.Replace(m.Groups(2).Value, "\s", ""))))
    End Function

    Private Function Remote(ByVal psName As String) As String
        ' The same folder that gsAP7UpDir names, under the FTP server's root.
        Return Path.Combine(mvFtp.Folder, "02", msTag, psName)
    End Function
#End Region

    ''' <summary>
    ''' The closing reports of a day: DE, ME, ML, SR, YR and the two JSON files, the customer app's
    ''' two workbooks, then all of them on head office's FTP host.
    ''' </summary>
    <Fact>
    Public Sub DailyReportsAreBuiltAndSent()
        ' Check 1 is 500 × 2 + 100 service = 1100, paid in cash. Check 2 is 1000 × 2 + 200 − 100 =
        ' 2100, all of it on pay1. Check 0, on the day before, is 300 × 3 = 900.
        AddCheck("1", mdDay, "12:30:00", 2, 100, 0, 0, "A", 500D, 2D)
        AddCheck("2", mdDay, "19:00:00", 3, 200, 100, 2100, "B", 1000D, 2D)
        AddCheck("0", mdDay.AddDays(-1), "13:00:00", 1, 0, 0, 0, "S", 300D, 3D)
        ' The m_check rows are: the day with 5 customers and 3200, the day before with 1 and 900,
        ' a month back with 7 and 7000, and six months back with 11 and 11000.
        AddMCheck(mdDay, 5, 3200)
        AddMCheck(mdDay.AddDays(-1), 1, 900)
        AddMCheck(mdDay.AddMonths(-1), 7, 7000)
        AddMCheck(mdDay.AddMonths(-6), 11, 11000)
        ' A random customer count on today's date, with amount 1. CDE.txt is expected to carry it,
        ' and rows from other runs on today can't match it.
        Dim liMark As Integer = New Random().Next(100000, 999999)
        AddMCheck(Date.Today, liMark, 1)
        ' A time slot from 12:00 to 14:00, named by the tag. Only check 1, billed at 12:30, falls
        ' inside it.
        Exec("INSERT INTO rpttimeset (listno, rpttimename, timeb, timee) VALUES (0, @p0, '12:00', '14:00')", msTag)
        ' With this customer app set, GenDailyHtmlFile also writes the two workbooks.
        gvCustApp = "CHEFSCLUB"

        Run("GenDailyHtmlFile", msDay)

        Dim lsDE As List(Of String) = Rows(Path.Combine(App.Path, "DE.html"))
        Assert.Contains("<meta charset=""utf-8"">", File.ReadAllText(Path.Combine(App.Path, "DE.html")))
        ' Two checks; 2 + 3 = 5 customers; 100 + 200 = 300 service; 1100 + 2100 = 3200 checked.
        ' The card amount is check 2's 2100, item B is 2 × 1000, and the order lines add up to
        ' 1000 + 2000 = 3000.
        Assert.Contains("結帳單數|2", lsDE)
        Assert.Contains("來客數|5", lsDE)
        Assert.Contains("服務費|300", lsDE)
        Assert.Contains("結帳金額|3,200", lsDE)
        Assert.Contains("信用卡|2,100", lsDE)
        Assert.Contains(msTag & "B|2|2,000", lsDE)
        Assert.Contains("合計||3,000", lsDE)
        Dim lsME As List(Of String) = Rows(Path.Combine(App.Path, "ME.html"))
        ' The weekday character is indexed by DayOfWeek, where Sunday is 0. The day row reads 3200
        ' / 5 = 640; the total adds the day before, giving 6 customers, 4100 and 4100 / 6 = 683.3,
        ' shown as 683.
        Assert.Contains(Fmt(mdDay) & "(" & "日一二三四五六"(mdDay.DayOfWeek) & ")|5|3,200|640", lsME)
        Assert.Contains("合計|6|4,100|683", lsME)
        ' ML covers the month before: 7000 / 7 = 1000.
        Assert.Contains("合計|7|7,000|1,000", Rows(Path.Combine(App.Path, "ML.html")))
        Dim lsSR As List(Of String) = Rows(Path.Combine(App.Path, "SR.html"))
        ' The SR assertions match only check 0 of the day before: item S with 3 sold for 900, the
        ' whole 100.0% of that day's sales, and one check.
        Assert.Contains(lsSR, Function(r) r.EndsWith("|" & msTag & "S|3|900|100.0%"))
        Assert.Contains("結帳單數|1", lsSR)
        Dim lsYR As List(Of String) = Rows(Path.Combine(App.Path, "YR.html"))
        ' YR has one row per month: this month's 6 | 4,100 | 683 and the month six back with 11 |
        ' 11,000 | 1,000.
        Assert.Contains(mdDay.ToString("yyyy/MM") & "|6|4,100|683", lsYR)
        Assert.Contains(mdDay.AddMonths(-6).ToString("yyyy/MM") & "|11|11,000|1,000", lsYR)
        Assert.Contains("""custtotal"":" & liMark & ",", File.ReadAllText(Path.Combine(App.Path, "CDE.txt")))
        Using lf As New FileStream(Path.Combine(App.Path, "DE.xls"), FileMode.Open, FileAccess.Read)
            Dim lvSheet = New HSSFWorkbook(lf).GetSheetAt(0)
            ' Gross is the 3000 of the order lines; taxed is the 3200 checked.
            Assert.Equal(3000, lvSheet.GetRow(4).GetCell(1).NumericCellValue)     ' gross sales
            Assert.Equal(3200, lvSheet.GetRow(7).GetCell(1).NumericCellValue)     ' taxed sales
            ' 2900 / 1.05 ≈ 2761.9, which rounds to 2762.
            Assert.Equal(2762, lvSheet.GetRow(9).GetCell(1).NumericCellValue)     ' net sales: 2900 less 138 VAT
            ' Time-slot rows start at row 10. The row named by the tag holds check 1 alone: 1100,
            ' 2 customers, 1100 / 2 = 550.
            Dim lvSlot = Enumerable.Range(10, lvSheet.LastRowNum - 9).Select(Function(r) lvSheet.GetRow(r)).First(Function(r) r?.GetCell(0)?.StringCellValue = msTag)
            Assert.Equal({1100.0, 2.0, 550.0}, {lvSlot.GetCell(1).NumericCellValue, lvSlot.GetCell(2).NumericCellValue, lvSlot.GetCell(3).NumericCellValue})
        End Using
        Using lf As New FileStream(Path.Combine(App.Path, "DE2.xls"), FileMode.Open, FileAccess.Read)
            Dim lvSheet = New HSSFWorkbook(lf).GetSheetAt(0)
            ' 3300 = 3000 order + 300 service; the total of 3200 is that less check 2's 100
            ' discount.
            Assert.Equal(3300, lvSheet.GetRow(6).GetCell(1).NumericCellValue)     ' gross sales with service
            Assert.Equal(3200, lvSheet.GetRow(13).GetCell(1).NumericCellValue)    ' total sales
        End Using

        ' Uploads into 02/<tag> on the test FTP server. Each of the seven cloud files must match
        ' its local copy as text.
        Run("FTPDailyHtmlUp")

        For Each ls In {"DE.html", "ME.html", "ML.html", "SR.html", "YR.html", "CDE.txt", "CDL.txt"}
            Assert.Equal(File.ReadAllText(Path.Combine(App.Path, ls)), File.ReadAllText(Remote(ls)))
        Next
        ' The SendDailyHtml registry value is expected to be empty after the upload.
        Assert.Equal("", GetSetting(App.EXEName, "FTPDailyUp", "SendDailyHtml", ""))
    End Sub

    <Fact>
    Public Sub DayWithoutSalesGivesZeroReports()
        gvCustApp = "CHEFSCLUB"
        ' The tag's day has no checks and no m_check rows. The workbooks are not written, yet the
        ' HTML reports are, with zero counts, and the ME total reads 0 | 0 | 0.
        Run("GenDailyHtmlFile", msDay)
        Assert.False(File.Exists(Path.Combine(App.Path, "DE.xls")))
        Assert.False(File.Exists(Path.Combine(App.Path, "DE2.xls")))

        Dim lsDE As List(Of String) = Rows(Path.Combine(App.Path, "DE.html"))
        Assert.Contains("結帳單數|0", lsDE)
        Assert.Contains("合計||0", lsDE)
        Assert.Contains("合計|0|0|0", Rows(Path.Combine(App.Path, "ME.html")))
        Assert.True(File.Exists(Path.Combine(App.Path, "YR.html")))
    End Sub

    ''' <summary>The status page: built from the open and the day's checks, sent, and not again while nothing changed.</summary>
    <Fact>
    Public Sub StatusPageIsSentWhenChecksChange()
        ' The operating date is the test day, so the page is built for it.
        gOPDate = msDay
        ' Check 9 is open, with a null opdate: 250 × 4 = 1000. Check 8 is settled on the day: 100
        ' × 5 = 500.
        AddCheck("9", Nothing, "20:00:00", 4, 0, 0, 0, "D", 250D, 4D)
        AddCheck("8", mdDay, "18:00:00", 2, 0, 0, 0, "E", 100D, 5D)

        ' The first call finds changes, uploads DC.html to the store folder and returns True.
        Assert.True(CBool(Run("DoDCFile", False)))

        Dim lsDC As String = File.ReadAllText(Remote("DC.html"))
        Assert.Contains("日期: " & msDay, lsDC)
        Dim lsRows As List(Of String) = Rows(Remote("DC.html"))
        Assert.Contains(msTag & "D|250|4|1000", lsRows)
        Assert.Contains(msTag & "E|100|5|500", lsRows)
        ' The ini holds noon of mdDay, the filedate AddCheck gives the open check. The second call
        ' sees nothing newer, so it returns False and uploads nothing, which the deleted remote
        ' file shows.
        Assert.Equal(Fmt(mdDay) & " 12:00:00", getIni("DoDCFile"))
        File.Delete(Remote("DC.html"))
        Assert.False(CBool(Run("DoDCFile", False)))
        Assert.False(File.Exists(Remote("DC.html")))
    End Sub


    ''' <summary>The day's sales mail: to both manager parameters, the last days' totals in its text, DE.html attached, logged; the file is free again after a mail sent and one that failed.</summary>
    <Fact>
    Public Sub DailyMailGoesToTheManagers()
        AddMCheck(mdDay, 5, 3200)
        ' The trailing ";" must not produce an empty recipient: the server's X-RcptTo lists just
        ' the two addresses.
        SetParam("AP7EMail", "boss@store.test;")
        SetParam("AP7EMail2", "owner@store.test")
        ' The DE.html body carries the tag, so the decoded attachment can be matched to this file.
        File.WriteAllText(Path.Combine(App.Path, "DE.html"), "<p>" & msTag & "</p>")
        Using lvMail = Smtp()
            Run("SendDailyReport", msDay)

            Dim lsMail As String = Decoded(lvMail.Mails().Single())
            Assert.Contains("X-RcptTo: boss@store.test, owner@store.test", lsMail)
            Assert.Contains("Subject: " & msTag & "_業績回報_" & msDay, lsMail)
            ' The body's line for the day comes from the m_check row: 5 customers and 3200.
            Assert.Contains(msDay & "(" & "日一二三四五六"(mdDay.DayOfWeek) & ") 客數: 5, 結帳金額: 3200", lsMail)
            Assert.Contains("filename=DE.html", lsMail)
            Assert.Contains("<p>" & msTag & "</p>", lsMail)
        End Using
        ' Exactly one log row for this day's send.
        Assert.Single(Exec("SELECT 1 FROM xxaplog WHERE apid = '葆光雲服務' AND apmsg = @p0", msDay))
        ' This send fails at the connection. The file write after it succeeds only if the routine
        ' released DE.html.
        Run("SendDailyReport", msDay)     ' the test's mail server has stopped
        File.WriteAllText(Path.Combine(App.Path, "DE.html"), "next closing")
    End Sub

    ''' <summary>The customer app with the two workbooks mails each of them, the second after the first.</summary>
    <Fact>
    Public Sub DailyMailOfTheWorkbookApp()
        SetParam("AP7EMail", "boss@store.test")
        gvCustApp = "CHEFSCLUB"
        ' Placeholder contents, since only the attachment names are checked. Each mail carries one
        ' workbook.
        File.WriteAllText(Path.Combine(App.Path, "DE.xls"), "1")
        File.WriteAllText(Path.Combine(App.Path, "DE2.xls"), "2")
        Using lvMail = Smtp()
            Run("SendDailyReport", msDay)

            Dim lsMails As String() = lvMail.Mails()
            Assert.Equal(2, lsMails.Length)
            Assert.Single(lsMails, Function(m) m.Contains("filename=DE.xls"))
            Assert.Single(lsMails, Function(m) m.Contains("filename=DE2.xls"))
        End Using
    End Sub

    ''' <summary>A missing report file still lets the mail go, without it; a mail server that refuses leaves no log row.</summary>
    <Fact>
    Public Sub DailyMailWithoutReportOrServer()
        SetParam("AP7EMail", "boss@store.test")
        Using lvMail = Smtp()
            ' The constructor removed DE.html, so the mail goes without an attachment and the list
            ' shows a file-not-found message.
            Run("SendDailyReport", msDay)
            Dim lsMail As String = Decoded(lvMail.Mails().Single())
            Assert.DoesNotContain("filename=", lsMail)
        End Using
        Assert.Contains("檔案沒找到", Shown())
        ' The first send's log row is removed, so the final empty check concerns only the failed
        ' send.
        Exec("DELETE FROM xxaplog WHERE apmsg = @p0", msDay)

        Run("SendDailyReport", msDay)     ' the test's mail server has stopped

        ' The failed send is written to this test's LOG file.
        Assert.Contains("SMTP傳送失敗", File.ReadAllText(gLOGFile))
        Assert.Empty(Exec("SELECT 1 FROM xxaplog WHERE apmsg = @p0", msDay))
    End Sub

    ''' <summary>The mail folder: each PDF, XLS and CSV mailed to the list and renamed .OK; other files stay; a refused mail keeps the file.</summary>
    <Fact>
    Public Sub MailFolderFilesAreMailedOnce()
        Dim lsFolder As String = Path.Combine(msDir, "mailbox")
        Directory.CreateDirectory(lsFolder)
        ' The folder and the address list are private fields of the form, set by reflection.
        SetField("msAutoEMailPath", lsFolder)
        SetField("msEMailList", "boss@store.test")
        For Each ls In {"a.pdf", "b.xls", "c.csv", "d.txt"}
            File.WriteAllText(Path.Combine(lsFolder, ls), ls)
        Next
        Using lvMail = Smtp()
            Run("AutoEMailService")

            Dim lsMails As String() = lvMail.Mails().Select(Function(m) Decoded(m)).ToArray()
            ' One mail for each PDF, XLS and CSV file; d.txt gives none.
            Assert.Equal(3, lsMails.Length)
            Assert.Contains(lsMails, Function(m) m.Contains("filename=b.xls") AndAlso m.Contains("Subject: " & msTag & "_報表上傳"))
        End Using
        ' Names are sorted ordinally. Sent files get ".OK" appended, and the .txt file is
        ' untouched.
        Assert.Equal({"a.pdf.OK", "b.xls.OK", "c.csv.OK", "d.txt"}, Directory.GetFiles(lsFolder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray())

        File.WriteAllText(Path.Combine(lsFolder, "e.pdf"), "e")
        Run("AutoEMailService")     ' the test's mail server has stopped
        ' With the server stopped, e.pdf keeps its name.
        Assert.True(File.Exists(Path.Combine(lsFolder, "e.pdf")))
    End Sub

    ''' <summary>The AQ folder's HTML files and the mail folder's PDFs go to the upload folder of head office and are removed.</summary>
    <Fact>
    Public Sub AQFilesAreUploadedAndRemoved()
        Dim lsAQ As String = Path.Combine(msDir, "aq")
        Dim lsPDF As String = Path.Combine(msDir, "mailbox")
        Directory.CreateDirectory(lsAQ)
        Directory.CreateDirectory(lsPDF)
        SetField("msUploadAQDir", lsAQ)
        SetField("msAutoEMailPath", lsPDF)
        File.WriteAllText(Path.Combine(lsAQ, "q1.html"), "<p>q1</p>")
        ' Only .html files go through uploadHtml2AQ, so q1.txt stays.
        File.WriteAllText(Path.Combine(lsAQ, "q1.txt"), "x")
        File.WriteAllText(Path.Combine(lsPDF, "r1.pdf"), "r1")

        ' Both routines upload into 02/<tag>/upload, which the constructor created.
        Run("uploadHtml2AQ")
        Run("uploadPDF2AQ")

        Assert.Equal("<p>q1</p>", File.ReadAllText(Remote("upload/q1.html")))
        Assert.Equal("r1", File.ReadAllText(Remote("upload/r1.pdf")))
        ' Uploaded source files are removed, and other files stay.
        Assert.Equal({Path.Combine(lsAQ, "q1.txt")}, Directory.GetFiles(lsAQ))
        Assert.Empty(Directory.GetFiles(lsPDF))
    End Sub

End Class
