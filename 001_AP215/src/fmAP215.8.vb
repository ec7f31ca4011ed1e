' Builds a material usage check report for the material on the selected grid row, covering the
' period from txtBBDate to txtSCDate, and shows it in a print preview form. Each section is
' written twice: once to the vsp printer document and once as a grid line through AddFGLine. The
' report reads the stock count from MATRPT for the day before the start date, stock movements from
' MATIO, and sales-driven usage from MATUSAGE joined to ORDERI. Closing stock is the grid's
' opening quantity plus net movements minus computed usage. Any error goes through ErrorProc and
' ends the handler.
#Region "Summary..."
#End Region

Imports C1.Win.C1FlexGrid.Classic

Partial Public Class fmAP215
    Inherits System.Windows.Forms.Form

#Region "Function..."
    Private Sub cmdUsageCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUsageCheck.Click
        ' Any runtime error jumps to ErrHand, which reports through ErrorProc and resumes at Abort
        ' to leave the sub.
        On Error GoTo ErrHand
        Dim PrintLoc As String = "", TestMsg As String = ""
        ' Only in shift mode is the per-shift report printed first.
        If mvShiftMatRpt = "Y" Then ShiftUsageCheck()
        ' A grid holding only its header row (Rows = 1) has no material to check, so the handler
        ' exits without a message, after any shift report has printed.
        If fgEdit.Rows = 1 Then Exit Sub

        Dim Row As Object = fgEdit.Row
        ' Row 0 is the header, so only rows 1 to Rows-1 are valid materials; any other value shows
        ' a prompt in lblMsg instead of printing.
        If Row < 1 Or Row >= fgEdit.Rows Then
            TestMsg = _T("請選擇一個物料", "")
            DisplblMsg(lblMsg, TestMsg, 0)
            Exit Sub
        End If

        Dim MatName As Object = fgEdit.Item(Row, 1)
        ' Column 4 holds the period's opening quantity; ValFS turns it into a number so it can be
        ' used again in the closing-stock formula.
        Dim BMat As Object = ValFS(fgEdit.Item(Row, 4))

        '物料要可以 小數點 進貨 
        Dim ShowPrinter As String = GetSetting("AP7", "KP", "CPrinter", "")
        Dim f As New frmVSPBlank
        ' The printer saved under AP7/KP/CPrinter is used only when it is installed; otherwise the
        ' form keeps its default device.
        If f.IsPrinterInstalled(ShowPrinter) Then f.vsp.Device = ShowPrinter
        Dim SCDate As Object = txtSCDate.Text, BBDate As Object = txtBBDate.Text
        f.fvHeader = _T("物料用量檢查表", "")
        f.fvProgID = "BK0215"
        f.ResetPage(FGCOL_SCQty, "")

        Dim PLine As Object = ""
        Dim iniHeader, iniItems As Object
        Dim ADOrs As FitsRS
        With f.vsp
            .StartDoc()
            .TableSep = "|;"
            .CurrentY += 200
            ' Pages wider than 5000 are treated as landscape and keep the default margins;
            ' narrower portrait pages get 300 on each side.
            If .PageWidth > 5000 Then  '傳統橫式
                On Error Resume Next
                On Error GoTo ErrHand
            Else '傳統縱式
                .MarginLeft = 300
                .MarginRight = 300
            End If
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taJustMiddle
            .FontSize = 12 : .Paragraph = f.fvHeader : f.AddFGLine(f.fvHeader)
            .CurrentY += 100 : .TextAlign = VSPrinter8Lib.TextAlignSettings.taLeftTop : .FontSize = 8
            PLine = _T("期間:", "") + BBDate & "-" & SCDate
            .Paragraph = PLine : f.AddFGLine(PLine)
            .CurrentY += 200 : .FontSize = 10
            PLine = _T("檢查物料: ", "") & MatName
            .Paragraph = PLine : f.AddFGLine(PLine)
            .CurrentY += 200
            vSQL = "SELECT * "
            vSQL += " FROM MATRPT " 'MatRpt 盤點記錄檔
            vSQL += " WHERE MatName = " + QuotStr(MatName, False)
            ' The previous count is matched on exactly one day before BBDate, for example a start
            ' on the 10th looks for a count dated the 9th; with no match, the last-count line
            ' prints blank date and quantity.
            vSQL += "  AND SCDate = " + goFC.QuotDate(DateAdd("d", -1, BBDate))
            ADOrs = goFC.Execute(vSQL, 0) : Dim SCQty, SCDate1 As Object
            If ADOrs.EOF Then
                SCQty = "" : SCDate1 = ""
            Else
                SCQty = ValFS(ADOrs("SCQty") & "") : SCDate1 = ADOrs("SCDate") & "" '上一次盤點
            End If
            .FontSize = 9
            PLine = _T("上次盤點: ", "") & SCDate1 & _T("  庫存:", "") & SCQty
            .Paragraph = PLine : f.AddFGLine(PLine)
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taJustMiddle : .FontSize = 10
            PLine = "本期期初: " & BMat & ";"
            .AddTable(">3600;", "", PLine, "", "", True)
            f.AddFGLine(PLine)
            .CurrentY += 100 : .FontSize = 8 : .TextAlign = VSPrinter8Lib.TextAlignSettings.taJustMiddle
            iniHeader = "<1200|>600|>600|>600|>600;" : iniItems = "日期|進貨|轉入|轉出|損耗;"
            PLine = iniItems
            .AddTable(iniHeader, "", PLine, "", System.Drawing.Color.Yellow, False)
            f.AddFGLine(PLine)

            vSQL = "Select * From MatList Where MatName = " + QuotStr(MatName, False)
            ADOrs = goFC.Execute(vSQL, 0)
            Dim MatUse, MatUnit As Object
            ' A Remark starting with "*" marks a material whose quantities are converted by
            ' ConvMatUnitQty before printing and summing.
            If Not ADOrs.EOF Then MatUse = ADOrs("Remark") & "" : MatUnit = ADOrs("MatUnit") & ""

            Dim OPDate1 As Object
            Dim InQty, SInQty, SOutQty, ScrapQty As Object '進貨，庫內調，庫外調，報損
            vSQL = "SELECT OPDate"          '08/10/27 增加單號排序
            vSQL += " , InQty "             '進貨
            vSQL += "   , SInQty "          '庫內調(+)
            vSQL += "   , SOutQty "         '庫外調(-) 
            vSQL += "   , ScrapQty "        '損耗
            vSQL += " From MATIO"           'MatIO 廠商庫存異動檔
            vSQL += " Where OPDate >= " + goFC.QuotDate(BBDate)
            vSQL += "   and OPDate <=  " + goFC.QuotDate(SCDate)
            vSQL += "   and MatName = " + QuotStr(MatName, False)
            ' Sorting by date and then by document number keeps same-day movements in entry order.
            vSQL += " Order By  OPDate, MatIONo "
            ADOrs = goFC.Execute(vSQL, 0)
            Dim SumQtyM As Object = 0
            While Not ADOrs.EOF
                OPDate1 = ADOrs("OPDate") & ""
                InQty = ValFS(ADOrs("InQty") & "")
                SInQty = ValFS(ADOrs("SInQty") & "")
                SOutQty = ValFS(ADOrs("SOutQty") & "")
                ScrapQty = ValFS(ADOrs("ScrapQty") & "")
                If LeftFS(MatUse, 1) = "*" Then
                    InQty = ConvMatUnitQty(InQty, MatUse)
                    SInQty = ConvMatUnitQty(SInQty, MatUse)
                    SOutQty = ConvMatUnitQty(SOutQty, MatUse)
                    ScrapQty = ConvMatUnitQty(ScrapQty, MatUse)
                End If
                ' In-stock and transfers in add, while transfers out and scrap subtract; for
                ' example In 10, SIn 2, SOut 3 and Scrap 1 add 8 to SumQtyM.
                SumQtyM += InQty : SumQtyM = SumQtyM + SInQty - SOutQty : SumQtyM -= ScrapQty
                PLine = ""
                If LeftFS(MatUse, 1) = "*" Then
                    ' In converted-unit mode the date is shortened to mm/dd and the Remark text is
                    ' appended after it.
                    PLine = FormatFS(OPDate1, "mm/dd") & MatUse & "|"
                Else
                    PLine = PLine & OPDate1 & "|"
                End If
                PLine = PLine & InQty & "|"
                PLine = PLine & SInQty & "|"
                PLine = PLine & SOutQty & "|"
                PLine = PLine & ScrapQty & ";"
                .AddTable(iniHeader, "", PLine, "", "", True)
                f.AddFGLine(PLine)
                ADOrs.MoveNext()             '08/10/23
            End While
            .FontSize = 10
            PLine = _T("本期進貨: ", "") & SumQtyM & ";"
            .AddTable(">3600;", "", PLine, "", "", True)
            f.AddFGLine(PLine)
            .CurrentY += 100

            ' Sums the sold quantity per item, price type and price cap over the period for items
            ' whose usage row names this material, and carries that row's three per-unit usages.
            vSQL = "SELECT m.MatName, m.UQty1, m.UQty2, m.UQty3, i.ItemName, i.PriceType, i.PriceCap," _
                 & "  Sum(i.Qty) As SumQty" _
                 & "  FROM MATUSAGE m Inner Join ORDERI i ON m.ItemName = i.ItemName" _
                 & " Where OrderDate >= " & goFC.QuotDate(BBDate) _
                 & "   And OrderDate <= " & goFC.QuotDate(SCDate) _
                 & "   And m.MatName = " & QuotStr(MatName, False) _
                 & " Group By m.MatName, m.UQty1, m.UQty2, m.UQty3, i.ItemName, i.PriceType, i.PriceCap " _
                 & " Order By m.MatName, i.ItemName, i.PriceType"
            ADOrs = goFC.Execute(vSQL, 0)
            Dim ItemName As Object, PriceType As Object, PriceCap As Object
            Dim UQty1, UQty2, UQty3, SumQty, UQty, PQty As Object
            .FontSize = 8 : .TextAlign = VSPrinter8Lib.TextAlignSettings.taJustMiddle
            iniHeader = "<1500|>800|>500|>800;" : iniItems = _T("銷售品項|標準|銷量|用量;", "")
            PLine = iniItems : .AddTable(iniHeader, "", PLine, "", System.Drawing.Color.Yellow, False) : f.AddFGLine(PLine)
            Dim SumQtyY As Object = 0 '本期用量合計
            While Not ADOrs.EOF
                ItemName = ADOrs("ItemName") & ""
                PriceType = ADOrs("PriceType") & "" : PriceCap = ADOrs("PriceCap") & ""
                UQty1 = ValFS(ADOrs("UQty1") & "") : UQty2 = ValFS(ADOrs("UQty2") & "")
                UQty3 = ValFS(ADOrs("UQty3") & "") : SumQty = ValFS(ADOrs("SumQty") & "")
                ' PriceType chooses which per-unit usage applies; any type other than 1, 2 or 3
                ' falls back to UQty1.
                Select Case PriceType  '單位用量
                    Case "1" : UQty = UQty1
                    Case "2" : UQty = UQty2
                    Case "3" : UQty = UQty3
                    Case Else : UQty = UQty1
                End Select
                ' Usage equals per-unit quantity times sold quantity; for example UQty2 0.5 with
                ' 40 sold gives 20, which is added to SumQtyY.
                PQty = UQty * SumQty : SumQtyY += PQty
                PLine = ItemName
                ' A non-empty PriceCap is appended with a dash so that variants of the same item
                ' stay distinguishable.
                If PriceCap <> "" Then PLine = PLine & "-" & PriceCap
                PLine &= "|"
                PLine = PLine & UQty & "|"
                PLine = PLine & SumQty & "|"
                PLine = PLine & PQty & ";"
                .AddTable(iniHeader, iniItems, PLine, "", "", True)	  '大表頭
                f.AddFGLine(PLine)
                ADOrs.MoveNext()
            End While
            .FontSize = 10
            PLine = _T("本期用量: ", "") & SumQtyY & ";"
            .AddTable(">3600;", "", PLine, "", "", True)
            f.AddFGLine(PLine)
            ' Closing stock equals opening plus net movement minus usage; for example opening 50,
            ' movement 8 and usage 20 give 38, printed with MatUnit.
            Dim SumQtyX As Object = ValFS(BMat) + SumQtyM - SumQtyY '本期庫存合計
            .CurrentY += 100 : .TextAlign = VSPrinter8Lib.TextAlignSettings.taJustMiddle : .FontSize = 10
            .FontBold = True
            PLine = MatName & _T(" 本期庫存: ", "") & SumQtyX & MatUnit & ";"
            .AddTable(">3600;", "", PLine, "", "", True)
            f.AddFGLine(PLine)

            .EndDoc()
        End With
        ' The preview is shown only after EndDoc has finished the document.
        f.Show()
Abort:
        On Error Resume Next
        Exit Sub
ErrHand:
        ErrorProc("cmdUsageCheck_Click")
        Resume Abort
        Resume Next
    End Sub
#End Region

End Class
