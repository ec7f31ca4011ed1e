' Option Compare Text makes every =, <> and Like comparison in this file ignore case. DoDCFile
' builds a live business-status report on a receipt printer, but only when the newest FileDate
' among OCHECK rows with a null OPDate differs from the value last saved in the ini under
' "DoDCFile". It prints totals, per-shift takings, unbilled orders, customer counts and seat
' occupancy, then lets DailyItemSum append a per-item sales table to the same frmVSPBlank document
' before EndDoc closes it. Afterwards it converts the work directory's ReportUp.html into DC.html
' beside the application, saves the new date and uploads the file by FTP. The remaining handlers
' show memory figures, open a chosen log file and show the executable's creation time as a
' tooltip.
Option Compare Text
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports System.IO
Imports Newtonsoft
Imports C1.C1Zip
Partial Public Class fmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False when the date is unchanged, when the HTML conversion fails, or when an error
    ''' reaches ProcErr. It returns True as soon as the conversion succeeds, so a failed FTP upload
    ''' or a missing DC.html still yields True.
    ''' </summary>
    Private Function DoDCFile(Optional pbTEST As Boolean = False) As Boolean
        On Error GoTo ProcErr
        Dim loRsDC As FitsRS
        Dim loRs As FitsRS
        Dim loRs2 As FitsRS
        Dim lsDCFileName As String
        Dim lsSQL As String
        Dim lsMsg As String = ""
        Dim lsLstUpdDate As String
        Dim lsOPDate As String
        Dim lsTime As String
        Dim loPForm As New frmVSPBlank
        Dim lbRet As Boolean
        Dim lsTmp As String
        Dim lsFGLine As String
        Dim lsPrinterName As String
        Dim lnValueSaleTotalAmt As Decimal
        Dim lnTax As Decimal
        Dim lsLastUpdDate As String
        Dim lnTmp As Decimal
        Dim lsTmp2 As String
        Dim lsShiftID As String
        Dim lnTotalAmt As Decimal
        Dim lnRevenueAmt As Decimal
        Dim lnSumAmt As Decimal
        Dim lnTmp8 As Decimal
        Dim lsCurOPDate As String
        Dim lnSeatTotal As Decimal
        Dim lnCheckCustTotal As Integer
        Dim lnSeatCheckCustTotal As Integer
        Dim lnSeatOccRatio As Decimal
        Dim lnFSuspSum As Decimal
        Dim lnKPTypeAmt As Decimal
        Dim lnSumQty As Decimal
        Dim lnCustTotal As Integer
        Dim lnSumTotal As Decimal
        Dim lnCustomQu As Decimal

        DoDCFile = False
        lbRet = False

        lsLstUpdDate = ""
        lsLastUpdDate = ""
        ' Holds the FileDate marker saved by the last successful run, compared below to decide
        ' whether any work is needed.
        lsLastUpdDate = bmBase.getIni("DoDCFile")

        lsSQL = "Select Max(FileDate) as LastUpdDate from ocheck"
        lsSQL = lsSQL & " Where OPDate is Null"
        loRsDC = FitsDB.goFC.Execute(lsSQL)
        If loRsDC.EOF = False Then
            lsLstUpdDate = loRsDC("LastUpdDate") & ""
        End If
        ' With no matching checks the marker "S" is used, so the "nothing open" state is stored
        ' and compared like a real date and is reported only once until it changes.
        If lsLstUpdDate = "" Then
            lsLstUpdDate = "S"
        End If

        ' The empty Then branch means an unchanged marker skips everything, leaving the result
        ' False.
        If lsLstUpdDate = lsLastUpdDate Then
        Else
            'Do Print Item..
            lsPrinterName = GetSetting("AP7", "KP", "CPrinter", "")
            ' The printer name comes from the AP7 registry section and falls back to the BK3
            ' section when that is empty.
            If lsPrinterName = "" Then
                lsPrinterName = GetSetting("BK3", "KP", "CPrinter", "")
            End If
            ' A missing printer is only logged; the report is still built on whatever device the
            ' form already uses.
            If loPForm.IsPrinterInstalled(lsPrinterName) = False Then
                lsMsg = _T("8cm印表機未安裝:") & lsPrinterName
                writeFG("DoDCFile", lsMsg)
            Else
                loPForm.vsp.Device = lsPrinterName
            End If
            loPForm.ResetPage(10, "")
            loPForm.vsp.StartDoc()
            loPForm.fvHeader = _T("即時業況")
            With loPForm.vsp
                .MarginLeft = 400
                .MarginTop = 700
                .FontName = "Tahoma"
                .FontBold = True
                .FontSize = 12
                .LineSpacing = 100
                .SpaceBefore = 20
                .TextAlign = VSPrinter8Lib.TextAlignSettings.taCenterBottom
                .Paragraph = _T("即時業況")
                .TextAlign = VSPrinter8Lib.TextAlignSettings.taCenterBottom
                .Paragraph = _T("店名: ") & gStoreID
                .Paragraph = _T("日期: ") & gOPDate
                .Paragraph = _T("時間: ") & Format(Now, "HH:mm:ss")
                .Paragraph = "===================="

                .TableSep = "#;"
            End With
            lsCurOPDate = gOPDate
            ' Shared filter for every OCHECK-based query below: checks with no OPDate yet or with
            ' the current one, and a non-empty BillTime. In the ORDERI LEFT JOIN queries this
            ' condition on c columns drops items whose check did not match.
            lsTmp2 = "  Where ( c.OPDate is NULL "
            lsTmp2 = lsTmp2 & "  OR c.OPDate = " & FitsDB.goFC.QuotDate(lsCurOPDate) & ")"
            lsTmp2 = lsTmp2 & "  AND c.BillTime <> '' "

            lnTotalAmt = 0
            'Get SumCheckAmt
            With loPForm.vsp
                ' Tax and CheckAmt are summed together; the tax total is later subtracted from net
                ' revenue and printed separately.
                lsSQL = "SELECT Sum(c.Tax) as SumTax , Sum(c.CheckAmt) as SumAmt "
                lsSQL = lsSQL & "  FROM OCHECK c "
                lsSQL = lsSQL & lsTmp2

                loRs = FitsDB.goFC.Execute(lsSQL)
                If loRs.EOF = False Then
                    lnTotalAmt = bmBase.ValFS(loRs("SumAmt") & "")
                    lnTax = bmBase.ValFS(loRs("SumTax") & "")
                End If

                lsTmp = _T("目前收銀總金額:") & Format(lnTotalAmt, gAmtFmt)
                .Paragraph = lsTmp

                'Get SumSuspAmt
                lnFSuspSum = 0
                ' Expense items are ORDERI rows whose name starts with the 支出 prefix; their total
                ' is printed only when non-zero.
                lsSQL = "SELECT Sum(i.Amt) as SumAmt "
                lsSQL = lsSQL & "  FROM ORDERI i LEFT JOIN OCHECK c "
                lsSQL = lsSQL & "    ON i.Refcheckno = c.checkno "
                lsSQL = lsSQL & lsTmp2
                lsSQL = lsSQL & "   And i.ItemName like '支出%' "

                loRs = FitsDB.goFC.Execute(lsSQL)
                If loRs.EOF = False Then
                    lnFSuspSum = Val(loRs("SumAmt") & "")
                End If
                If lnFSuspSum <> 0 Then
                    lsTmp = _T("    支出總金額:") & Format(lnFSuspSum, gAmtFmt)
                    .Paragraph = lsTmp
                End If

                'Get 預收代 SumAmt
                lnKPTypeAmt = 0
                ' Items tagged RefKPtype 'NI', excluding expenses, make up the prepaid-collected
                ' amount that is later taken out of net revenue.
                lsSQL = "SELECT Sum(i.Amt) as SumAmt "
                lsSQL = lsSQL & "  FROM ORDERI i LEFT JOIN OCHECK c "
                lsSQL = lsSQL & "    ON i.Refcheckno = c.checkno "
                lsSQL = lsSQL & lsTmp2
                lsSQL = lsSQL & "  AND i.RefKPtype = 'NI' "
                lsSQL = lsSQL & "  AND Not ( i.ItemName  like '支出%' ) "
                loRs = FitsDB.goFC.Execute(lsSQL)
                If loRs.EOF = False Then
                    lnKPTypeAmt = Val(loRs("SumAmt") & "")
                End If
                If lnKPTypeAmt <> 0 Then
                    lsTmp = _T("  預收代收金額:") & Format(lnKPTypeAmt, gAmtFmt)
                    .Paragraph = lsTmp
                End If

                'Get 預收抵 SumAmt
                lnValueSaleTotalAmt = 0
                ' Untagged items with a negative price, excluding expenses, are prepaid
                ' deductions; their sum is normally negative.
                lsSQL = "SELECT Sum(i.Amt) as SumAmt "
                lsSQL = lsSQL & "  FROM ORDERI i LEFT JOIN OCHECK c "
                lsSQL = lsSQL & "    ON i.Refcheckno = c.checkno "
                lsSQL = lsSQL & lsTmp2
                lsSQL = lsSQL & "  AND i.RefKPtype = ''  "
                lsSQL = lsSQL & "  AND i.Price < 0 "
                lsSQL = lsSQL & "  AND Not ( i.ItemName  like '支出%' ) "
                loRs = FitsDB.goFC.Execute(lsSQL)
                If loRs.EOF = False Then
                    lnValueSaleTotalAmt = Val(loRs("SumAmt") & "")
                End If
                If lnValueSaleTotalAmt <> 0 Then
                    lsTmp = _T("  預收抵扣金額:") & Format(lnValueSaleTotalAmt, gAmtFmt)
                    .Paragraph = lsTmp
                End If

                lsTmp = ""
                .Paragraph = lsTmp

                'Get SumCheckAmt By ShiftID..
                lnSumAmt = 0
                lnTmp8 = 0
                lsTmp = _T("各班收銀(不含支出)")
                .Paragraph = lsTmp

                ' One line per shift. Each shift total has that shift's negative-price expense
                ' items removed, and the result is added to lnRevenueAmt. If the expense sum is
                ' -300, a shift total of 4,700 prints as 5,000.
                lsSQL = "Select ShiftID, ShiftName, Sum(CheckAmt) as SumCheckAmt"
                lsSQL = lsSQL & "  From OCHECK c "
                lsSQL = lsSQL & lsTmp2
                lsSQL = lsSQL & "  GROUP BY ShiftID, ShiftName "
                lsSQL = lsSQL & "  Order BY ShiftID"
                loRsDC = FitsDB.goFC.Execute(lsSQL)
                lnRevenueAmt = 0
                Do While loRsDC.EOF = False
                    lnTmp = Val(loRsDC("SumCheckAmt") & "")
                    lnTmp = Format(lnTmp, gAmtFmt)
                    lsTmp = loRsDC("ShiftName") & ""
                    lsShiftID = loRsDC("ShiftID") & ""
                    ' A shift with no name is printed under a default label instead of a blank.
                    If lsTmp = "" Then
                        lsTmp = _T("當班收銀")
                    End If

                    lnFSuspSum = 0
                    lsSQL = "SELECT Sum(i.Amt) as SumAmt "
                    lsSQL = lsSQL & "  FROM ORDERI i LEFT JOIN OCHECK c "
                    lsSQL = lsSQL & "    ON i.Refcheckno = c.checkno "
                    lsSQL = lsSQL & lsTmp2
                    lsSQL = lsSQL & "  AND c.ShiftID = " & bmBase.QuotStr(lsShiftID)
                    lsSQL = lsSQL & "  AND ( i.ItemName  like '支出%' ) "
                    lsSQL = lsSQL & "   AND i.Price < 0 "
                    loRs = FitsDB.goFC.Execute(lsSQL)
                    If loRs.EOF = False Then
                        lnFSuspSum = Val(loRs("SumAmt") & "")
                    End If

                    lnTmp = lnTmp - lnFSuspSum
                    lnRevenueAmt = lnRevenueAmt + lnTmp

                    lnTmp = bmBase.FormatFS(lnTmp, gAmtFmt)
                    lsTmp = bmBase.FixLenRight(lsTmp, 14) & ":" & _
                        bmBase.FixLenRight(lnTmp, 10)
                    If lnFSuspSum <> 0 Then
                        lsTmp = lsTmp & "  (" & _T("支出") & ")" & lnFSuspSum & ")"
                    End If
                    .Paragraph = lsTmp

                    loRsDC.MoveNext()
                Loop

                'Get Sum Order Amt
                lsSQL = "SELECT Sum(h.OrderAmt) as SumAmt "
                ' Unbilled orders are ORDERH rows with no OPDate and an empty BillTime, excluding
                ' tables whose names start with 支出 or 收支. Their amount is printed even when zero
                ' and is added to revenue.
                lsSQL = lsSQL & "  FROM ORDERH h "
                lsSQL = lsSQL & "  Where 1 = 1 "
                lsSQL = lsSQL & "  AND OPDate is NULL "
                lsSQL = lsSQL & "  AND ( h.BillTime = '' )"
                lsSQL = lsSQL & "  AND Not (h.TblName like '支出%' ) "
                lsSQL = lsSQL & "  AND Not (h.TblName like '收支%' ) "
                loRs = FitsDB.goFC.Execute(lsSQL)
                If loRs.EOF = False Then
                    lnTmp8 = bmBase.ValFS(loRs("SumAmt") & "")
                    lnRevenueAmt = lnRevenueAmt + lnTmp8
                End If
                lsTmp = bmBase.FixLenRight(_T("未買單金額"), 14) & ":" & _
                    bmBase.FixLenRight(Format(lnTmp8, gAmtFmt), 10)
                .Paragraph = lsTmp
                lsTmp = ""
                .Paragraph = lsTmp

                ' Net revenue = shift totals + unbilled orders - prepaid collected - prepaid
                ' deductions - tax. With 5,000 + 800 - 200 - (-100) - 50 the printed net is 5,650.
                lnRevenueAmt = lnRevenueAmt - lnKPTypeAmt - lnValueSaleTotalAmt - lnTax
                lsTmp = bmBase.FixLenRight("目前營收淨額", 14) & ":" & _
                    bmBase.FixLenRight(Format(lnRevenueAmt, gAmtFmt), 10)
                .Paragraph = lsTmp
                If lnTax <> 0 Then
                    lsTmp = _T("      溢收金額:") & _
                        bmBase.FixLenRight(Format(lnTax, gAmtFmt), 10)
                    .Paragraph = lsTmp
                End If

                lnSeatCheckCustTotal = 0
                lnCheckCustTotal = 0
                'Get CustTotalAmt
                lsSQL = "SELECT Sum(h.CustTotal) as SumCustTotal "
                ' Seated customers are counted from still-unbilled orders whose OrderDate matches
                ' the current operating date; this count also feeds the occupancy ratio.
                lsSQL = lsSQL & "  FROM ORDERH h "
                lsSQL = lsSQL & "  Where 1 = 1 "
                lsSQL = lsSQL & "  AND h.OrderDate = " & bmBase.QuotStr(lsCurOPDate)
                lsSQL = lsSQL & "  AND ( h.BillTime = '' )"
                loRs = FitsDB.goFC.Execute(lsSQL)
                If loRs.EOF = False Then
                    lnSeatCheckCustTotal = bmBase.ValFS(loRs("SumCustTotal") & "")
                    lnCheckCustTotal = lnSeatCheckCustTotal
                End If
                If lnSeatCheckCustTotal > 0 Then
                    lsTmp = bmBase.FixLenRight(_T("入座總客數"), 14) & ":" & _
                    bmBase.FixLenRight(lnCheckCustTotal, 10)
                    .Paragraph = lsTmp
                End If

                ' Customers on checks that match the shared filter; the line is printed only for a
                ' positive count.
                lsSQL = "SELECT Sum(CustTotal) as SumTotal "
                lsSQL = lsSQL & "  FROM OCHECK c "
                lsSQL = lsSQL & lsTmp2
                loRs = FitsDB.goFC.Execute(lsSQL)
                If loRs.EOF = False Then
                    lnCustTotal = Val(loRs("SumTotal") & "")
                Else
                    lnCustTotal = 0
                End If
                If lnCustTotal > 0 Then
                    lsTmp = bmBase.FixLenRight(_T("已買單客數"), 14) & ":" & _
                    bmBase.FixLenRight(lnCustTotal, 10)
                    .Paragraph = lsTmp
                End If

                'Get TblInfoSeat..
                lnSumTotal = 0
                ' Total seats across every TBLINFO row, used as the occupancy denominator.
                lsSQL = "SELECT Sum(TblSeat) as SumTotal "
                lsSQL = lsSQL & "  FROM TBLINFO "
                lsSQL = lsSQL & "  Where 1 = 1 "
                loRs = FitsDB.goFC.Execute(lsSQL)
                If loRs.EOF = False Then
                    lnSumTotal = Val(loRs("SumTotal") & "")
                End If
                ' Both counts must be positive, which also keeps the division below from dividing
                ' by zero.
                If lnCheckCustTotal > 0 And lnSumTotal > 0 Then
                    ' Rounded to one decimal: 45 seated customers over 120 seats gives 37.5.
                    lnSeatOccRatio = System.Math.Round((lnCheckCustTotal / lnSumTotal * 100), 1)
                    lsTmp = bmBase.FixLenRight(_T("入座率(") & lnSumTotal & _T("位)"), 14) & ":  " & lnSeatOccRatio & "%"
                    .Paragraph = lsTmp
                End If
            End With

            lsTmp = ""
            loPForm.vsp.Paragraph = lsTmp

            ' Must run before EndDoc, because DailyItemSum writes into the still-open document.
            DailyItemSum(lsCurOPDate, loPForm)

            loPForm.vsp.EndDoc()

            lsDCFileName = App.Path & "\DC.html"
            ' On failure the function exits before putIni, so the marker stays old and the next
            ' call rebuilds the report.
            lbRet = bmBase.ConvUTF8Html(bmBase.gWorkDir & "\ReportUp.html", lsDCFileName)
            If Not lbRet Then
                lsMsg = _T("檔案轉換作業失敗")
                writeFG("DoDCFile", lsMsg)
                GoTo ExitProc
            End If
            DoEvents()
            DoDCFile = True
            ' The marker is saved before the upload, so a failed upload is not retried until
            ' OCHECK's FileDate changes again.
            putIni("DoDCFile", lsLstUpdDate)
            lsMsg = _T("DC檔更新, 最後異動時間:") & lsLstUpdDate
            writeFG("DoDCFile", lsMsg)
            If FileExists(lsDCFileName) = True Then
                DoEvents()
                lbRet = SendFTP(gsAP7Host, msFTPLoginID, msFTPLoginPWD, gsAP7UpDir, lsDCFileName, lsMsg)
                If lbRet = False Then
                    lsMsg = _T("上傳失敗:") & lsDCFileName & " " & lsMsg
                Else
                    lsMsg = _T("上傳OK:") & lsDCFileName
                End If
                writeFG(_T("DC上傳"), lsMsg)
            Else
                lsMsg = _T("找不到DC檔")
                writeFG(_T("DC上傳"), lsMsg)
                GoTo ExitProc
            End If
        End If

ExitProc:
        On Error Resume Next
        ' Reached on every path, including after an error through Resume ExitProc, so the print
        ' form is always disposed.
        loPForm.Dispose()

        Exit Function
ProcErr:
        ' Errors are recorded and the function falls through to cleanup with its result still
        ' False.
        ErrorSave("DoDCFile")
        Resume ExitProc
        Exit Function
    End Function
    ''' <summary>
    ''' Writes a per-item sales table for one operating date into a document that the caller has
    ''' already started. Rows come from checked-out ORDERI lines with non-negative price and
    ''' non-zero quantity. Each row shows net quantity without complimentary portions, an extra row
    ''' for those portions, a subtotal whenever TypeNo changes and a grand total at the end. Table
    ''' rows are also mirrored as FG lines, except the subtotals.
    ''' </summary>
    Private Sub DailyItemSum(ByVal pvOPDate As String, ByVal poPrintForm As frmVSPBlank)
        On Error GoTo ProcErr
        Dim lsFG(0) As String
        Dim lsColSize As String = ""
        Dim lsCaption As String = ""
        Dim lsNAType As Object
        Dim lsChName As String = ""
        Dim lnNextRow As Integer = 0
        Dim lvOPDate As Object = pvOPDate
        Dim lvType As Object
        Dim lvNo As Object
        Dim lsItemName As Object
        Dim lvQty As Object
        Dim lvAmt As Object
        Dim lvPrice As Object
        Dim lvPriceCap As Object
        Dim loRs As FitsRS
        Dim loRs2 As FitsRS
        Dim lvCustomQty As Object
        Dim lvSumQty As Object
        Dim lvSumAmt As Object
        Dim lvmenuItem As Object
        Dim lvCustomAmt As Object
        Dim lvSumQty2 As Object
        Dim lvSumAmt2 As Object
        Dim lsLastType As String
        Dim lnNASumQty2 As Decimal
        Dim lnNASumAmt2 As Decimal

        With poPrintForm.vsp
            .Paragraph = ""

            poPrintForm.AddFGLine("")

            'items 
            vSQL = ""
            vSQL = vSQL & "Select  i.TypeNo,  i.ItemName, i.PriceCap, i.Price, Sum(Qty) as SumQty, Sum(Amt) as SumAmt"
            vSQL = vSQL & "   From ORDERI i"
            vSQL = vSQL & " Where i.OrderDate = " & FitsDB.goFC.QuotDate(lvOPDate)
            vSQL = vSQL & "    AND i.Price >= 0 "
            vSQL = vSQL & "    AND i.refCheckNo <> '' "
            vSQL = vSQL & "    AND i.Qty <> 0 "
            vSQL = vSQL & "  Group By  i.TypeNo,  i.ItemName, i.PriceCap, i.Price "
            vSQL = vSQL & "  Order By  i.TypeNo,  i.ItemName, i.PriceCap, i.Price "

            vSQL = ""
            vSQL = vSQL & "Select  i.TypeNo, i.ItemName, i.PriceCap, i.Price, Sum(Qty) as SumQty, Sum(Amt) as SumAmt"
            ' The join to menuitem is there only to order items within a type by m.ItemNo; items
            ' missing from menuitem still appear, grouped with a null ItemNo.
            vSQL = vSQL & "  from orderi i left join menuitem m on ( i.typeno = m.typeno and i.itemname = m.itemname )"
            vSQL = vSQL & " Where i.OrderDate = " & FitsDB.goFC.QuotDate(lvOPDate)
            vSQL = vSQL & "    AND i.Price >= 0 "
            vSQL = vSQL & "    AND i.refCheckNo <> '' "
            vSQL = vSQL & "    AND i.Qty <> 0 "
            vSQL = vSQL & "  Group By  i.TypeNo, m.ItemNo, i.ItemName, i.PriceCap, i.Price "
            vSQL = vSQL & "  Order By  i.TypeNo, m.ItemNo, i.ItemName, i.PriceCap, i.Price "
            loRs = FitsDB.goFC.Execute(vSQL)
            ' The heading and column captions print only when rows exist, but the grand-total row
            ' after the loop prints even for an empty result.
            If loRs.EOF = False Then
                .FontBold = False
                .FontSize = 9
                lsChName = _T("單品銷售統計")
                .Paragraph = lsChName
                poPrintForm.AddFGLine(lsChName)
                ' With TableSep set to "#;" by the caller, '#' separates the four columns and ';'
                ' ends a row.
                lsColSize = "1700#>580#>500#>680;"
                lsCaption = _T("單品項目#單價#數#金額;")
                .AddTable(lsColSize, "", lsCaption)
                poPrintForm.AddFGLine(lsCaption)
            End If

            lvSumQty2 = 0
            lvSumAmt2 = 0
            lsLastType = ""
            lnNASumQty2 = 0
            lnNASumAmt2 = 0
            Do While loRs.EOF = False
                lsItemName = loRs("ItemName") & ""
                lvType = bmBase.ValFS(loRs("TypeNo") & "")
                lvPriceCap = loRs("PriceCap") & ""
                lvPrice = bmBase.ValFS(loRs("Price") & "")
                lvSumQty = bmBase.ValFS(loRs("SumQty") & "")
                lvSumAmt = bmBase.ValFS(loRs("SumAmt") & "")

                ' Per-type subtotals, reset at each type break; lvSumQty2 and lvSumAmt2 below keep
                ' the grand totals.
                lnNASumQty2 = lnNASumQty2 + lvSumQty
                lnNASumAmt2 = lnNASumAmt2 + lvSumAmt

                'Get SumQty
                vSQL = ""
                ' Complimentary quantity is the part of the same name, type and price cap sold at
                ' a positive price but zero amount. The lookup reads the result without an EOF
                ' check, since an aggregate query returns one row.
                vSQL = vSQL & "Select  Sum(Qty) as SumQty"
                vSQL = vSQL & "   From ORDERI i"
                vSQL = vSQL & " Where i.OrderDate = " & FitsDB.goFC.QuotDate(lvOPDate)
                vSQL = vSQL & "    AND i.ItemName = " & bmBase.QuotStr(lsItemName)
                vSQL = vSQL & "    AND i.typeno = " & lvType
                vSQL = vSQL & "    AND i.pricecap = " & bmBase.QuotStr(lvPriceCap)
                vSQL = vSQL & "   AND ( i.Price > 0 AND i.Amt = 0 ) "
                vSQL = vSQL & "    AND i.refCheckNo <> '' "
                vSQL = vSQL & "    AND i.Qty <> 0 "
                loRs2 = FitsDB.goFC.Execute(vSQL)
                lvCustomQty = bmBase.ValFS(loRs2("SumQty") & "")

                ' The price cap is appended only after the lookup, because the query above needs
                ' the bare item name.
                If lvPriceCap <> "" Then
                    lsItemName = lsItemName & "-" & lvPriceCap
                End If

                lvSumQty2 = lvSumQty2 + lvSumQty
                lvSumAmt2 = lvSumAmt2 + lvSumAmt

                lsChName = lsItemName & "#"
                lsChName = lsChName & lvPrice & "#"
                ' Net quantity subtracts the complimentary part: a SumQty of 10 with 2
                ' complimentary prints 8 here and 2 on the extra row. Zero cells are left blank.
                If (lvSumQty - lvCustomQty) = 0 Then
                    lsChName = lsChName & "#"
                Else
                    lsChName = lsChName & (lvSumQty - lvCustomQty) & "#"
                End If
                If lvSumAmt = 0 Then
                    lsChName = lsChName & ";"
                Else
                    lsChName = lsChName & lvSumAmt & ";"
                End If
                .AddTable(lsColSize, lsCaption, lsChName, "", "", True)
                poPrintForm.AddFGLine(lsChName)

                ' The complimentary row has no amount, since those items carried zero amount and
                ' their value is already absent from the row's total.
                If lvCustomQty <> 0 Then
                    lsChName = _T("  -招待份數-") & "#"
                    lsChName = lsChName & lvPrice & "#"
                    lsChName = lsChName & lvCustomQty & "#"
                    lsChName = lsChName & ";"
                    .AddTable(lsColSize, lsCaption, lsChName, "", "", True)
                    poPrintForm.AddFGLine(lsChName)
                End If

                ' Type break: after MoveNext, the next row's TypeNo is read and compared with the
                ' current one. A subtotal is printed when they differ or at end of data, so types
                ' 1, 1, 2 give a subtotal after the second row and another after the third.
                lsLastType = lvType
                loRs.MoveNext()
                If loRs.EOF = False Then
                    lvType = bmBase.ValFS(loRs("TypeNo") & "")
                End If
                If lsLastType <> "" Then
                    If lvType <> lsLastType Or loRs.EOF = True Then
                        ' When getTypeName returns nothing, the label falls back to the NA prefix
                        ' plus the type number.
                        lsNAType = bmBK3.getTypeName(lsLastType)
                        If lsNAType = "" Then
                            lsNAType = _T("NA 類別:") & lsLastType
                        End If
                        lsChName = "[" & lsNAType & "]#"
                        lsChName = lsChName & _T("加總") & "#"
                        lsChName = lsChName & lnNASumQty2 & "#"
                        lsChName = lsChName & lnNASumAmt2 & ";"
                        .AddTable(lsColSize, lsCaption, lsChName, "", "", True)
                        lnNASumQty2 = 0
                        lnNASumAmt2 = 0
                        ' A small vertical gap separates each type group from the next.
                        .CurrentY = .CurrentY + 50
                    End If
                End If
                lsLastType = lvType
            Loop

            ' The grand total spans all types; its first column is left empty.
            lsChName = "#"
            lsChName = lsChName & _T("合計") & "#"
            lsChName = lsChName & lvSumQty2 & "#"
            lsChName = lsChName & lvSumAmt2 & ";"
            .AddTable(lsColSize, lsCaption, lsChName, "", "", True)
            poPrintForm.AddFGLine(lsChName)

            poPrintForm.AddFGLine("")
            .CurrentY = .CurrentY + 200

        End With

