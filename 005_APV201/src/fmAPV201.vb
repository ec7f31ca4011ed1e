'fmAPV201 --客戶資料分析報表
Imports System.IO
Public Class fmAPV201
    ''' <summary>
    ''' Version tag shown in lblMsg and written to the log when the form is built, so a log entry
    ''' shows which build wrote it.
    ''' </summary>
    Private msVER_ID As String = "U.220929"
    ''' <summary>
    ''' One ToolTip used by both initForm and lblProgID_Click. Both set the tip on lblProgID, so a
    ''' click replaces the text set at startup.
    ''' </summary>
    Private moToolTip As New ToolTip
    ''' <summary>
    ''' Column indexes of fgList. They must follow the order of the header text in initForm and of
    ''' the tab-separated fields cmdQuery joins for each row. Inserting a column means renumbering
    ''' the later constants and changing both of those places.
    ''' </summary>
    Private Const FGLIST_CustNo = 0
    Private Const FGLIST_CustName = 1
    Private Const FGLIST_BirthDay = 2
    Private Const FGLIST_Tel1 = 3
    Private Const FGLIST_TotalAmt = 4
    Private Const FGLIST_TBonusAmt = 5
    Private Const FGLIST_MaxOPDate = 6
    Private Const FGLIST_FirstDate = 7
    Private Const FGLIST_GoodThru = 8
    Private Const FGLIST_Mobile = 9
    Private Const FGLIST_EMail = 10
    Private Const FGLIST_DiscRate = 11
    Private Const FGLIST_Remark = 12
    Private Const FGLIST_Remark1 = 13
    Private Const FGLIST_Remark2 = 14
    Private Const FGLIST_TPoint = 15
    Private Const FGLIST_Dept = 16
    Private Const FGLIST_Zip = 17
    Private Const FGLIST_BillAddr1 = 18
    Private Const FGLIST_BillAddr2 = 19
    ''' <summary>
    ''' Prepares the form once, from the constructor: captions, status labels, the empty list grid
    ''' with its header, and the visible tabs. The sizer is switched off while controls change and
    ''' switched back on at the end.
    ''' </summary>
    Private Sub initForm()
        ' Routines in this form share one error pattern. On an error, control jumps to errHandle,
        ' which passes the routine name to ErrorProc; Resume Next then continues with the
        ' statement after the one that failed, so later steps still run. The On Error Resume Next
        ' just before Exit Sub covers the closing lines.
        On Error GoTo errHandle
        Dim ToolTip1 As ToolTip = moToolTip
        Dim ctl As Control
        C1SizerLight1.Enabled = False

        Me.Cursor = Cursors.WaitCursor
        bmBase.DoEvents()

        ToolTip1.SetToolTip(lblProgID, App.UpdateDate)
        Me.Text = ""
        ctl = Me
        initCaption(ctl, False)

        ' lblDate shows today in the gCalendar format. lblMode shows the user ID, and lblMsg shows
        ' the version tag.
        lblDate.Text = Format(Now, gCalendar)
        lblMode.Text = gUserID
        lblMsg.Text = msVER_ID

        WriteLog(lblProgID.Text & ": " & msVER_ID)
        ' The timer is left off here. While it runs, Timer1_Tick replaces the user ID in lblMode
        ' with the clock time.
        Timer1.Interval = 1000
        Timer1.Enabled = False

        ' The header string has twenty "|"-separated captions, matching FGLIST_CustNo through
        ' FGLIST_BillAddr2 in order.
        FGSetHeader(fgList, _T("編號|客戶名稱|生日|<電話|累積消費|紅利餘額|最近消費日|啟用日期|有效期限|行動電話|Email|折扣|備註|備註1|備註2|點數|部門|郵區|地址1|地址2"))
        fgList(0, 0) = _T("編號")

        ' Rows = 1 keeps just the header row. The rest of the form treats row 0 as the header and
        ' counts data rows as Rows - 1.
        fgList.Rows = 1

        ' These three columns receive per-customer period figures from cmdQuery but stay out of
        ' view unless they are unhidden.
        fgList.ColHidden(FGLIST_TotalAmt) = True
        fgList.ColHidden(FGLIST_TBonusAmt) = True
        fgList.ColHidden(FGLIST_MaxOPDate) = True

        ' Tab index 1 is where cmdQuery shows its results. Tabs 2 to 4 are hidden so they can't be
        ' selected.
        TabPage.SelectedIndex = 0
        TabPage.TabPages(2).TabVisible = False
        TabPage.TabPages(3).TabVisible = False
        TabPage.TabPages(4).TabVisible = False

        ctl = Me
        initCaption(ctl, False)

        Me.Cursor = Cursors.Default
        bmBase.DoEvents()
        C1SizerLight1.Enabled = True
        On Error Resume Next
        Exit Sub

errHandle:
        ErrorProc("initForm")
        Resume Next
    End Sub
    ''' <summary>
    ''' Double-clicking the date label opens the file named by gLOGFile, or reports in lblMsg that
    ''' it wasn't found.
    ''' </summary>
    Private Sub lblDate_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDate.DoubleClick
        On Error GoTo errHandle
        Dim msg As String = ""
        Dim msFile As String = ""

        If FileExists(gLOGFile) Then
            OpenTxtFile(gLOGFile)
        Else
            msg = _T("沒找到檔案:") & gLOGFile
            DisplblMsg(lblMsg, msg)
        End If
        On Error Resume Next
        Exit Sub

errHandle:
        ErrorProc("lblDate_DoubleClick")
        Resume Next
    End Sub

    ''' <summary>
    ''' Same as the date label, but for gERRFile.
    ''' </summary>
    Private Sub lblMode_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblMode.DoubleClick
        On Error GoTo errHandle
        Dim msg As String = ""
        Dim msFile As String = ""

        If FileExists(gERRFile) Then
            OpenTxtFile(gERRFile)
        Else
            msg = _T("沒找到檔案:") & gERRFile
            DisplblMsg(lblMsg, msg)
        End If
        On Error Resume Next
        Exit Sub

errHandle:
        ErrorProc("lblMode_DoubleClick")
        Resume Next
    End Sub

    ''' <summary>
    ''' Adds a row of timestamp, type and message, tab-separated, to fgList and writes the pair to
    ''' the log. Passing "-" as both arguments is a reset: the grid is cut back to its header row
    ''' and nothing is logged.
    ''' </summary>
    Private Sub writeFG(ByVal psType As String, ByVal psMessage As String)
        On Error GoTo errHandle
        If psType = "-" And psMessage = "-" Then
            fgList.Rows = 1
            Exit Sub
        End If
        Dim msStr As String
        msStr = Format(Now(), "yyyy-MM-dd HH:mm:ss") & vbTab & psType & vbTab & psMessage
        fgList.AddItem(msStr)

        WriteLog(psType & ":" & psMessage)
        On Error Resume Next
        Exit Sub
