' Works out, for each material row in a grid, how much of the material sales used up and what
' balance is left, and flags rows that need restocking. CalcSaleQty goes through the data rows in
' turn. For each row it queries order lines joined to the material usage table. The filter is
' either a date range or the checks of a single shift. Each sold quantity is multiplied by the
' per-unit usage that its price type selects, and the usage total and the balance are written back
' into the row. A row's RowData serves as its restock threshold, and a balance at or below it adds
' a remark and colours the row cyan.
Partial Public Class fmAP215
    Inherits System.Windows.Forms.Form

    'FLEX GRID 欄位定義
    ''' <summary>
    ''' Fills column 9 with each material's usage and column 10 with its remainder, and marks rows
    ''' for restocking; returns True after all rows, or False after an error.
    ''' </summary>
    Public Function CalcSaleQty(ByVal pFG As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal pvDateB As String, ByVal pvDateE As String, ByVal pvShiftID As String)
        ' Any runtime error jumps to L1, which reports it and resumes at L0, so the function then
        ' returns False.
        On Error GoTo L1

        Dim vmReturn As Object = False
        Dim LngI As Integer
        Dim dtSale, dtUsage As FitsRS
        Dim vmItemName, vmOldItem, vmPriceType, vmRemark, vmQty, vmUQty1, vmUQty2, vmUQty3 As Object
        Dim vmIQty1, vmIQty2, vmIQty3 As Object
        Dim vmSumIQty, vmSumIQty1, vmSumIQty2, vmSumIQty3, vmSumUQty, vmSumUQty1, vmSumUQty2, vmSumUQty3, VmTotUQty As Object
        Dim vmSCQty, vmOQty, vmAdjustQty, vmMatName, vmSum, vmTotQty As Object
        Dim vmB, vmE, vmDiff As Object
        Dim vmSHIFT As Boolean

        ' An empty start date falls back to a fixed early date so the range query still has a
        ' lower bound, while the end date is used exactly as given.
        vmB = pvDateB : If vmB = "" Then vmB = "2000/01/01"
        vmE = pvDateE
        ' A non-empty shift ID switches the sales filter from the date range to the checks of that
        ' shift.
        If pvShiftID = "" Then
            vmSHIFT = False
        Else
            vmSHIFT = True
        End If

        VmTotUQty = 0
        ' Data rows start at 1 because row 0 is the header, and each row gets its own queries and
        ' totals.
        For LngI = 1 To pFG.Rows - 1
            vmMatName = pFG(LngI, 1) & ""
            vmOQty = ValFS(pFG(LngI, 4) & "")
            vmQty = ValFS(pFG(LngI, 5) & "")
            vmIQty1 = ValFS(pFG(LngI, 6) & "")
            vmIQty2 = ValFS(pFG(LngI, 7) & "")
            vmIQty3 = ValFS(pFG(LngI, 8) & "")
            vmAdjustQty = ValFS(pFG(LngI, FGCOL_AdjustQty) & "")

            vSQL = "SELECT m.MatName, i.ItemName, i.PriceType, "
            vSQL = vSQL & " Sum(i.Qty) As SumQty "
            vSQL = vSQL & " FROM MATUSAGE m Inner Join ORDERI i"
            vSQL = vSQL & " ON m.ItemName = i.ItemName"
            vSQL = vSQL & " Where  m.MatName = " & QuotStr(vmMatName, False)
            If vmSHIFT = False Then
                vSQL = vSQL & "   And OrderDate >= " & goFC.QuotDate(vmB)
                vSQL = vSQL & "   And OrderDate <= " & goFC.QuotDate(vmE)
            Else
                ' In shift mode the end date is ignored, and only order lines whose check belongs
                ' to the given shift on the start date are counted.
                vSQL = vSQL & "   And i.RefCheckNo in ( Select CheckNo From Ocheck  "
                vSQL = vSQL & "   Where CheckDate = " & goFC.QuotDate(vmB)
                vSQL = vSQL & "   And ShiftID = " & QuotStr(pvShiftID, False)
                vSQL = vSQL & "   ) "
            End If
            ' Grouping gives one summed quantity per item and price type, so an item sold at two
            ' price types comes back as two rows.
            vSQL = vSQL & " Group By m.MatName, i.ItemName, i.PriceType"
            vSQL = vSQL & " Order By m.MatName, i.ItemName, i.PriceType"
            dtSale = goFC.Execute(vSQL, 0)

            If dtSale.EOF = False Then
                vmOldItem = ""
                vmUQty1 = 0
                vmUQty2 = 0
                vmUQty3 = 0
                vmSumIQty = 0
                vmSumUQty1 = 0
                vmSumUQty2 = 0
                vmSumUQty3 = 0
                vmSumUQty = 0
                vmSCQty = 0
                VmTotUQty = 0
                Do While dtSale.EOF = False
                    vmItemName = dtSale("ItemName") & ""
                    vmPriceType = dtSale("PriceType") & ""
                    vmSum = ValFS(dtSale("SumQty") & "")

                    vSQL = "SELECT UQty1, UQty2, UQty3 FROM MATUSAGE " & _
                           " WHERE ItemName = " & QuotStr(vmItemName, False) & _
                           "   And MatName = " & QuotStr(vmMatName, False)
                    dtUsage = goFC.Execute(vSQL, 0)
                    ' If an item has no usage row, the loop stops, and any later items for this
                    ' material are left out of the total.
                    If dtUsage.EOF Then
                        Exit Do
                    End If

                    vmSumIQty1 = ValFS(dtUsage("UQty1") & "")
                    vmSumIQty2 = ValFS(dtUsage("UQty2") & "")
                    vmSumIQty3 = ValFS(dtUsage("UQty3") & "")
                    ' The price type picks which per-unit usage column multiplies the sold
                    ' quantity, and any other type uses the first column. Example: type "2" with 3
                    ' sold and UQty2 of 0.5 adds 1.5 to the total.
                    Select Case vmPriceType
                        Case "1"
                            vmUQty1 = vmSum
                            vmSumUQty1 = vmSum * vmSumIQty1
                            vmSumUQty = vmSumUQty + vmSumUQty1
                            VmTotUQty = VmTotUQty + vmSumUQty1
                        Case "2"
                            vmUQty2 = vmSum
                            vmSumUQty2 = vmSum * vmSumIQty2
                            vmSumUQty = vmSumUQty + vmSumUQty2
                            VmTotUQty = VmTotUQty + vmSumUQty2
                        Case "3"
                            vmUQty3 = vmSum
                            vmSumUQty3 = vmSum * vmSumIQty3
                            vmSumUQty = vmSumUQty + vmSumUQty3
                            VmTotUQty = VmTotUQty + vmSumUQty3
                        Case Else
                            vmUQty1 = vmSum
                            vmSumUQty1 = vmSum * vmSumIQty1
                            vmSumUQty = vmSumUQty + vmSumUQty1
                            VmTotUQty = VmTotUQty + vmSumUQty1
                    End Select
                    vmSumIQty = vmSumIQty + vmSum
                    vmSCQty = vmSCQty + vmSum
                    dtSale.MoveNext()
                Loop
            End If
            vmTotQty = VmTotUQty
            ' The balance is columns 4, 5 and 6, less columns 7 and 8, less the usage, plus the
            ' adjustment. Example: 10 + 5 + 2 − 1 − 0 − 1.5 + 0 = 14.5.
            vmDiff = (vmOQty + vmQty + vmIQty1) - vmIQty2 - vmIQty3 - vmTotQty + vmAdjustQty
            ' Only fractional balances are formatted, to at most four decimals, and whole numbers
            ' are written unchanged.
            If vmDiff <> Int(vmDiff) Then
                vmDiff = FormatFS(vmDiff, "#.####")
            End If
            pFG(LngI, 9) = vmTotQty
            pFG(LngI, FGCOL_SCQty) = vmDiff
            ' A nonzero RowData is the row's restock threshold, and zero skips the check.
            If pFG.RowData(LngI) <> 0 Then
                vmRemark = ValFS(pFG.RowData(LngI))
                ' A balance equal to the threshold also triggers the warning. The remark shows the
                ' threshold in parentheses, and the colour spans from the first non-fixed column
                ' to the remark column.
                If ValFS(vmDiff) <= vmRemark Then
                    pFG(LngI, FGCOL_Remark) = _T("請補貨", "") & "(" & vmRemark & ")"
                    pFG.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpBackColor, LngI, pFG.FixedCols, LngI, FGCOL_Remark) = Color.Cyan
                End If
            End If
            ' Both totals are reset so the next row's sums start from zero.
            vmSCQty = 0
            VmTotUQty = 0
        Next
        vmReturn = True
L0:
        On Error Resume Next
        Return vmReturn
L1:
        ' ErrorProc receives a fixed routine label, and execution then resumes at L0 with the
        ' return value still False.
        ErrorProc("fdMATRPT_CalcSaleQty")
        Resume L0
        Resume Next
        Return vmReturn
    End Function
End Class
