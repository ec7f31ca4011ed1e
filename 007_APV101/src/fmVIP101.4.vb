' Prints a customer's spending list and card log, edits the grid of extra point rows, computes
' loyalty points and moves a customer to a new card number. Points are the sum of the extra point
' rows plus, for each check dated after the latest settlement row, the check amount divided by the
' point rate and floored. CalcVipPoint does this from the database and is shared by the
' recalculation and card change handlers. DispCalcVipPoint repeats it for display, using the rows
' of fgVIPPoint as currently edited. fgVIPPoint marks rows through RowData: 1 for a row added
' here, -1 for a row deleted but kept hidden. Each handler reports errors through ErrorProc and
' leaves through Ending.
Imports VB = Microsoft.VisualBasic
Imports ADODB

Partial Public Class fmVIP101
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a printable five-column table from the rows of fgCheck, skipping row 0 as the header,
    ''' and appends a total row. Each line also goes to AddFGLine. Grid columns 0, 1, 2, 3 and 5
    ''' fill the date, shop, amount, bill number and remark cells.
    ''' </summary>
    Private Sub cmdPrintList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintList.Click
        On Error GoTo ErrHandler
        Dim frmP As frmPrint
        Dim vHeader, vBody, vBody_NoNo As String
        Dim vProgID As String = ""
        Dim vSheetName As String = ""
        Dim ix As Object
        Dim [cdate], cFood, cKTV, cGive, cMA, cNW As Object
        Dim cTotal, total_Food, total_KTV, total_Give, total_MA, total_NW As Object


        ' An empty grid prints nothing. With only the header row, the report still prints with
        ' just the header and a zero total.
        If fgCheck.Rows() <= 0 Then
            Exit Sub
        End If
        frmP = New frmPrint
        frmP.fvHeader = _T("客戶消費明細表")
        frmP.ResetPage(6)
        With frmP.vsp
            .StartDoc()
            ' With this separator, '#' splits cells and ';' ends a row in every string passed to
            ' AddTable below.
            .TableSep = "#;"
            frmP.AddFGLine(frmP.fvHeader)
            frmP.AddFGLine("")
            ' Each cell of the format gives an alignment (^ centred, > right) and a width in
            ' twips, in the same order as the header cells.
            vBody = "^1150#^2500#>1100#>1600#^800;"
            vHeader = _T("日期#店別#消費金額#帳單號碼#備註;")
            vBody_NoNo = vHeader
            .AddTable(vBody, "", vBody_NoNo)
            frmP.AddFGLine(vBody_NoNo)

            ' Only column 2, the amount column, is summed. Because the total starts as an Integer,
            ' late-bound + adds the cell values as numbers. Example: amounts 120 and 80 give a
            ' total row whose third cell is 200.
            total_Food = 0
            For ix = 1 To fgCheck.Rows() - 1
                [cdate] = fgCheck(ix, 0)
                cFood = fgCheck(ix, 1)
                cKTV = fgCheck(ix, 2)
                cGive = fgCheck(ix, 3)
                cTotal = fgCheck(ix, 5)
                total_Food = cKTV + total_Food
                vBody_NoNo = ""
                vBody_NoNo = vBody_NoNo & [cdate] & "#"
                vBody_NoNo = vBody_NoNo & cFood & "#"
                vBody_NoNo = vBody_NoNo & cKTV & "#"
                vBody_NoNo = vBody_NoNo & cGive & "#"
                vBody_NoNo = vBody_NoNo & cTotal & ";"
                .AddTable(vBody, vHeader, vBody_NoNo, "", "", True)
                frmP.AddFGLine(vBody_NoNo)

            Next
            ' The total row keeps five cells so it lines up with the format: the label, an empty
            ' shop cell, the summed amount, then empty bill number and remark cells.
            vBody_NoNo = ""
            vBody_NoNo = vBody_NoNo & _T("合計") & "#"
            vBody_NoNo = vBody_NoNo & "#"
            vBody_NoNo = vBody_NoNo & total_Food & "#"
            vBody_NoNo = vBody_NoNo & "#"
            vBody_NoNo = vBody_NoNo & ";"
            .AddTable(vBody, vHeader, vBody_NoNo, "", "", True)
            frmP.AddFGLine(vBody_NoNo)
            .EndDoc()
        End With

        ' Shown modally, so the handler waits until the preview is closed.
        frmP.ShowDialog()

Ending:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("cmdPrintList_Click")
        Resume Ending
        Resume Next
    End Sub
    ''' <summary>
    ''' Lists the vcardlog rows of the card number typed in txtCustNO, from a chosen start date
    ''' onward in filedate order, as an eight-column table in a print preview.
    ''' </summary>
    Private Sub cmdPrintIC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintIC.Click
        On Error GoTo ErrHandler
        Dim frmP As frmPrint
        Dim vBody, vHeader, vLine As String
        Dim vFromDate As Object
        Dim rs As FitsRS
        Dim vCustNo As Object
        Dim vReportName As String = ""
        Dim vExcelSheetName As String = ""
        Dim vTDesc, vPayDesc, vTDate, vAmt, vPoint, vREFNo, vPosID, vUserID, vRemark As Object

        vCustNo = txtCustNO.Text
        If vCustNo = "" Then
            Exit Sub
        End If
        ' If the date picker returns False, the start date falls back to 2000/01/01 so the whole
        ' log is covered.
        If frmDate.PickDate("", "") = False Then
            vFromDate = "2000/01/01"
        Else
            vFromDate = frmDate.DatePicked
        End If
        frmP = New frmPrint
        frmP.fvHeader = _T(" 會員IC消費統計表")
        frmP.fvProgID = App.EXEName & " "
        frmP.vsp.TableSep = "#;"
        vSQL = "select * from vcardlog"
        vSQL = vSQL & " where Txndate >= " & goFC.QuotDate(vFromDate)
        vSQL = vSQL & " and CardNo = " & bmBase.QuotStr(vCustNo)
        vSQL = vSQL & " order by filedate "
        rs = FitsDB.goFC.Execute(vSQL)
        ' Nothing is printed or shown when the card has no log rows in the period.
        If rs.EOF = False Then
            With frmP.vsp
                .StartDoc()
                .CurrentY = .CurrentY + 200
                .TextAlign = CType(7, VSPrinter8Lib.TextAlignSettings)
                .Paragraph = _T(" 會員編號 : ") & vCustNo & _T("  統計期間: ") & vFromDate & _T("起")
                .CurrentY = .CurrentY + 500
                .FontBold = False
                .FontSize = 11
            End With
            vBody = "^1200#^700#^1200#>700#>700#^1800#^1500#^1500;"
            vHeader = _T("店別#方式#日期#金額#點數#帳單號碼#備註#操作人員;")
            ' This first call passes the header text as a body row with Color.Yellow in the body
            ' shade position. Each data row below instead passes it as the header, with yellow in
            ' the header shade position and True as the last argument.
            frmP.vsp.AddTable(vBody, "", vHeader, "", Color.Yellow, False)
            Do While rs.EOF = False
                vTDesc = ""
                vPayDesc = ""
                vTDate = ""
                vAmt = 0
                vPoint = 0
                vREFNo = ""
                vPosID = ""
                vUserID = ""
                vRemark = ""
                ' Joining with "" turns a null field into an empty string, so missing values print
                ' as blank cells.
                vTDesc = rs("TxnDept") & ""
                vPayDesc = rs("TxnType") & ""
                vTDate = rs("TxnDate") & ""
                vAmt = ValFS(rs("TxnAmt") & "")
                vPoint = ValFS(rs("TxnPoint") & "")
                vREFNo = rs("RefCheckNo") & ""
                vPosID = rs("POSID") & ""
                vUserID = rs("UserID") & ""
                vRemark = rs("Remark") & ""
                vLine = ""
                ' Cells follow the header order: shop, type, date, amount, points, bill number,
                ' remark and operator. That makes eight cells, matching the eight widths in vBody.
                vLine = vLine & vTDesc & "#"
                vLine = vLine & vPayDesc & "#"
                vLine = vLine & vTDate & "#"
                vLine = vLine & vAmt & "#"
                vLine = vLine & vPoint & "#"
                vLine = vLine & vREFNo & "#"
                vLine = vLine & vRemark & "#"
                vLine = vLine & vUserID & ";"
                frmP.vsp.AddTable(vBody, vHeader, vLine, Color.Yellow, "", True)
                rs.MoveNext()
            Loop
            frmP.vsp.EndDoc()
            frmP.ShowDialog()
        End If
Ending:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("cmdPrintIC_Click")
        Resume Ending
        Resume Next
    End Sub
    ''' <summary>
    ''' Appends an extra-point row for the customer in textCustNo/textCustName, with column 3 empty
    ''' and today's date in gCalendar format. Column 5, which DispCalcVipPoint sums as points, is
    ''' left for the user.
    ''' </summary>
    Private Sub cmdAddPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddPoint.Click
        On Error GoTo ErrHandler
        fgVIPPoint.AddItem("")
        With fgVIPPoint
            Dim ii As Integer
            ii = fgVIPPoint.Rows - 1
            .Item(ii, 1) = textCustNo.Text
            .Item(ii, 2) = textCustName.Text
            .Item(ii, 3) = ""
            .Item(ii, 4) = FormatFS(CStr(Date.Today), gCalendar)
            ' RowData 1 marks the row as new, so cmdDelPoint can drop it outright instead of
            ' hiding it.
            .RowData(ii) = 1
        End With
        fgVIPPoint.AutoSize(0, fgVIPPoint.Cols - 1)