errHandle:
        ErrorProc("writeFG")
        Resume Next
    End Sub

    ''' <summary>
    ''' End stops the process at once. Form closing events do not run.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        End
    End Sub


    Private Sub fmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' Writes the current time as HH:mm:ss into lblMode, replacing the user ID that initForm put
    ''' there.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim msTimeNow As String = Format(Now(), "HH:mm:ss")
        lblMode.Text = msTimeNow

    End Sub


    Private Sub cmdViewLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error GoTo errHandle
        Dim msPath As String = ""
        msPath = Application.StartupPath
        On Error Resume Next
        Exit Sub
errHandle:
        ErrorProc("cmdViewLog_Click")
        Resume Next
    End Sub


    ''' <summary>
    ''' Replaces the tooltip on lblProgID with the creation time of the running assembly file. The
    ''' file path is built from the startup folder and the executing assembly's file name.
    ''' </summary>
    Private Sub lblProgID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblProgID.Click
        On Error GoTo errHandle
        Dim ITime As Object
        Dim msFolder As String
        Dim msPath As String
        Dim vFile As String
        Dim ToolTip1 As ToolTip = moToolTip

        msFolder = Application.StartupPath
        msPath = System.Reflection.Assembly.GetExecutingAssembly.Location
        vFile = IO.Path.GetFileName(msPath)
        With My.Computer.FileSystem.GetFileInfo(msFolder & "\" & vFile)
            ITime = .CreationTime
        End With
        ToolTip1.SetToolTip(lblProgID, ITime)

        On Error Resume Next
        Exit Sub
errHandle:
        ErrorProc("lblProgID_Click")
        Resume Next
    End Sub


    ''' <summary>
    ''' initForm must come after InitializeComponent because it reads and sets the designer-created
    ''' controls.
    ''' </summary>
    Public Sub New()
        ' 此為設計工具所需的呼叫。
        InitializeComponent()
        ' 在 InitializeComponent() 呼叫之後加入任何初始設定。
        initForm()

    End Sub


    ''' <summary>
    ''' Loads the customers that pass the filters into fgList. The Cust query takes its conditions
    ''' from GetWhereString. Then, for each customer, a second query totals that customer's checks
    ''' in ocheck (count, amount sum, latest OPDate) within the period and store boxes. The amount
    ''' and count bounds are tested in code against those totals before the row is added.
    ''' </summary>
    Private Sub cmdQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQuery.Click
        On Error GoTo errHandle
        Dim rs As FitsRS
        Dim rs1 As FitsRS

        Dim vData As Object
        Dim vMsg As String = ""
        Dim vMsg1 As String = ""
        Dim vResult As Object
        Dim vDate As Object
        Dim vInt As Object
        Dim vCustNo As Object
        Dim vCustName As Object
        Dim vBirthDate As Object
        Dim vTel1 As Object
        Dim vMobile As Object
        Dim vEMail As Object
        Dim vDiscRate As Object
        Dim vRemark As Object
        Dim vRemark1 As Object
        Dim vRemark2 As Object
        Dim vTPoint As Object
        Dim vDept As Object
        Dim vZip As Object
        Dim vBillAddr1 As Object
        Dim vBillAddr2 As Object

        Dim vCountCheck As Object
        Dim vSumCheckAmt As Object
        Dim vMaxOPDate As Object
        Dim vFirstDate As Object
        Dim vGoodThru As Object
        Dim vTBonusAmt As Object

        Me.Cursor = Cursors.WaitCursor

        ' Clears earlier results down to the header row, so a new query starts from an empty list.
        fgList.Rows = 1

        vSQL = ""
        vSQL = " SELECT CustNO, CustName, BirthDate, Tel1, TotalAmt, "
        vSQL = vSQL & " TBonusAmt, IsuDate ,FirstDate, GoodThru, mobile,Email,DiscRate, Remark, Remark1, Remark2, TPoint ,dept "
        vSQL = vSQL & " , Zip, BillAddr1, BillAddr2"
        vSQL = vSQL & " from CUST"
        vSQL = vSQL & GetWhereString()
        vSQL = vSQL & " Order By CustNo "

        ' The full SQL text goes to the log before it runs, which helps when a filter combination
        ' returns unexpected rows.
        WriteLog(vSQL)

        rs = goFC.Execute(vSQL)

        Do Until rs.EOF
            ' The & "" turns a NULL field into empty text before CStr, so missing values show as
            ' blank cells.
            vCustNo = CStr(rs!CustNo & "")
            vCustName = CStr(rs!CustName & "")
            vBirthDate = CStr(rs!BirthDate & "")
            vTel1 = CStr(rs!Tel1 & "")
            vMobile = CStr(rs!Mobile & "")
            vEMail = CStr(rs!email & "")
            vDiscRate = CStr(rs!DiscRate & "")
            vRemark = CStr(rs!Remark & "")
            vRemark1 = CStr(rs!Remark1 & "")
            vRemark2 = CStr(rs!Remark2 & "")
            vTBonusAmt = ValFS(CStr(rs!TBonusAmt & ""))
            vFirstDate = CStr(rs!FirstDate & "")
            vGoodThru = CStr(rs!GoodThru & "")
            vDept = CStr(rs!Dept & "")
            vTPoint = ValFS(CStr(rs!TPoint & ""))
            vZip = CStr(rs!Zip & "")
            vBillAddr1 = CStr(rs!BillAddr1 & "")
            vBillAddr2 = CStr(rs!BillAddr2 & "")
            ' Rows with an empty customer number are skipped before any ocheck lookup.
            If vCustNo = "" Then
                GoTo next1
            End If

            ' An aggregate without GROUP BY returns one row even when the customer has no checks.
            ' SUM and MAX then come back NULL and become empty text through & "" before ValFS.
            vSQL = "select Count(CheckNo) as CountCheck, sum(checkamt) as SumCheckAmt, max(OPDate) as MaxOPDate "
            vSQL = vSQL & " FROM ocheck"
            vSQL = vSQL & " Where vipno = " & QuotStr(vCustNo)

            If Trim(txtLastDateB.Text) <> "" Then
                vSQL = vSQL & " And CheckDate >= " & goFC.QuotDate(txtLastDateB.Text)
            End If
            If Trim(txtLastDateE.Text) <> "" Then
                vSQL = vSQL & " And CheckDate <= " & goFC.QuotDate(txtLastDateE.Text)
            End If

            If Trim(txtStoreID.Text) <> "" Then
                vSQL = vSQL & " And storeid = " & QuotStr(txtStoreID.Text)
            End If

            ' One ocheck query runs per Cust row, so the query time grows with the number of
            ' customers the WHERE clause lets through.
            rs1 = goFC.Execute(vSQL)
            ' The EOF branch is a fallback that gives zero totals and no last date.
            If rs1.EOF Then
                vSumCheckAmt = 0
                vMaxOPDate = ""
                vCountCheck = 0
            Else
                vSumCheckAmt = ValFS(CStr(rs1!SumCheckAmt & ""))
                vMaxOPDate = CStr(rs1!MaxOPDate & "")
                vCountCheck = ValFS(CStr(rs1!CountCheck & ""))
            End If
            ' When a period or store is given, a customer with no checks in that scope is dropped.
            ' With none of those three boxes filled, customers with zero checks still appear.
            If Trim(txtLastDateB.Text) <> "" Or Trim(txtLastDateE.Text) <> "" Or Trim(txtStoreID.Text) <> "" Then
                If vCountCheck < 1 Then
                    '沒有消費作集合不增加
                    GoTo next1
                End If
            End If

            ' Amount bounds apply only when the box value is above zero, so blank or 0 means no
            ' bound. Example: with a lower bound of 1000, a customer whose checks sum to 800 is
            ' skipped.
            If ValFS(txtTotalAmtB.Text) > 0 Then
                vResult = ValFS(txtTotalAmtB.Text)
                If vSumCheckAmt < vResult Then
                    '金額比查詢金額小,不會增加
                    GoTo next1
                End If
            End If

            If ValFS(txtTotalAmtE.Text) > 0 Then
                vResult = ValFS(txtTotalAmtE.Text)
                If vSumCheckAmt > vResult Then
                    '金額比查詢金額大,不會增加
                    GoTo next1
                End If
            End If

            ' Count bounds apply whenever the box holds text. "3" in txtCountCheck drops customers
            ' with fewer than 3 checks; "0" in txtCountCheckMax keeps just the customers with
            ' none.
            If Trim(txtCountCheck.Text) <> "" Then
                vData = ValFS(txtCountCheck.Text)
                If vCountCheck < vData Then
                    '次數比查詢次數小,不會增加
                    GoTo next1
                End If
            End If

            If Trim(txtCountCheckMax.Text) <> "" Then
                vInt = ValFS(txtCountCheckMax.Text)
                If vCountCheck > vInt Then
                    '次數比查詢次數大,不會增加
                    GoTo next1
                End If
            End If

            ' Builds one tab-separated row in FGLIST order. Column 4 gets the period sum from
            ' ocheck rather than Cust.TotalAmt, and column 6 gets the latest OPDate from ocheck.
            vDate = ""
            vDate = vDate & vCustNo & vbTab
            vDate = vDate & vCustName & vbTab
            vDate = vDate & vBirthDate & vbTab
            vDate = vDate & vTel1 & vbTab
            vDate = vDate & vSumCheckAmt & vbTab
            vDate = vDate & vTBonusAmt & vbTab
            vDate = vDate & vMaxOPDate & vbTab
            vDate = vDate & FormatFS(vFirstDate, "YYYY/MM/DD") & vbTab
            vDate = vDate & FormatFS(vGoodThru, "YYYY/MM/DD") & vbTab
            vDate = vDate & vMobile & vbTab
            vDate = vDate & vEMail & vbTab
            vDate = vDate & vDiscRate & vbTab
            vDate = vDate & vRemark & vbTab
            vDate = vDate & vRemark1 & vbTab
            vDate = vDate & vRemark2 & vbTab
            vDate = vDate & vTPoint & vbTab
            vDate = vDate & vDept & vbTab
            vDate = vDate & vZip & vbTab
            vDate = vDate & vBillAddr1 & vbTab
            vDate = vDate & vBillAddr2 & ""
            ' AddItem splits the text on tabs into cells, so a stray tab inside a field would
            ' shift the later columns.
            fgList.AddItem(vDate)
next1:
            rs.MoveNext()
        Loop

        ' Number and name get fixed widths. The columns from birthday to the last one are sized to
        ' their content.
        fgList.ColWidth(FGLIST_CustNo) = 75
        fgList.ColWidth(FGLIST_CustName) = 150
        fgList.AutoSize(FGLIST_BirthDay, fgList.Cols - 1)

        fgList.ExplorerBar = 1
        TabPage.SelectedIndex = 1

        bmBase.DoEvents()

        ' The row count is Rows - 1, leaving out the header.
        vMsg = _T("資料筆數:") & CStr(fgList.Rows - 1)
        DisplblMsg(lblMsg, vMsg)
        On Error Resume Next
        Me.Cursor = Cursors.Default
        Exit Sub
errHandle:
        ErrorProc("cmdQuery_Click")
        Resume Next
    End Sub

    ''' <summary>
    ''' Builds the WHERE clause for the Cust query from the filter boxes that aren't blank. It opens
    ''' with "1 = 1" so each condition can be appended with " And" whichever boxes are filled. With
    ''' every box blank, the clause matches all rows.
    ''' </summary>
    Private Function GetWhereString() As String
        On Error GoTo errHandle
        Dim strSQL As Object
        strSQL = " Where  1 = 1 "

        If Trim(txtCustNOB.Text) <> "" Then
            strSQL = strSQL & " And Cust.CustNo >= " & QuotStr(txtCustNOB.Text)
        End If

        If Trim(txtCustNOE.Text) <> "" Then
            strSQL = strSQL & " And Cust.CustNo <= " & QuotStr(txtCustNOE.Text)
        End If

        If Trim(txtGoodThruB.Text) <> "" Then
            strSQL = strSQL & " And Cust.GoodThru >= " & goFC.QuotDate(txtGoodThruB.Text)
        End If

        If Trim(txtGoodThruE.Text) <> "" Then
            strSQL = strSQL & " And Cust.GoodThru <= " & goFC.QuotDate(txtGoodThruE.Text)
        End If

        If Trim(txtIsuDateB.Text) <> "" Then
            strSQL = strSQL & " And IsuDate >= " & goFC.QuotDate(txtIsuDateB.Text)
        End If

        If Trim(txtIsuDateE.Text) <> "" Then
            strSQL = strSQL & " And IsuDate <= " & goFC.QuotDate(txtIsuDateE.Text)
        End If

        ' The birthday month test depends on the database. On SQLite, birthdate is matched as text
        ' with the month between two "-" or two "/" separators, so "05" matches 1990-05-12 but "5"
        ' does not. On other databases, month() is compared with Val of the box, so "05" and "5"
        ' both give 5.
        If Trim(txtBirthday.Text) <> "" Then
            If goFC.Dscp = DBType.SQLite Then
                strSQL = strSQL & " And ( birthdate like  " & QuotStr("%" & "-" & txtBirthday.Text & "-%")
                strSQL = strSQL & "   or birthdate like  " & QuotStr("%" & "/" & txtBirthday.Text & "/%") & " )"
            Else
                strSQL = strSQL & " And month(Cust.birthdate) = " & Val(txtBirthday.Text)
            End If
        End If

        ' DiscRate and CustMark must match exactly. Remark below is a substring match, with % on
        ' both sides of the like pattern.
        If Trim(txtDiscRate.Text) <> "" Then
            strSQL = strSQL & " And  Cust.DiscRate  = " & QuotStr(txtDiscRate.Text)
        End If

        If Trim(txtCustMark.Text) <> "" Then
            strSQL = strSQL & " And  Cust.CustMark  = " & QuotStr(txtCustMark.Text)
        End If

        If Trim(txtRemark.Text) <> "" Then
            strSQL = strSQL & " And  Cust.remark like  " & QuotStr("%" & txtRemark.Text & "%")
        End If
        GetWhereString = strSQL
        On Error Resume Next
        Exit Function
