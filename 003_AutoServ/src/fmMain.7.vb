' Produces the end-of-day report files for one operating date and mails them out. GenDE_XLS
' queries settled checks and their order items and writes a closing-report workbook to DE.xls.
' GenDE, GenSR, GenYR and GenMEML each have a report form write an HTML file into gWorkDir, then
' convert it into a UTF-8 copy under App.Path. SendDailyReport attaches DE.html (or the workbooks,
' under one custom-app setting) and adds a week of sales lines built by getSalesSum, so the
' generators are meant to run first. Each routine traps errors with On Error, logs through
' ErrorSave or ErrorProc, and returns without raising.
Option Compare Text

Imports System.Web
Imports C1.C1Excel
Imports System.IO

Partial Public Class fmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Writes the closing report for psOPDate to App.Path\DE.xls through the form's C1XLBook1. It
    ''' uses the form-level vSQL for every query and reuses rs for each result set in turn.
    ''' </summary>
    Private Sub GenDE_XLS(ByVal psOPDate As String)
        On Error GoTo EHandle
        Dim rs As FitsRS
        Dim sStr, sStr2, sFile, sTXNDetail As String
        sStr = ""
        sStr2 = ""
        sFile = App.Path & "\DE.xls"
        ' Deleting the old workbook first means the FileExists test after Save can only pass for a
        ' file written by this run.
        If FileExists(sFile) Then File.Delete(sFile)

        'Check
        vSQL = ""
        vSQL = vSQL & "SELECT "
        vSQL = vSQL & "     Sum(CustTotal) as CheckCustTotal"
        vSQL = vSQL & "   , Sum(OrderAmt) as CheckOrderAmt"
        vSQL = vSQL & "   , Sum(Service) as ServiceAmt"
        vSQL = vSQL & "   , Sum(Discount) as DiscountAmt"
        vSQL = vSQL & "   , Sum(DeductAmt) as DeductAmt"
        vSQL = vSQL & "   , Sum(CashAmt) as SumCashAmt "
        vSQL = vSQL & "   , Sum(PayAmt1) as SumPayAmt1 "
        vSQL = vSQL & "   , Sum(PayAmt2) as SumPayAmt2 "
        vSQL = vSQL & "   , Sum(PayAmt3) as SumPayAmt3 "
        vSQL = vSQL & "   , Sum(PayAmt4) as SumPayAmt4 "
        vSQL = vSQL & "   , Sum(Tax) as TaxAmt"
        vSQL = vSQL & "   , Sum(CheckAmt) as CheckAmt"
        vSQL = vSQL & " From OCHECK"
        vSQL = vSQL & " Where OPDate = " & goFC.QuotDate(psOPDate)
        ' An empty BillTime marks an unsettled check. Every query below that joins to Ocheck
        ' applies the same filter.
        vSQL = vSQL & "   AND BillTime <> '' "

        rs = goFC.Execute(vSQL)
        ' Sum over no matching rows still returns one row holding NULLs, so EOF alone would not
        ' detect a day with no settled checks. The empty CheckAmt covers that case.
        If rs.EOF OrElse (rs.Item("CheckAmt") & "") = "" Then
            sStr = _T("沒有當日交易資料", "") & ":" & psOPDate
            Call writeFG(_T("GenDE_XLS"), sStr)
            GoTo ExitSub
        End If

        Dim i, j As Integer
        Dim iRow As Integer
        Dim iRow_out As Integer
        Dim iRowEnd As Integer
        iRow = 0
        ' Drops the first sheet left from a previous run and adds a fresh one, which Sheets(0) is
        ' then taken to be.
        Call Me.C1XLBook1.Sheets.RemoveAt(0)
        Call Me.C1XLBook1.Sheets.Add("Closing Report")
        Dim oSheet As XLSheet = Me.C1XLBook1.Sheets(0)
        iRow_out = 0
        iRowEnd = 0
        With oSheet
            .Item(0, 0).Value = "Harbor Grill Closing Report"
            ' XLCellRange takes row-from, row-to, column-from, column-to, so the title is merged
            ' across columns 0 to 4 of row 0.
            Dim oRange As New XLCellRange(0, 0, 0, 4)
            Call .MergedCells.Add(oRange)
            .Item(1, 0).Value = "DATE:"
            .Item(1, 1).Value = GetEDate(psOPDate)
            Call .MergedCells.Add(New XLCellRange(1, 1, 1, 4))

            Dim oStyle As New XLStyle(Me.C1XLBook1)
            oStyle.BackColor = Color.Yellow

            .Item(3, 0).Value = "Daily Revenue 日營收"
            .Item(3, 0).Style = oStyle
            Call .MergedCells.Add(New XLCellRange(3, 3, 0, 3))
            .Item(3, 4).Value = "Ratio"
            .Item(3, 4).Style = oStyle

            Dim DRowAmt, DRowRate As Decimal
            Dim CRowAmt As Decimal
            Dim DCRowAmt As Decimal
            Dim iDiscAmt As Decimal

            ' Appending "" turns a NULL sum into an empty string before ValFS, which happens when
            ' a column is NULL on every settled check.
            DRowAmt = ValFS(rs.Item("CheckOrderAmt") & "")
            ' Service charge and discount totals come from the check headers. DCRowAmt is only the
            ' starting value for comps; item-level comps are added later.
            CRowAmt = ValFS(rs.Item("ServiceAmt") & "")
            DCRowAmt = ValFS(rs.Item("DiscountAmt") & "")
            DRowRate = ValFS(rs.Item("DiscountAmt") & "")

            Dim TotAmt As Decimal = 0        '總營業額
            Dim TotRvAmt As Decimal          '當日營收
            Dim TotCRowAmt As Decimal        '營業稅
            Dim TotNetAmt As Decimal         '當日淨收

            'Gross Sales Include Service Charge
            vSQL = ""
            ' Gross sales are the item amounts on settled checks for the date. NI items are
            ' excluded, and Price >= 0 keeps discount lines (negative price) out. Because the
            ' WHERE clause tests c columns, items with no matching check are dropped, as with an
            ' inner join.
            vSQL = vSQL & "SELECT Sum(i.Qty) as SumQty, Sum(i.Amt) as SumAmt "
            vSQL = vSQL & "  FROM ORDERI i Left Join Ocheck c "
            vSQL = vSQL & "    on i.RefCheckNo = c.CheckNo"
            vSQL = vSQL & " Where c.OPDate = " & goFC.QuotDate(psOPDate)
            vSQL = vSQL & "   AND c.BillTime <> '' "
            vSQL = vSQL & "   AND ( i.RefKPType is NULL or i.RefKPType <> 'NI' )"
            vSQL = vSQL & "   AND i.ItemType <> 'NI' "
            vSQL = vSQL & "   AND i.Price >= 0 "
            rs = goFC.Execute(vSQL)
            DRowAmt = ValFS(rs.Item("SumAmt") & "")
            ' TotAmt keeps gross before free items are added. It is the denominator for the
            ' revenue-center ratios, which use the same filters, so those rows add up to it.
            TotAmt = DRowAmt

            'Gross Sales Include Service Charge && Adj Amt 招待品項
            vSQL = ""
            ' Free items (Amt 0, positive Price) are valued at list price. They are added to gross
            ' here and to comps below, so they cancel out of taxed sales. Example: a 300 dish
            ' given free adds 300 to each.
            vSQL = vSQL & "SELECT Sum(i.Qty * i.Price) as FreeAmt "
            vSQL = vSQL & "  FROM ORDERI i Left Join Ocheck c "
            vSQL = vSQL & "    on i.RefCheckNo = c.CheckNo"
            vSQL = vSQL & " Where c.OPDate = " & goFC.QuotDate(psOPDate)
            vSQL = vSQL & "   AND c.BillTime <> '' "
            vSQL = vSQL & "   AND i.ItemType <> 'NI' "
            vSQL = vSQL & "   AND i.Amt = 0 "
            vSQL = vSQL & "    AND i.Price > 0 "
            rs = goFC.Execute(vSQL)
            Dim iFreeAmt As Decimal = 0
            iFreeAmt = ValFS(rs.Item("FreeAmt") & "")
            DRowAmt = DRowAmt + iFreeAmt

            'Discount & Service Amt && Adj Amt  
            vSQL = "SELECT TypeNo, ItemName "
            vSQL = vSQL & "   , Sum(Qty) as SumQty"
            vSQL = vSQL & "   , Sum(Amt) as SumAmt"
            vSQL = vSQL & " From ORDERI"
            vSQL = vSQL & " Where OPDate = " & goFC.QuotDate(psOPDate)
            vSQL = vSQL & "   AND RefCheckNo <> '' "
            vSQL = vSQL & "   AND Price < 0 "
            vSQL = vSQL & "   AND RefKPType <> '' "
            vSQL = vSQL & " Group By TypeNo, ItemName "
            rs = goFC.Execute(vSQL)
            ' Discount lines carry negative amounts, so the sign is flipped to add them to comps
            ' as a positive value. All grouped rows are added.
            iDiscAmt = 0
            While Not rs.EOF
                iDiscAmt = iDiscAmt + ValFS(rs.Item("SumAmt") & "") * (-1)
                rs.MoveNext()
            End While

            'Comps & Discounts  
            DCRowAmt = DCRowAmt + iFreeAmt + iDiscAmt

            TotRvAmt = 0    '營業收
            TotCRowAmt = 0  '營業稅
            TotNetAmt = 0   '淨收
            ' The summary rows always show "0%" in the Ratio column. Only the revenue-center and
            ' timeslot sections compute real ratios.
            Dim sPercent As String = "0%"

            'Gross Sales Include Service Charge
            .Item(4, 0).Value = "Gross sales 總營業額"
            .Item(4, 1).Value = DRowAmt
            .Item(4, 4).Value = sPercent
            Call .MergedCells.Add(New XLCellRange(4, 4, 1, 3))

            'Service Charge 
            .Item(5, 0).Value = "Service charge 服務費"
            .Item(5, 1).Value = CRowAmt
            .Item(5, 4).Value = sPercent
            Call .MergedCells.Add(New XLCellRange(5, 5, 1, 3))

            'Disc && Service Amt && Adj Amt  
            .Item(6, 0).Value = "Comps & discounts 招待以及折扣"
            .Item(6, 1).Value = DCRowAmt
            .Item(6, 4).Value = sPercent
            Call .MergedCells.Add(New XLCellRange(6, 6, 1, 3))

            'Taxed sales 當日營收
            TotRvAmt = (DRowAmt - DCRowAmt + CRowAmt)
            .Item(7, 0).Value = "Taxed sales 當日營收"
            .Item(7, 1).Value = TotRvAmt
            .Item(7, 4).Value = sPercent
            Call .MergedCells.Add(New XLCellRange(7, 7, 1, 3))

            'Total Amt
            TotRvAmt = TotRvAmt - CRowAmt

            'VAT 5% 營業稅
            TotCRowAmt = Int(ValFS(TotRvAmt) / 1.05 * 0.05)
            .Item(8, 0).Value = "VAT 5% 營業稅"
            .Item(8, 1).Value = TotCRowAmt
            .Item(8, 4).Value = sPercent
            Call .MergedCells.Add(New XLCellRange(8, 8, 1, 3))

            'Net sales 當日淨收
            TotNetAmt = TotRvAmt - TotCRowAmt
            .Item(9, 0).Value = "Net sales 當日淨收"
            .Item(9, 1).Value = TotNetAmt
            .Item(9, 4).Value = sPercent
            Call .MergedCells.Add(New XLCellRange(9, 9, 1, 3))

            .Item(11, 0).Value = "Revenue Centers 營收分類 (包括招待以及折扣)"
            .Item(11, 0).Style = oStyle
            Call .MergedCells.Add(New XLCellRange(11, 11, 0, 3))
            .Item(11, 4).Value = "Ratio"
            .Item(11, 4).Style = oStyle

            iRow = 12
            iRow_out = iRow

            '分部門開始
            sTXNDetail = ""
            If Not goFC.GetParamValue("HS_TXNDetail", sTXNDetail) Then
                sTXNDetail = ""
            Else
                sTXNDetail = UCase(sTXNDetail)
            End If

            vSQL = ""
            ' Uses the same filters as the gross query but groups by RefKPType. Items with a NULL
            ' type form one group.
            vSQL = vSQL & "SELECT i.RefKPType as KPType, Sum(i.Qty) as SumQty, Sum(i.Amt) as SumAmt "
            vSQL = vSQL & "  FROM ORDERI i Left Join Ocheck c "
            vSQL = vSQL & "    on i.RefCheckNo = c.CheckNo"
            vSQL = vSQL & " Where c.OPDate = " & goFC.QuotDate(psOPDate)
            vSQL = vSQL & "   AND c.BillTime <> '' "
            vSQL = vSQL & "   AND ( i.RefKPType is NULL or i.RefKPType <> 'NI' )"
            vSQL = vSQL & "   AND i.ItemType <> 'NI' "
            vSQL = vSQL & "   AND i.Price >= 0 "
            vSQL = vSQL & " GROUP BY i.RefKPType"
            vSQL = vSQL & " Order BY i.RefKPType"
            rs = goFC.Execute(vSQL)
            Dim iGTotAmt As Decimal = 0
            Dim sKPType As String
            Dim iAmt, iPercSum As Decimal
            Dim iAmtSum As Decimal
            Dim sPercSum As String
            While Not rs.EOF
                sKPType = rs.Item("KPType") & ""
                sStr2 = ""
                ' The label uses the KPTYPE code description when one exists. Otherwise it appends
                ' a suffix to the raw type code.
                If Not goFC.GetCodeDscp("KPTYPE", sKPType, sStr2) Then
                    sStr2 = sKPType & _T("部門", "")
                Else
                    sStr2 = sKPType & "-" & sStr2
                End If
                iAmt = ValFS(rs.Item("SumAmt") & "")

                iPercSum = 0
                ' Share of TotAmt, left whole when exact and otherwise rounded to one decimal.
                ' Decimal Math.Round rounds half to even. Example: 2,345 of 10,000 gives 23.45,
                ' which becomes "23.4%"; 2,500 gives "25%".
                If TotAmt <= 0 Then
                    iPercSum = 0
                Else
                    iPercSum = iAmt * 100 / TotAmt
                    If (iPercSum <> Int(iPercSum)) Then
                        iPercSum = Math.Round(iPercSum, 1)
                    End If
                End If
                sPercSum = CStr(iPercSum) & "%"

                .Item(iRow, 0).Value = sStr2
                .Item(iRow, 1).Value = iAmt
                Call .MergedCells.Add(New XLCellRange(iRow, iRow, 1, 3))
                .Item(iRow, 4).Value = sPercSum

                iGTotAmt = iGTotAmt + iAmt

                iRow = iRow + 1
                rs.MoveNext()
            End While

            ' Any part of gross not covered by the grouped rows gets an extra row. The small
            ' tolerance hides Decimal noise, and only a positive remainder is shown.
            If (TotAmt - iGTotAmt > 0.0001) Then  '其它金額
                sStr2 = _T("其它", "")
                iAmt = TotAmt - iGTotAmt
                .Item(iRow, 0).Value = sStr2
                .Item(iRow, 1).Value = iAmt
                Call .MergedCells.Add(New XLCellRange(iRow, iRow, 1, 3))

                iPercSum = 0
                If TotAmt <= 0 Then 'DivByZero
                    iPercSum = 0
                Else
                    iPercSum = iAmt * 100 / TotAmt
                    If (iPercSum <> Int(iPercSum)) Then
                        iPercSum = Math.Round(iPercSum, 1)
                    End If
                End If
                sPercSum = CStr(iPercSum) & "%"
                .Item(iRow, 4).Value = sPercSum

                iRow = iRow + 1
            End If
            ' Leaves one blank row before the timeslot section.
            iRow = iRow + 1

            .Item(iRow, 0).Value = "Revenue per timeslot"
            .Item(iRow, 0).Style = oStyle
            Call .MergedCells.Add(New XLCellRange(iRow, iRow, 0, 3))
            .Item(iRow, 4).Value = "Ratio"
            .Item(iRow, 4).Style = oStyle

            iRow = iRow + 1

            .Item(iRow, 1).Value = "Revenue營收"
            .Item(iRow, 2).Value = "Covers人數"
            .Item(iRow, 3).Value = "Average Check平均營收" & vbTab

            iRow = iRow + 1
            iRow_out = iRow
            'Timeslot
            Dim sName, sTimeB, sTimeE As String
            Dim iPercent As Decimal
            ' These are declared As Object because CalcTimeSales fills them ByRef. The arithmetic
            ' on them below is late-bound. Only iTimeAmt and iCheck are read here.
            Dim iAMShare, iAMPhone, iAMCredit, iPMShare, iPMPhone, iPMCredit, iTimeAmt, iCheck, iVoid As Object

            vSQL = "SELECT  RptTimeName, TimeB, TimeE, Remark"
            vSQL = vSQL & " From RPTTIMESET"
            vSQL = vSQL & "  ORDER BY ListNo"

            rs = goFC.Execute(vSQL)
            iAmtSum = 0
            While Not rs.EOF
                sName = rs.Item("RptTimeName") & ""
                sTimeB = rs.Item("TimeB") & ""
                sTimeE = rs.Item("TimeE") & ""
                ' Each slot from RPTTIMESET, taken in ListNo order, gets its amount and cover
                ' count from CalcTimeSales for the begin and end times.
                Call CalcTimeSales(psOPDate, sTimeB, sTimeE, iAMShare, iAMPhone, iAMCredit, iPMShare, iPMPhone, iPMCredit, iTimeAmt, iCheck, iVoid)
                iPercent = 0
                ' Average check is revenue divided by covers, with zero covers shown as 0.
                ' Example: 12,000 over 40 covers gives 300.
                If iCheck > 0 Then
                    iPercent = iTimeAmt / iCheck
                Else
                    iPercent = 0
                End If
                i = 0
                j = 0

                .Item(iRow, 0).Value = sName
                .Item(iRow, 1).Value = iTimeAmt
                .Item(iRow, 2).Value = iCheck
                .Item(iRow, 3).Value = iPercent

                iAmtSum = iAmtSum + iTimeAmt
                iRow = iRow + 1
                rs.MoveNext()
            End While
            ' Ratios need the total of all slots, so they are filled in a second pass that reads
            ' each slot's amount back from column 1.
            iRowEnd = iRow - 1
            For iRow = iRow_out To iRowEnd
                DRowAmt = ValFS(.Item(iRow, 1).Value)
                If iAmtSum = 0 Then
                    sPercent = "0%"
                Else
                    ' Int(x + 0.05) rounds down unless the fraction is at least .95. Example:
                    ' 4,000 of 12,000 is 33.33, shown as "33%"; 66.96 would show as "67%".
                    sPercent = Int((DRowAmt / iAmtSum * 100) + 0.05) & "%"
                End If
                .Item(iRow, 4).Value = sPercent
            Next

            ' Skips one row after the last slot before writing the next section header.
            iRow = iRowEnd + 2
            .Item(iRow, 0).Value = "Comps & discount"
            .Item(iRow, 0).Style = oStyle
            Call .MergedCells.Add(New XLCellRange(iRow, iRow, 0, 3))
            .Item(iRow, 4).Value = "Ratio"
            .Item(iRow, 4).Style = oStyle
        End With
        ' DoEvents lets the form process pending messages before the file is checked.
        C1XLBook1.Save(sFile)
        DoEvents()
        If Not FileExists(sFile) Then
            sStr = _T("GenDE_XLS報表產生失敗.", "")
            Call writeFG(_T("GenDE_XLS"), sStr)
            GoTo ExitSub
        End If

        sStr = _T("檔案轉換OK:" & sFile, "")
        Call writeFG(_T("GenDE_XLS"), sStr)

