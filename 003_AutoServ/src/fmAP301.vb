Option Compare Text

''' <summary>
''' The daily report of the suite's report program AP301, with the one member AutoServ calls
''' (GenDE, fmMain.7.vb): it writes the day's report to gWorkDir\ReportUp.html.
''' </summary>
Public Class fmAP301
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The report of business day psOPDate from its settled checks (BillTime set): the totals of
    ''' the checks, the payments and, when psItems is "Y", the items sold by category. The print
    ''' form writes it to gWorkDir\ReportUp.html at EndDoc; pbNoPreview leaves the preview unshown.
    ''' </summary>
    Public Sub PrintDailyRpt(ByVal psOPDate As String, ByVal psItems As String, ByVal pbNoPreview As Boolean)
        ' Any error jumps to ErrHand, which logs it under this method's name and resumes at
        ' ExitSub, so a failure never reaches the caller and the caller cannot tell a finished
        ' report from a failed one.
        On Error GoTo ErrHand
        Dim loPForm As New frmVSPBlank
        Dim loRs As FitsRS
        ' Only the date part is passed on as @p0, and text that CVDate cannot read goes straight
        ' to ErrHand.
        Dim ldOPDate As Date = CVDate(psOPDate).Date
        ' This is a two-column layout of a label column and a right-aligned amount column; each
        ' row of lsBody is its cells joined by '#' and ended by ';'.
        Dim lsFmt As String = "2400#>1400;"
        Dim lsBody As String
        Dim lsType As String = ""
        Dim lsTypeName As String
        Dim lnSum As Double

        loPForm.fvHeader = _T("營業日報表")
        loPForm.ResetPage(10, "")
        With loPForm.vsp
            .StartDoc()
            .FontSize = 14
            .FontBold = True
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taCenterBottom
            .Paragraph = _T("營業日報表")
            .FontSize = 10
            .FontBold = False
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taLeftTop
            .Paragraph = _T("店名: ") & gStoreID
            .Paragraph = _T("營業日期: ") & FormatFS(ldOPDate, gCalendar)

            ' BillTime <> '' keeps only checks with a bill time, and a NULL BillTime also fails
            ' the test because a comparison with NULL is never true. The single row of sums feeds
            ' both of the tables below.
            loRs = goFC.ExecParams("SELECT Count(*) as CheckCnt, Sum(CustTotal) as CustTotal, Sum(OrderAmt) as OrderAmt," &
                                   " Sum(Service) as Service, Sum(Discount) as Discount, Sum(Tax) as Tax, Sum(CheckAmt) as CheckAmt," &
                                   " Sum(CashAmt) as CashAmt, Sum(PayAmt1) as PayAmt1, Sum(PayAmt2) as PayAmt2," &
                                   " Sum(PayAmt3) as PayAmt3, Sum(PayAmt4) as PayAmt4" &
                                   " FROM OCHECK WHERE OPDate = @p0 AND BillTime <> ''", ldOPDate)
            lsBody = _T("結帳單數") & "#" & Format(ValFS(loRs("CheckCnt")), gAmtFmt) & ";"
            lsBody &= _T("來客數") & "#" & Format(ValFS(loRs("CustTotal")), gAmtFmt) & ";"
            lsBody &= _T("點餐金額") & "#" & Format(ValFS(loRs("OrderAmt")), gAmtFmt) & ";"
            lsBody &= _T("服務費") & "#" & Format(ValFS(loRs("Service")), gAmtFmt) & ";"
            lsBody &= _T("折扣") & "#" & Format(ValFS(loRs("Discount")), gAmtFmt) & ";"
            lsBody &= _T("稅額") & "#" & Format(ValFS(loRs("Tax")), gAmtFmt) & ";"
            lsBody &= _T("結帳金額") & "#" & Format(ValFS(loRs("CheckAmt")), gAmtFmt) & ";"
            .AddTable(lsFmt, _T("營業額") & "#;", lsBody)

            lsBody = _T("現金") & "#" & Format(ValFS(loRs("CashAmt")), gAmtFmt) & ";"
            lsBody &= _T("信用卡") & "#" & Format(ValFS(loRs("PayAmt1")), gAmtFmt) & ";"
            lsBody &= _T("點數") & "#" & Format(ValFS(loRs("PayAmt2")), gAmtFmt) & ";"
            lsBody &= _T("禮券") & "#" & Format(ValFS(loRs("PayAmt3")), gAmtFmt) & ";"
            lsBody &= _T("其他付款") & "#" & Format(ValFS(loRs("PayAmt4")), gAmtFmt) & ";"
            .AddTable(lsFmt, _T("付款方式") & "#;", lsBody)

            ' Under Option Compare Text a lower-case 'y' also turns the item table on.
            If psItems = "Y" Then
                ' Lines with a negative price or a zero quantity are left out, and the ORDER BY on
                ' TypeNo is what lets the loop below write each category's header only once.
                loRs = goFC.ExecParams("SELECT i.TypeNo, i.ItemName, Sum(i.Qty) as SumQty, Sum(i.Amt) as SumAmt" &
                                       " FROM ORDERI i INNER JOIN OCHECK c ON i.RefCheckNo = c.CheckNo" &
                                       " WHERE c.OPDate = @p0 AND c.BillTime <> '' AND i.Price >= 0 AND i.Qty <> 0" &
                                       " GROUP BY i.TypeNo, i.ItemName ORDER BY i.TypeNo, i.ItemName", ldOPDate)
                lsBody = ""
                lnSum = 0
                Do While Not loRs.EOF
                    ' A category header is written whenever TypeNo changes: rows (A,x),(A,y),(B,z)
                    ' give '[A]##;', x, y, '[B]##;', z, with getTypeName's name replacing the code
                    ' when it returns one. Because lsType starts as "", items whose TypeNo is
                    ' blank get no header.
                    If loRs("TypeNo") <> lsType Then
                        lsType = loRs("TypeNo")
                        lsTypeName = bmBK3.getTypeName(lsType)
                        lsBody &= "[" & If(lsTypeName = "", lsType, lsTypeName) & "]##;"
                    End If
                    lsBody &= loRs("ItemName") & "#" & loRs("SumQty") & "#" & Format(ValFS(loRs("SumAmt")), gAmtFmt) & ";"
                    lnSum += ValFS(loRs("SumAmt"))
                    loRs.MoveNext()
                Loop
                ' The total row sums only the item amounts listed above and leaves the quantity
                ' cell empty.
                lsBody &= _T("合計") & "##" & Format(lnSum, gAmtFmt) & ";"
                .AddTable("2400#>600#>1400;", _T("品項#數量#金額;"), lsBody)
            End If
            .EndDoc()
        End With
        ' ShowDialog blocks until the preview is closed, and either way the form is disposed at
        ' ExitSub.
        If Not pbNoPreview Then loPForm.ShowDialog()

ExitSub:
        ' Resume Next keeps a failing Dispose from re-entering ErrHand.
        On Error Resume Next
        loPForm.Dispose()
        Exit Sub
ErrHand:
        ErrorSave("PrintDailyRpt")
        Resume ExitSub
    End Sub
End Class