errHandle:
        ErrorProc("fmVIP201_GetWhereString")
        Resume Next

    End Function

    ''' <summary>
    ''' Prints a member spending summary in a preview form. Unlike cmdQuery, totals are grouped in
    ''' SQL: ocheck rows with a non-empty vipno are filtered by number range, period and store, then
    ''' grouped by vipno, and HAVING applies the amount bounds and minimum count. Each group then
    ''' looks up its customer name, and a gift-count section follows. Printed lines are also passed
    ''' to frm.AddFGLine.
    ''' </summary>
    Private Sub cmdPrint4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint4.Click
        On Error GoTo errHandle
        Dim frm As frmVSPBlank
        Dim rs As FitsRS
        Dim rsCust As FitsRS
        Dim vCustNo As Object
        Dim vCustName As Object
        Dim vFormat As String
        Dim vHead As String
        Dim vData As String
        Dim vMsg As String
        Dim vMsg1 As String
        Dim vTotalAmt As Object
        Dim vGrandTotalAmt As Object
        Dim vCountCheck As Object
        Dim vGrandCountCheck As Object
        Dim sPrinter As Object
        Dim vInt As Object

        frm = New frmVSPBlank()
        ' Uses the printer saved under the BK3 / KP / CPrinter setting when it is installed.
        ' Otherwise the preview keeps its default device.
        sPrinter = GetSetting("BK3", "KP", "CPrinter", "")
        If frm.IsPrinterInstalled(CStr(sPrinter)) Then
            frm.vsp.Device = sPrinter
        End If
        frm.ResetPage(5)

        ' In the table strings built below, "#" separates cells and ";" ends a row.
        frm.vsp.TableSep = "#;"

        ' The form is disabled while the report is built. It is re-enabled at the end, a step that
        ' Resume Next still reaches after an error.
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        vSQL = "Select  ocheck.VipNo , sum(ocheck.CheckAmt) as SumAmt , count(ocheck.checkNo) as RecCnt from OCheck "

        vSQL = vSQL & " Where ocheck.vipno <> '' "

        If Trim(txtCustNOB.Text) <> "" Then
            vSQL = vSQL & " And ocheck.VipNo >= " & QuotStr(txtCustNOB.Text)
        End If

        If Trim(txtCustNOE.Text) <> "" Then
            vSQL = vSQL & " And ocheck.VipNo <= " & QuotStr(txtCustNOE.Text)
        End If

        If Trim(txtLastDateB.Text) <> "" Then
            vSQL = vSQL & " And ocheck.CheckDate >= " & goFC.QuotDate(DateSave(txtLastDateB.Text))
        End If

        If Trim(txtLastDateE.Text) <> "" Then
            vSQL = vSQL & " And ocheck.CheckDate <= " & goFC.QuotDate(DateSave(txtLastDateE.Text))
        End If
        If Trim(txtStoreID.Text) <> "" Then
            vSQL = vSQL & " And storeid = " & QuotStr(txtStoreID.Text)
        End If

        vSQL = vSQL & " Group by  ocheck.VipNo "
        ' "Having 1 = 1" plays the same role as "Where 1 = 1": each bound can be appended with
        ' "and". Amount bounds apply only above zero. The report uses the minimum count but not
        ' txtCountCheckMax.
        vSQL = vSQL & " Having 1 = 1 "
        If ValFS(txtTotalAmtB.Text) > 0 Then
            vSQL = vSQL & " and sum(ocheck.CheckAmt) >= " & ValFS(txtTotalAmtB.Text)
        End If

        If ValFS(txtTotalAmtE.Text) > 0 Then
            vSQL = vSQL & " and sum(ocheck.CheckAmt) <= " & ValFS(txtTotalAmtE.Text)
        End If

        If ValFS(txtCountCheck.Text) > 0 Then
            vSQL = vSQL & " and count(ocheck.checkNo) >= " & ValFS(txtCountCheck.Text)
        End If

        rs = goFC.Execute(vSQL)

        With frm.vsp
            .MarginLeft = 350
            .MarginRight = 350
            .MarginTop = 300
            .StartDoc()
            .TextAlign = 6

            ' A page wider than 5000 gets two text columns; narrower pages get one.
            If .PageWidth > 5000 Then
                'A3 寬度
                .Columns = 2
            Else
                '一般A4, 寬度
                .Columns = 1
            End If

            .Paragraph = ""

            .FontBold = True
            .FontSize = 12
            .TextAlign = 7
            vMsg = _T("會員消費統計表")
            .TextAlign = 6
            .Paragraph = vMsg
            frm.AddFGLine(vMsg)

            .FontBold = False
            .FontSize = 10
            ' Prints one line for each filled filter, so the report shows the criteria it was
            ' built from.
            If Trim(txtCustNOB.Text) <> "" Or Trim(txtCustNOE.Text) <> "" Then
                vMsg = _T("編號:") & Trim(txtCustNOB.Text) & "-" & Trim(txtCustNOE.Text)
                .Paragraph = vMsg
                frm.AddFGLine(vMsg)
            End If
            If Trim(txtLastDateB.Text) <> "" Or Trim(txtLastDateE.Text) <> "" Then
                vMsg = _T("期間:") & Trim(txtLastDateB.Text) & "-" & Trim(txtLastDateE.Text)
                .Paragraph = vMsg
                frm.AddFGLine(vMsg)
            End If
            If ValFS(txtTotalAmtB.Text) > 0 Then
                vMsg = _T("期間交易金額:") & ValFS(txtTotalAmtB.Text) _
                        & _T("元以上")
                .Paragraph = vMsg
                frm.AddFGLine(vMsg)
            End If

            If ValFS(txtTotalAmtE.Text) > 0 Then
                vMsg = _T("期間交易金額:") & ValFS(txtTotalAmtE.Text) _
                        & _T("元以下")
                .Paragraph = vMsg
                frm.AddFGLine(vMsg)
            End If

            If ValFS(txtCountCheck.Text) > 0 Then
                vMsg = _T("期間交易次數:") & txtCountCheck.Text _
                        & _T("次以上")
                .Paragraph = vMsg
                frm.AddFGLine(vMsg)
            End If


            If txtCustType.Text <> "" Then
                vMsg = _T("客戶別:") & txtCustType.Text
                .Paragraph = vMsg
                frm.AddFGLine(vMsg)
            End If


            If Trim(txtRemark.Text) <> "" Then
                vMsg = _T("備註:") & txtRemark.Text
                .Paragraph = vMsg
                frm.AddFGLine(vMsg)
            End If

            .TextAlign = 7
            .CurrentY = .CurrentY + 100
            ' Four columns: number and customer are left-aligned, count and amount right-aligned,
            ' each with the width that follows its sign.
            vFormat = "<1100#<1000#>700#>850;"
            vHead = _T("編號#客戶#次數#金額;")
            .AddTable(vFormat, "", vHead, "", Color.Yellow, True)
            frm.AddFGLine(vHead)
            vGrandTotalAmt = 0
            vGrandCountCheck = 0

            ' For each group, the name comes from Cust, with the remark and customer-type filters
            ' added. If no Cust row matches and either of those filters is set, the group is
            ' skipped; with neither set, it prints with a blank name. Example: txtCustType "A"
            ' skips a VipNo whose CustMark doesn't start with A.
            Do While Not rs.EOF
                vCustNo = CStr(rs!VIPNo & "")
                vTotalAmt = ValFS(CStr(rs!sumAmt & ""))
                vCountCheck = ValFS(CStr(rs!RecCnt & ""))

                vSQL = "Select CustName From cust "
                vSQL = vSQL & " Where CustNo = " & QuotStr(vCustNo)

                If Trim(txtRemark.Text) <> "" Then
                    vSQL = vSQL & " And  Cust.remark like  " & QuotStr("%" & txtRemark.Text & "%")
                End If
                If Trim(txtCustType.Text) <> "" Then
                    vSQL = vSQL & " And CustMark like  " & QuotStr(txtCustType.Text & "%")
                End If
                rsCust = goFC.Execute(vSQL)
                If rsCust.EOF Then
                    vCustName = ""
                    If Trim(txtCustType.Text) <> "" Then
                        GoTo next1
                    End If
                    If Trim(txtRemark.Text) <> "" Then
                        GoTo next1
                    End If
                Else
                    vCustName = rsCust("CustName") & ""
                End If

                vData = vCustNo _
                        & "#" & vCustName _
                        & "#" & vCountCheck _
                        & "#" & FormatFS(vTotalAmt, gAmtFmt) & ";"

                .AddTable(vFormat, vHead, vData, Color.Yellow, "", True)
                frm.AddFGLine(vData)
                ' Grand totals add up only the printed rows, so skipped groups are left out of
                ' them.
                vGrandTotalAmt = vGrandTotalAmt + vTotalAmt
                vGrandCountCheck = vGrandCountCheck + vCountCheck
next1:
                rs.MoveNext()
            Loop

            ' The doubled "#" leaves the customer cell empty on the total row.
            vData = _T("合計##") & vGrandCountCheck _
                    & "#" & FormatFS(vGrandTotalAmt, gAmtFmt) & ";"
            .AddTable(vFormat, vHead, vData, Color.Yellow, "", True)
            frm.AddFGLine(vData)

            ' The gift section counts vippointi rows of the gift item type per remark. Only the
            ' period boxes limit it, not customer number, store or amounts.
            vSQL = "select remark , count(rno) as sumQty from vippointi "
            vSQL = vSQL & " where itemtype = " & QuotStr(_T("會員贈品"))
            If Trim(txtLastDateB.Text) <> "" Then
                vSQL = vSQL & " And transdate >= " & goFC.QuotDate(DateSave(txtLastDateB.Text))
            End If

            If Trim(txtLastDateE.Text) <> "" Then
                vSQL = vSQL & " And transdate <= " & goFC.QuotDate(DateSave(txtLastDateE.Text))
            End If

            vSQL = vSQL & " group by remark "
            vSQL = vSQL & " order by remark "


            rs = goFC.Execute(vSQL)

            .Paragraph = ""
            .TextAlign = 6
            vMsg = _T("週年禮/生日禮")
            .Paragraph = vMsg
            frm.AddFGLine(vMsg)

            vFormat = "<1200#<1000;"
            .TextAlign = 7
            vHead = _T("店別#總數;")
            .AddTable(vFormat, "", vHead, "", Color.Yellow, True)
            frm.AddFGLine(vHead)

            ' The heading and column header print even with no rows. The detail lines and total
            ' appear only when there is data.
            If Not rs.EOF Then

                .CurrentY = .CurrentY + 200
                frm.AddFGLine("")
                ' The count total is reused for the gift section, so it is reset after the
                ' spending total has been printed.
                vGrandCountCheck = 0
                Do While Not rs.EOF


                    vInt = CStr(rs!Remark & "")
                    vCountCheck = ValFS(CStr(rs!sumQty & ""))
                    vGrandCountCheck = vGrandCountCheck + vCountCheck
                    vData = vInt & "#" & vCountCheck & ";"

                    .AddTable(vFormat, vHead, vData, Color.Yellow, "", True)
                    frm.AddFGLine(vData)
                    rs.MoveNext()
                Loop
                vData = _T("合計#") & vGrandCountCheck & ";"
                .AddTable(vFormat, vHead, vData, Color.Yellow, "", True)
                frm.AddFGLine(vData)

            End If

            .EndDoc()
        End With
        Me.Cursor = Cursors.Default
        frm.Show()

        On Error Resume Next
        Me.Cursor = Cursors.Default
        Me.Enabled = True
        Exit Sub
errHandle:
        ErrorProc("cmdPrint4_Click")
        Resume Next
    End Sub

    ''' <summary>
    ''' Sets DiscRate for the customers listed in fgList, rows 1 to Rows - 1. The grid is the
    ''' selection, so the change applies to whatever the last query loaded.
    ''' </summary>
    Private Sub cmdUpdateDiscRate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdateDiscRate.Click
        On Error GoTo errHandle
        Dim vMsg As String = ""
        Dim vDiscRate As String = ""
        Dim vCustID As Object
        Dim vRate As Object
        Dim I As Object

        ' A grid holding only the header row means there is nothing to update.
        If Me.fgList.Rows = 1 Then
            GoTo QuitSub
        End If

        If frmNumKey.ShowInput(vDiscRate, _T("請輸入折扣率(0-99)")) = False Then
            GoTo QuitSub
        End If

        If vDiscRate = "" Then
            GoTo QuitSub
        End If

        ' The accepted range is 0 to 99 inclusive. For example, 100 or -1 shows an error and
        ' nothing is written.
        If ValFS(vDiscRate) < 0 Or ValFS(vDiscRate) > 99 Then
            vMsg = _T("設定值錯誤")
            frmMsg.ShowMsg(vMsg, "", False)
            GoTo QuitSub
        End If
        vRate = ValFS(vDiscRate)
        vMsg = _T("開始設定客戶的折扣率，請稍待...")
        DisplblMsg(lblMsg, vMsg)

        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        For I = 1 To Me.fgList.Rows - 1
            vCustID = Me.fgList.Item(I, 0)

            vSQL = "Update Cust set DiscRate = " & vRate
            ' UpdDate is stamped with gGetDate, concatenated into the SQL as it stands.
            vSQL = vSQL & " , UpdDate = " & gGetDate
            vSQL = vSQL & " Where custno = " & QuotStr(vCustID)
            goFC.Execute(vSQL)

            ' The grid cell is updated too, so the list matches the table without running the
            ' query again.
            Me.fgList.Item(I, FGLIST_DiscRate) = vRate
            bmBase.DoEvents()
        Next


        vMsg = _T("客戶的折扣率設定完成")
        DisplblMsg(lblMsg, vMsg)
QuitSub:
        On Error Resume Next
        Me.Enabled = True
        Me.Cursor = Cursors.Default

        Exit Sub
errHandle:
        ErrorProc("cmdUpdateDiscRate_Click")
        Resume Next
    End Sub

    ''' <summary>
    ''' Sets GoodThru to one picked date for each listed customer, following the same pattern as
    ''' cmdUpdateDiscRate.
    ''' </summary>
    Private Sub cmdUpdateGoodThru_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdateGoodThru.Click
        On Error GoTo errHandle
        Dim vMsg As String
        Dim vCustID As Object
        Dim vDate As Object
        Dim vGoodThru As Object
        Dim I As Object
        vMsg = ""

        If Me.fgList.Rows = 1 Then
            GoTo QuitSub
        End If

        vMsg = _T("請指定客戶的有效期限")
        DisplblMsg(lblMsg, vMsg)
        bmBase.DoEvents()
        ' The short pause lets the prompt in lblMsg appear before the date picker opens.
        bmBase.Pause(0.5)
        Dim vSQLDate As String = ""
        If frmDate.PickDate("", "") = False Then
            GoTo QuitSub
        End If

        vDate = frmDate.DatePicked
        If vDate = "" Then
            GoTo QuitSub
        End If

        ' A cancel, an empty pick or text that IsDate rejects ends the routine without changes.
        If Not IsDate(vDate) Then
            GoTo QuitSub
        End If

        vMsg = _T("開始修改客戶的有效期限，請稍待...")
        DisplblMsg(lblMsg, vMsg)

        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        For I = 1 To Me.fgList.Rows - 1
            vCustID = Me.fgList.Item(I, 0)
            ' Column 8 is FGLIST_GoodThru.
            vGoodThru = Me.fgList.Item(I, 8)

            vSQL = "Update Cust set GoodThru = " & goFC.QuotDate(vDate)

            vSQL = vSQL & " , UpdDate = " & gGetDate
            vSQL = vSQL & " Where custno = " & QuotStr(vCustID)
            goFC.Execute(vSQL)

            ' The grid receives the picked value as returned, not reformatted to YYYY/MM/DD as
            ' cmdQuery does.
            Me.fgList.Item(I, 8) = vDate
            bmBase.DoEvents()
        Next


        vMsg = _T("客戶的有效期限修改完成")
        DisplblMsg(lblMsg, vMsg)
QuitSub:
        On Error Resume Next
        Me.Enabled = True
        Me.Cursor = Cursors.Default

        Exit Sub
errHandle:
        ErrorProc("cmdUpdateGoodThru_Click")
        Resume Next
    End Sub

    ''' <summary>
    ''' Deducts points from the listed customers. For each row, a ledger entry with the negative
    ''' amount is added through VIPPointI.AddNew first. Cust.TPoint and the grid change only when
    ''' that succeeds; a failure is logged and the row is left as it was.
    ''' </summary>
    Private Sub cmdPointDeduct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPointDeduct.Click
        On Error GoTo errHandle
        Dim vMsg As String
        Dim I As Integer
        vMsg = ""

        Dim vCustID As String
        Dim vCustNAme As String
        Dim vSource As String
        Dim vPoint As Integer
        Dim iPoint As Integer
        Dim iPoint1 As Integer
        Dim vInput As String = ""

        If Me.fgList.Rows = 1 Then
            GoTo QuitSub
        End If

        vMsg = _T("請設定要扣除的點數")
        If frmNumKey.ShowInput(vInput, vMsg) = False Then
            GoTo QuitSub

        End If
        ' A zero amount ends the routine before the reason is asked for or anything is written.
        vPoint = ValFS(vInput)
        If vPoint = 0 Then
            GoTo QuitSub

        End If

        vMsg = _T("請設定要扣除原因")
        vSource = ""
        If frmANumKey.ShowInput2(vSource, vMsg) = False Then
            GoTo QuitSub

        End If

        vMsg = _T("開始修改客戶的點數，請稍待...")
        DisplblMsg(lblMsg, vMsg)

        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        bmBase.DoEvents()

        ' One VIPPointI object is reused, and the properties it writes are reassigned for each row
        ' before AddNew.
        Dim objAdd As New VIPPointI()
        For I = 1 To Me.fgList.Rows - 1
            vCustID = Me.fgList.Item(I, 0)
            vCustNAme = Me.fgList.Item(I, 1)
            ' The current balance comes from the grid's TPoint column as loaded by the last query,
            ' not re-read from Cust.
            iPoint = ValFS(Me.fgList.Item(I, FGLIST_TPoint))

            objAdd.VIPNo = vCustID
            objAdd.VIPName = vCustNAme
            iPoint1 = vPoint
            ' The deduction is capped at the balance. Example: with a balance of 30 and 50
            ' requested, the ledger entry is -30 and the new TPoint is 0. With a balance of 80,
            ' the entry is -50 and the new TPoint is 30.
            If iPoint < iPoint1 Then
                iPoint1 = iPoint
            End If
            objAdd.ItemType = _T("批次扣點")
            objAdd.Point = iPoint1 * -1
            objAdd.Remark = "" & vSource
            objAdd.TransDate = FormatFS(Today, gCalendar)
            If objAdd.AddNew(goFC) = False Then
                vMsg = _T("批次扣點錯誤:") + vCustID + _T(" 點數:") + CStr(iPoint1)
                WriteLog(vMsg)
            Else
                ' TPoint is written as the absolute result computed here, not as an increment in
                ' SQL.
                vSQL = "Update Cust set TPoint = " & CStr(iPoint - iPoint1)
                vSQL = vSQL & " , UpdDate = " & gGetDate
                vSQL = vSQL & " Where custno = " & QuotStr(vCustID)
                goFC.Execute(vSQL)

                Me.fgList.Item(I, FGLIST_TPoint) = iPoint - iPoint1
                bmBase.DoEvents()
            End If
        Next

        vMsg = _T("客戶的點數修改完成")
        DisplblMsg(lblMsg, vMsg)