' Resume Next here stops any cleanup error from re-entering the handler.
ExitSub:
        On Error Resume Next
        Exit Sub

EHandle:
        Call ErrorSave("GenDE_XLS")
        ' Resume clears the error state before leaving through ExitSub.
        Resume ExitSub
    End Sub

    ''' <summary>
    ''' Has fmAP301 write ReportUp.html into gWorkDir, then converts it into the UTF-8
    ''' App.Path\DE.html that SendDailyReport attaches.
    ''' </summary>
    Private Sub GenDE(ByVal psOPDate As String)
        On Error GoTo EHandle
        Dim sStr As String
        sStr = ""

        ' Removing the old file makes the existence check below prove this run produced it.
        If FileExists(gWorkDir & "\ReportUp.html") Then File.Delete(gWorkDir & "\ReportUp.html")
        Call fmAP301.PrintDailyRpt(psOPDate, "Y", True)
        If Not FileExists(gWorkDir & "\ReportUp.html") Then
            sStr = _T("GenDE報表產生失敗.", "")
            Call writeFG(_T("GenDE"), sStr)
            GoTo ExitSub
        End If

        If Not ConvUTF8Html(gWorkDir & "\ReportUp.html", App.Path & "\DE.html") Then
            sStr = _T("檔案轉換作業失敗:" & App.Path & "\DE.html", "")
            Call WriteLog(sStr)
            Call writeFG(_T("GenDE"), sStr)
            GoTo ExitSub
        End If

        sStr = _T("檔案轉換OK:" & App.Path & "\DE.html", "")
        Call writeFG(_T("GenDE"), sStr)

