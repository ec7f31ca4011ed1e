' Prints the stock-count report and handles a few buttons on the same form. PrintMATRPT reads the
' MATRPT rows for one count date and looks up each material's number, unit and price in MatList.
' It then writes each row into a VSPrinter table on a frmPrint preview and also passes the same
' text to AddFGLine, ending with a grand stock value. The delete button removes one count period
' from MATRPT and stores the latest remaining count date back into the SCDate parameter. The up
' and down buttons scroll the fgEdit grid by one row.
Imports System
Imports ADODB
Partial Public Class fmAP215
    Inherits System.Windows.Forms.Form

#Region "Report"
    ''' <summary>
    ''' pvSCDate selects the MATRPT rows; pvBBDate is used only in the printed heading. Any runtime
    ''' error jumps to ErrorHandler, which reports it under the name "fmBK0215_PrintMATRPT" and
    ''' leaves through ExitProc.
    ''' </summary>
    Public Sub PrintMATRPT(pvSCDate, pvBBDate)
        On Error GoTo ErrorHandler

        Dim prtA As New frmPrint, rsTMP As FitsRS
        prtA.fvHeader = _T("庫存結算日報表")
        prtA.fvProgID = "AP215"
        ' With no material type entered, every row for the date with SCFlag 'D' or empty is read.
        ' Otherwise MatList is joined on MatName and filtered by MatType, and only this branch
        ' asks for rows sorted by RNo.
        If txtMatType.Text = "" Then
            vSQL = " SELECT  *  "
            vSQL = vSQL & " FROM MATRPT "
            vSQL = vSQL & " Where SCDate = " & goFC.QuotDate(pvSCDate)
            vSQL = vSQL & "   AND ( SCFlag = 'D' or SCFlag = '' ) "
        Else
            vSQL = " SELECT r.*  "
            vSQL = vSQL & " FROM MATRPT r left Join Matlist m"
            vSQL = vSQL & "   On r.MatName = m.MatName"
            vSQL = vSQL & " Where r.SCDate = " & goFC.QuotDate(pvSCDate)
            vSQL = vSQL & "   AND ( r.SCFlag = 'D' or r.SCFlag = '' ) "
            vSQL = vSQL & "   and m.MatType = " & QuotStr(txtMatType.Text)
            vSQL = vSQL & "  Order By r.RNo "
        End If
        rsTMP = goFC.Execute(vSQL)

        Dim TabStr As Object, HeaderFG As Object, HeaderStr As Object

        '設定印表字型
        With prtA
            TabStr = ""
            .ResetPage(16)
            With .vsp
                .TableSep = "#;"
                .StartDoc()
                .FontName = _T("細明體")
                .CurrentY += 200
                .TextAlign = VSPrinter8Lib.TextAlignSettings.taLeftTop
                .Paragraph = _T("  盤點期間: ") & pvBBDate & " - " & pvSCDate

                prtA.AddFGLine(_T("庫存結算日報表"))
                prtA.AddFGLine(_T("  盤點期間: ") & pvBBDate & " - " & pvSCDate)
                .TextAlign = VSPrinter8Lib.TextAlignSettings.taJustMiddle

                ' The stored "chkCustLabel_3" setting of AP217 only changes the caption of the
                ' sixth data column; the fields and their order stay the same. With the
                ' item-number box ticked the header has 13 fields, otherwise 12.
                If GetSetting("AP7", "AP217", "chkCustLabel_3", "") = "Y" Then
                    If Me.chkPrintMatNo.Checked Then
                        HeaderStr = _T("料 號#物料名稱#單位#期初#入庫#轉入#-下架#-損耗#-銷售#庫存#備註#盤差#庫存金額;")
                    Else
                        HeaderStr = _T("物料名稱#單位#期初#入庫#轉入#-下架#-損耗#-銷售#庫存#備註#盤差#庫存金額;")
                    End If
                Else
                    If Me.chkPrintMatNo.Checked Then
                        HeaderStr = _T("料 號#物料名稱#單位#期初#入庫#轉入#-轉出#-損耗#-銷售#庫存#備註#盤差#庫存金額;")
                    Else
                        HeaderStr = _T("物料名稱#單位#期初#入庫#轉入#-轉出#-損耗#-銷售#庫存#備註#盤差#庫存金額;")
                    End If
                End If

                ' In each format field, "<", ">" and "^" give left, right or centre alignment, and
                ' the number is the column width. vMatNo is placed in the remark column, not the
                ' item-number column. Showing units gives unit 600 and remark 900. Hiding them
                ' shrinks the unit column to 1 and widens the remark to 1200, so the row still
                ' lines up.
                Dim vUnit As Object, vMatNo As Object
                If Me.chkRptWithUnit.Checked Then
                    vUnit = "^600"
                    vMatNo = "^900"
                Else
                    vUnit = "1"
                    vMatNo = "^1200"
                End If

                If Me.chkPrintMatNo.Checked Then
                    ' Both format strings must have as many '#'-separated fields as the matching
                    ' header: 13 with the item number, 12 without.
                    HeaderFG = "<1000#<2000#" & vUnit & "#>650#>650#>650#>650#>650#>700#>650#" & vMatNo & "#>650#>950;"
                Else
                    HeaderFG = "<2000#" & vUnit & "#>800#>700#>700#>700#>700#>800#>800#" & vMatNo & "#>750#>950;"
                End If
                TabStr = HeaderStr
                .AddTable(HeaderFG, "", TabStr, "", Color.Yellow, False)

                ' The text sent to AddFGLine drops the minus signs that the printed header puts
                ' before the outgoing columns.
                TabStr = Replace(HeaderStr, "-", "")
                prtA.AddFGLine(TabStr)

                Dim rsMatList As FitsRS, TMPPrice As Object, TMPMatNo As Object, TMPUnit As Object, TMPMatName As Object
                Dim TMPStockPrice As Object, TotalStockPrice As Object = 0
                Do While Not rsTMP.EOF
                    ' A row is skipped only when sale, closing stock, opening stock, transfer in,
                    ' transfer out and scrap are all zero. InQty and AdjustQty are not checked, so
                    ' a row that has only receipts is still left out.
                    If Me.chkSkipIdleMat.Checked Then
                        If ValFS(rsTMP!SaleQty & "") = 0 And ValFS(rsTMP!SCQty & "") = 0 Then
                            '當月無銷售:料號的庫存為0
                            If ValFS(rsTMP!BBQty & "") = 0 And ValFS(rsTMP!SInQty & "") = 0 And ValFS(rsTMP!SOutQty & "") = 0 And ValFS(rsTMP!ScrapQty & "") = 0 Then
                                '無入庫及下架:料號的期初庫存及期末損耗皆為0
                                GoTo LLast
                            End If
                        End If
                    End If
                    If TabStr = "" Then
                        .Paragraph = _T("  期初日期: ") & rsTMP("BBDate") & ""
                        prtA.AddFGLine(_T("  期初日期: ") & rsTMP("BBDate") & "")
                        .CurrentY += 200
                    End If
                    TMPPrice = 0 : TMPMatName = rsTMP("MatName") & ""

                    ' One MatList query runs per printed row. When the name is not found, the
                    ' number and unit stay blank and the price stays 0, so no stock value is shown
                    ' for that row.
                    vSQL = "Select * From MatList Where MatName = " & QuotStr(TMPMatName)
                    rsMatList = goFC.Execute(vSQL)
                    TMPMatNo = "" : TMPUnit = ""
                    If rsMatList.EOF = False Then
                        TMPPrice = ValFS(rsMatList!MatPrice & "")
                        TMPMatNo = rsMatList!MatNo & ""
                        TMPUnit = rsMatList!MatUnit & ""
                    End If

                    ' Only a positive price adds to the total. For example, price 12.5 × SCQty 40
                    ' gives 500, which is added to TotalStockPrice and printed as "500". Stock
                    ' itself is not multiplied when the price is zero or missing.
                    If TMPPrice > 0 Then
                        TMPStockPrice = TMPPrice * ValFS(rsTMP!SCQty & "")
                        TotalStockPrice = TotalStockPrice + TMPStockPrice
                        TMPStockPrice = FormatFS(TMPStockPrice, "#,###")
                    Else
                        TMPStockPrice = "" '不顯示為0
                    End If

                    TabStr = ""
                    TabStr = TabStr & rsTMP!MatName & "" '品名
                    ' With the box ticked the item number is put in front, blank when none was
                    ' found, so the row keeps the 13 fields of its header.
                    If Me.chkPrintMatNo.Checked Then
                        TabStr = TMPMatNo & "#" & TabStr '料號
                    End If
                    TabStr = TabStr & "#"
                    TabStr = TabStr & TMPUnit & "#" '單位
                    TabStr = TabStr & ValFS(rsTMP("BBQty") & "") & "#" '期初
                    TabStr = TabStr & ValFS(rsTMP("InQty") & "") & "#" '入庫
                    TabStr = TabStr & ValFS(rsTMP("SInQty") & "") & "#" '轉入
                    TabStr = TabStr & ValFS(rsTMP("SOutQty") & "") & "#" '轉出
                    TabStr = TabStr & ValFS(rsTMP("ScrapQty") & "") & "#" '損耗
                    TabStr = TabStr & ValFS(rsTMP("SaleQty") & "") & "#" '銷售
                    TabStr = TabStr & ValFS(rsTMP("SCQty") & "") & "#" '庫存
                    TabStr = TabStr & rsTMP("Remark") & "#" '備註
                    TabStr = TabStr & ValFS(rsTMP("AdjustQty") & "") & "#" '盤差
                    TabStr = TabStr & TMPStockPrice & ";" '庫存金額
                    prtA.vsp.AddTable(HeaderFG, HeaderStr, TabStr, Color.Yellow, "", True)
                    prtA.AddFGLine(TabStr)
LLast:
                    rsTMP.MoveNext()
                Loop
                ' The total sums only the rows that were printed. It uses "#,##0", so an empty
                ' report still shows 0.
                TabStr = _T("庫存總金額: ") & FormatFS(TotalStockPrice, "#,##0")
                .Paragraph = TabStr
                prtA.AddFGLine(TabStr)

                .FontSize = 10
                .EndDoc()
            End With
            prtA.Show()
        End With

ExitProc:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("fmBK0215_PrintMATRPT")
        Resume ExitProc
        Resume Next
    End Sub

#End Region
    ''' <summary>
    ''' TMPMonth actually holds the period's start date (txtBBDate). A delete runs only after a
    ''' count date is set, the grid has data rows beyond its header, and the user confirms.
    ''' </summary>
    Private Sub cmdDelMatRPT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelMatRPT.Click
        On Error GoTo ErrorHandler

        Dim rs As FitsRS
        Dim ErrStr As String = ""
        Dim ProgTitle As String = ""
        Dim TMPDate, TMPMonth As Object
        TMPDate = txtSCDate.Text
        TMPMonth = txtBBDate.Text

        If TMPDate = "" Then
            ErrStr = _T("本次庫存盤點日期未設定.")
            DisplblMsg(lblMsg, ErrStr)

        ElseIf fgEdit.Rows <= 1 Then
            ErrStr = _T("沒有資料..")
            DisplblMsg(lblMsg, ErrStr)

        Else
            ErrStr = lblDate.Text & vbCrLf
            ErrStr = ErrStr & _T("確定要清除盤點記錄嗎?")
            If frmSure.ShowMsg(ErrStr) = False Then GoTo ExitProc

            ' The delete matches both the count date and the start date, so other periods that
            ' share one of those dates are kept. vRecAffected reports how many rows were deleted,
            ' and zero counts as a failure.
            vSQL = "DELETE FROM MATRPT"
            vSQL = vSQL & " WHERE SCDate = " & goFC.QuotDate(TMPDate)
            vSQL = vSQL & "  And bbDate = " & goFC.QuotDate(TMPMonth)
            goFC.Execute(vSQL, vRecAffected)
            If vRecAffected <= 0 Then
                ErrStr = _T("清除失敗")
                frmMsg.ShowMsg(ErrStr)
            Else
                Dim vQueryDate As Object
                ' After a delete, the newest count date from the last 365 days is saved as the
                ' SCDate parameter. If none remains, the parameter is set to an empty string.
                vQueryDate = DateAdd(DateInterval.Day, -365, Date.Now)
                vSQL = "SELECT Distinct BBDate, SCDate"
                vSQL = vSQL & " FROM MATRPT"
                vSQL = vSQL & " WHERE SCDate >= " & goFC.QuotDate(vQueryDate)
                vSQL = vSQL & " Order By SCDate desc "
                rs = goFC.Execute(vSQL)
                If rs.EOF Then
                    SetParamValue("SCDate", "")
                Else
                    SetParamValue("SCDate", FormatFS(rs("SCDate") & "", gCalendar))
                End If
                ' A log entry is written only after a delete that removed rows. The form then
                ' returns to the first tab.
                ErrStr = _T("清除庫存盤點表:") & TMPMonth & "-" & TMPDate
                WriteAPLog(App.EXEName, _T("庫存盤點"), ErrStr)
                TabPage.SelectedIndex = 0
            End If

        End If
ExitProc:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("cmdDelMatRPT_Click")
        Resume ExitProc
        Resume Next
    End Sub

    Private Sub cmdUP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUP.Click
        On Error GoTo ErrorHandler

        Dim ErrStr As String = ""
        Dim ProgTitle As String = ""

        ' Moves the grid's first visible row up by one; any error raised is reported through
        ' ErrorProc under "cmdUP_Click".
        fgEdit.TopRow = fgEdit.TopRow - 1
ExitProc:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("cmdUP_Click")
        Resume ExitProc
        Resume Next
    End Sub

    Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDown.Click
        On Error GoTo ErrorHandler

        Dim ErrStr As String = ""
        Dim ProgTitle As String = ""

        ' Moves the grid's first visible row down by one, with errors reported the same way as in
        ' cmdUP_Click.
        fgEdit.TopRow = fgEdit.TopRow + 1
ExitProc:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("cmdDown_Click")
        Resume ExitProc
        Resume Next
    End Sub

End Class