QuitSub:
        On Error Resume Next
        Me.Enabled = True
        Me.Cursor = Cursors.Default

        Exit Sub
errHandle:
        ErrorProc("cmdPointDeduct_Click")
        Resume Next
    End Sub

    ''' <summary>
    ''' Adds the same number of points to each listed customer. The ledger entry comes first; when
    ''' AddNew succeeds, Cust.TPoint is set to the grid balance plus the amount. Example: a balance
    ''' of 40 plus 15 stores 55.
    ''' </summary>
    Private Sub cmdPointAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPointAdd.Click
        On Error GoTo errHandle
        Dim vMsg As String
        Dim vCustID As String
        Dim vPoint As String
        Dim iPoint As Integer
        Dim vPoint1 As Integer
        Dim I As Object
        vMsg = ""
        vPoint = ""

        If Me.fgList.Rows = 1 Then
            GoTo QuitSub
        End If

        vMsg = _T("請設定要增加的點數")
        If frmNumKey.ShowInput(vPoint, vMsg) = False Then
            GoTo QuitSub

        End If

        ' A zero amount ends the routine before the reason prompt.
        vPoint1 = ValFS(vPoint)
        If vPoint1 = 0 Then
            GoTo QuitSub

        End If

        vMsg = _T("請設定要增加的原因")
        Dim vSource As String

        vSource = ""
        If frmANumKey.ShowInput2(vSource, vMsg) = False Then
            GoTo QuitSub

        End If

        vMsg = _T("開始修改客戶的點數，請稍待...")
        DisplblMsg(lblMsg, vMsg)

        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        bmBase.DoEvents()

        Dim objAdd As New VIPPointI()
        Dim vCustName As String
        For I = 1 To Me.fgList.Rows - 1
            vCustID = Me.fgList.Item(I, 0)
            vCustName = Me.fgList.Item(I, 1)
            iPoint = ValFS(Me.fgList.Item(I, FGLIST_TPoint))

            objAdd.VIPNo = vCustID
            objAdd.VIPName = vCustName
            objAdd.ItemType = _T("批次新增")

            objAdd.Point = vPoint1
            objAdd.Remark = vSource
            objAdd.TransDate = FormatFS(Today, gCalendar)
            If objAdd.AddNew(goFC) = False Then
                vMsg = _T("點數新增錯誤:") + vCustID + _T(" 點數:") + CStr(vPoint1)
                WriteLog(vMsg)
            Else
                vSQL = "Update Cust set TPoint = " & CStr(iPoint + vPoint1)
                vSQL = vSQL & " , UpdDate = " & gGetDate
                vSQL = vSQL & " Where custno = " & QuotStr(vCustID)
                goFC.Execute(vSQL)

                Me.fgList.Item(I, FGLIST_TPoint) = iPoint + vPoint1
                bmBase.DoEvents()
            End If
        Next

        vMsg = _T("客戶的點數修改完成")
        DisplblMsg(lblMsg, vMsg)
QuitSub:
        On Error Resume Next
        Me.Enabled = True
        Me.Cursor = Cursors.Default

        Exit Sub
errHandle:
        ErrorProc("cmdPointAdd_Click")
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns True when vippointi has an entry for this number and name whose remark ends with the
    ''' text in vData; the like pattern has % only at the front. The result stays False when nothing
    ''' matches or the query fails.
    ''' </summary>
    Function checkAddPointI(ByVal mvCustNo As Object, ByVal mvCustName As Object) As Object
        On Error GoTo errHandle
        Dim rs As FitsRS
        Dim vCustNo As Object
        Dim vCustName As Object

        Dim vData As Object
        Dim vMsg As String

        checkAddPointI = False
        vCustNo = mvCustNo & ""
        vCustName = mvCustName & ""
        vData = _T("首次申辦")

        vSQL = " select *  from vippointi "
        vSQL = vSQL & " where vipno = " & QuotStr(vCustNo)
        vSQL = vSQL & "   and vipname =  " & QuotStr(vCustName)
        vSQL = vSQL & "   and remark like " & QuotStr("%" & vData)

        rs = goFC.Execute(vSQL)

        If Not rs.EOF Then
            checkAddPointI = True
        End If
        On Error Resume Next
        Exit Function