ExitSub:
        On Error Resume Next
        Exit Sub

EHandle:
        Call ErrorSave("GenDE")
        Resume ExitSub
    End Sub

    Private Sub GenSR(ByVal psOPDate As String)
        On Error GoTo EHandle
        Dim sBDate, sEDate As Date
        Dim sStr As String

        ' The range runs from the 1st of the previous month to the day before psOPDate. Example:
        ' an operating date on the 15th covers the 1st of last month through the 14th. An
        ' operating date on the 1st covers exactly last month.
        sEDate = CVDate(psOPDate)
        sBDate = DateAdd(DateInterval.Month, -1, sEDate)
        sEDate = DateAdd(DateInterval.Day, -1, sEDate)
        sBDate = New Date(sBDate.Year, sBDate.Month, 1)
        ' Dates are formatted with gCalendar before being passed. The form is expected to write
        ' SR_Tmp.html into gWorkDir, where the check below looks for it.
        Call fmAP303.GenRPTHTML(FormatFS(sBDate, gCalendar), FormatFS(sEDate, gCalendar), "SR_Tmp.html")
        If Not FileExists(gWorkDir & "\SR_Tmp.html") Then
            sStr = _T("GenSR報表產生失敗(SR)")
            Call WriteLog(sStr)
            Call writeFG(_T("GenSR"), sStr)
            GoTo ExitSub
        End If

        If Not ConvUTF8Html(gWorkDir & "\SR_Tmp.html", App.Path & "\SR.html") Then
            sStr = _T("檔案轉換作業失敗:" & App.Path & "\SR.html", "")
            Call WriteLog(sStr)
            Call writeFG(_T("GenSR"), sStr)
            GoTo ExitSub
        End If

        sStr = _T("檔案轉換OK:" & App.Path & "\SR.html", "")
        Call writeFG(_T("GenSR"), sStr)

