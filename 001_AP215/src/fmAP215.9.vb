' Builds a printed material-usage check for the material selected in fgEdit, for the last shift
' with checks on the count date in txtSCDate, over the period starting at txtBBDate. It reads the
' previous stock count from MatRpt, the period's movements from MATIO and the sales usage from
' MATUSAGE joined to ORDERI, and ends with opening quantity plus net movements minus usage. Each
' line is drawn on the frmVSPBlank printer control and also passed to AddFGLine, so that form
' holds a copy of every printed line. Any runtime error jumps to ErrHand, which reports it and
' leaves the procedure.
Imports VSPrinter8Lib

Partial Public Class fmAP215
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Needs parseable dates in txtSCDate and txtBBDate, a filled fgShift grid and a selected data
    ''' row in fgEdit. It reads only from the database and draws into a new preview form, which it
    ''' shows at the end.
    ''' </summary>
    Private Sub ShiftUsageCheck()  'rev.10.1
        Dim sFilter As Object
        Dim vRatio As Object
        Dim vMatUnit As Object
        On Error GoTo ErrHand
        Dim vSCDate As Object = txtSCDate.Text
        Dim vBBDate As Object = txtBBDate.Text
        Dim frm As frmVSPBlank
        Dim vShiftID As Object
        Dim vMatName As Object
        Dim Row As Object
        Dim RS, RS1 As FitsRS
        Dim vMsg As String
        Dim vszHeader, vszWidth As Object
        ' The shift checked is the last shift with checks on the count date.
        vSQL = "Select Max(ShiftID) From OCheck Where CheckDate = @p0"
        ' ExecParams returns the first column of the first row. Appending "" turns a Null maximum
        ' (no checks on that date) into an empty string, so the FindRow below finds no row and the
        ' shift-setup message is shown instead.
        sFilter = goFC.ExecParams(vSQL, CVDate(vSCDate))(0) & ""
        Row = fgShift.FindRow(sFilter, 1, 0)
        ' A result below 1 covers both "not found" and the header row 0.
        If Row < 1 Then
            vMsg = _T("班別設定錯誤", "")
            frmSure.ShowMsg(vMsg, "", False)
        Else
            vShiftID = fgShift.Item(Row, 2)
            Dim vShiftName As Object = fgShift.Item(Row, 3)
            ' Rows = 1 means the grid has only its header row, so the procedure ends without a
            ' message or report.
            If fgEdit.Rows = 1 Then
                ' 沒有資料
            Else
                Row = fgEdit.Row
                ' Row 0 is the header, and a row outside the grid can come from a missing
                ' selection. Either way a message goes to lblMsg and no report is built.
                If Row < 1 Or Row >= fgEdit.Rows Then
                    vMsg = _T("請選擇一個物料", "")
                    DisplblMsg(lblMsg, vMsg, 0)
                Else
                    vMatName = fgEdit.Item(Row, 1)

                    ' The printer name comes from the saved application settings. If that printer
                    ' is not installed, the control keeps its default device.
                    Dim PrinterName As Object = GetSetting("AP7", "KP", "CPrinter", "")
                    frm = New frmVSPBlank
                    If frm.IsPrinterInstalled(CType(PrinterName, String)) = True Then
                        frm.vsp.Device = CType(PrinterName, String)
                    End If
                    frm.fvHeader = _T("物料用量檢查表", "")
                    frm.fvProgID = "BK0215"
                    frm.ResetPage(FGCOL_SCQty, "")

                    Dim vTitle As Object = ""
                    With frm.vsp
                        Dim vTypeDate As Object
                        Dim vTypeFlag As Object
                        Dim vLastDate As Object
                        Dim vLastFlag As Object
                        Dim vLastQty As Object
                        Dim vOPSQty As Object
                        Dim vOPDate As Object
                        Dim vInQty As Object
                        Dim vTotalInQty As Object
                        Dim vSInQty As Object
                        Dim vSOutQty As Object
                        Dim vScrapQty As Object
                        '期初庫存 
                        .StartDoc()
                        ' From here on, AddTable text uses "#" between cells and ";" at the end of
                        ' a row, which is why every table string below is built with those
                        ' characters.
                        .TableSep = "#;"
                        .CurrentY += 200
                        ' Wide pages are split into two text columns. Narrow pages keep one column
                        ' with 300-unit margins on both sides.
                        If .PageWidth > 5000 Then
                            .Columns = 2
                        Else
                            .MarginLeft = 300
                            .MarginRight = 300
                        End If
                        .TextAlign = TextAlignSettings.taJustBottom
                        .FontSize = 12
                        .Paragraph = frm.fvHeader
                        frm.AddFGLine(frm.fvHeader)
                        .CurrentY += 100
                        .TextAlign = TextAlignSettings.taLeftTop
                        .FontSize = 8
                        vTitle = _T("期間:", "") + vBBDate & "-" & vSCDate
                        .Paragraph = vTitle
                        frm.AddFGLine(vTitle)
                        .CurrentY += 200
                        .FontSize = 10
                        vTitle = _T("檢查物料: ", "") & vMatName
                        .Paragraph = vTitle
                        frm.AddFGLine(vTitle)
                        .CurrentY += 200

                        '2011/09/28 改為期初盤點往前找
                        vSQL = "select distinct SCDate , SCFlag from MatRpt "
                        vSQL = vSQL & " Where SCDate <= " & goFC.QuotDate(vSCDate)
                        vSQL += " Order by SCDate Desc , SCFlag Desc "
                        RS = goFC.Execute(vSQL, 0)
                        vTypeFlag = ""
                        vTypeDate = ""
                        Do While Not RS.EOF
                            vLastDate = RS("SCDate") & ""
                            ' Any row whose date differs from the count date must be earlier,
                            ' because of the <= filter. The first such row is taken as the
                            ' previous count.
                            If CVDate(CStr(vLastDate)) <> CVDate(CStr(vSCDate)) Then
                                vTypeFlag = RS("SCFlag") & ""
                                vTypeDate = vLastDate
                                Exit Do
                            End If
                            vLastFlag = RS("SCFlag") & ""
                            ' On the count date itself, only a shift flag ranked below the checked
                            ' shift qualifies. Both values are strings, so text order applies.
                            ' Example: with the checked shift "2" and rows (count date,"3"),
                            ' (count date,"2"), (count date,"1"), the loop skips "3" and "2" and
                            ' takes "1". If no row qualifies, vTypeFlag and vTypeDate stay empty.
                            If vLastFlag < sFilter Then '搜尋比我盤點小的班別
                                vTypeFlag = RS("SCFlag") & ""
                                vTypeDate = vLastDate
                                Exit Do
                            End If
                            RS.MoveNext()
                        Loop

                        vSQL = "SELECT * "
                        vSQL += " FROM MATRPT "
                        vSQL += " WHERE MatName = " & QuotStr(CStr(vMatName), False)
                        vSQL += "  and SCFlag = " & QuotStr(CStr(vTypeFlag), False)
                        vSQL = vSQL & "  AND SCDate = " & goFC.QuotDate(vTypeDate)
                        RS1 = goFC.Execute(vSQL, 0)
                        ' With no stored count for this material, shift and date, the previous
                        ' stock prints as blank rather than zero.
                        If RS1.EOF Then
                            vLastQty = ""
                        Else
                            vLastQty = ValFS(RS1("SCQty") & "")
                        End If
                        .FontSize = 9
                        vTitle = _T("上次盤點: ", "") & vTypeDate & _T(" 班別:", "") & vTypeFlag & _T(" 庫存:", "") & vLastQty
                        .Paragraph = vTitle
                        frm.AddFGLine(vTitle)
                        .TextAlign = TextAlignSettings.taJustBottom
                        .FontSize = 10
                        ' The opening quantity is taken from column 4 of the selected fgEdit row,
                        ' not from the previous count just printed.
                        vOPSQty = ValFS(CStr(fgEdit.Item(Row, 4)))
                        vTitle = _T("本期期初: ", "") & vOPSQty & ";"
                        .AddTable(">3600;", "", vTitle, "", "", True)
                        frm.AddFGLine(vTitle)
                        .CurrentY += 100
                        '01-資料列
                        .FontSize = 8
                        .TextAlign = TextAlignSettings.taJustBottom
                        ' In these format strings, "<" and ">" set left or right alignment and the
                        ' numbers set column widths. There must be one entry per "#"-separated
                        ' cell of the header and rows.
                        vszWidth = "<1200#>600#>600#>600#>600;"
                        vszHeader = _T("日期#進貨#轉入#轉出#損耗;", "")
                        vTitle = vszHeader
                        .AddTable(CStr(vszWidth), "", vTitle, "", Color.Yellow, False) '加入表頭
                        frm.AddFGLine(vTitle) '寫入FG
                        '抓比例
                        vSQL = "Select * From MatList Where MatName = " & QuotStr(CStr(vMatName), False)
                        RS1 = goFC.Execute(vSQL, 0)
                        ' If the material has no MatList row, vRatio and vMatUnit stay unset. The
                        ' unit then adds nothing to the final line.
                        If Not RS1.EOF Then
                            vRatio = RS1("Remark") & ""
                            vMatUnit = RS1("MatUnit") & ""
                        End If
                        '顯示明細資料
                        vSQL = "SELECT OPDate , InQty "
                        vSQL += "   , SInQty "
                        vSQL += "   , SOutQty "
                        vSQL += "   , ScrapQty "
                        vSQL += " From MATIO"
                        ' Only movements from the period start through the count date are
                        ' included, and only those whose MatIONo equals the checked shift value.
                        vSQL = vSQL & " Where OPDate >= " & goFC.QuotDate(vBBDate)   '原區間開帳日 < 期初盤點日
                        vSQL = vSQL & "   and OPDate <=  " & goFC.QuotDate(vSCDate)
                        vSQL += "   And MatIONo = " & QuotStr(CStr(sFilter), False)
                        vSQL += "   and MatName = " & QuotStr(CStr(vMatName), False)
                        vSQL += " Order By  OPDate, MatIONo "
                        RS = goFC.Execute(vSQL, 0)
                        vTotalInQty = 0
                        While Not RS.EOF
                            vOPDate = RS("OPDate") & ""
                            vInQty = ValFS(RS("InQty") & "")
                            vSInQty = ValFS(RS("SInQty") & "")
                            vSOutQty = ValFS(RS("SOutQty") & "")
                            vScrapQty = ValFS(RS("ScrapQty") & "")
                            ' A Remark starting with "*" marks a ratio. All four quantities are
                            ' converted with ConvMatUnitQty before they are summed, so the totals
                            ' use the converted figures.
                            If LeftFS(vRatio, 1) = "*" Then
                                vInQty = ConvMatUnitQty(vInQty, vRatio)
                                vSInQty = ConvMatUnitQty(vSInQty, vRatio)
                                vSOutQty = ConvMatUnitQty(vSOutQty, vRatio)
                                vScrapQty = ConvMatUnitQty(vScrapQty, vRatio)
                            End If
                            ' The running total is net movement: purchases plus transfers in,
                            ' minus transfers out and scrap. Example: InQty 10, SInQty 2, SOutQty
                            ' 3 and ScrapQty 1 add 8 to vTotalInQty.
                            vTotalInQty += vInQty
                            vTotalInQty = vTotalInQty + vSInQty - vSOutQty
                            vTotalInQty -= vScrapQty
                            vTitle = ""
                            ' Converted rows show the date as mm/dd followed by the ratio text, so
                            ' the reader can see which ratio was applied. Other rows show the raw
                            ' date.
                            If LeftFS(vRatio, 1) = "*" Then
                                vTitle = FormatFS(vOPDate, "mm/dd") & vRatio & "#"
                            Else
                                vTitle = vTitle & vOPDate & "#"
                            End If
                            vTitle = vTitle & vInQty & "#"
                            vTitle = vTitle & vSInQty & "#"
                            vTitle = vTitle & vSOutQty & "#"
                            vTitle = vTitle & vScrapQty & ";"
                            .AddTable(CStr(vszWidth), "", vTitle, "", "", True)
                            frm.AddFGLine(vTitle)
                            RS.MoveNext()
                        End While

                        .FontSize = 10
                        vTitle = _T("本期進貨: ", "") & vTotalInQty & ";"
                        .AddTable(">3600;", "", vTitle, "", "", True)
                        frm.AddFGLine(vTitle)
                        .CurrentY += 100
                        '02-本期銷售用量
                        vSQL = "SELECT m.MatName, m.UQty1, m.UQty2, m.UQty3,"
                        vSQL += " i.ItemName, i.PriceType, i.PriceCap, "
                        vSQL += " Sum(i.Qty) As SumQty "
                        vSQL += " FROM MATUSAGE m Inner Join ORDERI i"
                        vSQL += "  ON m.ItemName = i.ItemName"
                        vSQL = vSQL & " Where OrderDate >= " & goFC.QuotDate(vBBDate)
                        vSQL = vSQL & "  And OrderDate <= " & goFC.QuotDate(vSCDate)
                        vSQL += "  And m.MatName = " & QuotStr(CStr(vMatName), False)
                        vSQL += "   And i.RefCheckNo in ( Select CheckNo From Ocheck  "
                        vSQL = vSQL & "   Where CheckDate = " & goFC.QuotDate(vSCDate)
                        vSQL += "   And ShiftID = " & QuotStr(CStr(sFilter), False)
                        vSQL += "   ) "
                        vSQL += " Group By m.MatName, m.UQty1, m.UQty2, m.UQty3, i.ItemName, i.PriceType, i.PriceCap "
                        vSQL += " Order By m.MatName, i.ItemName, i.PriceType"
                        RS = goFC.Execute(vSQL, 0)
                        .FontSize = 8
                        .TextAlign = TextAlignSettings.taJustBottom
                        vszWidth = "<1500#>800#>500#>800;"
                        vszHeader = _T("銷售品項#標準#銷量#用量;", "")
                        vTitle = vszHeader
                        .AddTable(CStr(vszWidth), "", vTitle, "", Color.Yellow, False) '加入表頭
                        frm.AddFGLine(vTitle) '寫入FG
                        Dim vItemName As Object
                        Dim vPricecap As Object
                        Dim vPriceType As Object
                        Dim vUQty1 As Object
                        Dim vUQty2 As Object
                        Dim vUQty3 As Object
                        Dim vUQty As Object
                        Dim vSumQty As Object
                        Dim vAmt As Object
                        Dim vTotalAmt As Object
                        vTotalAmt = 0
                        While Not RS.EOF
                            vItemName = RS("ItemName") & ""
                            vPriceType = RS("PriceType") & ""
                            vPricecap = RS("PriceCap") & ""
                            vUQty1 = ValFS(RS("UQty1") & "")
                            vUQty2 = ValFS(RS("UQty2") & "")
                            vUQty3 = ValFS(RS("UQty3") & "")
                            vSumQty = ValFS(RS("SumQty") & "")
                            ' The price type selects which per-unit usage column applies. Any
                            ' value other than "2" or "3" falls back to UQty1. Example: PriceType
                            ' "2", UQty2 0.15 and SumQty 40 give a usage of 6.
                            Select Case vPriceType
                                Case "1"
                                    vUQty = vUQty1
                                Case "2"
                                    vUQty = vUQty2
                                Case "3"
                                    vUQty = vUQty3
                                Case Else
                                    vUQty = vUQty1
                            End Select
                            vAmt = vUQty * vSumQty
                            vTotalAmt += vAmt
                            vTitle = vItemName
                            ' Rows are grouped by price cap too, so the cap is added to the item
                            ' name to tell otherwise identical lines apart.
                            If vPricecap <> "" Then
                                vTitle = vTitle & "-" & vPricecap
                            End If
                            vTitle = vTitle & "#"
                            vTitle = vTitle & vUQty & "#"
                            vTitle = vTitle & vSumQty & "#"
                            vTitle = vTitle & vAmt & ";"
                            .AddTable(CStr(vszWidth), CStr(vszHeader), vTitle, "", "", True)
                            frm.AddFGLine(vTitle)
                            RS.MoveNext()
                        End While

                        .FontSize = 10
                        vTitle = _T("本期用量: ", "") & vTotalAmt & ";"
                        .AddTable(">3600;", "", vTitle, "", "", True)
                        frm.AddFGLine(vTitle)
                        Dim vTotalStockQty As Object
                        ' Closing stock is the opening quantity plus net movements minus usage.
                        ' Example: opening 50, net movement 8 and usage 6 give 52.
                        vTotalStockQty = vOPSQty + vTotalInQty - vTotalAmt
                        .CurrentY += 100
                        .TextAlign = TextAlignSettings.taJustBottom
                        .FontSize = 10
                        .FontBold = True
                        vTitle = vMatName & _T(" 本期庫存: ", "") & vTotalStockQty & vMatUnit & ";"
                        .AddTable(">3600;", "", vTitle, "", "", True)
                        frm.AddFGLine(vTitle)
                        ' EndDoc finishes the document. The form is shown only after that, so the
                        ' preview opens complete.
                        .EndDoc()   '預覽模式
                    End With
                    frm.Show()
                End If
            End If
        End If
ExitHand:
        ' Errors raised while leaving are ignored, so the exit path cannot re-enter ErrHand.
        On Error Resume Next
        Exit Sub
' ErrorProc reports the error. Resume ExitHand then leaves the procedure, so no partial
' preview is shown.
ErrHand:
        ErrorProc("fmBK0215_ShiftUsageCheck")
        Resume ExitHand
    End Sub

End Class
