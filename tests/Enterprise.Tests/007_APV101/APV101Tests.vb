Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports bkLib
Imports fpsGlobal
Imports Xunit
Imports APV101

''' <summary>
''' 007_APV101, the customer master (fmVIP101 with its filter dialog fmQuery): each job driven as a
''' user does it, on customers, checks and points this test makes (customer numbers start with mvTag).
''' </summary>
Public Class APV101Tests
    Implements IDisposable

    ''' <summary>
    ''' mvTag comes from UniqueTag("V"). It prefixes the customer, check and card numbers that the
    ''' helpers write and names the temp directory. That lets Dispose remove this test's rows with
    ''' LIKE mvTag% and leave other rows alone.
    ''' </summary>
    Private ReadOnly mvTag As String = UniqueTag("V")
    Private ReadOnly mvDir As String
    ''' <summary>
    ''' OpenForm sets this field and Dispose disposes it. It stays Nothing in a test that never
    ''' opens the form.
    ''' </summary>
    Private mvForm As fmVIP101

    ''' <summary>
    ''' xUnit builds a new instance for each Fact, so every test gets its own tag, directory and
    ''' fresh globals, all set before any form opens.
    ''' </summary>
    Public Sub New()
        ' String & Decimal conversions, such as the check amount in NewCheck, follow the thread
        ' culture. The invariant culture keeps them as "1000.5" style literals on any machine.
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        EnsureOpen()
        mvDir = Path.Combine(Path.GetTempPath(), mvTag)
        Directory.CreateDirectory(mvDir)
        ' The yyyy/MM/dd calendar matches the dates the helpers write and the assertions compare,
        ' such as "1980/05/12" and "2024/03/05". The #,##0 amount format gives "1,500" in the
        ' spending total.
        gCalendar = "yyyy/MM/dd" : gDateSep = "/" : gAmtFmt = "#,##0" : gGetDate = "now()"
        ' All three flags are Y so the add, update and delete buttons the tests click are shown.
        ' The start test reads DFlag=N from its ini and expects cmdDelete hidden.
        gUserID = "U01" : gAFlag = "Y" : gDFlag = "Y" : gUFlag = "Y"
        ' The point tests expect values that agree with a rate of 100: a 1000 check shows 10
        ' points. The recalculated valid date equals gOPDate.
        gdVIPPointRate = 100 : gOPDate = "2024/08/01" : gStoreID = "S01"
        ' The log and error files live in the temp directory, so the log assertions and the Logs
        ' test read only what this instance wrote.
        gWorkDir = mvDir
        gLOGFile = Path.Combine(mvDir, "APV101.LOG")
        gERRFile = Path.Combine(mvDir, "APV101.ERR")
    End Sub

    ''' <summary>
    ''' The form goes first and then any text viewers the Logs test left open. After that the tagged
    ''' rows are deleted, and last the directory with its log, report and export files.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If mvForm IsNot Nothing Then mvForm.Dispose()
        ' ToList copies the matches first, because closing a form changes Application.OpenForms
        ' while it is being walked.
        For Each lo As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Name = "frmTxtView").ToList()
            lo.Close()
        Next
        Dim lsLike As String = QuotStr(mvTag & "%")
        ' Customers are matched on both custno and oldcustno with the same quoted pattern mvTag%.
        goFC.Execute("DELETE FROM cust WHERE custno LIKE " & lsLike & " OR oldcustno LIKE " & lsLike)
        goFC.Execute("DELETE FROM vippointi WHERE vipno LIKE " & lsLike)
        goFC.Execute("DELETE FROM ocheck WHERE vipno LIKE " & lsLike)
        ' Order lines are found through refcheckno, which holds a tagged check number such as
        ' mvTag & "C1".
        goFC.Execute("DELETE FROM orderi WHERE refcheckno LIKE " & lsLike)
        goFC.Execute("DELETE FROM vcardlog WHERE cardno LIKE " & lsLike)
        ' The tag sits inside the log message, for example mvTag & "1|新名|...", so the pattern
        ' needs % on both sides.
        goFC.Execute("DELETE FROM xxaplog WHERE apmsg LIKE " & QuotStr("%" & mvTag & "%"))
        Directory.Delete(mvDir, True)
    End Sub