ExitSub:
        On Error Resume Next
        Exit Sub

EHandle:
        Call ErrorSave("GenSR")
        Resume ExitSub
    End Sub

    Private Sub GenYR(ByVal psOPDate As String)
        On Error GoTo EHandle
        Dim sBDate, sEDate As Date
        Dim sStr As String

        sEDate = CVDate(psOPDate)
        ' Starts on the 1st of the same month one year earlier and ends on psOPDate. Example: an
        ' operating date on the 20th covers that month's 1st a year back through the 20th.
        sBDate = DateAdd(DateInterval.Month, -12, sEDate) ' 12個月前
        sBDate = New Date(sBDate.Year, sBDate.Month, 1)
        Call fmAP306.GenYearHtml(FormatFS(sBDate, gCalendar), FormatFS(sEDate, gCalendar), "YR_Tmp.html")
        If Not FileExists(gWorkDir & "\YR_Tmp.html") Then
            sStr = _T("GenYR報表產生失敗(YR)")
            Call WriteLog(sStr)
            Call writeFG(_T("GenYR"), sStr)
            GoTo ExitSub
        End If

        If Not ConvUTF8Html(gWorkDir & "\YR_Tmp.html", App.Path & "\YR.html") Then
            sStr = _T("檔案轉換作業失敗:" & App.Path & "\YR.html", "")
            Call WriteLog(sStr)
            Call writeFG(_T("GenYR"), sStr)
            GoTo ExitSub
        End If

        sStr = _T("檔案轉換OK:" & App.Path & "\YR.html", "")
        Call writeFG(_T("GenYR"), sStr)

