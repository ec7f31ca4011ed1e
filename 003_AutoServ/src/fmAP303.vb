Option Compare Text

''' <summary>
''' The sales report of the suite's report program AP303, with the one member AutoServ calls
''' (GenSR, fmMain.7.vb): it writes the report of a period to gWorkDir\psFileName.
''' </summary>
Public Class fmAP303
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The sales of business days psDateB to psDateE from their settled checks: the totals of the
    ''' checks and the items sold, by category, with each item's share of the items' amount.
    ''' </summary>
    Public Sub GenRPTHTML(ByVal psDateB As String, ByVal psDateE As String, ByVal psFileName As String)
        ' Errors go to ErrHand, are logged as GenRPTHTML and end at ExitSub, so nothing is raised
        ' to the caller.
        On Error GoTo ErrHand
        Dim loPForm As New frmVSPBlank
        Dim loRs As FitsRS
        Dim ldDateB As Date = CVDate(psDateB).Date
        Dim ldDateE As Date = CVDate(psDateE).Date
        Dim lsFile As String = gWorkDir & "\" & psFileName
        Dim lsBody As String
        Dim lsTypeName As String
        Dim lnSum As Double = 0
        Dim lnCust As Double

        ' Any earlier file of that name is removed first, so if this run fails before the export,
        ' no old report is left at lsFile.
        If FileExists(lsFile) Then IO.File.Delete(lsFile)
        ' This is the denominator of each item's share, taken over every non-negative-price line
        ' of settled checks in the inclusive date range, including the Qty 0 lines that the item
        ' table leaves out.
        loRs = goFC.ExecParams("SELECT Sum(i.Amt) as SumAmt FROM ORDERI i INNER JOIN OCHECK c ON i.RefCheckNo = c.CheckNo" &
                               " WHERE c.OPDate >= @p0 AND c.OPDate <= @p1 AND c.BillTime <> '' AND i.Price >= 0", ldDateB, ldDateE)
        lnSum = ValFS(loRs("SumAmt"))

        loPForm.fvHeader = _T("銷售報表")
        loPForm.ResetPage(10, "")
        ' ExportFile is set before StartDoc, so the document built below is exported to lsFile.
        loPForm.vsp.ExportFile = lsFile
        With loPForm.vsp
            .StartDoc()
            .FontSize = 14
            .FontBold = True
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taCenterBottom
            .Paragraph = _T("銷售報表")
            .FontSize = 10
            .FontBold = False
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taLeftTop
            .Paragraph = _T("店名: ") & gStoreID
            .Paragraph = _T("期間: ") & FormatFS(ldDateB, gCalendar) & " ~ " & FormatFS(ldDateE, gCalendar)

            loRs = goFC.ExecParams("SELECT Count(*) as CheckCnt, Sum(CustTotal) as CustTotal, Sum(CheckAmt) as CheckAmt FROM OCHECK" &
                                   " WHERE OPDate >= @p0 AND OPDate <= @p1 AND BillTime <> ''", ldDateB, ldDateE)
            lnCust = ValFS(loRs("CustTotal"))
            lsBody = _T("結帳單數") & "#" & Format(ValFS(loRs("CheckCnt")), gAmtFmt) & ";"
            lsBody &= _T("來客數") & "#" & Format(lnCust, gAmtFmt) & ";"
            lsBody &= _T("結帳金額") & "#" & Format(ValFS(loRs("CheckAmt")), gAmtFmt) & ";"
            ' Sales per customer: a CheckAmt of 12000 over 300 customers gives 40, and with no
            ' customers it shows 0 instead of dividing by zero.
            lsBody &= _T("客單價") & "#" & Format(If(lnCust = 0, 0, ValFS(loRs("CheckAmt")) / lnCust), gAmtFmt) & ";"
            .AddTable("2400#>1400;", _T("營業額") & "#;", lsBody)

            ' Within each category the best-selling items come first, with ties ordered by name;
            ' each row repeats its category in its own column, so no header rows are needed.
            loRs = goFC.ExecParams("SELECT i.TypeNo, i.ItemName, Sum(i.Qty) as SumQty, Sum(i.Amt) as SumAmt" &
                                   " FROM ORDERI i INNER JOIN OCHECK c ON i.RefCheckNo = c.CheckNo" &
                                   " WHERE c.OPDate >= @p0 AND c.OPDate <= @p1 AND c.BillTime <> '' AND i.Price >= 0 AND i.Qty <> 0" &
                                   " GROUP BY i.TypeNo, i.ItemName ORDER BY i.TypeNo, Sum(i.Amt) DESC, i.ItemName", ldDateB, ldDateE)
            lsBody = ""
            Do While Not loRs.EOF
                lsTypeName = bmBK3.getTypeName(loRs("TypeNo"))
                lsBody &= If(lsTypeName = "", loRs("TypeNo"), lsTypeName) & "#" & loRs("ItemName") & "#" & loRs("SumQty") & "#"
                ' The share is the item's amount over lnSum, so 250 of 1000 gives '25.0%'; when
                ' lnSum is 0 the cell stays empty.
                lsBody &= Format(ValFS(loRs("SumAmt")), gAmtFmt) & "#" & If(lnSum = 0, "", Format(ValFS(loRs("SumAmt")) * 100 / lnSum, "0.0") & "%") & ";"
                loRs.MoveNext()
            Loop
            ' The total row has a blank category, the total label in the item column, and a blank
            ' quantity and share, so it keeps the table's five cells.
            lsBody &= "#" & _T("合計") & "##" & Format(lnSum, gAmtFmt) & "#;"
            .AddTable("1200#2400#>600#>1400#>800;", _T("類別#品項#數量#金額#佔比;"), lsBody)
            .EndDoc()
        End With

ExitSub:
        On Error Resume Next
        ' The print form is disposed after success and after an error alike, and Resume Next keeps
        ' a failing Dispose from looping back into ErrHand.
        loPForm.Dispose()
        Exit Sub
ErrHand:
        ErrorSave("GenRPTHTML")
        Resume ExitSub
    End Sub
End Class