ExitProc:
        On Error Resume Next
        Exit Sub
ProcErr:
        ErrorSave("DailyItemSum")
        Resume ExitProc
        Exit Sub
    End Sub
    Private Sub lblMsg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMsg.Click

    End Sub
    Private Sub lblMsg_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMsg.DoubleClick
        ' A double-click replaces the message label's text with the current memory figures.
        showMemUsage()
    End Sub
    Private Sub showMemUsage()
        ' The byte counts are divided by 1024 and shown in K: 8 GiB of total memory shows as
        ' 8,388,608K.
        Dim lnFreeMem As Integer = My.Computer.Info.AvailablePhysicalMemory / 1024
        Dim lnTotalMem As Integer = My.Computer.Info.TotalPhysicalMemory / 1024

        lblMsg.Text = _T("總記憶體") & ": " & Format(lnTotalMem, "#,##0") & "K, " & _T("可用量") & ": " & Format(lnFreeMem, "#,##0") & "K"
    End Sub
    Private Sub cmdViewLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdViewLog.Click
        On Error GoTo ProcErr
        Dim lsPath As String
        Dim lsName As String
        Dim lsExt As String
        Dim lsTarget As String
        Dim lsDir As String = Application.StartupPath
        Dim lsFileName
        Dim lsLogName

        ' The file dialog starts in the application folder and first offers .log, .Err and .txt
        ' files.
        OpenFileDialog1.InitialDirectory = lsDir
        OpenFileDialog1.Filter = "Log/Err files |*.log;*.Err;*.txt|Text files (*.txt)|*.txt|All files (*.*)|*.*"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.FileName = ""

        Dim pi As New ProcessStartInfo()
        If (OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            ' Opens the chosen file with the program the system associates with its extension (the
            ' library's text viewer where there is none).
            StartDoc(OpenFileDialog1.FileName, 1)
        End If