ExitSub:
        On Error Resume Next
        Exit Sub

EHandle:
        Call ErrorSave("GenYR")
        Resume ExitSub
    End Sub

    Private Sub GenMEML(ByVal psOPDate As String)
        On Error GoTo EHandle
        Dim sBDate, sEDate As Date
        Dim sStr As String
        sStr = ""

        'Month
        sEDate = CVDate(psOPDate)
        ' Month-to-date: the 1st of the operating month through psOPDate, written as ME.
        sBDate = New Date(sEDate.Year, sEDate.Month, 1)
        Call fmAP306.GenMonthHtml(FormatFS(sBDate, gCalendar), FormatFS(sEDate, gCalendar), "ME_Tmp.html")
        If Not FileExists(gWorkDir & "\ME_Tmp.html") Then
            sStr = _T("GenMEML報表產生失敗(ME)")
            Call WriteLog(sStr)
            Call writeFG(_T("GenMEML"), sStr)
            GoTo ExitSub
        End If

        ' A failure in the month report exits before the last-month report is attempted.
        If Not ConvUTF8Html(gWorkDir & "\ME_Tmp.html", App.Path & "\ME.html") Then
            sStr = _T("檔案轉換作業失敗:" & App.Path & "\ME.html", "")
            Call WriteLog(sStr)
            Call writeFG(_T("GenMEML"), sStr)
            GoTo ExitSub
        End If

        sStr = _T("檔案轉換OK:" & App.Path & "\ME.html", "")

        Call writeFG(_T("GenMEML"), sStr)

        'Last Month
        sEDate = DateAdd(DateInterval.Day, -1, sBDate)
        sBDate = New Date(sEDate.Year, sEDate.Month, 1)
        Call fmAP306.GenMonthHtml(FormatFS(sBDate, gCalendar), FormatFS(sEDate, gCalendar), "ML_Tmp.html")
        If Not FileExists(gWorkDir & "\ML_Tmp.html") Then
            sStr = _T("GenMEML報表產生失敗(ML)")
            Call WriteLog(sStr)
            Call writeFG(_T("GenMEML"), sStr)
            GoTo ExitSub
        End If

        If Not ConvUTF8Html(gWorkDir & "\ML_Tmp.html", App.Path & "\ML.html") Then
            sStr = _T("檔案轉換作業失敗:" & App.Path & "\ML.html", "")
            Call WriteLog(sStr)
            Call writeFG(_T("GenMEML"), sStr)
            GoTo ExitSub
        End If

        sStr = _T("檔案轉換OK:" & App.Path & "\ML.html", "")

        Call writeFG(_T("GenMEML"), sStr)