#Region " Helpers "
    ''' <summary>
    ''' Adds a customer whose number is mvTag &amp; psNo, with fixed issue and good-thru dates.
    ''' Assert.True stops the test at once if AddNew fails. It returns the RNo that AddNew gave the
    ''' record.
    ''' </summary>
    Private Function NewCust(ByVal psNo As String, ByVal psName As String, Optional ByVal psBirth As String = "",
                             Optional ByVal psMobile As String = "", Optional ByVal psIDNo As String = "") As Long
        Dim lo As New CUST With {.CUSTNO = mvTag & psNo, .CustName = psName, .BirthDate = psBirth, .Mobile = psMobile,
                                 .IDNo = psIDNo, .IsuDate = "2024/01/02", .GoodThru = "2027/12/31"}
        Assert.True(lo.AddNew(goFC))
        Return lo.RNo
    End Function

    ''' <summary>
    ''' The VIPNo is the same tagged number NewCust uses, so these point rows belong to that
    ''' customer. A negative piPoint such as -10 records points taken off.
    ''' </summary>
    Private Sub NewPoint(ByVal psNo As String, ByVal psType As String, ByVal psDate As String, ByVal piPoint As Integer)
        Dim lo As New VIPPointI With {.VIPNo = mvTag & psNo, .VIPName = "", .ItemType = psType, .TransDate = psDate, .Point = piPoint, .Remark = ""}
        Assert.True(lo.AddNew(goFC))
    End Sub

    ''' <summary>
    ''' Writes a check with raw SQL, putting the tagged customer number in both custno and vipno and
    ''' prefixing the check number with the tag. QuotDate turns each date into the database's own
    ''' date literal.
    ''' </summary>
    Private Sub NewCheck(ByVal psNo As String, ByVal psCheckNo As String, ByVal psDate As String, ByVal pdAmt As Decimal)
        goFC.Execute("INSERT INTO ocheck (storeid, opdate, checkdate, checkno, checkamt, deductamt, paytype, custno, vipno, remark)" &
                     " VALUES ('S01', " & goFC.QuotDate(psDate) & ", " & goFC.QuotDate(psDate) & ", " & QuotStr(mvTag & psCheckNo) & ", " &
                     pdAmt & ", 0, 'CASH', " & QuotStr(mvTag & psNo) & ", " & QuotStr(mvTag & psNo) & ", 'r')")
    End Sub

    ''' <summary>
    ''' DoEvents after Show lets the Load handlers and queued messages run before the test reads any
    ''' control.
    ''' </summary>
    Private Sub OpenForm()
        mvForm = New fmVIP101()
        mvForm.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>Queries the customers whose number has this test's tag, through fmQuery.</summary>
    Private Sub Query(Optional ByVal poFilter As Action(Of fmQuery) = Nothing)
        ' The fmQuery answer is registered before cmdQuery is clicked. The range runs from mvTag
        ' to mvTag & "z", and since every tagged number is mvTag plus a digit, "z" sorts after all
        ' of them. Any extra filter is applied before OK, and a Pending of zero afterwards shows
        ' the answer was used.
        Using dlg As New Dialogs()
            dlg.Answer(Of fmQuery)(Sub(f)
                                       f.cmdClear.PerformClick()
                                       f.txtCustNOB.Text = mvTag
                                       f.txtCustNOE.Text = mvTag & "z"
                                       If poFilter IsNot Nothing Then poFilter(f)
                                       f.cmdOK.PerformClick()
                                   End Sub)
            mvForm.cmdQuery.PerformClick()
            Assert.Equal(0, dlg.Pending)
        End Using
    End Sub

    ''' <summary>
    ''' Calls Control's protected On* method, such as OnClick or OnDoubleClick, by reflection to
    ''' fire the event straight on the control. A name that Control does not declare makes GetMethod
    ''' return Nothing, and Invoke then throws.
    ''' </summary>
    Private Shared Sub Raise(ByVal poCtl As Control, ByVal psOn As String)
        GetType(Control).GetMethod(psOn, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(poCtl, {EventArgs.Empty})
    End Sub

    ''' <summary>Answers Mono's file dialog (a CommonDialog form) with the file psFile.</summary>
    Private Shared Sub AnswerFile(ByVal dlg As Dialogs, ByVal psFile As String)
        ' Finds the first private field of the dialog form whose type is a CommonDialog. It types
        ' psFile into FileDialog's private fileNameComboBox and clicks its private openSaveButton.
        dlg.Answer("DialogForm", Sub(f)
                                     Dim loFD As Object = f.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance) _
                                         .First(Function(x) GetType(CommonDialog).IsAssignableFrom(x.FieldType)).GetValue(f)
                                     Dim lt As Type = GetType(FileDialog)
                                     CType(lt.GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(loFD), ComboBox).Text = psFile
                                     CType(lt.GetField("openSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(loFD), Button).PerformClick()
                                 End Sub)
    End Sub

    Private Shared Sub AnswerMsgBox(ByVal dlg As Dialogs, ByVal peAnswer As DialogResult)
        dlg.Answer("MessageBoxForm", Sub(f)
                                         ' The & mnemonic is stripped so a button reading "&Yes"
                                         ' matches DialogResult.Yes.ToString(). First throws if no
                                         ' button matches.
                                         Dim lo As Button = AllControls(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = peAnswer.ToString())
                                         lo.PerformClick()
                                     End Sub)
    End Sub

    Private Shared Function AllControls(ByVal poCtl As Control) As IEnumerable(Of Control)
        ' Depth-first walk in which each child comes before its own descendants. The root control
        ' itself is not included.
        Return poCtl.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    Private Function Report() As String
        ' The report file ReportUp.html is read from the work directory, so it is read only after
        ' the print dialog has been answered.
        Return File.ReadAllText(Path.Combine(mvDir, "ReportUp.html"))
    End Function
#End Region

    <Fact>
    Public Sub Start_OpensMainFormOnTheDatabase_ButtonsByRights()
        ' Startup reads the ini from the current directory. The old directory is saved so that the
        ' Finally block can restore it for later tests.
        Dim lsCwd As String = Environment.CurrentDirectory
        ' These ini values override the constructor's globals, for example the yyyy-MM-dd
        ' calendar, user U07 and DFlag=N.
        File.WriteAllLines(Path.Combine(mvDir, App.EXEName & ".ini"),
                           {"[PARAM]", "GCNT=" & CntStr, "Calendar=yyyy-MM-dd", "UserID=U07", "AFlag=Y", "DFlag=N", "UFlag=Y"})
        Try
            Environment.CurrentDirectory = mvDir
            Dim loApp As New Global.APV101.My.MyApplication()
            ' Invokes the private startup handler with loApp as sender and no event args. It runs
            ' the program's start-up code without a message loop.
            loApp.GetType().GetMethod("MyApplication_Startup", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(loApp, {loApp, Nothing})
        Finally
            Environment.CurrentDirectory = lsCwd
        End Try
        Assert.True(goFC.IsOpen)
        OpenForm()

        ' lblDate follows the ini calendar and lblMode shows the ini user. One grid row means only
        ' the header is there before a query.
        Assert.Equal("客戶基本資料", mvForm.lblTitle.Text)
        Assert.Equal(Format(Now, "yyyy-MM-dd"), mvForm.lblDate.Text)
        Assert.Equal("U07", mvForm.lblMode.Text)
        Assert.Equal(1, mvForm.fgList.Rows)
        Assert.True(mvForm.cmdAddnew.Visible)
        Assert.True(mvForm.cmdUpdate.Visible)
        Assert.False(mvForm.cmdDelete.Visible)
        ' Start-up writes this version stamp to the log. The Logs test looks for the same text.
        Assert.Contains("APV101: U.220929", File.ReadAllText(gLOGFile))
    End Sub

    <Fact>
    Public Sub Query_FiltersTheCustomers_ClearAndCancel()
        NewCust("1", "王小明", "1980/05/12", "0912345678")
        NewCust("2", "王美玲", "1992/11/03", "")
        NewCust("3", "林志強", "1975/02/20", "0933000111")
        OpenForm()

        ' The name filter 王 keeps customers 1 and 2. The mobile box then drops 2, whose mobile is
        ' empty, so two rows remain: the header plus customer 1, born 1980/05/12.
        Query(Sub(f)
                  f.txtCustName.Text = "王"
                  f.txtBirthMonthB.Text = "3"
                  f.chkHaveMobile.Checked = True
              End Sub)
        Assert.Equal(2, mvForm.fgList.Rows)
        Assert.Equal(mvTag & "1", mvForm.txtCustNO.Text)
        Assert.Equal("1980/05/12", mvForm.txtBirthDate.Text)

        ' An age range as the screen takes it: 40 in the box left of -至- (txtAgeE), 50 in the right one (txtAgeB).
        Query(Sub(f)
                  ' Two rows again means a single match, and the record shown is customer 1.
                  f.txtAgeE.Text = "40"
                  f.txtAgeB.Text = "50"
              End Sub)
        Assert.Equal(2, mvForm.fgList.Rows)
        Assert.Equal(mvTag & "1", mvForm.txtCustNO.Text)

        ' Clear empties the filters; Cancel leaves the list as it was.
        Using dlg As New Dialogs()
            ' Clear is checked inside the open dialog. After Cancel the list keeps its earlier two
            ' rows and the main form is enabled again.
            dlg.Answer(Of fmQuery)(Sub(f)
                                       f.txtCustName.Text = "x"
                                       f.chkHaveMobile.Checked = True
                                       f.cmdClear.PerformClick()
                                       Assert.Equal("", f.txtCustName.Text)
                                       Assert.False(f.chkHaveMobile.Checked)
                                       f.cmdCancel.PerformClick()
                                   End Sub)
            mvForm.cmdQuery.PerformClick()
        End Using
        Assert.Equal(2, mvForm.fgList.Rows)
        Assert.True(mvForm.Enabled)

        ' No match: the dialog says so and stays open until cancelled.
        Using dlg As New Dialogs()
            ' Three answers are queued: fill the range, OK the message box, then cancel fmQuery.
            ' OK is posted with BeginInvoke, so the click runs after this answer returns. A
            ' Pending of zero shows all three were used.
            dlg.Answer(Of fmQuery)(Sub(f)
                                       f.cmdClear.PerformClick()
                                       f.txtCustNOB.Text = mvTag & "9"
                                       f.txtCustNOE.Text = mvTag & "9"
                                       f.BeginInvoke(New Action(AddressOf f.cmdOK.PerformClick))
                                   End Sub)
            AnswerMsgBox(dlg, DialogResult.OK)
            dlg.Answer(Of fmQuery)(Sub(f) f.cmdCancel.PerformClick())
            mvForm.cmdQuery.PerformClick()
            Assert.Equal(0, dlg.Pending)
        End Using
        ' The failed query left the earlier record, customer 1, on the screen.
        Assert.Equal(mvTag & "1", mvForm.txtCustNO.Text)
    End Sub

    <Fact>
    Public Sub Browse_GridAndButtonsShowTheRecord_TabToggles()
        NewCust("1", "甲")
        NewCust("2", "乙")
        NewCust("3", "丙")
        OpenForm()
        Query()
        ' Four rows are the header plus three customers. A query moves TabPage to index 1.
        Assert.Equal(4, mvForm.fgList.Rows)
        Assert.Equal(1, mvForm.TabPage.SelectedIndex)

        mvForm.cmdNext.PerformClick()
        Assert.Equal("乙", mvForm.txtCustName.Text)
        mvForm.cmdLast.PerformClick()
        Assert.Equal(mvTag & "3", mvForm.txtCustNO.Text)
        ' A second Last at the end of the list keeps the record and shows RecEOF instead.
        mvForm.cmdLast.PerformClick()
        Assert.Equal("RecEOF", mvForm.lblMsg.Text)
        mvForm.cmdPrevious.PerformClick()
        Assert.Equal(mvTag & "2", mvForm.txtCustNO.Text)
        mvForm.cmdFirst.PerformClick()
        Assert.Equal(mvTag & "1", mvForm.txtCustNO.Text)
        ' Setting the grid row selects the record, so row 3 shows 丙 and the position 3 of 3.
        mvForm.fgList.Row = 3
        Assert.Equal("丙", mvForm.txtCustName.Text)
        Assert.Equal("第3/3筆資料", mvForm.lblMsg.Text)

        ' cmdBrowse toggles TabPage between index 0 and index 1.
        mvForm.cmdBrowse.PerformClick()
        Assert.Equal(0, mvForm.TabPage.SelectedIndex)
        mvForm.cmdBrowse.PerformClick()
        Assert.Equal(1, mvForm.TabPage.SelectedIndex)
    End Sub

    <Fact>
    Public Sub AddNew_SavesTheCustomer_BlankNumberRefused()
        ' The current record has IDNo A100, so an empty txtIDNo after cmdAddnew shows the fields
        ' were cleared rather than carried over.
        NewCust("0", "前一位", "", "", "A100")
        OpenForm()
        Query()
        mvForm.cmdAddnew.PerformClick()
        Assert.Equal("", mvForm.txtIDNo.Text)
        ' Saving with a blank number raises frmMsg, answered OK, and leaves the failure message.
        Using dlg As New Dialogs()
            dlg.Answer(Of frmMsg)(Sub(f) f.cmdOK.PerformClick())
            mvForm.cmdExec.PerformClick()
            Assert.Equal(0, dlg.Pending)
        End Using
        Assert.Equal("資料新增失敗", mvForm.lblMsg.Text)

        mvForm.txtCustNO.Text = mvTag & "1"
        mvForm.txtCustName.Text = "新客戶"
        mvForm.txtBirthDate.Text = "1990/01/02"
        mvForm.txtTEL1.Text = "02-2222333"
        mvForm.cmdExec.PerformClick()

        Dim rs As FitsRS = goFC.Execute("SELECT RNo, CustName, BirthDate, Tel1, IDNo FROM Cust WHERE CustNo = " & QuotStr(mvTag & "1"))
        Assert.False(rs.EOF)
        Assert.Equal("新客戶", rs("CustName"))
        Assert.Equal("1990/01/02", rs("BirthDate"))
        Assert.Equal("", rs("IDNo"))
        ' The new RNo is shown on screen. The list grows from two rows to three with the new
        ' customer in row 2: column 1 holds the number and column 7 the phone.
        Assert.Equal(rs("RNo"), mvForm.txtRNo.Text)
        Assert.Equal(3, mvForm.fgList.Rows)
        Assert.Equal(mvTag & "1", mvForm.fgList(2, 1))
        Assert.Equal("02-2222333", mvForm.fgList(2, 7))
        Assert.True(mvForm.cmdUpdate.Enabled)
    End Sub

    <Fact>
    Public Sub AutoNumber_SkipsANumberAlreadyUsed()
        Dim liNo As Integer, lsDate As String = ""
        ' The program's next-number call for prefix CU returns liNo. The number after it, liNo+1,
        ' is then written as a customer, so the button is expected to pass over it. For example,
        ' with liNo 41, CU00042 is taken and CU00043 is expected.
        Assert.True(goFC.GetNextXXNo("CUST", "CU", liNo, lsDate))
        Dim lsUsed As String = "CU" & FormatFS(liNo + 1, "00000")
        ' This number carries no tag, so the tag goes in CustName instead, and the row is removed
        ' by RNo in the Finally block.
        Dim lo As New CUST With {.CUSTNO = lsUsed, .CustName = mvTag}
        Assert.True(lo.AddNew(goFC))
        Try
            OpenForm()
            mvForm.cmdAddnew.PerformClick()
            Assert.True(mvForm.cmdAutoNo.Enabled)
            Raise(mvForm.cmdAutoNo, "OnClick")
            Assert.Equal("CU" & FormatFS(liNo + 2, "00000"), mvForm.txtCustNO.Text)
        Finally
            goFC.DelByRNo("Cust", lo.RNo)
        End Try
    End Sub

    <Fact>
    Public Sub Update_SavesAndLogsTheChange_CancelRestores()
        NewCust("1", "舊名", "", "", "A100")
        OpenForm()
        Query()

        ' Update switches to tab 0. Cancel puts back the stored name, and the database still holds
        ' it.
        mvForm.cmdUpdate.PerformClick()
        Assert.Equal(0, mvForm.TabPage.SelectedIndex)
        mvForm.txtCustName.Text = "不存"
        mvForm.cmdCancel.PerformClick()
        Assert.Equal("舊名", mvForm.txtCustName.Text)
        Assert.Equal("舊名", goFC.Execute("SELECT CustName FROM Cust WHERE CustNo = " & QuotStr(mvTag & "1"))(0))

        mvForm.cmdUpdate.PerformClick()
        mvForm.txtCustName.Text = "新名"
        mvForm.txtIDNo.Text = "B200"
        mvForm.cmdExec.PerformClick()
        Dim rs As FitsRS = goFC.Execute("SELECT CustName, IDNo FROM Cust WHERE CustNo = " & QuotStr(mvTag & "1"))
        Assert.Equal("新名", rs("CustName"))
        Assert.Equal("B200", rs("IDNo"))
        Assert.Equal("新名", mvForm.fgList(1, 2))
        ' The change is logged as number|name|field:old=>new| under the given title, and the same
        ' text goes to the log file.
        rs = goFC.Execute("SELECT APTitle, APMsg FROM xxAPLog WHERE APMsg LIKE " & QuotStr(mvTag & "1|%"))
        Assert.Equal("變更客戶資料", rs("APTitle"))
        Assert.Equal(mvTag & "1|新名|IDNo:A100=>B200|", rs("APMsg"))
        Assert.Contains("IDNo:A100=>B200", File.ReadAllText(gLOGFile))

        ' A second save without a change logs nothing more.
        mvForm.cmdUpdate.PerformClick()
        mvForm.cmdExec.PerformClick()
        Assert.Equal("1", goFC.Execute("SELECT count(*) FROM xxAPLog WHERE APMsg LIKE " & QuotStr(mvTag & "1|%"))(0))
    End Sub

    <Fact>
    Public Sub Delete_Confirmed_RemovesAndLogs_RefusedKeeps()
        NewCust("1", "甲")
        NewCust("2", "乙")
        OpenForm()
        Query()

        Using dlg As New Dialogs()
            ' Answering No leaves both customers and keeps cmdDelete enabled.
            dlg.Answer(Of frmSure)(Sub(f) f.cmdNo.PerformClick())
            mvForm.cmdDelete.PerformClick()
            Assert.Equal(0, dlg.Pending)
        End Using
        Assert.Equal("2", goFC.Execute("SELECT count(*) FROM Cust WHERE CustNo LIKE " & QuotStr(mvTag & "%"))(0))
        Assert.True(mvForm.cmdDelete.Enabled)

        Using dlg As New Dialogs()
            dlg.Answer(Of frmSure)(Sub(f) f.cmdYes.PerformClick())
            mvForm.cmdDelete.PerformClick()
            Assert.Equal(0, dlg.Pending)
        End Using
        Assert.True(goFC.Execute("SELECT 1 FROM Cust WHERE CustNo = " & QuotStr(mvTag & "1")).EOF)
        ' After Yes, the list is down to the header plus customer 2 and shows that customer. The
        ' log message is the number and name followed by |0|.
        Assert.Equal(2, mvForm.fgList.Rows)
        Assert.Equal(mvTag & "2", mvForm.txtCustNO.Text)
        Assert.Equal("刪除客戶資料", goFC.Execute("SELECT APTitle FROM xxAPLog WHERE APMsg = " & QuotStr(mvTag & "1|甲|0|"))(0))
    End Sub

    <Fact>
    Public Sub Points_ShownEdited_AddedAndDeletedRowsSaved()
        NewCust("1", "甲")
        NewPoint("1", "贈點", "2024/02/01", 20)
        NewPoint("1", "兌換", "2024/06/01", -10)
        NewCheck("1", "C1", "2024/05/01", 1000)
        OpenForm()
        Query()

        ' Tab 4 shows the points: the header plus two rows, with the item type in column 3 and the
        ' points in column 5. The single 1000 check shows 10 in column 4.
        mvForm.TabPage.SelectedIndex = 4
        Assert.Equal(3, mvForm.fgVIPPoint.Rows)
        Assert.Equal("贈點", mvForm.fgVIPPoint(1, 3))
        Assert.Equal("-10", mvForm.fgVIPPoint(2, 5))
        Assert.Equal(2, mvForm.fgVIPCheck.Rows)
        Assert.Equal("10", mvForm.fgVIPCheck(1, 4))

        mvForm.cmdUpdate.PerformClick()
        ' Update moves to tab 0, so tab 4 is chosen again before editing.
        mvForm.TabPage.SelectedIndex = 4
        mvForm.cmdAddPoint.PerformClick()
        ' StartEditing and FinishEditing return True when the cell edit is accepted. The added row
        ' is row 3.
        Assert.True(mvForm.fgVIPPoint.StartEditing(3, 3))
        mvForm.fgVIPPoint.EditText = "補點"
        Assert.True(mvForm.fgVIPPoint.FinishEditing())
        Assert.True(mvForm.fgVIPPoint.StartEditing(3, 5))
        mvForm.fgVIPPoint.EditText = "30"
        Assert.True(mvForm.fgVIPPoint.FinishEditing())
        mvForm.fgVIPPoint.Row = 2
        ' Deleting only hides row 2 until cmdExec saves.
        mvForm.cmdDelPoint.PerformClick()
        Assert.True(mvForm.fgVIPPoint.RowHidden(2))
        mvForm.cmdExec.PerformClick()

        ' After the save, the ordered rows hold 贈點, then 補點 with 30 points, today's date and the
        ' customer's name. The -10 row is gone.
        Dim rs As FitsRS = goFC.Execute("SELECT ItemType, Point, TransDate, VIPName FROM VIPPointI WHERE VIPNo = " & QuotStr(mvTag & "1") & " ORDER BY RNo")
        Assert.Equal("贈點", rs("ItemType"))
        rs.MoveNext()
        Assert.Equal("補點", rs("ItemType"))
        Assert.Equal("30", rs("Point"))
        Assert.Equal(Format(Today, "yyyy/MM/dd"), rs("TransDate"))
        Assert.Equal("甲", rs("VIPName"))
        rs.MoveNext()
        Assert.True(rs.EOF)
        Assert.Equal(3, mvForm.fgVIPPoint.Rows)
        Assert.Equal(0, mvForm.fgVIPPoint.RowData(2))
    End Sub

    <Fact>
    Public Sub RecalcPoints_SavesPointsAndChecksSinceSettlement()
        NewCust("1", "甲")
        ' The second customer lets cmdNext and cmdPrevious move away and back, which shows the 35
        ' is reloaded from the database.
        NewCust("2", "乙")
        NewPoint("1", "贈點", "2024/02/01", 20)
        NewCheck("1", "C1", "2024/05/01", 1050)
        NewCheck("1", "C2", "2024/07/01", 560)
        OpenForm()
        Query()
        mvForm.TabPage.SelectedIndex = 4

        Using dlg As New Dialogs()
            ' Two frmMsg boxes come in turn, and the first must report 35 points.
            dlg.Answer(Of frmMsg)(Sub(f)
                                      Assert.Contains("總點數:35", f.lblText.Text)
                                      f.cmdOK.PerformClick()
                                  End Sub)
            dlg.Answer(Of frmMsg)(Sub(f) f.cmdOK.PerformClick())
            mvForm.cmdReCalcPoint.PerformClick()
            Assert.Equal(0, dlg.Pending)
        End Using
        Dim rs As FitsRS = goFC.Execute("SELECT TPoint, PointValidDate FROM Cust WHERE CustNo = " & QuotStr(mvTag & "1"))
        ' 35 agrees with 20 existing points plus 1050 and 560 at a rate of 100 with fractions
        ' dropped: 20 + 10 + 5. The valid date equals gOPDate.
        Assert.Equal("35", rs("TPoint"))
        Assert.Equal("2024/08/01", rs("PointValidDate"))
        Assert.Equal("35", mvForm.txtTPoint.Text)
        mvForm.cmdNext.PerformClick()
        mvForm.cmdPrevious.PerformClick()
        Assert.Equal("35", mvForm.txtTPoint.Text)
    End Sub

    <Fact>
    Public Sub Spending_ChecksTotalOrderLines_Printed()
        NewCust("1", "甲")
        NewCust("2", "乙")
        NewCheck("1", "C1", "2024/05/01", 1000)
        NewCheck("1", "C2", "2024/07/01", 500)
        ' This order line is tied to check C1 through refcheckno.
        goFC.Execute("INSERT INTO orderi (storeid, tblname, itemname, qty, amt, remark, orderuserid, refcheckno, ordertime, listno) VALUES " &
                     "('S01', 'A1', '牛排', 2, 800, '七分熟', 'U01', " & QuotStr(mvTag & "C1") & ", '12:00', 1)")
        OpenForm()
        Query()

        mvForm.cmdBrowse.PerformClick()
        mvForm.tabItem.SelectedIndex = 3
        ' Page 3 lists the header plus both checks, C1 first. The total is 1000 + 500 shown as
        ' 1,500. Selecting row 1 loads C1's one order line.
        Assert.Equal(3, mvForm.fgCheck.Rows)
        Assert.Equal(mvTag & "C1", mvForm.fgCheck(1, 3))
        Assert.Equal("累計消費金額:1,500", mvForm.lblCheckTotal.Text)
        mvForm.fgCheck.Row = 1
        Assert.Equal(2, mvForm.fgOrderI.Rows)
        Assert.Equal("牛排", mvForm.fgOrderI(1, 1))

        Using dlg As New Dialogs()
            dlg.Answer(Of frmPrint)(Sub(f) f.cmdClose.PerformClick())
            mvForm.cmdPrintList.PerformClick()
            Assert.Equal(0, dlg.Pending)
        End Using
        Dim lsHtml As String = Report()
        Assert.Contains(">" & mvTag & "C2</td>", lsHtml)
        ' In the report, the total row shows 1500 with no separator.
        Assert.Contains(">合計</td><td style=""width:167px;text-align:center""></td><td style=""width:73px;text-align:right"">1500</td>", lsHtml)

        ' The next customer's checks are loaded when the page is chosen again.
        mvForm.cmdNext.PerformClick()
        Assert.Equal(1, mvForm.tabItem.SelectedIndex)
        mvForm.tabItem.SelectedIndex = 3
        Assert.Equal(1, mvForm.fgCheck.Rows)
    End Sub

    <Fact>
    Public Sub CardLog_ShownAndPrintedFromAPickedDate()
        NewCust("1", "甲")
        ' Two card rows are written: a top-up on 2024-04-01 and a spend on 2024-06-01 at S02.
        For Each lsRow As String In {"'S01', '儲值', '2024-04-01', 2000, 0, '首儲'", "'S02', '消費', '2024-06-01', -800, 8, 'x'"}
            goFC.Execute("INSERT INTO vcardlog (txndept, txntype, txndate, txnamt, txnpoint, remark, cardno, refcheckno, posid, userid) VALUES (" &
                         lsRow & ", " & QuotStr(mvTag & "1") & ", '', 'P1', 'U01')")
        Next
        OpenForm()
        Query()

        mvForm.cmdBrowse.PerformClick()
        mvForm.tabItem.SelectedIndex = 4
        Assert.Equal(3, mvForm.fgVCardLog.Rows)
        Assert.Equal("儲值", mvForm.fgVCardLog(1, 3))

        Using dlg As New Dialogs()
            ' The print asks for a start date. Picking 2024/05/01 keeps the June row and drops the
            ' April top-up, and the heading shows the date in the gCalendar format.
            dlg.Answer(Of frmDate)(Sub(f)
                                       f.calDate.SetDate(New Date(2024, 5, 1))
                                       f.cmdOK.PerformClick()
                                   End Sub)
            dlg.Answer(Of frmPrint)(Sub(f) f.cmdClose.PerformClick())
            mvForm.cmdPrintIC.PerformClick()
            Assert.Equal(0, dlg.Pending)
        End Using
        Dim lsHtml As String = Report()
        Assert.Contains("統計期間: 2024/05/01起", lsHtml)
        Assert.Contains(">S02</td>", lsHtml)
        Assert.DoesNotContain("首儲", lsHtml)
    End Sub

    <Fact>
    Public Sub ExportImport_CustomersGoThroughCSV_ListSavedAsCSV()
        NewCust("1", "甲", "1980/05/12", "0912")
        NewCust("2", "乙")
        OpenForm()
        Query()
        ' The export file sits in the temp directory, so Dispose removes it.
        Dim lsFile As String = Path.Combine(mvDir, "Cust.txt")
        mvForm.TabPage.SelectedIndex = 2

        Using dlg As New Dialogs()
            ' The export asks for a file and then a filter through fmQuery. Three lines mean a
            ' header plus both customers.
            AnswerFile(dlg, lsFile)
            dlg.Answer(Of fmQuery)(Sub(f)
                                       f.cmdClear.PerformClick()
                                       f.txtCustNOB.Text = mvTag
                                       f.txtCustNOE.Text = mvTag & "z"
                                       f.cmdOK.PerformClick()
                                   End Sub)
            mvForm.cmdExport_A.PerformClick()
            Assert.Equal(0, dlg.Pending)
        End Using
        Dim lsLines As String() = File.ReadAllLines(lsFile)
        Assert.Equal(3, lsLines.Length)
        Assert.StartsWith("""CustNO"",""CustName""", lsLines(0), StringComparison.OrdinalIgnoreCase)
        Assert.Contains("""甲""", lsLines(1))

        ' The customers are deleted and then read back from the same file. The import's message
        ' box is answered Yes, and the count of 2 plus the stored fields show the round trip.
        goFC.Execute("DELETE FROM cust WHERE custno LIKE " & QuotStr(mvTag & "%"))
        Using dlg As New Dialogs()
            AnswerFile(dlg, lsFile)
            AnswerMsgBox(dlg, DialogResult.Yes)
            mvForm.cmdImport_A.PerformClick()
            Assert.Equal(0, dlg.Pending)
        End Using
        Assert.Equal("轉入完成, 轉入筆數:2", mvForm.lblMsg.Text)
        Dim rs As FitsRS = goFC.Execute("SELECT CustName, BirthDate, Mobile FROM Cust WHERE CustNo = " & QuotStr(mvTag & "1"))
        Assert.Equal("甲", rs("CustName"))
        Assert.Equal("1980/05/12", rs("BirthDate"))
        Assert.Equal("0912", rs("Mobile"))

        ' The list itself, saved beside the program in ..\DAT.
        Dim lsCSV As String = Path.Combine(App.Path, "..", "DAT", "客戶資料_" & Format(Today, "yyyyMMdd") & ".CSV")
        ' The CSV is written to DAT beside the program, outside the temp directory. The folder is
        ' created first, and the file is deleted in the Finally block. The header row count stays
        ' at 1.
        Directory.CreateDirectory(Path.GetDirectoryName(lsCSV))
        Raise(mvForm.cmdSaveCSV, "OnClick")
        Try
            Dim lsText As String = File.ReadAllText(lsCSV)
            Assert.Contains("客戶編號", lsText)
            Assert.Contains(mvTag & "2", lsText)
            Assert.Equal(1, mvForm.fgList.FixedRows)
        Finally
            File.Delete(lsCSV)
        End Try
    End Sub

    <Fact>
    Public Sub DateBoxes_PickerFills_BadDateOrPointsRefused()
        NewCust("1", "甲")
        OpenForm()
        Query()
        mvForm.cmdUpdate.PerformClick()

        Using dlg As New Dialogs()
            dlg.Answer(Of frmDate)(Sub(f)
                                       f.calDate.SetDate(New Date(2024, 3, 5))
                                       f.cmdOK.PerformClick()
                                   End Sub)
            ' Double-clicking the box opens frmDate, and the picked date is written in the
            ' gCalendar format.
            Raise(mvForm.txtGoodThru, "OnDoubleClick")
            Assert.Equal(0, dlg.Pending)
        End Using
        Assert.Equal("2024/03/05", mvForm.txtGoodThru.Text)
        ' ValidationConstraints.None makes every child control validate.
        Assert.True(mvForm.ValidateChildren(ValidationConstraints.None))

        ' Month 13 fails validation with a format message. The message is then cleared so each bad
        ' value below must set it afresh.
        mvForm.txtBirthDate.Text = "2024/13/45"
        Assert.False(mvForm.ValidateChildren(ValidationConstraints.None))
        Assert.Equal("資料格式錯誤", mvForm.lblMsg.Text)
        mvForm.txtBirthDate.Text = " 1980/05/12 "
        mvForm.lblMsg.Text = ""

        ' A decimal, letters and a 20-digit number are each refused as points. -35 is accepted,
        ' and the spaced birth date is kept trimmed.
        For Each lsBad As String In {"12.5", "abc", "99999999999999999999"}
            mvForm.txtTPoint.Text = lsBad
            Assert.False(mvForm.ValidateChildren(ValidationConstraints.None))
            Assert.Equal("資料格式錯誤", mvForm.lblMsg.Text)
        Next
        mvForm.txtTPoint.Text = "-35"
        Assert.True(mvForm.ValidateChildren(ValidationConstraints.None))
        Assert.Equal("1980/05/12", mvForm.txtBirthDate.Text)
    End Sub

    <Fact>
    Public Sub Logs_OpenTheLogAndTheErrorLog()
        OpenForm()
        ' No error has been written yet, so double-clicking lblMode reports the error file as not
        ' found.
        Raise(mvForm.lblMode, "OnDoubleClick")
        Assert.StartsWith("沒找到檔案:", mvForm.lblMsg.Text)

        ' Double-clicking lblDate opens the log in frmTxtView. After ErrorSave writes the tagged
        ' error, lblMode opens a viewer showing it, and Dispose closes that viewer.
        Raise(mvForm.lblDate, "OnDoubleClick")
        Dim loView As Form = Application.OpenForms("frmTxtView")
        Assert.Contains("APV101: U.220929", loView.Controls("txtView").Text)
        loView.Close()

        ErrorSave("test", "an error " & mvTag)
        Raise(mvForm.lblMode, "OnDoubleClick")
        Assert.Contains(mvTag, Application.OpenForms("frmTxtView").Controls("txtView").Text)
    End Sub

End Class
