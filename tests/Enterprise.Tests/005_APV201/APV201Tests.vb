Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports bkLib
Imports fpsGlobal
Imports Npgsql
Imports Xunit
Imports APV201

''' <summary>
''' 005_APV201, member batch work (fmAPV201): each job driven through the form on members, checks and
''' point history the test makes (member numbers of its own, checks in a period no other test uses),
''' then the rules the jobs rest on.
''' </summary>
Public Class APV201Tests
    Implements IDisposable

    ''' <summary>
    ''' Every member number, check number and the temp folder start with this tag, and Dispose
    ''' deletes rows by matching it as a prefix, so any row a test inserts must carry it or it will
    ''' outlive the test.
    ''' </summary>
    Private ReadOnly msTag As String = UniqueTag("V")
    ''' <summary>
    ''' Holds everything the form writes for this test: the log, the error log, exported files and
    ''' the ReportUp.html that Report parses.
    ''' </summary>
    Private ReadOnly msDir As String
    ''' <summary>
    ''' The period all check days are counted from: checks fall on mdBase+1 to +4 and +40, and the
    ''' tests' periods run from mdBase to mdBase+10.
    ''' </summary>
    Private ReadOnly mdBase As Date
    ''' <summary>
    ''' Set by OpenForm, and directly by the startup test; Click, Listed and GridRow all act on
    ''' whatever form it holds.
    ''' </summary>
    Private mvForm As fmAPV201

    ''' <summary>
    ''' The shared globals are set here, before any test opens a form, so each form of a test sees
    ''' this test's folder, formats and user.
    ''' </summary>
    Public Sub New()
        TestDb.EnsureOpen()
        ' Grid and field texts are compared as strings such as "4000" and "1990/03/15", so number
        ' and date formatting must not depend on the machine's culture.
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        msDir = Path.Combine(Path.GetTempPath(), msTag)
        Directory.CreateDirectory(msDir)
        gWorkDir = msDir
        gLOGFile = Path.Combine(msDir, "APV201.LOG")
        gERRFile = Path.Combine(msDir, "APV201.ERR")
        gCalendar = "yyyy/MM/dd"
        gAmtFmt = "#,##0"
        gUserID = "U01"
        gGetDate = "now()"
        ' Next(0, 800) gives 0 to 799, so the year is 2100 to 2899, and the added 0 to 299 days
        ' keep the start inside that year; for example 2345 and 40 days give 2345/02/10.
        mdBase = New Date(2100 + New Random().Next(0, 800), 1, 1).AddDays(New Random().Next(0, 300))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList takes a snapshot, because disposing a form removes it from Application.OpenForms
        ' while the loop walks it.
        For Each lf As Form In Application.OpenForms.Cast(Of Form)().ToList()
            ' This covers the program's own forms and the text viewer that the log test opens.
            If lf.GetType().Namespace = "APV201" OrElse lf.Name = "frmTxtView" Then lf.Dispose()
        Next
        ' Check and point rows are keyed by vipno and member rows by custno, and all of them begin
        ' with the tag.
        For Each ls As String In {"ocheck", "vippointi"}
            Query("DELETE FROM " & ls & " WHERE vipno LIKE @p0", msTag & "%")
        Next
        Query("DELETE FROM cust WHERE custno LIKE @p0", msTag & "%")
        ' Removing the folder can fail with an IOException while a file in it is still open; the
        ' error is dropped so teardown still ends.
        Try
            Directory.Delete(msDir, True)
        Catch ex As IOException
        End Try
    End Sub

    Private Shared Function Fmt(ByVal pd As Date) As String
        Return pd.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Turns a short member name into its stored number, for example "A" becomes the tag followed
    ''' by "A"; because "X" sorts after A, B and C, a range starting at tag &amp; "X" lists none of
    ''' them.
    ''' </summary>
    Private Function No(ByVal psName As String) As String
        Return msTag & psName
    End Function

    ''' <summary>
    ''' Phone 02-1, discount 5, first date 2020/01/02 and expiry 2030/12/31 are the same for every
    ''' member; the query tests read them back from grid columns 7 and 8 and filter on discount 5.
    ''' </summary>
    Private Sub AddCust(ByVal psName As String, ByVal psCustName As String, ByVal pdBirth As Date, ByVal psMobile As String,
                        ByVal piPoint As Integer, Optional ByVal psRemark As String = "", Optional ByVal psMark As String = "")
        Query("INSERT INTO cust (custno, custname, birthdate, tel1, mobile, discrate, tpoint, firstdate, goodthru, remark, custmark) " &
              "VALUES (@p0, @p1, @p2, '02-1', @p3, 5, @p4, @p5, @p6, @p7, @p8)",
              No(psName), psCustName, pdBirth, psMobile, piPoint, New Date(2020, 1, 2), New Date(2030, 12, 31), psRemark, psMark)
    End Sub

    ''' <summary>
    ''' Opening and check dates both take mdBase+piDay, and the check number is tag, day and name,
    ''' so it is unique per member and day: A's check on day 3 gets tag &amp; "3A".
    ''' </summary>
    Private Sub AddCheck(ByVal psName As String, ByVal piDay As Integer, ByVal pnAmt As Decimal, Optional ByVal psStore As String = "S01")
        Query("INSERT INTO ocheck (storeid, opdate, checkdate, checkno, checkamt, vipno) VALUES (@p0, @p1, @p1, @p2, @p3, @p4)",
              psStore, mdBase.AddDays(piDay), msTag & piDay & psName, pnAmt, No(psName))
    End Sub

    ''' <summary>
    ''' Members A (born in March, remark "VIP", 120 points, two checks of 1500 and 2500 in the period),
    ''' B (born in July, 30 points, checks of 800 at S02 and 300 at S01) and C (no mobile, no checks).
    ''' </summary>
    Private Sub MakeData()
        AddCust("A", "王小明", New Date(1990, 3, 15), "0912000001", 120, "VIP gold", "A1")
        AddCust("B", "李小華", New Date(1985, 7, 2), "0912000002", 30)
        ' C's birthday is also in March, so the month filter "03" matches both A and C.
        AddCust("C", "陳大文", New Date(1979, 3, 30), "", 0)
        AddCheck("A", 1, 1500)
        AddCheck("A", 3, 2500)
        AddCheck("B", 2, 800, "S02")
        AddCheck("B", 4, 300)
        ' This check lies outside every period the tests set, so it only counts when no period is
        ' given; A then has 3 checks totalling 4999.
        AddCheck("A", 40, 999)
    End Sub

    ''' <summary>
    ''' Show followed by DoEvents lets the form finish loading before its fields are filled; the
    ''' member range tag to tag &amp; "Z" limits every list to this test's members.
    ''' </summary>
    Private Function OpenForm() As fmAPV201
        mvForm = New fmAPV201()
        mvForm.Show()
        Application.DoEvents()
        mvForm.txtCustNOB.Text = msTag
        mvForm.txtCustNOE.Text = msTag & "Z"
        Return mvForm
    End Function

    ''' <summary>Opens the form and lists the test's members (with the period when pbPeriod).</summary>
    Private Sub List(Optional ByVal pbPeriod As Boolean = False)
        OpenForm()
        If pbPeriod Then
            mvForm.txtLastDateB.Text = Fmt(mdBase)
            mvForm.txtLastDateE.Text = Fmt(mdBase.AddDays(10))
        End If
        Click(mvForm.cmdQuery)
    End Sub

    ''' <summary>Clicks a button of the filter page, which a query leaves for the list page.</summary>
    Private Sub Click(ByVal poButton As Button)
        ' A query switches the form to the list page. A button on an unselected tab is not
        ' visible, and PerformClick does nothing on a control that cannot be selected, so the
        ' filter page is brought back first.
        mvForm.TabPage.SelectedIndex = 0
        Application.DoEvents()
        poButton.PerformClick()
    End Sub

    ''' <summary>The first cells of the grid's data rows.</summary>
    Private Function Listed() As List(Of String)
        ' Row 0 holds the captions, so data rows run from 1 to Rows-1; with only the caption row,
        ' Range(1, 0) is empty and the list is empty.
        Return Enumerable.Range(1, mvForm.fgList.Rows - 1).Select(Function(r) CStr(mvForm.fgList(r, 0))).ToList()
    End Function

    Private Function GridRow(ByVal psName As String) As Integer
        ' The list index plus one is the grid row; an absent member gives -1 + 1 = 0, which is the
        ' caption row.
        Return Listed().IndexOf(No(psName)) + 1
    End Function

    Private Function CustField(ByVal psName As String, ByVal psField As String) As String
        ' Only the first column of the first row is read, and the tests compare it as text:
        ' "15.00" for a discount and "" for an unset update date.
        Return Query("SELECT " & psField & " FROM cust WHERE custno = @p0", No(psName))(0)(0)
    End Function

    ''' <summary>The point history of a member: item type, points, remark, date, oldest first.</summary>
    Private Function History(ByVal psName As String) As List(Of String)
        ' Ordering by rno keeps the entries in the order they were written, so a reversal is
        ' followed by its settlement. Each entry is joined as type|points|remark|date|member name.
        Return Query("SELECT itemtype, point, remark, transdate, vipname FROM vippointi WHERE vipno = @p0 ORDER BY rno", No(psName)) _
            .Select(Function(r) r(0) & "|" & r(1) & "|" & r(2) & "|" & CDate(r(3)).ToString("yyyy/MM/dd") & "|" & r(4)).ToList()
    End Function

    ''' <summary>
    ''' The numeric keypad and the alphanumeric box are different types with the same fields, so
    ''' each needs its own overload.
    ''' </summary>
    Private Shared Sub Key(ByVal f As frmNumKey, ByVal psValue As String)
        f.txtValue.Text = psValue
        f.cmdOK.PerformClick()
    End Sub

    Private Shared Sub Key(ByVal f As frmANumKey, ByVal psValue As String)
        f.txtValue.Text = psValue
        f.cmdOK.PerformClick()
    End Sub

    ''' <summary>Answers the amount keypad and the reason box of a point job.</summary>
    Private Shared Sub PointJob(ByVal poButton As Button, ByVal psPoints As String, ByVal psReason As String)
        ' Both answers are registered before the click, since the keypad and the reason box open
        ' while PerformClick runs; a Pending of 0 proves both dialogs were actually asked.
        Using dlg As New Dialogs()
            dlg.Answer(Of frmNumKey)(Sub(f) Key(f, psPoints))
            dlg.Answer(Of frmANumKey)(Sub(f) Key(f, psReason))
            poButton.PerformClick()
            Assert.Equal(0, dlg.Pending)
        End Using
    End Sub

    Private Shared Sub Raise(ByVal poCtl As Control, ByVal psMethod As String)
        ' The protected Control.OnXxx method is invoked through reflection, so the form's handlers
        ' run as if the user had acted, and DoEvents then handles whatever those handlers queued.
        GetType(Control).GetMethod(psMethod, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(poCtl, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>Answers the save dialog with a file of the test's folder; the name it gives back.</summary>
    Private Function SaveAs(ByVal dlg As Dialogs, ByVal psName As String) As String
        Dim ls As String = Path.Combine(msDir, psName)
        dlg.Answer("DialogForm", Sub(f)
                                     ' The combo box is found by the default file name the program
                                     ' suggests, so psName must equal that default; its text is
                                     ' then replaced with the full path in the test folder.
                                     Dim lo As ComboBox = f.Controls.OfType(Of ComboBox)().First(Function(c) c.Text = psName)
                                     lo.Text = ls
                                     ' Mono's dialog asks its own question on an existing file; the program asks its own after it.
                                     NoOverwritePrompt(f)
                                     CType(f.AcceptButton, Button).PerformClick()
                                 End Sub)
        Return ls
    End Function

    Private Shared Sub NoOverwritePrompt(ByVal f As Form)
        ' Walks from the dialog form's own type up through its base types, because a
        ' SaveFileDialog field declared privately on a base type is not returned by GetFields on
        ' the derived type.
        Dim lt As Type = f.GetType()
        Do While lt IsNot Nothing
            For Each lf As Reflection.FieldInfo In lt.GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public)
                Dim lo As SaveFileDialog = TryCast(lf.GetValue(f), SaveFileDialog)
                If lo IsNot Nothing Then lo.OverwritePrompt = False
            Next
            lt = lt.BaseType
        Loop
    End Sub

    ''' <summary>The lines of the report last printed (ReportUp.html): a paragraph's text, or a table row's cells joined by "|".</summary>
    Private Function Report() As List(Of String)
        ' Without Singleline, "." does not cross line breaks, so each paragraph and table row must
        ' sit on one line of the file to be matched; paragraphs and rows come back in document
        ' order.
        Dim ls As String = File.ReadAllText(Path.Combine(msDir, "ReportUp.html"))
        Return Text.RegularExpressions.Regex.Matches(ls, "<p[^>]*>(.*?)</p>|<tr>(.*?)</tr>").Cast(Of Text.RegularExpressions.Match)().
            Select(Function(m) If(m.Groups(1).Success, m.Groups(1).Value, String.Join("|", Text.RegularExpressions.Regex.Matches(m.Groups(2).Value, "<t[dh][^>]*>(.*?)</t[dh]>").
            Cast(Of Text.RegularExpressions.Match)().Select(Function(c) c.Groups(1).Value)))).ToList()
    End Function

    <Fact>
    Public Sub Start_OpensTheMainFormOnTheDatabase()
        Dim lsOld As String = Environment.CurrentDirectory
        Try
            ' The ini supplies the connection string, the date format and a user ID equal to the
            ' tag, which lblMode is later expected to show.
            File.WriteAllText(Path.Combine(msDir, "APV201.ini"), "[PARAM]" & vbCrLf & "GCNT=" & TestDb.CntStr & vbCrLf &
                              "Calendar=yyyy/MM/dd" & vbCrLf & "UserID=" & msTag & vbCrLf)
            ' The ini is written to the test folder, and startup runs with that folder as the
            ' current directory.
            Environment.CurrentDirectory = msDir
            Dim lo As New APV201.My.MyApplication()
            ' OnStartup is protected, so it is invoked through reflection with an empty command
            ' line, running startup without starting a message loop.
            GetType(ApplicationServices.WindowsFormsApplicationBase).GetMethod("OnStartup", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic) _
                .Invoke(lo, {New ApplicationServices.StartupEventArgs(New ObjectModel.ReadOnlyCollection(Of String)(New String() {}))})
            Assert.True(goFC.IsOpen)
            mvForm = New fmAPV201()
            mvForm.Show()
            Assert.Equal("APV201", mvForm.Text)
            Assert.Equal("客戶資料分析報表", mvForm.lblTitle.Text)
            Assert.Equal(msTag, mvForm.lblMode.Text)
            Assert.Equal(Format(Now, "yyyy/MM/dd"), mvForm.lblDate.Text)
            ' The grid starts with its 20 captions and no member; the bonus tabs are hidden.
            Assert.Equal(20, mvForm.fgList.Cols)
            Assert.Equal(1, mvForm.fgList.Rows)
            Assert.Equal("地址2", mvForm.fgList(0, 19))
            Assert.Equal(0, mvForm.TabPage.SelectedIndex)
            Assert.False(mvForm.TabPage.TabPages(2).TabVisible)
            Assert.Contains("APV201: U.220929", File.ReadAllText(Path.Combine(msDir, "APV201.LOG")))
        Finally
            Environment.CurrentDirectory = lsOld
            ' The current directory is restored and the shared test connection is reopened, so
            ' later tests do not depend on what startup did to either.
            TestDb.EnsureOpen()
        End Try
    End Sub

    <Fact>
    Public Sub Query_ListsMembersWithTheirSpendingInThePeriod()
        MakeData()
        List(True)
        ' C has no check in the period, so the period filter drops it; A's check after the period is not counted.
        Assert.Equal({No("A"), No("B")}, Listed())
        Assert.Equal(1, mvForm.TabPage.SelectedIndex)
        Dim r As Integer = GridRow("A")
        Assert.Equal("王小明", mvForm.fgList(r, 1))
        Assert.Equal("1990/03/15", mvForm.fgList(r, 2))
        Assert.Equal("4000", mvForm.fgList(r, 4))
        Assert.Equal(Fmt(mdBase.AddDays(3)), mvForm.fgList(r, 6))
        Assert.Equal("2020/01/02", mvForm.fgList(r, 7))
        Assert.Equal("2030/12/31", mvForm.fgList(r, 8))
        Assert.Equal("0912000001", mvForm.fgList(r, 9))
        Assert.Equal("120", mvForm.fgList(r, 15))
        Assert.Equal("1100", mvForm.fgList(GridRow("B"), 4))
        Assert.Equal("資料筆數:2", mvForm.lblMsg.Text)
    End Sub

    <Fact>
    Public Sub Query_AmountCountAndStoreBoundsAreInclusive()
        MakeData()
        OpenForm()
        ' Without a period every member is listed, C with no checks too.
        Click(mvForm.cmdQuery)
        ' Without a period the day-40 check counts, giving A 3 checks and 4999 in total, while B
        ' has 2 checks and 1100.
        Assert.Equal({No("A"), No("B"), No("C")}, Listed())
        mvForm.txtTotalAmtB.Text = "1100"
        mvForm.txtTotalAmtE.Text = "1100"
        Click(mvForm.cmdQuery)
        ' Only B's 1100 equals both bounds, which shows that both bounds are inclusive.
        Assert.Equal({No("B")}, Listed())
        mvForm.txtTotalAmtB.Text = "0"
        mvForm.txtTotalAmtE.Text = ""
        mvForm.txtCountCheck.Text = "3"
        mvForm.txtCountCheckMax.Text = "3"
        Click(mvForm.cmdQuery)
        ' Only A has 3 checks; blanking the upper amount bound removes it, while the lower bound
        ' of 0 still admits every total.
        Assert.Equal({No("A")}, Listed())
        ' A store lists only members with checks there, and counts only those checks.
        mvForm.txtCountCheck.Text = ""
        mvForm.txtCountCheckMax.Text = ""
        mvForm.txtStoreID.Text = "S02"
        Click(mvForm.cmdQuery)
        Assert.Equal({No("B")}, Listed())
        Assert.Equal("800", mvForm.fgList(1, 4))
    End Sub

    <Fact>
    Public Sub Query_MemberFilters()
        MakeData()
        OpenForm()
        ' The birthday month runs month() on the database.
        mvForm.txtBirthday.Text = "03"
        Click(mvForm.cmdQuery)
        Assert.Equal({No("A"), No("C")}, Listed())
        mvForm.txtRemark.Text = "VIP"
        mvForm.txtCustMark.Text = "A1"
        mvForm.txtDiscRate.Text = "5"
        mvForm.txtGoodThruB.Text = "2030/12/31"
        mvForm.txtGoodThruE.Text = "2030/12/31"
        Click(mvForm.cmdQuery)
        Assert.Equal({No("A")}, Listed())
        ' A's mark is "A1", so the mark "A" matching nobody shows that the mark is compared whole,
        ' not as a prefix.
        mvForm.txtCustMark.Text = "A"
        Click(mvForm.cmdQuery)
        Assert.Empty(Listed())
        Assert.Equal("資料筆數:0", mvForm.lblMsg.Text)
        Assert.False(File.Exists(gERRFile))
    End Sub

    <Fact>
    Public Sub Print_MemberSpendingReport()
        MakeData()
        ' Three gift rows are inserted for A, with remarks tag & "S1" twice and tag & "S2" once;
        ' the report's gift section groups them as 2 and 1, total 3.
        Query("INSERT INTO vippointi (vipno, vipname, itemtype, transdate, point, remark) VALUES (@p0, 'x', '會員贈品', @p1, 0, @p2), (@p0, 'x', '會員贈品', @p1, 0, @p2), (@p0, 'x', '會員贈品', @p1, 0, @p3)",
              No("A"), mdBase.AddDays(2), msTag & "S1", msTag & "S2")
        OpenForm()
        mvForm.txtLastDateB.Text = Fmt(mdBase)
        mvForm.txtLastDateE.Text = Fmt(mdBase.AddDays(10))
        Click(mvForm.cmdPrint4)
        Dim lv As List(Of String) = Report()
        Assert.Equal("會員消費統計表", lv(1))
        Assert.Contains("期間:" & Fmt(mdBase) & "-" & Fmt(mdBase.AddDays(10)), lv)
        Dim liHead As Integer = lv.IndexOf("編號|客戶|次數|金額")
        ' The order of the two members is not fixed, so both rows are sorted before comparing. The
        ' totals are 2 + 2 = 4 checks and 4000 + 1100 = 5100.
        Assert.Equal({No("A") & "|王小明|2|4,000", No("B") & "|李小華|2|1,100"}, lv.Skip(liHead + 1).Take(2).OrderBy(Function(x) x))
        Assert.Equal("合計||4|5,100", lv(liHead + 3))
        Dim liGift As Integer = lv.IndexOf("店別|總數")
        Assert.Equal({msTag & "S1|2", msTag & "S2|1", "合計|3"}, lv.Skip(liGift + 1).Take(3))
        ' After printing, the main form must be enabled again, and the preview window must be
        ' shown.
        Assert.True(mvForm.Enabled)
        Assert.True(Application.OpenForms.OfType(Of frmVSPBlank)().Any(Function(f) f.Visible))
    End Sub

    <Fact>
    Public Sub Print_TypeFilterLeavesOutOtherMembers()
        MakeData()
        OpenForm()
        mvForm.txtLastDateB.Text = Fmt(mdBase)
        mvForm.txtLastDateE.Text = Fmt(mdBase.AddDays(10))
        mvForm.txtCustType.Text = "A"
        ' B's 1100 would pass this amount bound, so B's absence comes from the type filter.
        mvForm.txtTotalAmtB.Text = "1000"
        Click(mvForm.cmdPrint4)
        Dim lv As List(Of String) = Report()
        Assert.Contains("客戶別:A", lv)
        Dim liHead As Integer = lv.IndexOf("編號|客戶|次數|金額")
        Assert.Equal({No("A") & "|王小明|2|4,000", "合計||2|4,000"}, lv.Skip(liHead + 1).Take(2))
    End Sub

    <Fact>
    Public Sub DiscRate_SetOnEveryListedMember()
        MakeData()
        ' C has no check in the period and is not listed, which is why its discount stays at 5.
        List(True)
        Using dlg As New Dialogs()
            dlg.Answer(Of frmNumKey)(Sub(f) Key(f, "15"))
            mvForm.cmdUpdateDiscRate.PerformClick()
            Assert.Equal(0, dlg.Pending)
        End Using
        Assert.Equal("15.00", CustField("A", "discrate"))
        Assert.Equal("15.00", CustField("B", "discrate"))
        Assert.Equal("5.00", CustField("C", "discrate"))
        Assert.NotEqual("", CustField("A", "upddate"))
        Assert.Equal("15", CStr(mvForm.fgList(1, 11)))
    End Sub

    <Fact>
    Public Sub DiscRate_OutOfRangeOrBlankChangesNothing()
        MakeData()
        List()
        Using dlg As New Dialogs()
            ' 100 is rejected with a message; the second click then gets a blank entry, which
            ' closes without any message.
            dlg.Answer(Of frmNumKey)(Sub(f) Key(f, "100"))
            dlg.Answer(Of frmMsg)(Sub(f)
                                      Assert.Equal("設定值錯誤", f.lblText.Text)
                                      f.cmdOK.PerformClick()
                                  End Sub)
            mvForm.cmdUpdateDiscRate.PerformClick()
            dlg.Answer(Of frmNumKey)(Sub(f) Key(f, ""))
            mvForm.cmdUpdateDiscRate.PerformClick()
            Assert.Equal(0, dlg.Pending)
        End Using
        Assert.Equal("5.00", CustField("A", "discrate"))
        ' Neither try touches a member, so the update date stays empty.
        Assert.Equal("", CustField("A", "upddate"))
    End Sub

    <Fact>
    Public Sub GoodThru_SetOnEveryListedMember()
        MakeData()
        ' No period is set here, so all three members are listed and all three receive the new
        ' expiry date.
        List()
        Using dlg As New Dialogs()
            dlg.Answer(Of frmDate)(Sub(f)
                                       f.calDate.SetDate(New Date(2031, 6, 30))
                                       f.cmdOK.PerformClick()
                                   End Sub)
            mvForm.cmdUpdateGoodThru.PerformClick()
            Assert.Equal(0, dlg.Pending)
        End Using
        For Each ls As String In {"A", "B", "C"}
            Assert.Equal("2031-06-30", CDate(CustField(ls, "goodthru")).ToString("yyyy-MM-dd"))
        Next
        Assert.Equal("2031/06/30", mvForm.fgList(1, 8))
        Assert.Equal("客戶的有效期限修改完成", mvForm.lblMsg.Text)
    End Sub

    <Fact>
    Public Sub PointDeduct_NeverBelowTheBalance()
        MakeData()
        List(True)
        ' The deduction is capped at each balance: A goes from 120 to 70, while B has only 30,
        ' loses 30 and ends at 0.
        PointJob(mvForm.cmdPointDeduct, "50", "expired")
        Dim lsToday As String = Fmt(Today)
        ' A had 120 and loses 50; B had only 30 and loses those.
        Assert.Equal({"批次扣點|-50|expired|" & lsToday & "|王小明"}, History("A"))
        Assert.Equal({"批次扣點|-30|expired|" & lsToday & "|李小華"}, History("B"))
        Assert.Equal("70", CustField("A", "tpoint"))
        Assert.Equal("0", CustField("B", "tpoint"))
        Assert.Equal("70", CStr(mvForm.fgList(GridRow("A"), 15)))
        Assert.Empty(History("C"))
    End Sub

    <Fact>
    Public Sub PointAdd_OnEveryListedMember()
        MakeData()
        List(True)
        ' 25 points are added to each listed member: A goes from 120 to 145 and B from 30 to 55.
        PointJob(mvForm.cmdPointAdd, "25", "bonus")
        Assert.Equal({"批次新增|25|bonus|" & Fmt(Today) & "|王小明"}, History("A"))
        Assert.Equal("145", CustField("A", "tpoint"))
        Assert.Equal("55", CustField("B", "tpoint"))
        Assert.Equal("55", CStr(mvForm.fgList(GridRow("B"), 15)))
    End Sub

    <Fact>
    Public Sub PointSet_ReversesTheHistoryThenSettles()
        MakeData()
        ' A gets one earlier history entry of 120 points, which the set job first reverses with
        ' -120 before writing the settlement of 40.
        Query("INSERT INTO vippointi (vipno, vipname, itemtype, transdate, point) VALUES (@p0, '王小明', '消費', @p1, 120)", No("A"), mdBase)
        List()
        PointJob(mvForm.cmdPointSet, "40", "reset")
        Dim lsToday As String = Fmt(Today)
        Assert.Equal({"消費|120||" & Fmt(mdBase) & "|王小明", "沖正點數|-120|reset|" & lsToday & "|王小明", "結算|40|reset|" & lsToday & "|王小明"}, History("A"))
        ' B has no history, so only the settlement is written.
        Assert.Equal({"結算|40|reset|" & lsToday & "|李小華"}, History("B"))
        For Each ls As String In {"A", "B", "C"}
            Assert.Equal("40", CustField(ls, "tpoint"))
        Next
        Assert.Equal("40", CStr(mvForm.fgList(GridRow("C"), 15)))
    End Sub

    <Fact>
    Public Sub PointJobs_ZeroOrCancelChangesNothing()
        MakeData()
        List()
        ' Three jobs are tried: a zero amount, a non-numeric amount, and a cancelled reason box
        ' after a valid amount. Each must stop before any point or history row is written.
        Using dlg As New Dialogs()
            dlg.Answer(Of frmNumKey)(Sub(f) Key(f, "0"))
            mvForm.cmdPointDeduct.PerformClick()
            dlg.Answer(Of frmNumKey)(Sub(f) Key(f, "abc"))
            mvForm.cmdPointAdd.PerformClick()
            dlg.Answer(Of frmNumKey)(Sub(f) Key(f, "10"))
            dlg.Answer(Of frmANumKey)(Sub(f) f.cmdCancel.PerformClick())
            mvForm.cmdPointSet.PerformClick()
            Assert.Equal(0, dlg.Pending)
        End Using
        Assert.Empty(History("A"))
        Assert.Equal("120", CustField("A", "tpoint"))
    End Sub

    <Fact>
    Public Sub BatchJobs_DoNothingWithNoMemberListed()
        MakeData()
        OpenForm()
        ' The range start tag & "X" sorts after A, B and C, so the query lists no member.
        mvForm.txtCustNOB.Text = msTag & "X"
        Click(mvForm.cmdQuery)
        Assert.Equal(1, mvForm.fgList.Rows)
        ' No dialog is asked for: an unanswered one would fail the test.
        Using dlg As New Dialogs()
            For Each lo As Button In {mvForm.cmdUpdateDiscRate, mvForm.cmdUpdateGoodThru, mvForm.cmdPointDeduct, mvForm.cmdPointAdd, mvForm.cmdPointSet}
                lo.PerformClick()
            Next
        End Using
        Assert.Equal("", CustField("A", "upddate"))
        Assert.Empty(History("A"))
    End Sub

    <Fact>
    Public Sub ExportMobile_WritesTheListedNumbers()
        MakeData()
        List()
        Dim ls As String
        Using dlg As New Dialogs()
            ls = SaveAs(dlg, "Mobile.txt")
            mvForm.cmdExportMobile.PerformClick()
            Assert.Equal(0, dlg.Pending)
        End Using
        ' C has no mobile number and is left out.
        Assert.Equal({"0912000001", "0912000002"}, File.ReadAllLines(ls))
        Assert.Equal("轉出手機號碼檔:" & ls, mvForm.lblMsg.Text)
    End Sub

    <Fact>
    Public Sub ExportMobile_OverwriteRefusedKeepsTheFile()
        MakeData()
        List()
        ' A file with the suggested name already exists, so the program asks its own overwrite
        ' question, which is answered No.
        File.WriteAllText(Path.Combine(msDir, "Mobile.txt"), "old")
        Using dlg As New Dialogs()
            SaveAs(dlg, "Mobile.txt")
            dlg.Answer(Of frmSure)(Sub(f) f.cmdNo.PerformClick())
            mvForm.cmdExportMobile.PerformClick()
            Assert.Equal(0, dlg.Pending)
        End Using
        Assert.Equal("old", File.ReadAllText(Path.Combine(msDir, "Mobile.txt")))
    End Sub

    <Fact>
    Public Sub Save_WritesTheGridToExcel()
        MakeData()
        List(True)
        Dim ls As String
        Using dlg As New Dialogs()
            ls = SaveAs(dlg, "Cust.XLS")
            mvForm.cmdSave.PerformClick()
            Assert.Equal(0, dlg.Pending)
        End Using
        ' The file is read as a binary XLS workbook with NPOI. Row 0 holds the captions, and
        ' LastRowNum is zero-based, so 2 means the captions plus A and B.
        Using lf As New FileStream(ls, FileMode.Open, FileAccess.Read)
            Dim lo As New NPOI.HSSF.UserModel.HSSFWorkbook(lf)
            Dim lsh = lo.GetSheetAt(0)
            Assert.Equal("編號", lsh.GetRow(0).GetCell(0).ToString())
            Assert.Equal("地址2", lsh.GetRow(0).GetCell(19).ToString())
            Assert.Equal(No("A"), lsh.GetRow(1).GetCell(0).ToString())
            Assert.Equal("4000", lsh.GetRow(1).GetCell(4).ToString())
            Assert.Equal(No("B"), lsh.GetRow(2).GetCell(0).ToString())
            Assert.Equal(2, lsh.LastRowNum)
        End Using
    End Sub

    <Fact>
    Public Sub DatePickers_FillTheirBoxes()
        OpenForm()
        Dim loBoxes As TextBox() = {mvForm.txtGoodThruB, mvForm.txtGoodThruE, mvForm.txtIsuDateB, mvForm.txtIsuDateE, mvForm.txtLastDateB, mvForm.txtLastDateE}
        Using dlg As New Dialogs()
            For i As Integer = 0 To loBoxes.Length - 1
                ' ld is declared inside the loop, so each handler captures its own date: box i
                ' gets mdBase+i.
                Dim ld As Date = mdBase.AddDays(i)
                dlg.Answer(Of frmDate)(Sub(f)
                                           f.calDate.SetDate(ld)
                                           f.cmdOK.PerformClick()
                                       End Sub)
                Raise(loBoxes(i), "OnDoubleClick")
                Assert.Equal(Fmt(ld), loBoxes(i).Text)
            Next
            ' Cancel leaves the box as it was.
            dlg.Answer(Of frmDate)(Sub(f) f.cmdCancel.PerformClick())
            ' txtLastDateE got mdBase+5 in the loop, and the cancelled picker must leave that
            ' value in place.
            Raise(mvForm.txtLastDateE, "OnDoubleClick")
            Assert.Equal(0, dlg.Pending)
        End Using
        Assert.Equal(Fmt(mdBase.AddDays(5)), mvForm.txtLastDateE.Text)
    End Sub

    <Fact>
    Public Sub Logs_OpenTheLogAndTheErrorLog()
        OpenForm()
        ' Double-clicking the date label opens the log in the text viewer, and double-clicking the
        ' mode label opens the error log.
        Raise(mvForm.lblDate, "OnDoubleClick")
        Dim lo As Form = Application.OpenForms("frmTxtView")
        Assert.Contains("APV201: U.220929", lo.Controls("txtView").Text)
        lo.Close()
        ' No error log yet: the status line says so.
        Raise(mvForm.lblMode, "OnDoubleClick")
        Assert.Equal("沒找到檔案:" & gERRFile, mvForm.lblMsg.Text)
        ' Once an error log exists, the same double-click opens it instead of reporting that no
        ' file was found.
        File.WriteAllText(gERRFile, "an error")
        Raise(mvForm.lblMode, "OnDoubleClick")
        Assert.Equal("an error", Application.OpenForms("frmTxtView").Controls("txtView").Text)
    End Sub

End Class