ExitSub:
        On Error Resume Next
        Exit Sub

EHandle:
        ' This label differs from the method name, so its errors are logged under that label.
        Call ErrorSave("DoMEML")
        Resume ExitSub
    End Sub

    ''' <summary>
    ''' Makes sure psDirPath exists on the FTP host, which defaults to gsAP7Host. It signs in with
    ''' the form-level login fields.
    ''' </summary>
    Private Sub CheckFTPDir(ByVal psDirPath As String, Optional ByVal psHostIP As String = "")
        On Error GoTo EHandle
        Dim oFTP As FitsFTP
        Dim sStr, sHostIP As String
        sStr = ""

        sHostIP = psHostIP
        If sHostIP = "" Then sHostIP = gsAP7Host

        oFTP = New FitsFTP(sHostIP, msFTPLoginID, msFTPLoginPWD, "", "")

        If Not oFTP.Open() Then
            sStr = _T("FTP登入失敗", "")
            Call WriteLog(sStr)
            Call writeFG(_T("CheckFTPDir"), sStr)
            GoTo ExitSub
        End If

        ' A successful ChDir means the folder already exists. Otherwise it is created.
        If oFTP.ChDir(psDirPath) Then
            sStr = _T("下載資料夾檢查OK:", "") & psDirPath
            Call WriteLog(sStr)
            Call writeFG(_T("CheckFTPDir"), sStr)
        Else
            ' Success is written only to the log. Failure also goes to writeFG.
            If oFTP.MKDir(psDirPath) Then
                sStr = _T("建立下載資料夾OK:", "") & psDirPath
                Call WriteLog(sStr)
            Else
                sStr = _T("建立下載資料夾失敗:", "") & psDirPath
                Call WriteLog(sStr)
                Call writeFG(_T("CheckFTPDir"), sStr)
            End If
        End If
        ' Close is reached only on the normal path. After an error, the reference is just released
        ' at ExitSub.
        oFTP.Close()

