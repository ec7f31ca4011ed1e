''' <summary>
''' Builds two printed reports over a date range for a store: a per-supplier total of purchase
''' amounts, and a line-by-line purchase listing for one chosen supplier. The constructor runs
''' initForm, which sets the range to the whole current month. The arrow buttons and the date
''' pickers change that range, and double-clicking the supplier box fills in the supplier name. Both
''' print handlers read the same date boxes and query MatIO by OPDate. Each builds its document in
''' frmPrint.vsp, copies every printed line to frmPrint.AddFGLine, and then shows frmPrint as a
''' dialog.
''' </summary>
Public Class fmReport217
    '======================================================================================
    '===
    '===	AP217 進貨數量統計表
    '===	2016/03             
    '===
    '======================================================================================

    Private Sub initForm()
        ' On error, ErrorProc logs the step and Resume Next carries on with the following line, so
        ' a failed step does not stop the rest of the setup.
        On Error GoTo L1
        Dim El As System.Windows.Forms.Control
        Dim tDateB As Date, tDateE As Date
        Dim toolTip1 As New System.Windows.Forms.ToolTip

        'Set up the ToolTip text for the Object.
        toolTip1.SetToolTip(lblProgID, App.UpdateDate)

        ' A wait cursor is shown while the form is set up, and the cursor is restored near the end
        ' of this method.
        Me.Top = 0 : Me.Left = 0
        Me.Cursor = Cursors.WaitCursor

        ' lblMode shows a clock that the Tick handler updates once a second.
        Timer1.Interval = 1000
        Timer1.Enabled = True

        '1.	視窗Caption : Ctrl Language
        initCaption(CType(Me, Windows.Forms.Control), False)
        Me.Text = ""

        '2.	Programid :  EXEName
        lblProgID.Text = App.EXEName

        '4.	日期：	bl's Date look function
        lblDate.Text = Format(Now, "yyyy-MM-dd")

        '10.	初值
        tDateB = DateSerial(Year(Now), Month(Now), 1)
        ' The default range is the whole current month. The start is day 1, adding one month gives
        ' day 1 of the next month, and subtracting one day gives the last day, such as day 30 in a
        ' 30-day month.
        txtDateB.Text = FormatFS(tDateB, gCalendar)
        tDateE = DateAdd(DateInterval.Month, +1, tDateB)
        tDateE = DateAdd(DateInterval.Day, -1, tDateE)
        txtDateE.Text = FormatFS(tDateE, gCalendar)

        Me.Cursor = Cursors.Default

        On Error Resume Next
        Exit Sub
L1:
        ErrorProc("InitForm:")
        Resume Next
    End Sub
    Private Sub fmBlank_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The clock is redrawn on every tick, once a second, from the interval set in initForm.
        Dim ss As String = Format(Now, "HH:mm:ss")
        lblMode.Text = ss
    End Sub
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        ' Closing a form shown with ShowDialog keeps this instance alive, so the dates and supplier
        ' already entered are still there when the form is shown again.
        Close()
    End Sub

    Public Sub New()
        MyBase.New()

        ' 此為設計工具所需的呼叫。
        InitializeComponent()

        ' 在 InitializeComponent() 呼叫之後新增任何初始設定
        initForm()
    End Sub

    ''' <summary>
    ''' The box changes only when the picker returns True. Cancelling leaves the typed date
    ''' unchanged.
    ''' </summary>
    Private Sub txtDateB_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDateB.DoubleClick
        On Error GoTo L1
        If frmDate.PickDate("", "") = False Then
            Exit Sub
        End If
        txtDateB.Text = frmDate.DatePicked
        On Error Resume Next
        Exit Sub
L1:
        ErrorProc("txtDateB_DoubleClick")
        Resume Next
    End Sub

    Private Sub txtDateE_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDateE.DoubleClick
        On Error GoTo L1
        If frmDate.PickDate("", "") = False Then
            Exit Sub
        End If
        txtDateE.Text = frmDate.DatePicked
        On Error Resume Next
        Exit Sub
L1:
        ErrorProc("txtDateE_DoubleClick")
        Resume Next
    End Sub


    Private Sub cmdLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLeft.Click
        On Error GoTo L1
        Dim sdate As Date, nDate As String
        Dim wMatType As String = "", wMatStat As String = ""

        ' Keeps the first eight characters of the start date, which is the year-month part with
        ' its trailing dash when the text is in yyyy-MM-dd form. It then appends 01 to get day 1
        ' of that month, so any day typed in the box is ignored.
        nDate = LeftFS(txtDateB.Text, 8) + "01"
        ' Steps back to day 1 of the previous month. The end date is then that day plus one month
        ' minus one day, which is the last day of that month.
        sdate = DateAdd("m", -1, nDate)
        txtDateB.Text = FormatFS(sdate, gCalendar)
        sdate = DateAdd("m", 1, sdate)
        sdate = DateAdd("d", -1, sdate)
        txtDateE.Text = FormatFS(sdate, gCalendar)
        On Error Resume Next
        Exit Sub
L1:
        ErrorProc("cmdLeft_Click")
        Resume Next
    End Sub

    Private Sub cmdRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRight.Click
        On Error GoTo L1
        Dim sdate As String
        Dim wMatType As String = "", wMatStat As String = ""

        ' Works like cmdLeft_Click but moves one month forward. sdate is a String here, so each
        ' DateAdd result is converted back to text before the next step.
        sdate = LeftFS(txtDateB.Text, 8) + "01"

        sdate = DateAdd("m", 1, sdate)
        txtDateB.Text = FormatFS(sdate, gCalendar)
        sdate = DateAdd("m", 1, sdate)
        sdate = DateAdd("d", -1, sdate)
        txtDateE.Text = FormatFS(sdate, gCalendar)
        On Error Resume Next
        Exit Sub
L1:
        ErrorProc("cmdRight_Click")
        Resume Next
    End Sub

    Private Sub txtSuppID2_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSuppID2.DoubleClick
        On Error GoTo L1
        Dim wSQL As String, tSuppName As String = "", ss As String = ""

        ' Only the second column, Dscp, is copied into txtSuppID2: the supplier name that receiving
        ' stores in MatIO.MatType.
        wSQL = "select Code, Dscp from xxCode"
        wSQL &= " where codetype = 'SuppID'"
        wSQL &= " order by Code "

        ' If the picker is cancelled, the box keeps its old value.
        If frmCombo.PickSQL(wSQL, "", tSuppName, "", "") = False Then Exit Sub
        txtSuppID2.Text = tSuppName

        On Error Resume Next
        Exit Sub
L1:
        ErrorProc("fmBK0217_txtSuppID2_DblClick")
        Resume Next
    End Sub


    Private Sub txtSuppID2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSuppID2.TextChanged

    End Sub

    Private Sub cmdPrintSupp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintSupp.Click
        On Error GoTo L1
        Dim wStr As String = "", wMsg As String = ""
        Dim rs As FitsRS, rsTemp As FitsRS
        Dim wTitle As String = "", wFormat As String = "", wData As String = "", wAlign As String = ""
        Dim AccMonth As String = ""
        Dim wOPDateB As String = "", wOPDateE As String = ""
        Dim wSuppID As String = "", wSuppName As String = ""
        Dim wOPAmt As Decimal, wTOPAmt As Decimal

        wOPDateB = txtDateB.Text
        wOPDateE = txtDateE.Text

        ' Only empty boxes are rejected here. The text is not checked as a valid date or for start
        ' being before end.
        If wOPDateB = "" Or wOPDateE = "" Then
            wMsg = _T("統計日期錯誤")
            frmMsg.ShowMsg(wMsg)
            Exit Sub
        End If

        ' The button is hidden and the UI is repainted so the report cannot be started twice while
        ' it is being built. It is shown again at L0.
        sender.visible = False
        DoEvents()

        wData = "" : wFormat = "" : wTitle = "" : wAlign = ""
        wSuppName = "" : wSuppID = "" : wOPAmt = 0
        wTOPAmt = 0

        frmPrint.ResetPage(10)
        With frmPrint.vsp
            ' In VSPrinter table strings, | separates the cells and ; ends a row.
            .TableSep = "|;"

            wTitle = _T("期間廠商別彙總表")
            frmPrint.fvHeader = wTitle
            frmPrint.AddFGLine(wTitle)
            frmPrint.fvProgID = App.EXEName & "(S)"

            '-- table heading
            wTitle = _T("編號|廠商名稱|進貨金額;")
            ' In each format cell, < or > gives left or right alignment and the number gives the
            ' column width.
            wFormat = "<1200|<1800|>1500;"

            .DocName = frmPrint.fvHeader
            'set orientataion
            .Orientation = VSPrinter8Lib.OrientationSettings.orPortrait

            .StartDoc()

            ' The store and period lines are printed while the document is in two-column layout.
            ' The layout returns to one column before EndDoc.
            .Columns = 2
            .FontSize = 12
            .TextAlign = CType(6, VSPrinter8Lib.TextAlignSettings)

            wData = _T("店別: ") & gStoreID
            .Paragraph = wData : frmPrint.AddFGLine(wData)

            wData = _T("期間: ") & wOPDateB & " - " & wOPDateE
            .Paragraph = wData : frmPrint.AddFGLine(wData)
            .CurrentY += 200
            .FontSize = 10

            .AddTable(wFormat, "", wTitle, VariantType.Null, Color.Yellow, True)
            frmPrint.AddFGLine(wTitle)

            vSQL = "Select Code, Dscp From xxCode"
            vSQL &= " Where upper(CodeType) = 'SUPPID' "
            vSQL &= " Order By Code "
            ' Every supplier code is listed, including suppliers with no purchases in the range,
            ' which print an amount of 0.
            rs = goFC.Execute(vSQL)
            Do While rs.EOF = False                         '-- Data exist
                wSuppID = rs.Item("Code") & ""
                wSuppName = rs.Item("Dscp") & ""

                ' Runs one aggregate query per supplier. When no rows match, SUM returns NULL,
                ' which becomes an empty string before ValFS is applied.
                vSQL = "Select  sum(MatPrice * InQty) as SumAmt "
                vSQL &= " From Matio "
                vSQL &= " Where Opdate >= " & goFC.QuotDate(wOPDateB)
                vSQL &= "   And OPDate <= " & goFC.QuotDate(wOPDateE)
                ' MatType is compared with the supplier name (Dscp), which receiving stores there.
                vSQL &= "   And MatType = " & QuotStr(wSuppName)
                rsTemp = goFC.Execute(vSQL)
                wOPAmt = 0
                If rsTemp.EOF = False Then
                    wOPAmt = ValFS(rsTemp.Item("SumAmt") & "")
                End If

                wData = wSuppID & "|"
                wData &= wSuppName & "|"
                wData &= FormatFS(wOPAmt, gAmtFmt) & ";"

                ' Passing wTitle as the header lets AddTable repeat the column heading when the
                ' table continues on a new page.
                .AddTable(wFormat, wTitle, wData, "", "", True)
                frmPrint.AddFGLine(wData)

                rs.MoveNext()
            Loop

            .Columns = 1
            .EndDoc()
        End With

        ' The report is shown only after EndDoc, once the document is complete.
        frmPrint.ShowDialog()

        ' L1 resumes here after an error, so no partial report is shown and the button is shown
        ' again.
L0:
        On Error Resume Next
        sender.visible = True

        Exit Sub
L1:
        ErrorProc("cmdPrintSupp_Click")
        ' After ErrorProc logs the error, control goes to L0, so the button is shown again and the
        ' handler exits.
        Resume L0
    End Sub

    Private Sub cmdPrintMatIO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintMatIO.Click
        On Error GoTo L1
        Dim wStr As String = "", wMsg As String = ""
        Dim rs As FitsRS
        Dim wRNO As Integer = 0, wTotQty As Decimal, wSubQty As Decimal = 0
        Dim wTitle As String = "", wFormat As String = "", wData As String = "", wAlign As String = ""
        Dim AccMonth As String = "", wOPDateB As String = "", wOPDateE As String = ""
        Dim wMatNo As String = "", wMatName As String = "", wOPDate As String = "", wOPNo As String = ""
        Dim wMatUnit As String = "", cWaitQty As Decimal, wOPQty As Decimal, wSubAmt As Decimal
        Dim wSuppID As String = ""
        Dim wTlCost As Decimal, wStdCost As Decimal, wRemark As String

        wTotQty = 0 : wSubQty = 0 : wOPDateB = "" : wOPDateE = ""

        wOPDateB = txtDateB.Text
        wOPDateE = txtDateE.Text

        wSuppID = txtSuppID2.Text
        ' The supplier is checked before the dates, so the message about an empty supplier appears
        ' first.
        If wSuppID = "" Then
            wMsg = _T("請選擇廠商")
            frmMsg.ShowMsg(wMsg)
            Exit Sub
        End If
        If wOPDateB = "" Or wOPDateE = "" Then
            wMsg = "統計日期錯誤"
            frmMsg.ShowMsg(wMsg)
            Exit Sub
        End If

        sender.visible = False
        DoEvents()

        wData = "" : wFormat = "" : wTitle = "" : wAlign = ""
        wOPDate = "" : wOPNo = "" : wMatNo = ""
        wMatName = "" : wMatUnit = "" : cWaitQty = 0 : wOPQty = 0 : wSubAmt = 0 : wTlCost = 0 : wStdCost = 0
        wRNO = 0 : wRemark = "" : wTotQty = 0

        frmPrint.ResetPage(12)
        With frmPrint.vsp
            .TableSep = "|;"

            wTitle = _T("期間進貨明細表")
            frmPrint.fvHeader = wTitle
            frmPrint.AddFGLine(wTitle)
            frmPrint.fvProgID = App.EXEName & "(S)"

            '-- table heading
            wTitle = _T("進貨日期|進貨單號|貨品編號|貨品名稱|單位|數量|進價|金 額|備註;")
            ' Nine columns. The quantity, price and amount columns are right-aligned, and the rest
            ' are left-aligned.
            wFormat = "<1200|<1400|<1200|<2000|<600|>600|>950|>1100|<1200;"

            ' The supplier name is added to the document name so that each supplier's report has
            ' its own title.
            .DocName = frmPrint.fvHeader & "-" & wSuppID
            'set orientataion
            .Orientation = VSPrinter8Lib.OrientationSettings.orPortrait

            .StartDoc()

            .FontSize = 12
            .TextAlign = CType(6, VSPrinter8Lib.TextAlignSettings)
            wData = _T("店別: ") & gStoreID
            .Paragraph = wData : frmPrint.AddFGLine(wData)
            wData = _T("廠商: ") & wSuppID
            .Paragraph = wData : frmPrint.AddFGLine(wData)
            wData = _T("期間: ") & wOPDateB & " - " & wOPDateE
            .Paragraph = wData : frmPrint.AddFGLine(wData)

            wTotQty = 0
            .FontSize = 10

            .AddTable(wFormat, "", wTitle, VariantType.Null, Color.Yellow, True)
            frmPrint.AddFGLine(wTitle)

            vSQL = "Select  * "
            vSQL &= " From Matio "
            vSQL &= " Where Opdate >= " & goFC.QuotDate(wOPDateB)
            vSQL &= "   And OPDate <= " & goFC.QuotDate(wOPDateE)
            ' MatType is compared with the supplier name in txtSuppID2 here.
            vSQL &= "   And MatType = " & QuotStr(wSuppID)
            ' Rows are ordered by date, then receipt number, then line number, so that each
            ' receipt's lines stay together in entry order.
            vSQL &= " Order By OPDate, MatIONo, RNo "

            rs = goFC.Execute(vSQL)
            Do While rs.EOF = False                         '-- Data exist

                wOPDate = FormatFS(rs.Item("OPDate") & "", gCalendar)
                wOPNo = rs.Item("MatIONo") & ""

                wMatNo = rs.Item("MatNo") & ""
                wMatName = rs.Item("MatName") & ""
                wMatUnit = rs.Item("MatUnit") & ""
                ' MatPrice times InQty gives the line amount, the same product that
                ' cmdPrintSupp_Click sums per supplier.
                wStdCost = ValFS(rs.Item("MatPrice") & "")
                wOPQty = ValFS(rs.Item("InQty") & "")
                wRemark = rs.Item("Remark") & ""

                wSubAmt = wStdCost * wOPQty

                ' wTotQty adds up amounts, not quantities, and is printed as the purchase total at
                ' the end.
                wTotQty = wTotQty + wSubAmt

                wData = wOPDate & "|"
                wData &= wOPNo & "|"
                wData &= wMatNo & "|"
                wData &= wMatName & "|"
                wData &= wMatUnit & "|"
                ' Quantity and price are written without FormatFS, so they appear in default
                ' numeric text.
                wData &= wOPQty & "|"
                wData &= wStdCost & "|"
                ' Whole amounts use the amount format. Amounts with a fraction are printed raw so
                ' the fraction is not lost. For example, 4 × 3 = 12 is formatted, while 2.5 × 3 =
                ' 7.5 prints as 7.5.
                If wSubAmt = Int(wSubAmt) Then
                    wData &= FormatFS(wSubAmt, gAmtFmt) & "|"
                Else
                    wData &= wSubAmt & "|"
                End If
                wData &= wRemark & ";"
                .AddTable(wFormat, wTitle, wData, "", "", True)
                frmPrint.AddFGLine(wData)
                rs.MoveNext()
            Loop

            .CurrentY += 150
            .FontSize = 12
            ' Alignment 7 is used for the total line, which differs from alignment 6 used for the
            ' heading lines.
            .TextAlign = CType(7, VSPrinter8Lib.TextAlignSettings)

            wData = _T("進貨合計: ") & FormatFS(wTotQty, gAmtFmt)
            .Paragraph = wData : frmPrint.AddFGLine(wData)
            .EndDoc()
        End With

        frmPrint.ShowDialog()

L0:
        On Error Resume Next
        sender.visible = True

        Exit Sub
L1:
        ErrorProc("fmBK0217_cmdPrintMatIO_Click")
        ' ErrorProc logs the error with this handler's name, and control returns to L0, which
        ' skips the dialog and shows the button again.
        Resume L0
    End Sub
End Class