errHandle:
        ErrorProc("fmVIP201_checkAddPointi")
        Resume Next
    End Function

    ''' <summary>
    ''' Sets an absolute point balance for each listed customer. The customer's ledger sum is read
    ''' from vippointi. If it isn't zero, a reversing entry of minus that sum is added, then a
    ''' settlement entry of the new value, so the ledger adds up to the new balance. Example: a
    ''' ledger sum of 120 and a new value of 50 writes -120 and +50 and sets TPoint to 50.
    ''' </summary>
    Private Sub cmdPointSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPointSet.Click
        On Error GoTo errHandle
        Dim rs As FitsRS

        Dim vMsg As String = ""
        Dim vPoint As String = ""
        Dim vDate As Object = FormatFS(Today, gCalendar)

        If Me.fgList.Rows = 1 Then
            GoTo QuitSub
        End If

        vMsg = _T("請輸入要設定的點數")
        If frmNumKey.ShowInput(vPoint, vMsg) = False Then
            GoTo QuitSub

        End If

        Dim vCustNo As String
        Dim vCustName As String
        Dim vSource As Object = ""
        Dim iPoint As Integer
        Dim iSumPoint As Integer
        Dim vPoint1 As Integer

        ' Unlike add and deduct, there is no zero check here, so entering 0 resets balances to
        ' zero.
        vPoint1 = ValFS(vPoint)
        vMsg = _T("請輸入設定原因")

        If frmANumKey.ShowInput2(vSource, vMsg) = False Then
            GoTo QuitSub

        End If

        vMsg = _T("開始修改客戶的點數，請稍待...")
        DisplblMsg(lblMsg, vMsg)

        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        bmBase.DoEvents()


        Dim objAdd As New VIPPointI()
        Dim I As Object

        For I = 1 To Me.fgList.Rows - 1
            vCustNo = Me.fgList.Item(I, 0)
            vCustName = Me.fgList.Item(I, 1)
            iPoint = ValFS(Me.fgList.Item(I, FGLIST_TPoint))

            ' The reversal uses the ledger sum, not the grid's TPoint, so the ledger itself is
            ' brought to zero before the settlement.
            vSQL = "select sum(Point) as sumPoint from vippointi "
            vSQL = vSQL & " where vipno = " & QuotStr(vCustNo)

            rs = goFC.Execute(vSQL)

            If rs.EOF Then
                iSumPoint = 0
            Else
                iSumPoint = ValFS(CStr(rs!SumPoint & ""))
            End If

            objAdd.ItemType = _T("沖正點數")
            objAdd.Point = iSumPoint * -1
            objAdd.Remark = vSource
            objAdd.TransDate = vDate
            objAdd.VIPName = vCustName
            objAdd.VIPNo = vCustNo

            ' If the reversing entry fails, passThisStep skips the settlement and the Cust update
            ' for that customer, leaving both the ledger and the balance unchanged.
            If iSumPoint <> 0 Then
                If objAdd.AddNew(goFC) = False Then
                    vMsg = _T("沖正點數新增錯誤:") + vCustNo + _T(" 點數:") + CStr(iSumPoint)
                    WriteLog(vMsg)
                    GoTo passThisStep
                End If
            End If

            objAdd.ItemType = _T("結算")
            objAdd.Point = vPoint1
            objAdd.Remark = vSource
            objAdd.TransDate = vDate
            objAdd.VIPName = vCustName
            objAdd.VIPNo = vCustNo
            If objAdd.AddNew(goFC) = False Then
                vMsg = _T("設定點數新增錯誤:") + vCustNo + _T(" 點數:") + CStr(vPoint1)
                WriteLog(vMsg)
            Else
                vSQL = "Update Cust set TPoint = " & CStr(vPoint1)
                vSQL = vSQL & " , UpdDate = " & gGetDate
                vSQL = vSQL & " Where custno = " & QuotStr(vCustNo)
                goFC.Execute(vSQL)

                Me.fgList.Item(I, FGLIST_TPoint) = vPoint1

                bmBase.DoEvents()
            End If