ExitSub:
        On Error Resume Next
        oFTP = Nothing
        Exit Sub

EHandle:
        Call ErrorSave("CheckFTPDir")
        Resume ExitSub
    End Sub

    Private Sub cmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStop.Click
        On Error GoTo EHandle

        Call writeFG(_T("停止服務"), "Service stop.")
        cmdStop.Visible = False
        cmdExec.Visible = True
        ' Disabling Timer1 stops the scheduled work. The button swap lets the user start it again
        ' with cmdExec.
        Timer1.Enabled = False
        If msAVM = "Y" Then
        End If
        Application.DoEvents()

ExitSub:
        On Error Resume Next
        Exit Sub

EHandle:
        Call ErrorProc("cmdStop_Click")
        Resume ExitSub
    End Sub

    ''' <summary>
    ''' Appends one line per M_Check row dated from seven days before psOPDate onward, newest first,
    ''' to psSalesSum. Each line starts with CRLF and shows the weekday, customer count and check
    ''' amount. It returns True even when there are no rows.
    ''' </summary>
    Private Function getSalesSum(ByVal psOPDate As String, ByRef psSalesSum As String) As Boolean
        On Error GoTo EHandle
        Dim rs As FitsRS
        Dim sBDate As String
        Dim dBDate, dEDate As Date
        Dim sOPDate As String
        Dim sStr As String
        ' The local vSQL hides the form-level one, so this call does not overwrite a query being
        ' built elsewhere.
        Dim vSQL As String
        getSalesSum = False

        dEDate = CVDate(psOPDate)
        dBDate = DateAdd(DateInterval.Day, -7, dEDate)
        sBDate = FormatFS(dBDate, gCalendar)

        vSQL = "Select * From M_Check Where OPDate >= " & QuotStr(sBDate, False)
        vSQL = vSQL & " Order by OPDate desc "
        rs = goFC.Execute(vSQL)

        Do While Not rs.EOF
            sOPDate = rs.Item("OPDate") & ""
            sStr = ""
            sStr = sStr & sOPDate & "(" & CWeekDay(sOPDate) & ")"
            sStr = sStr & " 客數: " & rs("CustTotal")
            sStr = sStr & ", 結帳金額: " & rs("CheckAmt")
            psSalesSum = psSalesSum & vbCrLf & sStr
            rs.MoveNext()
        Loop

        getSalesSum = True

ExitSub:
        On Error Resume Next
        Exit Function

EHandle:
        Call ErrorSave("getSalesSum")
        Resume ExitSub
    End Function

    Private Sub SendDailyReport(ByVal psOPDate As String)
        On Error GoTo EHandle
        Dim sMailServer, sMsg, sFile, sStr, sSubject, sTo As String
        Dim sUserID As String
        Dim sFileEx, sMailTo2 As String
        Dim sSalesSum As String

        ' Without gsAP7CID nothing is sent.
        If gsAP7CID = "" Then
            Call WriteLog("SendDailyReport: " & _T("沒有設定AP7CID"))
            GoTo ExitSub
        End If

        Call writeFG(_T("日報表傳送"), psOPDate)

        sFileEx = ""
        sFile = App.Path & "\DE.html"
        ' A missing DE.html is only reported. The send still goes ahead with that path.
        If Not FileExists(sFile) Then
            Call writeFG(_T("日報表傳送"), _T("檔案沒找到", "") & sFile)
        End If

        ' For CHEFSCLUB, the Excel report replaces the HTML attachment, and DE2.xls is sent in a
        ' second mail.
        If gvCustApp = "CHEFSCLUB" Then
            sFile = App.Path & "\DE.xls"
            sFileEx = App.Path & "\DE2.xls"
        End If

        ' AP7EMail is required. AP7EMail2, if set, is joined with a comma into the same recipient
        ' list.
        sTo = goFC.Param("AP7EMail", "")
        If sTo = "" Then
            sStr = _T("請檢查參數AP7EMail")
            Call WriteLog(sStr)
            GoTo ExitSub
        End If

        sMailTo2 = goFC.Param("AP7EMail2", "")
        If Not (sMailTo2 = "") Then
            sTo = sTo & "," & sMailTo2   '多一個
        End If

        sMailServer = "reports@mailhost.example"
        sUserID = "YOUR_USER_ID"

        ' The subject combines the store ID, a label and the operating date.
        sSubject = gStoreID & "_" & _T("業績回報") & "_" & psOPDate
        sMsg = _T("葆光POS業績回報") & "_" & psOPDate

        If getSalesSum(psOPDate, sSalesSum) Then sMsg = sMsg & vbCrLf & sSalesSum

        Dim sResult As String

        ' If the first send fails, the routine logs and returns, so the second mail and the
        ' success log are both skipped.
        If Not SendAP7Mail(sTo, sSubject, sMsg, sFile, True) Then
            sResult = "SendDailyReport:" & _T("SMTP傳送失敗")
            Call WriteLog(sResult)
            Exit Sub
        Else
            If gvCustApp = "CHEFSCLUB" Then
                If Not SendAP7Mail(sTo, sSubject, sMsg, sFileEx, True) Then
                    sResult = "SendDailyReport:" & _T("SMTP傳送失敗")
                    Call WriteLog(sResult)
                    GoTo ExitSub
                End If
            End If
        End If

        sResult = "OK"
        Call writeFG(_T("日報表傳送"), sResult)
        ' The application log entry is written only after every required mail succeeds.
        Call goFC.WriteAPLog(_T("葆光雲服務"), _T("業績回報"), psOPDate)

ExitSub:
        On Error Resume Next
        Exit Sub

EHandle:
        Call ErrorSave("SendDailyReport")
        Resume ExitSub
    End Sub

End Class