ExitProc:
        On Error Resume Next
        Exit Sub
ProcErr:
        ' Any error is passed to ErrorProc before the handler exits.
        ErrorProc("cmdViewLog_Click")
        GoTo ExitProc
    End Sub
    Private Sub lblProgID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblProgID.Click
        On Error GoTo ProcErr
        Dim psFile As String
        Dim lsDir As String = Application.StartupPath
        ' The file name is taken from the running assembly's location, but it is looked up in the
        ' startup folder.
        Dim s As String = Reflection.Assembly.GetExecutingAssembly().Location
        Dim psFileN As String = System.IO.Path.GetFileName(s)
        Dim loFileInfo As FileInfo = My.Computer.FileSystem.GetFileInfo(lsDir & "\" & psFileN)
        ' The creation time is shown through CStr, so its format follows the current culture
        ' settings.
        Dim psMsg As Object = loFileInfo.CreationTime
        Dim loTip As ToolTip = moToolTip
        loTip.SetToolTip(lblProgID, CStr(psMsg))

ExitProc:
        On Error Resume Next
        Exit Sub
ProcErr:
        ErrorProc("ProcessName")
        Resume ExitProc
        Exit Sub
    End Sub
    ' One ToolTip serves the start-up text and every click on lblProgID.
    Private moToolTip As New ToolTip()
End Class