passThisStep:
            bmBase.DoEvents()
            ' Shows the current customer number as progress.
            vMsg = _T("客戶編號:") & vCustNo
            lblMsg.Text = vMsg
        Next

        vMsg = _T("客戶的點數修改完成")
        DisplblMsg(lblMsg, vMsg)
QuitSub:
        On Error Resume Next
        Me.Enabled = True
        Me.Cursor = Cursors.Default

        Exit Sub
errHandle:
        ErrorProc("cmdPointSet_Click")
        Resume Next
    End Sub
    ''' <summary>
    ''' Writes the trimmed mobile numbers of the listed rows to a text file, one per line, skipping
    ''' blanks.
    ''' </summary>
    Private Sub cmdExportMobile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExportMobile.Click
        On Error GoTo errHandle
        Dim fpSrc As System.IO.StreamWriter
        Dim vData As String
        Dim vMsg As String = ""
        Dim vFile As String = ""
        Dim I As Integer

        Dim SaveFileDialog1 As New SaveFileDialog

        SaveFileDialog1.InitialDirectory = App.Path & "\..\DAT"
        SaveFileDialog1.FileName = "Mobile.txt"
        SaveFileDialog1.RestoreDirectory = True
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' An existing file is overwritten only after the user confirms; declining ends without
            ' writing.
            If FileExists(SaveFileDialog1.FileName) Then
                vMsg = _T("檔案已經存在,是否副寫檔案")
                If frmSure.ShowMsg(vMsg, "", True) = False Then
                    GoTo QuitSub
                End If

            End If
            ' Append is False, so the file is replaced. Encoding.Default is the system's ANSI code
            ' page.
            fpSrc = New System.IO.StreamWriter(SaveFileDialog1.FileName, False, System.Text.Encoding.Default)

            vData = ""
            For I = 1 To Me.fgList.Rows - 1
                vData = Trim(Me.fgList.Item(I, FGLIST_Mobile))
                If vData <> "" Then
                    fpSrc.WriteLine(vData)
                End If

            Next
            vMsg = _T("轉出手機號碼檔:") & SaveFileDialog1.FileName
            DisplblMsg(lblMsg, vMsg)

        End If

