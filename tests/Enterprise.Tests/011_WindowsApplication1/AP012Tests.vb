Imports System.IO
Imports System.Reflection
Imports bkLib
Imports fpsGlobal
Imports WindowsApplication1
Imports Xunit

''' <summary>
''' 011_WindowsApplication1: the data purge screen fmAP012, driven as a user does it, on rows each
''' test makes (keys of a tag of its own, business days of its own).
''' </summary>
Public Class AP012Tests

    ''' <summary>
    ''' A scratch folder unique to this test instance. It holds the settings file handed to
    ''' InitGlobal, and the missing-file case of the log test points gERRFile into it.
    ''' </summary>
    Private ReadOnly mvDir As String = Path.Combine(Path.GetTempPath(), TestDb.UniqueTag("ap012_"))
    ''' <summary>
    ''' Prefix of every key the tests insert. Counts and assertions filter on it, so they see only
    ''' this test's rows even though the purges run over shared tables.
    ''' </summary>
    Private ReadOnly mvTag As String = TestDb.UniqueTag("T")

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets a fresh folder, tag and
    ''' settings file. The file is written before InitGlobal is given its name and folder, the
    ''' database is opened next, and initBK3 runs last, after both.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(mvDir)
        ' Store S01 is written here because the inserted rows use it and the exported file names
        ' are expected to end with it.
        File.WriteAllText(Path.Combine(mvDir, "WindowsApplication1.ini"), "[PARAM]" & vbCrLf & "GCNT=" & TestDb.CntStr & vbCrLf & "StoreID=S01" & vbCrLf)
        InitGlobal("WindowsApplication1.ini", mvDir)
        TestDb.EnsureOpen()
        initBK3()
    End Sub

    ''' <summary>
    ''' Showing the form raises its Load event, so the form's start-up work has run before a test
    ''' reads or clicks its controls.
    ''' </summary>
    Private Shared Function OpenForm() As fmAP012
        Dim frm As New fmAP012
        frm.Show()
        Return frm
    End Function

    Private Shared Sub Exec(ByVal psSQL As String)
        goFC.Execute(psSQL)
    End Sub

    ''' <summary>
    ''' With no filter the whole table is counted. For example, Count("ocheck", "checkno = 'TN'")
    ''' runs SELECT count(*) FROM ocheck WHERE checkno = 'TN' and converts the first field of the
    ''' result.
    ''' </summary>
    Private Shared Function Count(ByVal psTable As String, Optional ByVal psWhere As String = "") As Integer
        Return CInt(goFC.Execute("SELECT count(*) FROM " & psTable & If(psWhere = "", "", " WHERE " & psWhere))(0))
    End Function

    ''' <summary>
    ''' An empty date becomes SQL NULL, which is how a row with no business day (not yet settled) is
    ''' made. Otherwise QuotDate quotes it, so "2004/04/04" becomes '2004-04-04'.
    ''' </summary>
    Private Shared Function D(ByVal psDate As String) As String
        Return If(psDate = "", "NULL", goFC.QuotDate(psDate))
    End Function

    ''' <summary>A check with its order, two lines and an invoice on business day psDate ("" = not settled).</summary>
    Private Sub AddCheck(ByVal psDate As String, ByVal psNo As String, Optional ByVal pcOrderAmt As Decimal = 270)
        ' All five rows share psNo as their key, so one tag value finds a row in each table the
        ' purges touch. The check date equals the business day.
        Exec("INSERT INTO ocheck (storeid, opdate, checkdate, checkno, checkamt) VALUES ('S01', " & D(psDate) & ", " & D(psDate) & ", '" & psNo & "', 270)")
        ' The default 270 equals the sum of the two lines below (120 + 150). Passing 300 makes the
        ' header disagree with its lines, which the repair tests depend on.
        Exec("INSERT INTO orderh (storeid, opdate, orderpid, checkno, orderamt) VALUES ('S01', " & D(psDate) & ", '" & psNo & "', '" & psNo & "', " & pcOrderAmt & ")")
        Exec("INSERT INTO orderi (storeid, opdate, orderpid, refcheckno, listno, amt) VALUES ('S01', " & D(psDate) & ", '" & psNo & "', '" & psNo & "', 1, 120), ('S01', " & D(psDate) & ", '" & psNo & "', '" & psNo & "', 2, 150)")
        Exec("INSERT INTO invoice (storeid, opdate, checkno, invamt) VALUES ('S01', " & D(psDate) & ", '" & psNo & "', 270)")
        Exec("INSERT INTO inve (opdate, invno) VALUES (" & D(psDate) & ", '" & psNo & "')")
    End Sub

    ''' <summary>
    ''' Later messages overwrite earlier ones in lblMsg, so each text is captured as it is set. Call
    ''' this before the click so the handler is attached; the returned list keeps filling while the
    ''' form runs.
    ''' </summary>
    Private Shared Function Messages(ByVal frm As fmAP012) As List(Of String)
        Dim ll As New List(Of String)
        AddHandler frm.lblMsg.TextChanged, Sub() ll.Add(frm.lblMsg.Text)
        Return ll
    End Function

    ''' <summary>
    ''' Builds the path the export is expected to use: a DAT folder beside the application folder,
    ''' with a name made from the day and the store. For example, 2002/02/01 with store S01 gives
    ''' DD20020201_S01.TXT. The folder is created so a test can place or delete a file there
    ''' beforehand.
    ''' </summary>
    Private Shared Function DDFile(ByVal psDate As String) As String
        Dim lsDir As String = Path.Combine(App.Path, "..", "DAT")
        Directory.CreateDirectory(lsDir)
        Return Path.Combine(lsDir, "DD" & FormatFS(psDate, "YYYYMMDD") & "_" & gStoreID & ".TXT")
    End Function

    ''' <summary>
    ''' OnDoubleClick is protected on Control, so it is called through reflection to raise
    ''' DoubleClick as a user's double-click would.
    ''' </summary>
    Private Shared Sub DoubleClick(ByVal poCtl As Control)
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(poCtl, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub Start_OpensOnTheCalendarOfLastMonth_RangeUpToYesterday()
        ' The connection and goFC are rebuilt from gCntStr before the form opens, and initBK3 runs
        ' again on them.
        ConnectADO(gCntStr, gCnt, 7)
        goFC = New FitsConnection(gCnt, gCntStr)
        initBK3()
        Using frm As fmAP012 = OpenForm()
            Assert.Equal("AP012", frm.lblProgID.Text)
            Assert.Equal("資料清檔作業", frm.lblTitle.Text)
            ' Defaults: the purge date is one month before now, and the export range runs from a
            ' month ago to yesterday.
            Assert.Equal(FormatFS(DateAdd("M", -1, Now), gCalendar), frm.txtProcDate.Text)
            Assert.Equal(FormatFS(Today.AddDays(-1), gCalendar), frm.txtDateE.Text)
            Assert.Equal(FormatFS(Today.AddMonths(-1), gCalendar), frm.txtDateB.Text)
            Assert.False(frm.TabPage.TabPages(2).TabVisible)
            ' The month list holds 25 entries and starts on last month, shown as year年month月.
            Assert.Equal(25, frm.cboMonth.Items.Count)
            Assert.Equal(Format(DateAdd("M", -1, Now), "yyyy年MM月"), frm.cboMonth.Text)
            ' Opening the form writes a line naming the program to the log file.
            Assert.Contains("AP012: U.200322", File.ReadAllText(gLOGFile))
        End Using
    End Sub

    <Fact>
    Public Sub Calendar_DayMonthYearAndToday_SetTheDateThePurgesUse()
        Using frm As fmAP012 = OpenForm()
            ' Today first sets a known date, and ld is taken right after it as the reference for
            ' every expected date that follows.
            frm.cmdToday.PerformClick()
            Assert.Equal(FormatFS(Now, gCalendar), frm.txtProcDate.Text)
            Dim ld As Date = Now
            frm.cmdPrev.PerformClick()
            Assert.Equal(FormatFS(DateAdd("M", -1, ld), gCalendar), frm.txtProcDate.Text)
            ' A year forward from last month, then a year back and a month forward, returns to ld.
            frm.cmdNextYear.PerformClick()
            Assert.Equal(FormatFS(DateAdd("yyyy", 1, DateAdd("M", -1, ld)), gCalendar), frm.txtProcDate.Text)
            frm.cmdPrevYear.PerformClick()
            frm.cmdNext.PerformClick()
            Assert.Equal(FormatFS(ld, gCalendar), frm.txtProcDate.Text)
            ' Picking entry 9 moves the date to three months before ld, and afterwards the list
            ' shows entry 12 selected. Both are checked as the form leaves them.
            frm.cboMonth.SelectedIndex = 9
            Assert.Equal(FormatFS(DateAdd("M", -3, ld), gCalendar), frm.txtProcDate.Text)
            Assert.Equal(12, frm.cboMonth.SelectedIndex)

            ' The calendar panel has a button per day. Clicking the one labelled 5 sets day 5 of
            ' the month shown, which is still three months before ld.
            Dim loDay As Button = frm.pnlCalendar.Controls.OfType(Of Button)().First(Function(b) b.Text = "5")
            loDay.PerformClick()
            Dim ldMonth As Date = DateAdd("M", -3, ld)
            Assert.Equal(FormatFS(New Date(ldMonth.Year, ldMonth.Month, 5), gCalendar), frm.txtProcDate.Text)
        End Using
    End Sub

    <Fact>
    Public Sub PurgeUnsettled_RemovesRowsWithNoBusinessDay_ResetsTheTables_AndTheDaysNumbers()
        ' Suffix N marks the row with no business day; suffix S marks a settled one that must
        ' survive.
        AddCheck("", mvTag & "N")
        AddCheck("2004/04/04", mvTag & "S")
        Exec("INSERT INTO tblinfo (tblname, seqcount, status) VALUES ('" & mvTag & "', 5, 'O')")
        ' The day-number row is keyed on the business day written as YYYYMMDD.
        Dim lsNoBy As String = FormatFS(CVDate(gOPDate), "YYYYMMDD")
        Exec("INSERT INTO xxno (notype, noby, lastno) VALUES ('" & mvTag & "', '" & lsNoBy & "', 7)")
        Using frm As fmAP012 = OpenForm(), dlg As New Dialogs()
            Dim llMsg As List(Of String) = Messages(frm)
            ' Two confirmations are answered before the click, and the second also checks that it
            ' names the business day. A Pending of zero afterwards shows that both were asked.
            dlg.Answer(Of frmSure)(Sub(f) f.cmdYes.PerformClick())
            dlg.Answer(Of frmSure)(Sub(f)
                                       Assert.Equal("是否要清除當日編號檔:" & gOPDate, f.lblText.Text)
                                       f.cmdYes.PerformClick()
                                   End Sub)
            frm.cmdDelCurrent.PerformClick()
            Assert.Equal(0, dlg.Pending)
            ' Each entry is "table keycolumn" split on the space. For example, "orderi refcheckno"
            ' gives table orderi and column refcheckno.
            For Each ls As String In {"ocheck checkno", "orderh checkno", "orderi refcheckno", "invoice checkno", "inve invno"}
                Dim lsPart As String() = ls.Split(" "c)
                Assert.Equal(0, Count(lsPart(0), lsPart(1) & " = '" & mvTag & "N'"))
                Assert.True(Count(lsPart(0), lsPart(1) & " = '" & mvTag & "S'") > 0)
            Next
            ' The tag's table row is kept but reset: none may still have a non-zero seqcount or a
            ' non-empty status.
            Assert.Equal(0, Count("tblinfo", "tblname = '" & mvTag & "' AND (seqcount <> 0 OR status <> '')"))
            Assert.Equal(0, Count("xxno", "notype = '" & mvTag & "'"))
            Assert.Contains(llMsg, Function(m) m.StartsWith("點單明細檔清除資料筆數:"))
            ' The purge leaves a log row under this program's id.
            Assert.True(Count("xxaplog", "apid = 'WindowsApplication1' AND aptitle = 'DelCurrent'") > 0)
        End Using
    End Sub

    <Fact>
    Public Sub PurgeAll_EmptiesEachTransactionTable_AndCountsEach()
        ' One row is put in every table the full purge covers, so each count taken before is at
        ' least one and the messages are checked against real numbers.
        AddCheck("2004/04/04", mvTag)
        Exec("INSERT INTO m_check (opdate) VALUES ('2004-04-04')")
        Exec("INSERT INTO m_slip (slipdate) VALUES ('2004-04-04')")
        Exec("INSERT INTO matrpt (scdate) VALUES ('2004-04-04')")
        Exec("INSERT INTO matorder (orderdate) VALUES ('2004-04-04')")
        Exec("INSERT INTO matio (opdate) VALUES ('2004-04-04')")
        Exec("INSERT INTO prodrpt (proddate) VALUES ('2004-04-04')")
        Exec("INSERT INTO prodh (opdate) VALUES ('2004-04-04')")
        Exec("INSERT INTO prodi (opdate) VALUES ('2004-04-04')")
        Exec("INSERT INTO po_h (shipdate) VALUES ('2004-04-04')")
        Exec("INSERT INTO po_i (shipdate) VALUES ('2004-04-04')")
        Exec("INSERT INTO vcardlog (txndate) VALUES ('2004-04-04')")
        Exec("INSERT INTO xxno (notype, noby) VALUES ('" & mvTag & "', '20040404')")
        Exec("INSERT INTO tblinfo (tblname, seqcount, status) VALUES ('" & mvTag & "', 5, 'O')")
        ' Names are spelled as they must appear in the messages, since each message is matched as
        ' exact text.
        Dim lsTables As String() = {"ORDERH", "ORDERI", "INVOICE", "INVE", "OCHECK", "M_CHECK", "M_SLIP", "MATRPT", "MATORDER", "MATIO",
                                    "PRODRPT", "PRODH", "PRODI", "PO_H", "PO_I", "VCardLog", "xxNO", "xxAPLog"}
        ' Counted before the form opens. The full purge empties whole tables, not only this test's
        ' rows, which is why the assembly runs its tests one at a time.
        Dim llBefore As List(Of Integer) = lsTables.Select(Function(t) Count(t)).ToList()
        Using frm As fmAP012 = OpenForm(), dlg As New Dialogs()
            Dim llMsg As List(Of String) = Messages(frm)
            dlg.Answer(Of frmSure)(Sub(f) f.cmdYes.PerformClick())
            frm.cmdDelete.PerformClick()
            For i As Integer = 0 To lsTables.Length - 1
                Assert.Contains(lsTables(i) & "資料刪除筆數:" & llBefore(i), llMsg)
                ' After the purge every table is empty except xxAPLog, which holds exactly one
                ' row.
                Assert.Equal(If(lsTables(i) = "xxAPLog", 1, 0), Count(lsTables(i)))
            Next
            Assert.Equal(0, Count("tblinfo", "seqcount <> 0 OR status <> ''"))
            ' The last message counts every row of tblinfo, because every one of them was reset.
            Assert.Equal("桌次檔資料重設筆數:" & Count("tblinfo"), frm.lblMsg.Text)
        End Using
    End Sub

    <Fact>
    Public Sub PurgeBefore_RemovesOlderRows_KeepsTheDayItself()
        ' O lies one day before the purge date and must go; K lies on it and must stay, so the
        ' cutoff is strictly before the day.
        AddCheck("2001/06/14", mvTag & "O")
        AddCheck("2001/06/15", mvTag & "K")
        Exec("INSERT INTO vcardlog (cardno, txndate) VALUES ('" & mvTag & "O', '2001-06-14'), ('" & mvTag & "K', '2001-06-15')")
        Exec("INSERT INTO matio (mationo, opdate) VALUES ('" & mvTag & "O', '2001-06-14'), ('" & mvTag & "K', '2001-06-15')")
        ' xxaplog is judged by filedate, which carries a time, so the rows are put at 10:00 on
        ' each day.
        Exec("INSERT INTO xxaplog (apid, filedate) VALUES ('" & mvTag & "O', '2001-06-14 10:00'), ('" & mvTag & "K', '2001-06-15 10:00')")
        Using frm As fmAP012 = OpenForm(), dlg As New Dialogs()
            frm.txtProcDate.Text = "2001/06/15"
            ' Only one confirmation is expected in this run: the one about the stored-value log.
            dlg.Answer(Of frmSure)(Sub(f)
                                       Assert.Equal("是否要清除儲值交易記錄檔(VCardLog)?", f.lblText.Text)
                                       f.cmdYes.PerformClick()
                                   End Sub)
            frm.cmdEXEC.PerformClick()
            Assert.Equal(0, dlg.Pending)
            For Each ls As String In {"ocheck checkno", "orderh checkno", "orderi refcheckno", "invoice checkno", "inve invno",
                                      "vcardlog cardno", "matio mationo", "xxaplog apid"}
                Dim lsPart As String() = ls.Split(" "c)
                Assert.Equal(0, Count(lsPart(0), lsPart(1) & " = '" & mvTag & "O'"))
                ' The entry text is passed as the message so that a failure names the table.
                Assert.True(Count(lsPart(0), lsPart(1) & " = '" & mvTag & "K'") > 0, ls)
            Next
            Assert.Equal("清檔作業完成.", frm.lblMsg.Text)
        End Using
    End Sub

    <Fact>
    Public Sub PurgeBefore_ARecentDateIsAsked_DeclinedDeletesNothing()
        AddCheck("", mvTag)
        ' The check is moved to three days before today, a date for which the form asks before
        ' purging.
        Exec("UPDATE ocheck SET opdate = current_date - 3 WHERE checkno = '" & mvTag & "'")
        Using frm As fmAP012 = OpenForm(), dlg As New Dialogs()
            frm.txtProcDate.Text = FormatFS(Today, gCalendar)
            ' Answering No must leave every row in place.
            dlg.Answer(Of frmSure)(Sub(f) f.cmdNo.PerformClick())
            frm.cmdEXEC.PerformClick()
            Assert.Equal(0, dlg.Pending)
            Assert.Equal(1, Count("ocheck", "checkno = '" & mvTag & "'"))
        End Using
    End Sub

    <Fact>
    Public Sub ExportDD_WritesEachDaysFileWithTheSectionsTheReaderExpects()
        AddCheck("2002/02/01", mvTag)
        Exec("INSERT INTO m_slip (slipdate) VALUES ('2002-02-01')")
        Exec("INSERT INTO matorder (orderdate, orderno) VALUES ('2002-02-01', '" & mvTag & "')")
        Dim lsFile1 As String = DDFile("2002/02/01"), lsFile2 As String = DDFile("2002/02/02")
        ' A file for the first day already exists before the export runs.
        File.WriteAllText(lsFile1, "old")
        Using frm As fmAP012 = OpenForm()
            frm.TabPage.SelectedIndex = 1
            frm.txtDateB.Text = "2002/02/01"
            frm.txtDateE.Text = "2002/02/02"
            frm.cmdGenDDfiles.PerformClick()
            ' The message ends with the name of the last day's file.
            Assert.EndsWith("DD20020202_S01.TXT", frm.lblMsg.Text)
        End Using
        Assert.True(File.Exists(lsFile2))
        Dim lsLines As String() = File.ReadAllLines(lsFile1, Text.Encoding.Default)
        ' Section markers are "TABLECSV_" followed by the table name. That prefix is nine
        ' characters, so Mid from position 10 gives the name: "TABLECSV_OCHECK" gives "OCHECK".
        Dim lsSections As List(Of String) = lsLines.Where(Function(l) l.StartsWith("TABLECSV")).Select(Function(l) Mid(l, 10)).ToList()
        Assert.Equal({"OCHECK", "ORDERH", "ORDERI", "INVOICE", "INVE"}, lsSections.Take(5).ToArray())
        Assert.Contains("M_SLIP", lsSections)
        Assert.Contains("MATORDER", lsSections)
        ' The reader's rules: OCHECK's header starts StoreID, OPDate and its rows have at least six fields;
        ' M_SLIP and MATORDER carry one leading column before the table's own.
        Dim liOCheck As Integer = Array.IndexOf(lsLines, "TABLECSV_OCHECK")
        ' The first line after a marker is the section's header, and the next is its first row.
        Assert.Equal({"STOREID", "OPDATE"}, lsLines(liOCheck + 1).ToUpper().Split(","c).Take(2).ToArray())
        Assert.Contains("," & mvTag & ",", lsLines(liOCheck + 2))
        Assert.True(lsLines(liOCheck + 2).Split(","c).Length >= 6)
        Dim liOrder As Integer = Array.IndexOf(lsLines, "TABLECSV_MATORDER")
        Assert.Equal({"STOREID", "ORDERDATE"}, lsLines(liOrder + 1).ToUpper().Split(","c).Take(2).ToArray())
        Assert.StartsWith("S01,2002/02/01,", lsLines(liOrder + 2))
        Assert.StartsWith("STOREID,SLIPDATE", lsLines(Array.IndexOf(lsLines, "TABLECSV_M_SLIP") + 1).ToUpper())
    End Sub

    <Fact>
    Public Sub RepairTotals_SetsEachHeaderToItsLinesSum_AndRebuildsTheDaysFile()
        ' The first day's header says 300 while its lines sum to 270; the second day's check
        ' already agrees.
        AddCheck("2003/03/03", mvTag, 300)
        AddCheck("2003/03/04", mvTag & "B", 270)
        ' Both files are removed first, so any file found afterwards was written by this run.
        Dim lsFile As String = DDFile("2003/03/03"), lsFile2 As String = DDFile("2003/03/04")
        If File.Exists(lsFile) Then File.Delete(lsFile)
        If File.Exists(lsFile2) Then File.Delete(lsFile2)
        Using frm As fmAP012 = OpenForm(), dlg As New Dialogs()
            Dim lsSaid As String = ""
            frm.TabPage.SelectedIndex = 1
            frm.txtDateB.Text = "2003/03/03"
            frm.txtDateE.Text = "2003/03/04"
            dlg.Answer(Of frmMsg)(Sub(f)
                                      lsSaid = f.lblText.Text
                                      f.cmdOK.PerformClick()
                                  End Sub)
            frm.cmdUpdOrderHAmt.PerformClick()
            Assert.Equal(0, dlg.Pending)
            ' Only the first day is reported with a corrected row, and the last message marks the
            ' second day as OK.
            Assert.Equal("2003/03/03修正資料筆數:1", lsSaid)
            Assert.Equal("2003/03/04=>OK", frm.lblMsg.Text)
        End Using
        Assert.Equal(270.0, ValFS(goFC.Execute("SELECT orderamt FROM orderh WHERE checkno = '" & mvTag & "'")(0)))
        Dim lsLines As String() = File.ReadAllLines(lsFile, Text.Encoding.Default)
        ' Takes the first line after the ORDERH marker that holds the tag as a whole field, then
        ' reads its value in the column whose header is exactly orderamt.
        Dim lsOrderH As String = lsLines.Skip(Array.IndexOf(lsLines, "TABLECSV_ORDERH")).First(Function(l) l.Contains("," & mvTag & ","))
        Assert.Equal("270", lsOrderH.Split(","c)(Array.IndexOf(lsLines(Array.IndexOf(lsLines, "TABLECSV_ORDERH") + 1).Split(","c), "orderamt")))
        ' Nothing was corrected on the second day, and no file is written for it.
        Assert.False(File.Exists(lsFile2))
    End Sub

    <Fact>
    Public Sub RepairTotals_OnTheBusinessDay_TakesItsUnsettledOrdersToo()
        ' A check with no business day, whose header of 300 disagrees with its lines of 270.
        AddCheck("", mvTag, 300)
        ' The range is the business day itself, so the repair must also take the orders that have
        ' no day yet.
        gOPDate = "2003/05/05"
        Using frm As fmAP012 = OpenForm(), dlg As New Dialogs()
            frm.TabPage.SelectedIndex = 1
            frm.txtDateB.Text = gOPDate
            frm.txtDateE.Text = gOPDate
            dlg.Answer(Of frmMsg)(Sub(f) f.cmdOK.PerformClick())
            frm.cmdUpdOrderHAmt.PerformClick()
            Assert.Equal(0, dlg.Pending)
        End Using
        Assert.Equal(270.0, ValFS(goFC.Execute("SELECT orderamt FROM orderh WHERE checkno = '" & mvTag & "'")(0)))
    End Sub

    <Fact>
    Public Sub ADateThatIsNoDate_OrAnEndBeforeTheBegin_DeletesAndWritesNothing()
        AddCheck("2001/01/01", mvTag)
        Dim lsFile As String = DDFile("2005/05/05")
        If File.Exists(lsFile) Then File.Delete(lsFile)
        Using frm As fmAP012 = OpenForm()
            ' With an unreadable date nothing is deleted, not even the old row, and the error log
            ' names the click handler.
            frm.txtProcDate.Text = "no date"
            frm.cmdEXEC.PerformClick()
            Assert.Equal(1, Count("ocheck", "checkno = '" & mvTag & "'"))
            Assert.Contains("cmdEXEC_Click", File.ReadAllText(gERRFile))

            frm.TabPage.SelectedIndex = 1
            frm.txtDateB.Text = "no date"
            frm.txtDateE.Text = "2005/05/05"
            frm.cmdGenDDfiles.PerformClick()
            Assert.Contains("cmdGenDDfiles_Click", frm.lblMsg.Text)
            ' After the failed export the form is still enabled.
            Assert.True(frm.Enabled)

            ' Begin after end is refused with the same message by both the export and the repair.
            ' The label is cleared in between so the second message comes from the repair itself.
            frm.txtDateB.Text = "2005/05/06"
            frm.cmdGenDDfiles.PerformClick()
            Assert.Equal("結束日期比開始日期大", frm.lblMsg.Text)
            frm.lblMsg.Text = ""
            frm.cmdUpdOrderHAmt.PerformClick()
            Assert.Equal("結束日期比開始日期大", frm.lblMsg.Text)
        End Using
        Assert.False(File.Exists(lsFile))
    End Sub

    <Fact>
    Public Sub WithNoInvETable_ThePurgesLeaveItOutAndGoOn()
        AddCheck("", mvTag & "N")
        AddCheck("2001/01/01", mvTag & "O")
        ' The table is renamed away so the purges meet a database without it. The lowered name is
        ' what an unquoted name becomes on PostgreSQL, and both renames use it so the Finally
        ' block finds the table.
        Exec("ALTER TABLE inve RENAME TO inve_" & mvTag.ToLower())
        Try
            Using frm As fmAP012 = OpenForm(), dlg As New Dialogs()
                frm.txtProcDate.Text = "2001/01/02"
                frm.cmdEXEC.PerformClick()
                Assert.Equal(0, Count("ocheck", "checkno = '" & mvTag & "O'"))
                Assert.Equal("清檔作業完成.", frm.lblMsg.Text)

                dlg.Answer(Of frmSure)(Sub(f) f.cmdYes.PerformClick())
                dlg.Answer(Of frmSure)(Sub(f) f.cmdYes.PerformClick())
                frm.cmdDelCurrent.PerformClick()
                Assert.Equal(0, dlg.Pending)
                Assert.Equal(0, Count("ocheck", "checkno = '" & mvTag & "N'"))
                ' The last message leads with the business day written as YYYYMMDD.
                Assert.StartsWith(FormatFS(CVDate(gOPDate), "YYYYMMDD") & "當日編號檔清除筆數:", frm.lblMsg.Text)
            End Using
        Finally
            ' Put back even when an assertion fails, since the other tests need inve.
            Exec("ALTER TABLE inve_" & mvTag.ToLower() & " RENAME TO inve")
        End Try
    End Sub

    <Fact>
    Public Sub RangeDates_PickedOnTheCalendar()
        Using frm As fmAP012 = OpenForm(), dlg As New Dialogs()
            ' Each answer is registered just before the double-click that opens its date dialog.
            dlg.Answer(Of frmDate)(Sub(f)
                                       f.calDate.SetDate(New Date(2005, 5, 5))
                                       f.cmdOK.PerformClick()
                                   End Sub)
            DoubleClick(frm.txtDateB)
            ' Cancel must leave the end date at its default, yesterday.
            dlg.Answer(Of frmDate)(Sub(f) f.cmdCancel.PerformClick())
            DoubleClick(frm.txtDateE)
            Assert.Equal(0, dlg.Pending)
            Assert.Equal("2005/05/05", frm.txtDateB.Text)
            Assert.Equal(FormatFS(Today.AddDays(-1), gCalendar), frm.txtDateE.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Logs_OpenInTheViewer_AMissingFileIsSaid()
        Using frm As fmAP012 = OpenForm()
            ' Double-clicking the date label opens the log in a text viewer. The last open form of
            ' that name is the one just opened.
            DoubleClick(frm.lblDate)
            Dim loView As Form = Application.OpenForms.Cast(Of Form)().Last(Function(f) f.Name = "frmTxtView")
            Try
                Assert.Contains("AP012: U.200322", loView.Controls("txtView").Text)
            Finally
                ' Closed in Finally so the viewer does not stay open if the assertion fails.
                loView.Close()
            End Try
            ' Points the error log at a file that does not exist in the scratch folder.
            gERRFile = Path.Combine(mvDir, "none.ERR")
            DoubleClick(frm.lblMode)
            Assert.Equal("沒找到檔案:" & gERRFile, frm.lblMsg.Text)
        End Using
    End Sub

End Class