Ending:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("fmVIP101_cmdAddPoint_Click")
        Resume Ending
        Resume Next
    End Sub
    Private Sub cmdDelPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelPoint.Click
        On Error GoTo ErrHandler
        Dim vMsg As String = ""
        Dim vRow As Integer
        ' Rows = 1 means only the header row is present.
        If fgVIPPoint.Rows = 1 Then
            Exit Sub
        End If
        vRow = fgVIPPoint.Row
        ' Row is below 1 when no data row is selected.
        If vRow < 1 Or vRow > fgVIPPoint.Rows - 1 Then
            vMsg = _T("請選擇一筆額外點數的記錄")
            DisplblMsg(lblMsg, vMsg)
            Exit Sub
        End If
        ' A new row (RowData 1) is simply removed. Any other row stays in the grid, flagged -1 and
        ' hidden, and DispCalcVipPoint subtracts its points from the total.
        If fgVIPPoint.RowData(vRow) = 1 Then
            fgVIPPoint.RemoveItem(vRow)
        Else
            fgVIPPoint.RowData(vRow) = -1
            fgVIPPoint.RowHidden(vRow) = True
        End If
Ending:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("fmVIP101_cmdDelPoint_Click")
        Resume Ending
        Resume Next
    End Sub

    ''' <summary>
    ''' For the number in txtCustNO, lists every check since the latest settlement row in fgVIPCheck
    ''' with the points each earns, and puts the period's spending and point total in lblMsg. Extra
    ''' points come from fgVIPPoint as edited, not from the database, so unsaved rows already count.
    ''' </summary>
    Sub DispCalcVipPoint()
        On Error GoTo ErrHandler
        Dim rs As FitsRS
        Dim ChkAmt, R As Decimal
        Dim vVIPNo, pvMsg, pvCheckDate As String
        Dim vHisPoint, vVipPointI, vUnSettlePoint As Integer
        Dim vTotalPoint, vTotalCheckAmt, vHisCheckAmt, vNewCheckAmt, vAlreadyUsePoint, vTotalPointGainI As Decimal
        Dim HVipPointI As Integer
        Dim vVIPPointRate As Decimal
        Dim vUpdCurrPoint, vUpdCardPoint As Boolean
        vUnSettlePoint = 0
        ChkAmt = 0
        vVIPNo = Trim(txtCustNO.Text)
        fgVIPCheck.Rows = 1
        If vVIPNo = "" Then
            Exit Sub
        End If
        vVipPointI = 0
        If fgVIPPoint.Rows > 1 Then
            ' Aggregate sums column 5 over every data row, hidden ones included, so rows flagged
            ' -1 are subtracted again below. Example: rows of 10 and 20 points, with the 20 row
            ' deleted, sum to 30, then 30 - 20 = 10.
            vVipPointI = fgVIPPoint.Aggregate(C1.Win.C1FlexGrid.AggregateEnum.Sum, 1, 5, fgVIPPoint.Rows - 1, 5)    '--額外點數
            For iRow As Integer = 1 To fgVIPPoint.Rows - 1
                If fgVIPPoint.RowData(iRow) = -1 Then vVipPointI = vVipPointI - ValFS(fgVIPPoint(iRow, 5) & "")
            Next
        End If
        vUnSettlePoint = vUnSettlePoint + vVipPointI

        vSQL = "Select transdate from vippointi "
        vSQL = vSQL & " Where vipno = " & bmBase.QuotStr(vVIPNo)
        vSQL = vSQL & "   and itemtype = " & bmBase.QuotStr(_T("結算"))
        ' Newest first, so the first row read is the latest settlement date. With no such row
        ' pvCheckDate stays empty and every check counts.
        vSQL = vSQL & " order by transdate desc "
        rs = FitsDB.goFC.Execute(vSQL)
        If rs.EOF = True Then pvCheckDate = ""
        If rs.EOF = False Then
            pvCheckDate = rs("TransDate") & ""
        End If
        lblVIPCheck.Text = _T("交易明細:")
        If pvCheckDate <> "" Then lblVIPCheck.Text = _T(" 最近結算日:") & pvCheckDate
        fgVIPCheck.Rows = 1
        vTotalPointGainI = 0
        vTotalCheckAmt = 0
        vSQL = "Select OPDate, CheckNo, checkamt ,( CheckAmt + DeductAmt ) as Realcheckamt, '' as Point From Ocheck "      '--VIP客戶只連按金不計(為了計點數)
        vSQL = vSQL & " Where VIPNo = " & bmBase.QuotStr(vVIPNo)
        If pvCheckDate <> "" Then
            ' Strict '>' leaves out checks dated on the settlement day itself.
            vSQL = vSQL & " And OPDate > " & goFC.QuotDate(pvCheckDate)
        End If
        vSQL = vSQL & " Order By OPDate"

        rs = FitsDB.goFC.Execute(vSQL)
        If rs.EOF = True Then
            vHisPoint = 0
        End If
        With rs
            While .EOF = False
                ' Points use Realcheckamt (CheckAmt + DeductAmt), while CheckAmt is only shown in
                ' its own column.
                ChkAmt = ValFS(rs("Realcheckamt") & "")
                vHisCheckAmt = ValFS(rs("CheckAmt") & "")
                vTotalCheckAmt = vTotalCheckAmt + ChkAmt
                ' Int floors the quotient. With a rate of 100, a 250 check earns 2 points and a
                ' -250 check earns -3.
                vVipPointI = Int(ChkAmt / gdVIPPointRate)
                vTotalPointGainI = vTotalPointGainI + vVipPointI

                pvMsg = ""
                ' The five tab-separated fields fill fgVIPCheck's columns in order: date, check
                ' number, check amount, real amount, points.
                pvMsg = pvMsg & rs("OPDate") & vbTab
                pvMsg = pvMsg & rs("CheckNo") & vbTab
                pvMsg = pvMsg & vHisCheckAmt & vbTab
                pvMsg = pvMsg & ChkAmt & vbTab
                pvMsg = pvMsg & vVipPointI
                fgVIPCheck.AddItem(pvMsg)
                rs.MoveNext()
            End While
        End With

        fgVIPCheck.AutoSize(0, fgVIPCheck.Cols - 1)

        vUnSettlePoint = vUnSettlePoint + vTotalPointGainI

        ' vUnSettlePoint now holds the extra points plus the points from the listed checks.
        lblMsg.Text = _T("期間消費:") & vTotalCheckAmt & _T(", 點數:") & vUnSettlePoint
Ending:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("fmVIP101_DispCalcVipPoint")
        Resume Ending
        Resume Next
    End Sub

    ''' <summary>
    ''' Computes a customer's points from the database. pvTPoint receives the sum of all VipPointI
    ''' points plus the points from checks after the latest settlement row, and pvCheckPoint
    ''' receives only the check part. Returns True on success and False when an error reaches
    ''' ErrHandler. In that case both ByRef values keep whatever the caller passed in.
    ''' </summary>
    Function CalcVipPoint(ByVal pvVIPNo As String, ByVal pvVipPointRate As Decimal,
                       ByRef pvCheckPoint As Integer, ByRef pvTPoint As Integer) As Boolean
        On Error GoTo ErrHandler
        CalcVipPoint = False
        Dim rs As FitsRS
        Dim ChkAmt, R As Decimal
        Dim vVIPNo, pvMsg, pvCheckDate As String
        Dim vHisPoint, vVipPointI, vUnSettlePoint As Integer
        Dim vTotalPoint, vTotalCheckAmt, vHisCheckAmt, vNewCheckAmt, vAlreadyUsePoint As Decimal
        Dim vTotalPointGainI, HVipPointI As Integer
        Dim vUpdCurrPoint, vUpdCardPoint As Boolean
        vUnSettlePoint = 0
        ChkAmt = 0
        vVIPNo = pvVIPNo
        ' The sum covers every VipPointI row of the customer, settlement rows included, so points
        ' settled earlier carry forward through this total.
        vSQL = "Select sum(Point) as TPoint From VipPointI"
        vSQL = vSQL & " Where VIPNo = " & bmBase.QuotStr(vVIPNo)
        rs = FitsDB.goFC.Execute(vSQL)
        vVipPointI = ValFS(rs("TPoint") & "")    '--額外點數
        vUnSettlePoint = vUnSettlePoint + vVipPointI

        vSQL = "Select transdate from vippointi "
        vSQL = vSQL & " Where vipno = " & bmBase.QuotStr(vVIPNo)
        vSQL = vSQL & "   and itemtype = " & bmBase.QuotStr(_T("結算"))
        vSQL = vSQL & " order by transdate desc "
        rs = FitsDB.goFC.Execute(vSQL)
        If rs.EOF = True Then pvCheckDate = ""
        If rs.EOF = False Then
            pvCheckDate = rs("TransDate") & ""
        End If
        vTotalPointGainI = 0
        vTotalCheckAmt = 0
        ' A zero or negative rate turns off check points: the total is the extra points alone and
        ' pvCheckPoint is 0. Returning here also means the rate is never used as a divisor below.
        If pvVipPointRate <= 0 Then
            pvTPoint = vUnSettlePoint
            pvCheckPoint = 0
            CalcVipPoint = True
            Exit Function
        End If
        vSQL = "Select ( CheckAmt + DeductAmt ) as checkamt From Ocheck "      '--VIP客戶只連按金不計(為了計點數)
        vSQL = vSQL & " Where VIPNo = " & bmBase.QuotStr(vVIPNo)
        If pvCheckDate <> "" Then
            vSQL = vSQL & " And OPDate > " & goFC.QuotDate(pvCheckDate)
        End If
        rs = FitsDB.goFC.Execute(vSQL)
        If rs.EOF = True Then
            vHisPoint = 0
        End If
        With rs
            While .EOF = False
                ChkAmt = ValFS(rs("CheckAmt") & "")
                vTotalCheckAmt = vTotalCheckAmt + ChkAmt
                ' Same flooring as DispCalcVipPoint: at a rate of 100, a 199 check earns 1 point.
                vVipPointI = Int(ChkAmt / pvVipPointRate)
                vTotalPointGainI = vTotalPointGainI + vVipPointI
                rs.MoveNext()
            End While
        End With
        ' Example: 30 extra points and checks of 250 and 180 at rate 100 give pvCheckPoint 3 and
        ' pvTPoint 33.
        pvTPoint = vUnSettlePoint + vTotalPointGainI
        pvCheckPoint = vTotalPointGainI
        CalcVipPoint = True

Ending:
        On Error Resume Next
        Exit Function
ErrHandler:
        ErrorProc("fmVIP101_CalcVipPoint")
        Resume Ending
        Resume Next
    End Function

    ''' <summary>
    ''' Recomputes the points of the customer in textCustNo and asks for confirmation. It then
    ''' writes the total into Cust.TPoint, sets PointValidDate to gOPDate and stamps UpdDate.
    ''' </summary>
    Private Sub cmdReCalcPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReCalcPoint.Click
        On Error GoTo ErrHandler
        Dim vMsg, vCustNo As String
        Dim vResult As Boolean
        Dim vCheckPoint, vTotalPoint As Integer
        vMsg = ""
        vCustNo = textCustNo.Text
        vResult = CalcVipPoint(vCustNo, gdVIPPointRate, vCheckPoint, vTotalPoint)
        ' A failed calculation ends here with no further message; CalcVipPoint has already passed
        ' the error to ErrorProc.
        If vResult = False Then Exit Sub
        vMsg = _T("未結算點數:") & vCheckPoint
        vMsg = vMsg & vbCrLf & _T("總點數:") & vTotalPoint
        vMsg = vMsg & vbCrLf & _T("是否要更新客戶檔?")
        vResult = frmMsg.ShowMsg(vMsg)
        ' Declining the prompt leaves the database untouched.
        If vResult = False Then Exit Sub
        vSQL = "Update Cust set TPoint = " & vTotalPoint
        vSQL = vSQL & " , PointValidDate = " & FitsDB.goFC.QuotDate(gOPDate)
        vSQL = vSQL & " , UpdDate = " & gGetDate
        vSQL = vSQL & " Where CustNo = " & bmBase.QuotStr(vCustNo)
        FitsDB.goFC.Execute(vSQL)
        txtTPoint.Text = vTotalPoint
        ' The list row is read again, so the customer shown later keeps the new points.
        If mvFormMode <> "ADDNEWMODE" Then RefreshFGListRow()
        vMsg = "重設點數: " & vTotalPoint
        frmMsg.ShowMsg(vMsg)
Ending:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("fmVIP101_cmdReCalcPoint_Click")
        Resume Ending
        Resume Next
    End Sub

    ''' <summary>
    ''' Moves a customer from the old card number to a new one, carrying the points across when tab
    ''' page 4 is visible. The wait cursor stays until Ending resets it on every exit path.
    ''' </summary>
    Private Sub cmdUpdCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdCheck.Click
        On Error GoTo ErrHandler
        Me.Cursor = Cursors.WaitCursor
        bmBase.DoEvents()
        Dim rs As FitsRS
        Dim vMsg As String = ""
        Dim vVIPPointI As VIPPointI
        Dim vVIPNoOld, vVIPNoNew, vReportName, vExcelSheetName, vQuery, vOPDate As String
        Dim vHisPoint, vPointNoUse, vRecNo, vCheckPoint As Integer
        vVIPNoOld = Trim(textCustNo_Old.Text)
        vVIPNoNew = Trim(textCustNo_New.Text)

        If vVIPNoOld = "" Then
            vMsg = _T("沒有輸入舊卡號")
            MsgBox(vMsg, MsgBoxStyle.Exclamation)
            GoTo Ending
        End If

        If vVIPNoNew = "" Then
            vMsg = _T("沒有輸入新卡號")
            MsgBox(vMsg, MsgBoxStyle.Exclamation)
            GoTo Ending
        End If
        vSQL = "Select * From Cust Where CustNo = " & QuotStr(vVIPNoNew)
        rs = FitsDB.goFC.Execute(vSQL)
        ' A new number that already exists is accepted only when it equals the old one ignoring
        ' case, so a change of letter case alone passes.
        If rs.EOF = False Then
            If UCase(vVIPNoOld) <> UCase(vVIPNoNew) Then
                vMsg = _T("新卡號已建檔")
                frmMsg.ShowMsg(vMsg)
                GoTo Ending
            End If
        End If
        vOPDate = ""
        ' With tab page 4 hidden, no points are moved and only the Cust row is renumbered below.
        If TabPage.TabPages.Item(4).Visible = False Then    '--積點消失
        Else
            vMsg = _T("開始結轉舊卡號的點數")
            DisplblMsg(lblMsg, vMsg)

            vSQL = "select TPoint from Cust"
            vSQL = vSQL & " Where custno = " & bmBase.QuotStr(vVIPNoOld)
            rs = FitsDB.goFC.Execute(vSQL)
            If rs.EOF = True Then vHisPoint = 0
            If rs.EOF = False Then
                vHisPoint = ValFS(rs("TPoint") & "")
            End If

            Dim vResult As Boolean
            Dim vTotalPoint As Integer
            vResult = CalcVipPoint(vVIPNoOld, gdVIPPointRate, vCheckPoint, vTotalPoint)
            If vResult = False Then GoTo Ending
            ' Points are moved only when the stored TPoint equals a fresh CalcVipPoint total, so a
            ' stale total is never carried onto the new card.
            If vTotalPoint <> vHisPoint Then
                vMsg = _T("該客戶目前點數為") & vHisPoint
                vMsg = vMsg & vbCrLf & _T("和重算點數不一致") & "(" & vTotalPoint & ")"
                vMsg = vMsg & vbCrLf & _T("請先用[客戶點數處理]去[重算點數]")
                frmMsg.ShowMsg(vMsg)
                GoTo Ending
            End If

            ' The settlement row goes under the new number and holds only the check points. The
            ' old checks stay under the old VIPNo and stop counting once the customer is
            ' renumbered, while the extra points travel with the UPDATE below. Its date, today,
            ' also becomes the new cutoff for check points.
            vVIPPointI = New VIPPointI
            vVIPPointI.Point = vCheckPoint
            vVIPPointI.ItemType = _T("結算")
            vVIPPointI.Remark = _T("換卡") & FormatFS(CStr(Date.Today), gCalendar)
            ' vOPDate is set to "" above, so the row is dated today.
            If vOPDate = "" Then
                vVIPPointI.TransDate = FormatFS(CStr(Date.Today), gCalendar)
            Else
                vVIPPointI.TransDate = vOPDate
            End If
            vVIPPointI.VIPName = textCustName_Old.Text
            vVIPPointI.VIPNo = vVIPNoNew
            If vVIPPointI.AddNew(FitsDB.goFC) = False Then                   '--新增記錄
                vMsg = _T("無法結轉點數到VIPPointI中")
                frmMsg.ShowMsg(vMsg)
                GoTo Ending
            End If
            ' This runs after the insert, so it renames every earlier row of the old number; the
            ' new settlement row already carries the new number.
            vSQL = "UPDATE VIPPointI Set VIPNo = " & QuotStr(vVIPNoNew)
            vSQL = vSQL & " WHERE VIPNo = " & bmBase.QuotStr(vVIPNoOld)
            FitsDB.goFC.Execute(vSQL, vRecNo)             '--更新原有的VipPointI記錄
        End If
        ' OldCustNo keeps the previous number on the renamed customer row.
        vSQL = "UPDATE Cust Set CustNo = " & QuotStr(vVIPNoNew)
        vSQL = vSQL & " , OldCustNo = " & QuotStr(vVIPNoOld)
        vSQL = vSQL & " WHERE CustNo = " & bmBase.QuotStr(vVIPNoOld)
        FitsDB.goFC.Execute(vSQL, vRecNo)             '--更新原有的Cust記錄

        vMsg = _T("客戶資料更新完成")
        MsgBox(vMsg, MsgBoxStyle.Information)
        vMsg = _T("舊編號：") & textCustNo_Old.Text
        vMsg = vMsg & _T("，新編號：") & textCustNo_New.Text

        ' The change goes to both the application log and the general log before the input boxes
        ' are cleared.
        WriteAPLog(App.EXEName, _T("變更客戶資料"), vMsg)
        WriteLog(_T("變更客戶資料") & "=>" & vMsg)
        vMsg = _T("客戶編號已更新，") & vMsg
        DisplblMsg(lblMsg, vMsg)
        textCustNo_Old.Text = ""
        textCustName_Old.Text = ""
        textCustNo_New.Text = ""
Ending:
        On Error Resume Next
        Me.Cursor = Cursors.Default
        Exit Sub
ErrHandler:
        ErrorProc("fmVIP101_cmdUpdCheck_Click")
        Resume Ending
        Resume Next
    End Sub

End Class