' Close runs under Resume Next, so when the dialog was cancelled and no writer exists, the error
' from Close is ignored.
QuitSub:
        On Error Resume Next
        fpSrc.Close()

        Exit Sub
errHandle:
        ErrorProc("cmdExportMobile_Click")
        Resume Next
    End Sub

    Private Sub cmdPrint2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint2.Click

    End Sub

    ''' <summary>
    ''' Saves the grid as an Excel file. IncludeFixedCells keeps the header row in the output.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        On Error GoTo errHandle
        Dim vMsg As String = ""
        Dim vFile As String = ""

        Dim SaveFileDialog1 As New SaveFileDialog

        SaveFileDialog1.InitialDirectory = App.Path & "\..\DAT"
        SaveFileDialog1.FileName = "Cust.XLS"
        SaveFileDialog1.RestoreDirectory = True
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.fgList.SaveExcel(SaveFileDialog1.FileName,
         C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
        End If
QuitSub:
        On Error Resume Next
        Exit Sub
errHandle:
        ErrorProc("cmdSave_Click")
        Resume Next
    End Sub

    Private Sub lblTitle_Click(sender As Object, e As EventArgs) Handles lblTitle.Click
        On Error GoTo errHandle

        Dim vFile As String = ""
        Dim vMsg As String = ""
        On Error Resume Next
        Exit Sub
errHandle:
        ErrorProc("lblTitle_Click")
        Resume Next
    End Sub

    ''' <summary>
    ''' Double-clicking a date box opens the shared date picker. A confirmed pick replaces the box
    ''' text; a cancel leaves it as it was. The box is taken from sender, so the name passed to
    ''' ErrorProc follows the control.
    ''' </summary>
    Private Sub txtGoodThruE_DoubleClick(sender As Object, e As EventArgs) Handles txtGoodThruE.DoubleClick
        On Error GoTo errHandle

        Dim vMsg As String = ""
        Dim vFile As String = ""
        Dim tb As TextBox = TryCast(sender, TextBox)

        If frmDate.PickDate("", "") = False Then
        Else
            tb.Text = frmDate.DatePicked
        End If
        On Error Resume Next
        Exit Sub
errHandle:
        ErrorProc(tb.Name & "_DoubleClick")
        Resume Next
    End Sub
    ''' <summary>
    ''' Same picker pattern for the issue-date start box, which GetWhereString reads.
    ''' </summary>
    Private Sub txtIsuDateB_DoubleClick(sender As Object, e As EventArgs) Handles txtIsuDateB.DoubleClick
        On Error GoTo errHandle

        Dim vMsg As String = ""
        Dim vFile As String = ""
        Dim tb As TextBox = TryCast(sender, TextBox)

        If frmDate.PickDate("", "") = False Then
        Else
            tb.Text = frmDate.DatePicked
        End If
        On Error Resume Next
        Exit Sub
errHandle:
        ErrorProc(tb.Name & "_DoubleClick")
        Resume Next
    End Sub

    ''' <summary>
    ''' Same picker pattern for the issue-date end box.
    ''' </summary>
    Private Sub txtIsuDateE_DoubleClick(sender As Object, e As EventArgs) Handles txtIsuDateE.DoubleClick
        On Error GoTo errHandle

        Dim vMsg As String = ""
        Dim vFile As String = ""
        Dim tb As TextBox = TryCast(sender, TextBox)

        If frmDate.PickDate("", "") = False Then
        Else
            tb.Text = frmDate.DatePicked
        End If
        On Error Resume Next
        Exit Sub
errHandle:
        ErrorProc(tb.Name & "_DoubleClick")
        Resume Next
    End Sub
    ''' <summary>
    ''' Same picker pattern for the period start box, which cmdQuery and cmdPrint4 compare with
    ''' ocheck CheckDate.
    ''' </summary>
    Private Sub txtLastDateB_DoubleClick(sender As Object, e As EventArgs) Handles txtLastDateB.DoubleClick
        On Error GoTo errHandle

        Dim vMsg As String = ""
        Dim vFile As String = ""
        Dim tb As TextBox = TryCast(sender, TextBox)

        If frmDate.PickDate("", "") = False Then
        Else
            tb.Text = frmDate.DatePicked
        End If
        On Error Resume Next
        Exit Sub
errHandle:
        ErrorProc(tb.Name & "_DoubleClick")
        Resume Next
    End Sub

    ''' <summary>
    ''' Same picker pattern for the expiry start box, compared with Cust.GoodThru.
    ''' </summary>
    Private Sub txtGoodThruB_DoubleClick(sender As Object, e As EventArgs) Handles txtGoodThruB.DoubleClick
        On Error GoTo errHandle

        Dim vMsg As String = ""
        Dim vFile As String = ""
        Dim tb As TextBox = TryCast(sender, TextBox)

        If frmDate.PickDate("", "") = False Then
        Else
            tb.Text = frmDate.DatePicked
        End If
        On Error Resume Next
        Exit Sub
errHandle:
        ErrorProc(tb.Name & "_DoubleClick")
        Resume Next
    End Sub
    ''' <summary>
    ''' Same picker pattern for the period end box.
    ''' </summary>
    Private Sub txtLastDateE_DoubleClick(sender As Object, e As EventArgs) Handles txtLastDateE.DoubleClick
        On Error GoTo errHandle

        Dim vMsg As String = ""
        Dim vFile As String = ""
        Dim tb As TextBox = TryCast(sender, TextBox)

        If frmDate.PickDate("", "") = False Then
        Else
            tb.Text = frmDate.DatePicked
        End If
        On Error Resume Next
        Exit Sub
errHandle:
        ErrorProc(tb.Name & "_DoubleClick")
        Resume Next
    End Sub
End Class
