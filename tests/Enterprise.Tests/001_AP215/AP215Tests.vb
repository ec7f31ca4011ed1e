Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports bkLib
Imports fpsGlobal
Imports Npgsql
Imports Xunit
Imports AP215

''' <summary>
''' 001_AP215, the stock count (fmAP215): each job driven through the form on materials, receipts
''' and sales the test makes, in a period of its own, then the rules the jobs rest on.
''' </summary>
Public Class AP215Tests
    Implements IDisposable

    ''' <summary>
    ''' The tag is used as the temporary folder name, the store ID, the material type and the prefix
    ''' of every material name. This keeps each test's rows apart from those of other tests in the
    ''' shared database.
    ''' </summary>
    Private ReadOnly msTag As String = UniqueTag("P")
    Private ReadOnly msDir As String
    ''' <summary>
    ''' The start of the period this instance owns. msBB is the opening date, msSC the count date
    ''' four days later, and gOPDate the business day ten days after it.
    ''' </summary>
    Private ReadOnly mdBase As Date
    Private ReadOnly msBB As String, msSC As String
    ''' <summary>
    ''' Set only by OpenForm. GridRow, Cell, RunExec and Report all read the form through this
    ''' field, so each test must open the form before using them.
    ''' </summary>
    Private mvForm As fmAP215

    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test gets its own tag, folder, globals
    ''' and period.
    ''' </summary>
    Public Sub New()
        TestDb.EnsureOpen()
        ' With the invariant culture, dates and numbers are written and parsed the same way on
        ' every machine, so the text the form shows matches Fmt and the figures in the report.
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        msDir = Path.Combine(Path.GetTempPath(), msTag)
        Directory.CreateDirectory(msDir)
        ' The program's work folder and log files point into the temporary folder. That is where
        ' Report finds ReportUp.html, and Dispose removes it all afterwards.
        gWorkDir = msDir
        gLOGFile = Path.Combine(msDir, "AP215.LOG")
        gERRFile = Path.Combine(msDir, "AP215.ERR")
        gCalendar = "yyyy/MM/dd"
        gAmtFmt = "#,##0"
        gStoreID = msTag
        ' A period no other test uses: a day of a year far ahead.
        mdBase = New Date(2100 + New Random().Next(0, 800), 1, 1).AddDays(New Random().Next(0, 300))
        ' With a base of 2345/03/01, msBB is 2345/03/01, msSC is 2345/03/05 and gOPDate is
        ' 2345/03/11. The count date therefore falls before the business day, which the save test
        ' depends on.
        msBB = Fmt(mdBase)
        msSC = Fmt(mdBase.AddDays(4))
        gOPDate = Fmt(mdBase.AddDays(10))
    End Sub

    ''' <summary>
    ''' Closes any AP215 form and text viewer a test left open, so the next test that searches
    ''' Application.OpenForms sees only its own forms. It then deletes the folder, ignoring an
    ''' IOException so that a file still held open does not fail the run.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList takes a copy first, because disposing a form removes it from OpenForms while the
        ' loop is running.
        For Each lf As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If lf.GetType().Namespace = "AP215" OrElse lf.Name = "frmTxtView" Then lf.Dispose()
        Next
        Try
            Directory.Delete(msDir, True)
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same pattern as gCalendar, so the strings compare equal to the date text the form
    ''' puts in its boxes and reports.
    ''' </summary>
    Private Shared Function Fmt(ByVal pd As Date) As String
        Return pd.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture)
    End Function

    Private Function Mat(ByVal psName As String) As String
        Return msTag & psName
    End Function

    ''' <summary>Adds a row to a table the programs only read; values as parameters.</summary>
    Private Shared Sub Ins(ByVal psTable As String, ParamArray pvPairs() As Object)
        ' Each insert opens its own connection from the test connection string; it does not go
        ' through goFC.
        Using lc As New NpgsqlConnection(TestDb.CntStr)
            lc.Open()
            Using lo As NpgsqlCommand = lc.CreateCommand()
                Dim lsCols As New List(Of String), lsMarks As New List(Of String)
                For i As Integer = 0 To pvPairs.Length - 1 Step 2
                    lsCols.Add(CStr(pvPairs(i)))
                    lsMarks.Add("@p" & i)
                    lo.Parameters.AddWithValue("p" & i, pvPairs(i + 1))
                Next
                lo.CommandText = "INSERT INTO " & psTable & " (" & String.Join(",", lsCols) & ") VALUES (" & String.Join(",", lsMarks) & ")"
                lo.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Writes one movement row through MATIO in the test's store: receipt, transfers in and out,
    ''' and scrap. The assert fails the test at once if AddNew reports failure.
    ''' </summary>
    Private Sub AddIO(ByVal psMat As String, ByVal pd As Date, ByVal pnIn As Decimal, Optional ByVal pnSIn As Decimal = 0,
                      Optional ByVal pnSOut As Decimal = 0, Optional ByVal pnScrap As Decimal = 0)
        Dim lo As New MATIO With {.OPDate = pd, .MatIONo = "1", .MatName = psMat, .InQty = pnIn, .SInQty = pnSIn,
                                   .SOutQty = pnSOut, .ScrapQty = pnScrap, .StoreID = msTag}
        Assert.True(lo.AddNew(goFC))
    End Sub

    ''' <summary>
    ''' The test's materials: A (pack 40, counted 20 the day before the period, receipts, transfers,
    ''' scrap, an ingredient C of factor 2, sold by item I), B (received by the dozen, "*X=12").
    ''' </summary>
    Private Sub MakeData()
        ' Ins writes the remark as given: "40" on A and "*X=12" on B. The Exec test then expects
        ' the 40 inside A's remark column and B's receipts multiplied by 12.
        Ins("matlist", "mattype", msTag, "matno", msTag & "1", "matname", Mat("A"), "matunit", "KG", "matprice", 10D, "remark", "40")
        Ins("matlist", "mattype", msTag, "matno", msTag & "2", "matname", Mat("B"), "matunit", "PC", "matprice", 5D, "remark", "*X=12")
        ' A count of 20 on the day before the period. It is the last count before msBB, so the
        ' calculation takes 20 as A's opening stock.
        Assert.True(New MATRPT With {.SCDate = mdBase.AddDays(-1), .BBDate = mdBase.AddDays(-5), .MatName = Mat("A"), .SCQty = 20, .StoreID = msTag, .SCFlag = ""}.AddNew(goFC))
        ' Inside the period: 10 received, 2 transferred in, 1 transferred out and 1 scrapped.
        AddIO(Mat("A"), mdBase.AddDays(1), 10, 2, 1, 1)
        ' Day 20 is after the count date. Every period total in the tests leaves these 99 out.
        AddIO(Mat("A"), mdBase.AddDays(20), 99)
        AddIO(Mat("B"), mdBase.AddDays(2), 2)
        ' C is received on day 3. Through the factor of 2 on the next line it adds 2 x 5 = 10 to
        ' A's receipts, giving the 20 asserted in column 5.
        AddIO(Mat("C"), mdBase.AddDays(3), 5)
        Assert.True(New xxCODE With {.CodeType = "BOMC", .Code = Mat("A"), .Dscp = Mat("C"), .Remark = "2"}.AddNew(goFC))
        Ins("matusage", "matname", Mat("A"), "itemname", Mat("I"), "uqty1", 0.5D, "uqty2", 1D, "uqty3", 0D)
        Ins("orderi", "itemname", Mat("I"), "pricetype", "1", "qty", 4D, "orderdate", mdBase.AddDays(2), "refcheckno", msTag & "C1", "orderpid", "1")
        Ins("orderi", "itemname", Mat("I"), "pricetype", "2", "qty", 3D, "orderdate", mdBase.AddDays(3), "refcheckno", msTag & "C2", "orderpid", "2")
    End Sub

    ''' <summary>
    ''' DoEvents after Show lets the Load and Shown handlers finish before the test reads or clicks
    ''' any control.
    ''' </summary>
    Private Function OpenForm() As fmAP215
        mvForm = New fmAP215()
        mvForm.Show()
        Application.DoEvents()
        Return mvForm
    End Function

    ''' <summary>The grid row of a material, -1 when it has none.</summary>
    Private Function GridRow(ByVal psMat As String) As Integer
        For r As Integer = 1 To mvForm.fgEdit.Rows - 1
            If CStr(mvForm.fgEdit(r, 1)) = psMat Then Return r
        Next
        Return -1
    End Function

    ''' <summary>
    ''' ValFS turns the cell text into a number. Callers pass only materials the grid is expected to
    ''' hold.
    ''' </summary>
    Private Function Cell(ByVal psMat As String, ByVal piCol As Integer) As Double
        Return ValFS(mvForm.fgEdit(GridRow(psMat), piCol))
    End Function

    ''' <summary>Raises a protected event method (OnDoubleClick ...) of a control, as a user's action does.</summary>
    Private Shared Sub Raise(ByVal poCtl As Control, ByVal psMethod As String, Optional ByVal poArgs As EventArgs = Nothing)
        Dim lm = GetType(Control).GetMethod(psMethod, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        ' DoEvents lets any message the handler posted run before the test checks the result.
        lm.Invoke(poCtl, {If(poArgs, EventArgs.Empty)})
        Application.DoEvents()
    End Sub

    ''' <summary>Taps a cell of the grid: mouse down and up on it, then the grid's Click.</summary>
    Private Shared Sub Tap(ByVal poGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal piRow As Integer, ByVal piCol As Integer)
        Dim lg As DataGridView = CType(poGrid.Controls(0), DataGridView)
        lg.FirstDisplayedScrollingRowIndex = piRow
        ' GetCellDisplayRectangle gives an empty rectangle for a cell not on screen. A width of 0
        ' means the column must be scrolled into view before its centre can be worked out.
        If lg.GetCellDisplayRectangle(piCol, piRow, False).Width = 0 Then lg.FirstDisplayedScrollingColumnIndex = piCol
        Application.DoEvents()
        Dim lr As Rectangle = lg.GetCellDisplayRectangle(piCol, piRow, False)
        ' The click point is the cell's centre. For a cell at X 100, width 60, Y 40, height 20,
        ' that is (130, 50).
        Dim le As New MouseEventArgs(MouseButtons.Left, 1, lr.X + lr.Width \ 2, lr.Y + lr.Height \ 2, 0)
        For Each ls As String In {"OnMouseDown", "OnMouseUp"}
            GetType(DataGridView).GetMethod(ls, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lg, {le})
        Next
        Raise(lg, "OnClick")
    End Sub

    ''' <summary>
    ''' The report printed last, from the HTML the VSPrinter stand-in writes to gWorkDir: a line a
    ''' paragraph, and a line a table row with its cells between "|".
    ''' </summary>
    Private Function Report() As String
        Application.DoEvents()
        Dim ls As String = File.ReadAllText(Path.Combine(msDir, "ReportUp.html"))
        Dim lb As New Text.StringBuilder()
        For Each lm As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(ls, "<p[^>]*>(.*?)</p>|<tr>(.*?)</tr>")
            ' Group 1 is a paragraph. Otherwise group 2 holds a row's inner HTML, and each td or
            ' th cell becomes a field ending in "|".
            If lm.Groups(1).Success Then
                lb.AppendLine(lm.Groups(1).Value)
            Else
                lb.Append("|")
                For Each lc As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(lm.Groups(2).Value, "<t[dh][^>]*>(.*?)</t[dh]>")
                    lb.Append(lc.Groups(1).Value).Append("|")
                Next
                lb.AppendLine()
            End If
        Next
        Return lb.ToString()
    End Function

    ''' <summary>The folder beside the program's own (App.Path\..\DAT) that the CSV and DD files go to.</summary>
    Private Shared Function DatDir() As String
        Dim ls As String = Path.GetFullPath(Path.Combine(App.Path, "..", "DAT"))
        Directory.CreateDirectory(ls)
        Return ls
    End Function

    ''' <summary>Sets a parameter for one test; the action given back restores it.</summary>
    Private Shared Function SetParam(ByVal psName As String, ByVal psValue As String) As Action
        Dim lvOld As Object = Nothing
        Dim lbHad As Boolean = GetParamValue(psName, lvOld)
        SetParamValue(psName, psValue)
        Return Sub()
                   If lbHad Then
                       SetParamValue(psName, lvOld)
                   Else
                       Query("DELETE FROM xxparam WHERE paramid = @p0 RETURNING rno", psName)
                   End If
               End Sub
    End Function

    ''' <summary>The test's count saved for its period, as SaveMATRPT writes it (A and B).</summary>
    Private Sub MakeSavedCount()
        Assert.True(New MATRPT With {.SCDate = msSC, .BBDate = msBB, .SCFlag = "", .MatName = Mat("A"), .StkNo = msTag & "1", .Price = 10,
            .BBQty = 20, .InQty = 20, .SInQty = 2, .SOutQty = 1, .ScrapQty = 1, .SaleQty = 5, .SCQty = 33, .AdjustQty = -2,
            .Remark = "請補貨(40)", .StoreID = msTag}.AddNew(goFC))
        Assert.True(New MATRPT With {.SCDate = msSC, .BBDate = msBB, .SCFlag = "", .MatName = Mat("B"), .StkNo = msTag & "2", .Price = 5,
            .BBQty = 0, .InQty = 24, .SCQty = 24, .StoreID = msTag}.AddNew(goFC))
    End Sub

    ''' <summary>Runs the stock calculation for the test's period.</summary>
    Private Sub RunExec()
        mvForm.TabPage.SelectedIndex = 0
        mvForm.txtBBDate.Text = msBB
        mvForm.txtSCDate.Text = msSC
        mvForm.cmdExec.PerformClick()
    End Sub

    <Fact>
    Public Sub Start_OpensTheMainFormOnTheDatabase()
        ' The startup reads its settings file from the current directory, so the ini is written
        ' into msDir and the directory is switched for the call. OnStartup is called through
        ' reflection so that no message loop runs.
        Dim lsOld As String = Environment.CurrentDirectory
        Dim lvRestore As Action = SetParam("OPDate", gOPDate)
        Try
            File.WriteAllText(Path.Combine(msDir, App.EXEName & ".ini"), "[PARAM]" & vbCrLf & "GCNT=" & TestDb.CntStr & vbCrLf & "Calendar=yyyy/MM/dd" & vbCrLf)
            Environment.CurrentDirectory = msDir
            ' The OPDate parameter equals gOPDate, base + 10, so both date boxes are expected to
            ' show base + 9.
            Dim lo As New AP215.My.MyApplication()
            GetType(ApplicationServices.WindowsFormsApplicationBase).GetMethod("OnStartup", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic) _
                .Invoke(lo, {New ApplicationServices.StartupEventArgs(New ObjectModel.ReadOnlyCollection(Of String)(New String() {}))})
            Assert.True(goFC.IsOpen)
            OpenForm()
            Assert.Equal("AP215", mvForm.Text)
            Assert.Equal("庫存盤點作業", mvForm.lblTitle.Text)
            ' The business day from the parameters; both dates start on the day before it.
            Assert.Equal(Fmt(mdBase.AddDays(9)), mvForm.txtBBDate.Text)
            Assert.Equal(Fmt(mdBase.AddDays(9)), mvForm.txtSCDate.Text)
            ' Adding "<" turns the cell's Object value into text, so the heading is compared as a
            ' string.
            Assert.Equal("<料號", "<" & mvForm.fgEdit(0, 0))
            Assert.Contains("AP215: U.220929", File.ReadAllText(Path.Combine(msDir, "AP215.LOG")))
        Finally
            ' The directory, the parameter and the test database connection are restored even when
            ' an assert fails, so later tests are unaffected by the startup.
            Environment.CurrentDirectory = lsOld
            lvRestore()
            TestDb.EnsureOpen()
        End Try
    End Sub

    <Fact>
    Public Sub Exec_WorksOutEachMaterialsStock()
        MakeData()
        OpenForm()
        RunExec()
        Assert.Equal(2, mvForm.TabPage.SelectedIndex)
        ' A: opening 20 from the last count; receipts 10 plus 2 x 5 of ingredient C; sold 4 x 0.5 + 3 x 1.
        Assert.Equal(20.0, Cell(Mat("A"), 4))
        Assert.Equal(20.0, Cell(Mat("A"), 5))
        Assert.Equal(2.0, Cell(Mat("A"), 6))
        Assert.Equal(1.0, Cell(Mat("A"), 7))
        Assert.Equal(1.0, Cell(Mat("A"), 8))
        Assert.Equal(5.0, Cell(Mat("A"), 9))
        Assert.Equal(35.0, Cell(Mat("A"), 10))
        Assert.Equal("請補貨(40)", mvForm.fgEdit(GridRow(Mat("A")), 12))
        Assert.Equal(msBB, mvForm.fgEdit(GridRow(Mat("A")), 14))
        ' B: 2 dozen received are 24 pieces; no count before, no sales.
        Assert.Equal(24.0, Cell(Mat("B"), 5))
        Assert.Equal(24.0, Cell(Mat("B"), 10))
    End Sub

    <Fact>
    Public Sub PickDates_CountDateBeforeOpeningIsRefused()
        OpenForm()
        Using dlg As New Dialogs()
            dlg.Answer(Of frmDate)(Sub(f)
                                       f.calDate.SetDate(mdBase)
                                       f.cmdOK.PerformClick()
                                   End Sub)
            Raise(mvForm.txtBBDate, "OnDoubleClick")
            Assert.Equal(msBB, mvForm.txtBBDate.Text)
            dlg.Answer(Of frmDate)(Sub(f)
                                       f.calDate.SetDate(mdBase.AddDays(4))
                                       f.cmdOK.PerformClick()
                                   End Sub)
            Raise(mvForm.txtSCDate, "OnDoubleClick")
            Assert.Equal(msSC, mvForm.txtSCDate.Text)
            dlg.Answer(Of frmDate)(Sub(f)
                                       f.calDate.SetDate(mdBase.AddDays(-1))
                                       f.cmdOK.PerformClick()
                                   End Sub)
            Raise(mvForm.txtSCDate, "OnDoubleClick")
            Assert.Equal(msSC, mvForm.txtSCDate.Text)
            Assert.Equal("指定日期小於上次庫存檢查日.", mvForm.lblMsg.Text)
            Assert.Equal(0, dlg.Pending)
        End Using
    End Sub

    <Fact>
    Public Sub DatesInTheWrongOrder_AreRefusedByTheCalculationAndTheSummary()
        MakeData()
        OpenForm()
        mvForm.txtBBDate.Text = msSC
        mvForm.txtSCDate.Text = msBB
        Using dlg As New Dialogs()
            Dim lsMsg As String = ""
            dlg.Answer("MessageBoxForm", Sub(f) f.Close())
            mvForm.cmdExec.PerformClick()
            Assert.Equal(0, dlg.Pending)
            Assert.Equal(1, mvForm.fgEdit.Rows)
            dlg.Answer(Of frmMsg)(Sub(f)
                                      lsMsg = f.lblText.Text
                                      f.cmdOK.PerformClick()
                                  End Sub)
            mvForm.cmdPrintRptA.PerformClick()
            Assert.Equal("期初日期不可大於盤點日期", lsMsg)
            Assert.Equal(0, dlg.Pending)
        End Using
    End Sub

    <Fact>
    Public Sub EditCount_InTheGridWorksOutTheAdjustment()
        MakeData()
        OpenForm()
        RunExec()
        Dim liRow As Integer = GridRow(Mat("A"))
        With mvForm.fgEdit
            ' Only the count (and the remark) can be edited; the count takes numbers only.
            Assert.False(.StartEditing(liRow, 5))
            Assert.True(.StartEditing(liRow, 10))
            .EditText = "abc"
            Assert.False(.FinishEditing())
            Assert.Equal("請輸入正確數字..", mvForm.lblMsg.Text)
            .EditText = "30"
            Assert.True(.FinishEditing())
        End With
        Assert.Equal(30.0, Cell(Mat("A"), 10))
        Assert.Equal(-5.0, Cell(Mat("A"), 11))
    End Sub

    <Fact>
    Public Sub TapCount_TakesItFromTheKeypad()
        MakeData()
        OpenForm()
        RunExec()
        Dim liRow As Integer = GridRow(Mat("A"))
        Using dlg As New Dialogs()
            dlg.Answer(Of frmNumKey)(Sub(f)
                                         f.txtValue.Text = "33"
                                         f.cmdOK.PerformClick()
                                     End Sub)
            Tap(mvForm.fgEdit, liRow, 10)
            Assert.Equal(0, dlg.Pending)
        End Using
        Assert.Equal(33.0, Cell(Mat("A"), 10))
        Assert.Equal(-2.0, Cell(Mat("A"), 11))
        ' A tap on another column asks for nothing.
        Using dlg As New Dialogs()
            ' No answer is queued here, so the step relies on the tap opening no dialog; receipts
            ' stay at 20.
            Tap(mvForm.fgEdit, liRow, 5)
        End Using
        Assert.Equal(20.0, Cell(Mat("A"), 5))
    End Sub

    <Fact>
    Public Sub Save_WritesTheCount_TheDailyFileAndItsBackup()
        MakeData()
        Dim lsBak As String = Path.Combine(msDir, "bak")
        Directory.CreateDirectory(lsBak)
        Dim lvRestore As Action = SetParam("BakPath", lsBak)
        Dim lsDD As String = "DD" & mdBase.AddDays(4).ToString("yyyyMMdd") & "_" & msTag & ".TXT"
        Try
            Dim lsDir As String = DatDir()
            OpenForm()
            RunExec()
            ' Saving with no queued answer relies on the save asking nothing.
            Using dlg As New Dialogs()
                mvForm.cmdAddNew.PerformClick()
            End Using
            Dim lv = Query("SELECT bbdate, scqty, inqty, saleqty, adjustqty, stkno, storeid, remark FROM matrpt WHERE matname = @p0 AND scdate = @p1 AND scflag = ''",
                           Mat("A"), mdBase.AddDays(4))
            Assert.Single(lv)
            ' Quantities come back as text with four decimals. The adjustment is 0 because the
            ' count was left at the worked-out 35.
            Assert.Equal({msBB.Replace("/", "-"), "35.0000", "20.0000", "5.0000", "0.0000", msTag & "1", msTag, "請補貨(40)"},
                         {CDate(lv(0)(0)).ToString("yyyy-MM-dd"), lv(0)(1), lv(0)(2), lv(0)(3), lv(0)(4), lv(0)(5), lv(0)(6), lv(0)(7)})
            Assert.Equal(msSC, Query("SELECT paramvalue FROM xxparam WHERE paramid = 'SCDate'")(0)(0))
            Assert.NotEmpty(Query("SELECT rno FROM xxaplog WHERE apid = 'AP215' AND apmsg LIKE @p0", "%" & msSC & "%"))
            ' The count date is before the business day: that day's file is made again, and copied.
            Dim lsFile As String = Path.Combine(lsDir, lsDD)
            Assert.Contains("TABLECSV_MATRPT", File.ReadAllText(lsFile))
            Assert.Contains(Mat("A"), File.ReadAllText(lsFile))
            Assert.True(File.Exists(Path.Combine(lsBak, lsDD)))
            ' The file is deleted here because DatDir is outside msDir and Dispose would leave it
            ' behind.
            File.Delete(lsFile)

            ' A count too large for the table: the save fails and the saved count stays as it was.
            RunExec()
            ' Writing the cell directly bypasses the edit checks, so the oversized count reaches
            ' the save.
            mvForm.fgEdit(GridRow(Mat("A")), 10) = 100000000
            Using dlg As New Dialogs()
                Dim lsMsg As String = ""
                dlg.Answer(Of frmMsg)(Sub(f)
                                          lsMsg = f.lblText.Text
                                          f.cmdOK.PerformClick()
                                      End Sub)
                mvForm.cmdAddNew.PerformClick()
                Assert.Equal("無法存檔", lsMsg)
            End Using
            ' This query has no SCFlag filter and still returns a single 35. The failed save
            ' neither changed the row nor added one.
            Assert.Equal({"35.0000"}, Query("SELECT scqty FROM matrpt WHERE matname = @p0 AND scdate = @p1", Mat("A"), mdBase.AddDays(4)).Select(Function(r) r(0)).ToArray())
        Finally
            lvRestore()
        End Try
    End Sub

    <Fact>
    Public Sub OpenSavedCount_ThenDeleteIt()
        MakeData()
        MakeSavedCount()
        OpenForm()
        Using dlg As New Dialogs()
            dlg.Answer(Of frmCombo)(Sub(f)
                                        For r As Integer = 1 To f.fgCode.Rows - 1
                                            If f.fgCode(r, 0) = msBB AndAlso f.fgCode(r, 1) = msSC Then f.fgCode.Row = r
                                        Next
                                        f.cmdOK.PerformClick()
                                    End Sub)
            mvForm.cmdUpdate.PerformClick()
            Assert.Equal(0, dlg.Pending)
        End Using
        Assert.Equal(msBB, mvForm.txtBBDate.Text)
        Assert.Equal(msSC, mvForm.txtSCDate.Text)
        ' A heading row plus A and B. The count and adjustment come from the saved row, not from a
        ' new calculation.
        Assert.Equal(3, mvForm.fgEdit.Rows)
        Assert.Equal(33.0, Cell(Mat("A"), 10))
        Assert.Equal(-2.0, Cell(Mat("A"), 11))
        Assert.True(mvForm.cmdDelMatRPT.Visible)

        Using dlg As New Dialogs()
            ' Confirming deletes the period's rows, sends the form back to the first tab and logs
            ' the period that was cleared.
            dlg.Answer(Of frmSure)(Sub(f) f.cmdYes.PerformClick())
            mvForm.cmdDelMatRPT.PerformClick()
            Assert.Equal(0, dlg.Pending)
        End Using
        Assert.Empty(Query("SELECT rno FROM matrpt WHERE scdate = @p0", mdBase.AddDays(4)))
        Assert.Equal(0, mvForm.TabPage.SelectedIndex)
        ' The log names the period cleared.
        Assert.NotEmpty(Query("SELECT rno FROM xxaplog WHERE apid = 'AP215' AND apmsg = @p0", "清除庫存盤點表:" & msBB & "-" & msSC))
    End Sub

    <Fact>
    Public Sub PrintCount_A4AndReceiptPrinter()
        MakeData()
        MakeSavedCount()
        Ins("matlist", "mattype", msTag, "matno", msTag & "4", "matname", Mat("D"), "matunit", "KG", "matprice", 42.5D)
        Assert.True(New MATRPT With {.SCDate = msSC, .BBDate = msBB, .SCFlag = "", .MatName = Mat("D"), .InQty = 2.5, .SCQty = 6.8, .AdjustQty = 0.5, .StoreID = msTag}.AddNew(goFC))
        Assert.True(New MATRPT With {.SCDate = msSC, .BBDate = msBB, .SCFlag = "", .MatName = Mat("E"), .SCQty = 1, .StoreID = msTag}.AddNew(goFC))
        OpenForm()
        RunExec()
        mvForm.chkTM88.Checked = False
        mvForm.cmdPrint.PerformClick()
        Dim ls As String = Report()
        Assert.Contains("盤點期間: " & msBB & " - " & msSC, ls)
        ' After the remark comes the adjustment (-2), then the value, 33 x 10 = 330.
        Assert.Contains("|" & Mat("A") & "|20|20|2|1|1|5|33|請補貨(40)|-2|330|", ls)
        Assert.Contains("庫存總金額: 739", ls)
        ' With item numbers, a material that has none (E is not in the material list) keeps its
        ' values under their headings.
        mvForm.chkPrintMatNo.Checked = True
        mvForm.cmdPrint.PerformClick()
        ls = Report()
        Assert.Contains("|" & msTag & "1|" & Mat("A") & "|20|20|2|1|1|5|33|請補貨(40)|-2|330|", ls)
        Assert.Contains("||" & Mat("E") & "|0|0|0|0|0|0|1||0||", ls)
        mvForm.chkPrintMatNo.Checked = False

        mvForm.chkTM88.Checked = True
        mvForm.cmdPrint.PerformClick()
        ls = Report()
        ' In the receipt-printer layout the second figure is receipts plus transfers in (20 + 2 =
        ' 22), and the count is followed by its adjustment in parentheses.
        Assert.Contains("|" & Mat("A") & "|20|22|6/1|33(-2)|", ls)
        Assert.Contains("|" & Mat("D") & "|0|2.5|0|6.8(0.5)|", ls)
        Assert.Contains("庫存總金額: 739", ls)
    End Sub

    <Fact>
    Public Sub PeriodSummary_A4AndReceiptPrinter()
        MakeData()
        MakeSavedCount()
        ' SaveSetting writes a registry value under AP7/KP before the form opens.
        SaveSetting("AP7", "KP", "CPrinter", "PDF")
        OpenForm()
        mvForm.txtBBDate.Text = msBB
        mvForm.txtSCDate.Text = msSC
        mvForm.cmdPrintRptA.PerformClick()
        ' The summary reads the saved count for the period given in the two boxes; no calculation
        ' is run.
        Assert.Contains("|" & Mat("A") & "|20|20|2|1|1|5|33|-2|0|", Report())

        mvForm.cmdPrintRptA_T88.PerformClick()
        ' In this layout 7 is sale, transfers out and scrap together: 5 + 1 + 1.
        Assert.Contains("|" & Mat("A") & "|20|22|7|33(-2)|", Report())
    End Sub

    <Fact>
    Public Sub PeriodReceiptsSummary_SumsTheReceiptsOfEachMaterial()
        MakeData()
        OpenForm()
        mvForm.txtBBDate.Text = msBB
        mvForm.txtSCDate.Text = msSC
        mvForm.cmdPrintRptD.PerformClick()
        Dim ls As String = Report()
        Assert.Contains("列印期間:" & msBB & " - " & msSC, ls)
        ' B's 2 dozen are 24 pieces; A's receipt after the period is left out.
        Assert.Contains("|" & Mat("A") & "|KG|10|2|", ls)
        Assert.Contains("|" & Mat("B") & "|PC|24|0|", ls)
        Assert.Contains("|" & Mat("C") & "||5|0|", ls)
        ' A period with no receipts prints nothing.
        mvForm.txtBBDate.Text = Fmt(mdBase.AddDays(5))
        mvForm.txtSCDate.Text = Fmt(mdBase.AddDays(6))
        Using dlg As New Dialogs()
            Dim lsMsg As String = ""
            dlg.Answer(Of frmMsg)(Sub(f)
                                      lsMsg = f.lblText.Text
                                      f.cmdOK.PerformClick()
                                  End Sub)
            mvForm.cmdPrintRptD.PerformClick()
            Assert.Equal("無進貨入庫的資料", lsMsg)
        End Using
    End Sub

    <Fact>
    Public Sub PeriodSummary_NothingSavedForThePeriod()
        OpenForm()
        mvForm.txtBBDate.Text = msBB
        mvForm.txtSCDate.Text = msSC
        Using dlg As New Dialogs()
            Dim lsMsg As String = ""
            dlg.Answer(Of frmMsg)(Sub(f)
                                      lsMsg = f.lblText.Text
                                      f.cmdOK.PerformClick()
                                  End Sub)
            mvForm.cmdPrintRptA.PerformClick()
            Assert.Equal("指定的期初日期並無記錄", lsMsg)
            Assert.Equal(0, dlg.Pending)
        End Using
        Assert.False(File.Exists(Path.Combine(msDir, "ReportUp.html")))
    End Sub

    <Fact>
    Public Sub CountSheetAndUsageCheck()
        MakeData()
        SaveSetting("AP7", "KP", "CPrinter", "PDF")
        OpenForm()
        RunExec()
        mvForm.cmdList.PerformClick()
        Assert.Contains("|" & Mat("A") & "|KG|35|", Report())

        ' The usage check works on the grid's current row, so A's row is selected first.
        mvForm.fgEdit.Row = GridRow(Mat("A"))
        ' Outside shift mode no per-shift check (and no dialog) comes first.
        Using dlg As New Dialogs()
            mvForm.cmdUsageCheck.PerformClick()
        End Using
        Dim ls As String = Report()
        Assert.Contains("檢查物料: " & Mat("A"), ls)
        Assert.Contains("上次盤點: " & Fmt(mdBase.AddDays(-1)) & "  庫存:20", ls)
        Assert.Contains("|" & Fmt(mdBase.AddDays(1)) & "|10|2|1|1|", ls)
        Assert.Contains("本期進貨: 10", ls)
        Assert.Contains("|" & Mat("I") & "|0.5|4|2|", ls)
        Assert.Contains("本期用量: 5", ls)
        ' Last count 20, plus receipts of 10 (without C's part), minus use of 5 (4 x 0.5 + 3),
        ' gives 25.
        Assert.Contains(Mat("A") & " 本期庫存: 25KG", ls)
    End Sub

    <Fact>
    Public Sub UsageCheck_InShiftModeTheShiftsReportComesFirst()
        MakeData()
        Ins("shift", "shiftid", msTag & "2", "shiftname", "晚班")
        Ins("ocheck", "checkno", msTag & "C3", "checkdate", mdBase.AddDays(4), "shiftid", msTag & "2")
        Assert.True(New MATRPT With {.SCDate = msSC, .BBDate = msBB, .SCFlag = msTag & "1", .MatName = Mat("A"), .SCQty = 7, .StoreID = msTag}.AddNew(goFC))
        Dim lvRestore As Action = SetParam("ShiftMatRpt", "Y")
        Try
            OpenForm()
            RunExec()
            mvForm.fgEdit.Row = GridRow(Mat("A"))
            Using dlg As New Dialogs()
                mvForm.cmdUsageCheck.PerformClick()
            End Using
            ' The shift of the count date's checks; its last count is the same day's earlier shift.
            Assert.Contains(Application.OpenForms.OfType(Of frmVSPBlank)(), Function(f) f.vsp.Paragraph = "上次盤點: " & msSC & " 班別:" & msTag & "1 庫存:7")
        Finally
            lvRestore()
            ' The shift row is removed by its ID; the other rows carry the test's own tags.
            Query("DELETE FROM shift WHERE shiftid = @p0 RETURNING rno", msTag & "2")
        End Try
    End Sub

    <Fact>
    Public Sub QuerySalesAndReceiptsOfTheMaterial()
        MakeData()
        OpenForm()
        RunExec()
        mvForm.fgEdit.Row = GridRow(Mat("A"))
        Dim llRows As New List(Of String)
        Using dlg As New Dialogs()
            dlg.Answer(Of frmSelect)(Sub(f)
                                         For r As Integer = 1 To f.fgList.Rows - 1
                                             llRows.Add(f.fgList(r, 0) & "|" & f.fgList(r, 4))
                                         Next
                                         f.cmdCancel.PerformClick()
                                     End Sub)
            mvForm.cmdQrySales.PerformClick()
            Assert.Equal({msTag & "C1|4", msTag & "C2|3"}, llRows.ToArray())
            llRows.Clear()
            dlg.Answer(Of frmSelect)(Sub(f)
                                         For r As Integer = 1 To f.fgList.Rows - 1
                                             llRows.Add(f.fgList(r, 2) & "|" & f.fgList(r, 4))
                                         Next
                                         f.cmdCancel.PerformClick()
                                     End Sub)
            mvForm.cmdQryMatIO.PerformClick()
            Assert.Equal({Mat("A") & "|10", Mat("C") & "|5"}, llRows.ToArray())
            Assert.Equal(0, dlg.Pending)
        End Using
    End Sub

    <Fact>
    Public Sub ExportGridToCSV()
        MakeData()
        OpenForm()
        RunExec()
        Dim lsDir As String = DatDir()
        mvForm.cmdSaveFGEdit.PerformClick()
        Dim lsFile As String = Path.Combine(lsDir, "庫存表_" & mdBase.AddDays(4).ToString("yyyyMMdd") & ".CSV")
        Dim lsLines As String() = File.ReadAllLines(lsFile)
        File.Delete(lsFile)
        Assert.StartsWith("料號,物料名稱", lsLines(0))
        ' The fields are number, name, unit, price 10, then opening, receipts, transfers, scrap,
        ' sale, count 35 and adjustment 0.
        Assert.Contains(lsLines, Function(l) l.StartsWith(msTag & "1," & Mat("A") & ",KG,10,20,20,2,1,1,5,35,0,"))
        Assert.Equal(1, mvForm.fgEdit.FixedRows)
    End Sub

    <Fact>
    Public Sub OpenLog_ErrorLogMissingIsSaid()
        OpenForm()
        Raise(mvForm.lblDate, "OnDoubleClick")
        Dim lf As Form = Application.OpenForms.Cast(Of Form)().Single(Function(f) f.Name = "frmTxtView")
        Assert.Contains("AP215: U.220929", lf.Controls("txtView").Text)
        Raise(mvForm.lblMode, "OnDoubleClick")
        Assert.Equal("沒找到檔案:" & gERRFile, mvForm.lblMsg.Text)
    End Sub

    <Fact>
    Public Sub MatRptHide_FoldsTheCountIntoTheAdjustmentUntilSaved()
        MakeData()
        Dim lvRestore As Action = SetParam("MatRptHide", "Y")
        Try
            OpenForm()
            RunExec()
            Assert.Equal(0.0, Cell(Mat("A"), 10))
            Assert.Equal(35.0, Cell(Mat("A"), 11))
            ' Once the period has a count saved, the count stays in its column (with the saved adjustment).
            MakeSavedCount()
            RunExec()
            Assert.Equal(33.0, Cell(Mat("A"), 10))
            Assert.Equal(-2.0, Cell(Mat("A"), 11))
        Finally
            lvRestore()
        End Try
    End Sub

End Class
