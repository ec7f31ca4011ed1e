' Builds a one-day closing report as the Excel workbook DE2.xls in the application folder, from
' the point-of-sale check table OCHECK, the order lines in ORDERI, the order headers in ORDERH and
' the table list in TBLINFO, all filtered by one operating date. GenDE2_XLS first totals the day's
' billed checks into a recordset that stays open and is read again near the end for the service
' charge and payment rows. Every other figure comes from its own query run through the shared goFC
' object. Each figure goes into column 1 of a single sheet, beside an English label in column 0.
' Option Compare Text makes the VB string tests on table types ("FL", "OU", "RO")
' case-insensitive.
Option Compare Text

Imports C1.C1Excel

Partial Public Class fmMain
    Inherits System.Windows.Forms.Form

#Region "XL Open"

    ''' <summary>
    ''' psOPDate goes through goFC.QuotDate into every query and through bmBase.CVDate for the sheet
    ''' header, so it must be a date string both helpers accept. The method works on the class-level
    ''' vSQL, goFC and C1XLBook1 and returns nothing; its outcome is reported only through writeFG
    ''' messages and the log.
    ''' </summary>
    Private Sub GenDE2_XLS(psOPDate As String)
        ' Any runtime error jumps to L6, which records it through bmBase.ErrorSave and leaves the
        ' method. An error before Save therefore leaves no DE2.xls at all, because the old file is
        ' deleted just below.
        On Error GoTo L6
        bmBase.WriteLog("GenDE2 begin work ")

        Dim sMsg As String = ""
        Dim sTmp As String = ""
        ' The file name is fixed, so each run overwrites the previous day's report in the same
        ' folder.
        Dim sFileName As String = App.Path & "\DE2.xls"

        ' The old file is deleted first so that the existence test after Save reflects only this
        ' run. If the file were kept, a failed Save would still be reported as success.
        If bmBase.FileExists(sFileName) Then
            System.IO.File.Delete(sFileName)
        End If

        '取得業績資料
        vSQL = ""
        ' The aggregates are taken only over checks with a non-empty BillTime. Row 13 (Total
        ' Sales), row 31 (service charge) and rows 41 to 44 (payments) are read from this single
        ' row.
        vSQL += "SELECT "
        vSQL += "     Sum(CustTotal) as CheckCustTotal"
        vSQL += "   , Sum(OrderAmt) as CheckOrderAmt"
        vSQL += "   , Sum(Service) as ServiceAmt"
        vSQL += "   , Sum(Discount) as DiscountAmt"
        vSQL += "   , Sum(DeductAmt) as DeductAmt"
        vSQL += "   , Sum(CashAmt) as SumCashAmt "
        vSQL += "   , Sum(PayAmt1) as SumPayAmt1 "
        vSQL += "   , Sum(PayAmt2) as SumPayAmt2 "
        vSQL += "   , Sum(PayAmt3) as SumPayAmt3 "
        vSQL += "   , Sum(PayAmt4) as SumPayAmt4 "
        vSQL += "   , Sum(Tax) as TaxAmt"
        vSQL += "   , Sum(CheckAmt) as CheckAmt"
        vSQL += "   , Count(*) as CheckCnt"
        vSQL += " From OCHECK"
        vSQL += " Where OPDate = " & goFC.QuotDate(psOPDate)
        vSQL += "   AND BillTime <> '' "

        ' oRS must not be reassigned later in the method. Its ServiceAmt is used for Gross sales
        ' and the service charge row, and its payment sums fill the last block of the sheet. All
        ' later queries use oFC and oTbl instead.
        Dim oRS As FitsRS = goFC.Execute(vSQL)

        ' If no closed check matched, the message is written and the method returns before the
        ' workbook is touched.
        If oRS.EOF OrElse bmBase.ValFS(oRS.Item("CheckCnt") & "") = 0 Then
            sMsg = _T("沒有當日交易資料", "") + ":" + psOPDate
            writeFG(_T("GenDE2_XLS", ""), sMsg)
            Exit Sub
        End If

        Dim iRow As Integer = 0
        Dim ixlStyle As C1.C1Excel.XLStyle

        ' The first sheet is removed and a new one appended. Sheets(0) is the new sheet only if
        ' the book held exactly one sheet before RemoveAt, so the book must arrive in that state.
        C1XLBook1.Sheets.RemoveAt(0)
        C1XLBook1.Sheets.Add("Closing Report")
        Dim vSheet As XLSheet = C1XLBook1.Sheets(0)

        ' One yellow style object is shared by every highlighted value cell. Changing its
        ' properties later would recolor all of them at once.
        ixlStyle = New XLStyle(C1XLBook1)
        ixlStyle.BackColor = System.Drawing.Color.Yellow

        With vSheet

            .Item(0, 0).Value = "Sample Kitchen Closing Report"
            ' XLCellRange takes row from, row to, column from, column to. The title is therefore
            ' merged across row 0, columns 0 to 6, while the chef name on row 1 is merged only
            ' across columns 1 to 6, leaving the label in column 0.
            Dim r As XLCellRange = New XLCellRange(0, 0, 0, 6)
            .MergedCells.Add(r)

            .Item(1, 0).Value = "RESIDENT CHEF:"
            .Item(1, 1).Value = "Chef Alex Sample"
            r = New XLCellRange(1, 1, 1, 6)
            .MergedCells.Add(r)


            .Item(3, 0).Value = "DAILY REVENUE SNAPSHOT "
            r = New XLCellRange(3, 3, 0, 6)
            .MergedCells.Add(r)

            ' The header date is re-formatted through CVDate and FormatFS, so the sheet shows
            ' yyyy/MM/dd whatever form psOPDate arrived in.
            .Item(4, 0).Value = "日期:" + bmBase.FormatFS(bmBase.CVDate(psOPDate), "yyyy/MM/dd")
            r = New XLCellRange(4, 4, 0, 6)
            .MergedCells.Add(r)

            Dim dTotalAmount As Decimal

            ' Total Sales is the plain sum of CheckAmt over the day's billed checks. Net sales and
            ' VAT are later derived from it alone.
            dTotalAmount = bmBase.ValFS(oRS.Item("CheckAmt") & "")

            Dim dServiceAmt As Decimal
            Dim dDiscAmt As Decimal

            '先拆secrvice , commp 的 , commp & disc 先不在這個版面顯示,已經反映 0727
            '(service 要) 
            '增加算法  0727                        
            'select sum(amt) from orderi 
            '    where opdate = "2015-09-04"
            '    AND price > 0 
            '    and amt < 0
            'select sum(price * qty ) from orderi where opdate = "2015-07-23" and amt = 0
            'select sum(amt * -1) from orderi where opdate = "2015-07-23" and refkptype <> ''

            goFC.SQL = "SELECT Sum(i.Amt) as SumAmt "
            ' With a WHERE test on c columns, this LEFT JOIN behaves like an inner join. Order
            ' lines with no matching check, or whose check is unbilled or on another date, drop
            ' out.
            goFC.SQL += "  FROM ORDERI i Left Join Ocheck c "
            goFC.SQL += "    on i.RefCheckNo = c.CheckNo"
            goFC.SQL += " Where c.OPDate = " + goFC.QuotDate(psOPDate)
            goFC.SQL += "   AND c.BillTime <> '' "
            goFC.SQL += "   AND ( i.RefKPType is NULL or i.RefKPType <> 'NI' )"
            goFC.SQL += "   AND (i.itemtype is NULL or i.ItemType <> 'NI' ) "
            goFC.SQL += "   AND i.Price >= 0 "


            Dim oFC As FitsRS = goFC.Execute
            ' dDiscAmt feeds the Gross sales row despite its name. It is the sum of
            ' non-negative-price item amounts, excluding 'NI' lines and keeping NULL types, plus
            ' the checks' service total. For example, items 800 + 200 and service 100 give 1100.
            dDiscAmt = bmBase.ValFS(oFC.Item("sumAmt") & "") + bmBase.ValFS(oRS.Item("ServiceAmt") & "")

            ' dServiceAmt feeds the Comps & Discounts row despite its name. It starts from the
            ' checks' DiscountAmt and then adds the two kinds of comp found below.
            dServiceAmt = bmBase.ValFS(oRS.Item("DiscountAmt") & "")
            ' Lines sold at a positive price but charged zero are valued at list price, so qty 2
            ' at price 300 with amt 0 adds 600. This query filters ORDERI by its own opdate and
            ' does not join to billed checks.
            goFC.SQL = "select sum(qty * price ) as sumAmt from orderi " + _
              "  where opdate  = " + goFC.QuotDate(psOPDate) + _
              "    and price > 0 and amt = 0 "
            oFC = goFC.Execute()

            dServiceAmt = dServiceAmt + bmBase.ValFS(oFC.Item("SumAmt") & "")

            ' Negative-price lines with any RefKPType have their amt flipped positive, so an amt
            ' of -150 adds 150 to comps.
            goFC.SQL = "select sum( amt * -1 ) as sumAmt from orderi " + _
              "  where opdate  = " + goFC.QuotDate(psOPDate) + _
              "    and price < 0 and refkptype <> ''  "
            oFC = goFC.Execute()

            dServiceAmt = dServiceAmt + bmBase.ValFS(oFC.Item("SumAmt") & "")


            .Item(5, 1).Value = "Actual"
            .Item(5, 3).Value = "Target"
            .Item(5, 5).Value = "Variance"
            .Item(5, 6).Value = "% dif"

            .Item(6, 0).Value = "Gross sales"
            .Item(6, 1).Value = dDiscAmt
            .Item(6, 1).Style = ixlStyle


            Dim iCoverCount As Integer

            ' Bar cover count sums ORDERH.CustTotal for the day's non-deleted checks seated at
            ' tables whose TBLINFO type is 'OU'. A check on a table missing from TBLINFO is not
            ' counted.
            goFC.SQL = "select sum(custTotal) as sumCust from orderh " + _
              "   where opdate = " + goFC.QuotDate(psOPDate) + _
              "   and checkno in ( " + _
              "  select distinct checkno from ocheck " + _
              "   where opdate =  " + goFC.QuotDate(psOPDate) + _
              "     and delmark <> 'X' " + _
              " ) " + _
              "   and tblname in  ( " + _
              "  select distinct tblname from tblinfo where tbltype = 'OU' ) "
            oFC = goFC.Execute()

            iCoverCount = bmBase.ValFS(oFC.Item("sumCust") & "")

            .Item(7, 0).Value = "Cover Count (Bar)"
            .Item(7, 1).Value = iCoverCount
            .Item(7, 1).Style = ixlStyle


            Dim iTotalCustCnt As Integer

            ' Cover counts per shift come straight from OCHECK.CustTotal with delmark not 'X'.
            ' Shift '1' is written as Lunch, '2' as Afternoon and '3' as Dinner. The same
            ' iTotalCustCnt is refilled for each shift after its cell is written.
            goFC.SQL = "Select sum(CustTotal) as sumCust from ocheck " + _
              "   where opdate = " + goFC.QuotDate(psOPDate) + _
              "    and delmark <> 'X' " + _
              "    and shiftid = '1' "
            oFC = goFC.Execute()

            iTotalCustCnt = bmBase.ValFS(oFC.Item("sumCust") & "")

            .Item(8, 0).Value = "Cover Count (Lunch)"
            .Item(8, 1).Value = iTotalCustCnt
            .Item(8, 1).Style = ixlStyle

            goFC.SQL = "Select sum(CustTotal) as sumCust from ocheck " + _
              "   where opdate = " + goFC.QuotDate(psOPDate) + _
              "    and delmark <> 'X' " + _
              "    and shiftid = '2' "
            oFC = goFC.Execute()

            iTotalCustCnt = bmBase.ValFS(oFC.Item("sumCust") & "")

            .Item(9, 0).Value = "Cover Count (Afternoon)"
            .Item(9, 1).Value = iTotalCustCnt
            .Item(9, 1).Style = ixlStyle

            goFC.SQL = "Select sum(CustTotal) as sumCust from ocheck " + _
              "   where opdate = " + goFC.QuotDate(psOPDate) + _
              "    and delmark <> 'X' " + _
              "    and shiftid = '3' "
            oFC = goFC.Execute()

            iTotalCustCnt = bmBase.ValFS(oFC.Item("sumCust") & "")

            .Item(10, 0).Value = "Cover Count (Dinner)"
            .Item(10, 1).Value = iTotalCustCnt
            .Item(10, 1).Style = ixlStyle

            ' The Event row carries a label only; no value is computed for it.
            .Item(11, 0).Value = "Cover Count (Event)"

            .Item(12, 0).Value = "Comps & Discounts"
            .Item(12, 1).Value = dServiceAmt

            .Item(13, 0).Value = "Total Sales"
            .Item(13, 1).Value = dTotalAmount
            .Item(13, 1).Style = ixlStyle

            ' Total Sales is treated as VAT-inclusive at 5% and rounded half up to a whole amount.
            ' For example, 10500 gives 10000, and 1000 gives Int(952.38 + 0.5) = 952.
            Dim dntAmt As Decimal = Int(CDbl(dTotalAmount) / 1.05 + 0.5)

            .Item(15, 0).Value = "Net Sales"
            .Item(15, 1).Value = dntAmt
            .Item(15, 1).Style = ixlStyle

            .Item(14, 0).Value = "5% Value Added Tax"
            ' VAT is taken as the difference rather than computed separately, so Net + VAT always
            ' equals Total. With 1000 the VAT is 1000 - 952 = 48.
            .Item(14, 1).Value = dTotalAmount - dntAmt
            .Item(14, 1).Style = ixlStyle


            .Item(17, 0).Value = "Revenue center sales"

            Dim sCheckNo As String
            Dim sTblName As String
            Dim sTblType As String
            Dim oTbl As FitsRS

            'Sales from Restaurant Summary
            Dim dServiceAmt1 As Decimal = 0

            ' Each revenue-center block below follows the same pattern. For every OCHECK row of
            ' the date (and shift, where given), it finds the check's table through ORDERH, then
            ' that table's type through TBLINFO. If the type matches, it adds the check's Service
            ' plus the sum of its non-negative-price item amounts. These selects have no BillTime
            ' or delmark filter.
            goFC.SQL = "Select checkno  , Service from ocheck " +
                            " where opdate = " + goFC.QuotDate(psOPDate) +
                            "   and shiftid = '1' "

            oFC = goFC.Execute()

            Do While Not oFC.EOF

                sCheckNo = oFC.Item("CheckNo") & ""
                ' dServiceAmt is reused here as per-check scratch. This is only harmless because
                ' the comps value was already written to row 12 above.
                dServiceAmt = bmBase.ValFS(oFC.Item("Service") & "")

                ' Only the first ORDERH row for the check is read. A check with no header, or
                ' whose table has no TBLINFO row, is skipped entirely and adds nothing.
                goFC.SQL = "Select tblname from orderh where checkno = " + bmBase.QuotStr(sCheckNo, False)
                oTbl = goFC.Execute
                If oTbl.EOF Then
                    GoTo nextRecord
                End If
                sTblName = oTbl.Item("tblname") & ""

                goFC.SQL = "select tbltype from tblinfo where tblname = " + bmBase.QuotStr(sTblName, False)
                oTbl = goFC.Execute
                If oTbl.EOF Then
                    GoTo nextRecord
                End If

                sTblType = oTbl.Item("TblType") & ""

                ' Under Option Compare Text, "fl" or "Fl" would also match here.
                If sTblType = "FL" Then
                    dServiceAmt1 = dServiceAmt1 + dServiceAmt

                    '加FOOD
                    goFC.SQL = " select sum(amt) as sumAmt from orderi " +
                                " where refcheckno = " + bmBase.QuotStr(sCheckNo, False) +
                                "    and price >= 0 "
                    oTbl = goFC.Execute

                    ' If this sum query returns no row, the check's Service has already been added
                    ' above, so only the item part is lost for that check.
                    If oTbl.EOF Then
                        GoTo nextRecord
                    End If
                    dServiceAmt1 = dServiceAmt1 + bmBase.ValFS(oTbl.Item("SumAmt") & "")
                End If

nextRecord:
                oFC.MoveNext()
            Loop

            ' The block's total must be written to its cell before the next block starts. The next
            ' block reuses dServiceAmt1 as its own per-check scratch and overwrites it.
            .Item(18, 0).Value = "Dining Room(Lunch)"
            .Item(18, 1).Value = dServiceAmt1
            .Item(18, 1).Style = ixlStyle


            Dim sCheckNo1 As String
            Dim sTblName1 As String
            Dim sTblType1 As String

            ' Dinner uses shift '3' with the same 'FL' table type, accumulating into dServiceAmt2
            ' while using dServiceAmt1 as scratch.
            goFC.SQL = "Select checkno  , Service from ocheck " +
                            " where opdate = " + goFC.QuotDate(psOPDate) +
                            "   and shiftid = '3' "

            oFC = goFC.Execute()
            Dim dServiceAmt2 As Decimal = 0

            Do While Not oFC.EOF

                sCheckNo1 = oFC.Item("CheckNo") & ""
                dServiceAmt1 = bmBase.ValFS(oFC.Item("Service") & "")

                goFC.SQL = "Select tblname from orderh where checkno = " + bmBase.QuotStr(sCheckNo1, False)
                oTbl = goFC.Execute
                If oTbl.EOF Then
                    GoTo nextRecord1
                End If
                sTblName1 = oTbl.Item("tblname") & ""

                goFC.SQL = "select tbltype from tblinfo where tblname = " + bmBase.QuotStr(sTblName1, False)
                oTbl = goFC.Execute
                If oTbl.EOF Then
                    GoTo nextRecord1
                End If

                sTblType1 = oTbl.Item("TblType") & ""

                If sTblType1 = "FL" Then
                    dServiceAmt2 = dServiceAmt2 + dServiceAmt1

                    '加FOOD
                    goFC.SQL = " select sum(amt) as sumAmt from orderi " +
                                " where refcheckno = " + bmBase.QuotStr(sCheckNo1, False) +
                                "    and price >= 0 "
                    oTbl = goFC.Execute

                    If oTbl.EOF Then
                        GoTo nextRecord1
                    End If
                    dServiceAmt2 = dServiceAmt2 + bmBase.ValFS(oTbl.Item("SumAmt") & "")
                End If

nextRecord1:
                oFC.MoveNext()
            Loop

            .Item(19, 0).Value = "Dining Room(Dinner)"
            .Item(19, 1).Value = dServiceAmt2
            .Item(19, 1).Style = ixlStyle



            Dim sCheckNo2 As String

            ' The afternoon block has no table lookup. Every shift '2' check contributes its
            ' Service plus its non-negative-price item amounts, whatever table it sat at.
            goFC.SQL = "Select checkno  , Service from ocheck " +
                            " where opdate = " + goFC.QuotDate(psOPDate) +
                            "   and shiftid = '2' "

            oFC = goFC.Execute()
            Dim dServiceAmt3 As Decimal = 0

            Do While Not oFC.EOF

                sCheckNo2 = oFC.Item("CheckNo") & ""
                ' dServiceAmt2 becomes scratch here, after the dinner total was already placed in
                ' row 19.
                dServiceAmt2 = bmBase.ValFS(oFC.Item("Service") & "")

                dServiceAmt3 = dServiceAmt3 + dServiceAmt2


                '加FOOD
                goFC.SQL = " select sum(amt) as sumAmt from orderi " +
                            " where refcheckno = " + bmBase.QuotStr(sCheckNo2, False) +
                            "    and price >= 0 "
                oTbl = goFC.Execute

                If Not oTbl.EOF Then
                    dServiceAmt3 = dServiceAmt3 + bmBase.ValFS(oTbl.Item("SumAmt") & "")
                End If

                oFC.MoveNext()
            Loop

            .Item(21, 0).Value = "Afternoon(Tea下午茶收入))"
            .Item(21, 1).Value = dServiceAmt3
            .Item(21, 1).Style = ixlStyle

            Dim sCheckNo3 As String
            Dim sTblName3 As String
            Dim sTblType3 As String

            ' No shift filter here: checks from every shift on 'OU' tables are summed, the same
            ' table type used for the bar cover count.
            goFC.SQL = "Select checkno  , Service from ocheck " +
                            " where opdate = " + goFC.QuotDate(psOPDate)

            oFC = goFC.Execute()
            Dim dServiceAmt4 As Decimal = 0

            Do While Not oFC.EOF

                sCheckNo3 = oFC.Item("CheckNo") & ""
                dServiceAmt3 = bmBase.ValFS(oFC.Item("Service") & "")

                goFC.SQL = "Select tblname from orderh where checkno = " + bmBase.QuotStr(sCheckNo3, False)
                oTbl = goFC.Execute
                If oTbl.EOF Then
                    GoTo nextRecord3
                End If
                sTblName3 = oTbl.Item("tblname") & ""

                goFC.SQL = "select tbltype from tblinfo where tblname = " + bmBase.QuotStr(sTblName3, False)
                oTbl = goFC.Execute
                If oTbl.EOF Then
                    GoTo nextRecord3
                End If

                sTblType3 = oTbl.Item("TblType") & ""

                '現寫死Outdoor
                If sTblType3 = "OU" Then
                    dServiceAmt4 = dServiceAmt4 + dServiceAmt3

                    '加FOOD
                    goFC.SQL = " select sum(amt) as sumAmt from orderi " +
                                " where refcheckno = " + bmBase.QuotStr(sCheckNo3, False) +
                                "    and price >= 0 "
                    oTbl = goFC.Execute

                    If Not oTbl.EOF Then
                        dServiceAmt4 = dServiceAmt4 + bmBase.ValFS(oTbl.Item("SumAmt") & "")
                    End If
                End If

nextRecord3:
                oFC.MoveNext()
            Loop

            ' Row 20 is left empty, so the afternoon and rooftop rows sit apart from the two
            ' dining-room rows.
            .Item(22, 0).Value = "Rooftop(bar)"
            .Item(22, 1).Value = dServiceAmt4
            .Item(22, 1).Style = ixlStyle


            Dim sCheckNo4 As String
            Dim sTblName4 As String
            Dim sTblType4 As String

            ' Private dining uses table type 'RO'. This block takes shift '1' into row 23, and the
            ' next takes shift '3' into row 24, mirroring the dining-room pair.
            goFC.SQL = "Select checkno  , Service from ocheck " +
                            " where opdate = " + goFC.QuotDate(psOPDate) +
                            "   and shiftid = '1' "

            oFC = goFC.Execute()
            Dim dServiceAmt5 As Decimal = 0

            Do While Not oFC.EOF

                sCheckNo4 = oFC.Item("CheckNo") & ""
                ' dServiceAmt4 becomes scratch only after the rooftop total was written to row 22.
                dServiceAmt4 = bmBase.ValFS(oFC.Item("Service") & "")

                goFC.SQL = "Select tblname from orderh where checkno = " + bmBase.QuotStr(sCheckNo4, False)
                oTbl = goFC.Execute
                If oTbl.EOF Then
                    GoTo nextRecord4
                End If
                sTblName4 = oTbl.Item("tblname") & ""

                goFC.SQL = "select tbltype from tblinfo where tblname = " + bmBase.QuotStr(sTblName4, False)
                oTbl = goFC.Execute
                If oTbl.EOF Then
                    GoTo nextRecord4
                End If

                sTblType4 = oTbl.Item("TblType") & ""

                If sTblType4 = "RO" Then

                    dServiceAmt5 = dServiceAmt5 + dServiceAmt4


                    '加FOOD
                    goFC.SQL = " select sum(amt) as sumAmt from orderi " +
                                " where refcheckno = " + bmBase.QuotStr(sCheckNo4, False) +
                                "    and price >= 0 "
                    oTbl = goFC.Execute

                    If Not oTbl.EOF Then
                        dServiceAmt5 = dServiceAmt5 + bmBase.ValFS(oTbl.Item("SumAmt") & "")
                    End If
                End If

nextRecord4:
                oFC.MoveNext()
            Loop

            .Item(23, 0).Value = "Private Dining Room(Lunch)"
            .Item(23, 1).Value = dServiceAmt5
            .Item(23, 1).Style = ixlStyle


            Dim sCheckNo5 As String
            Dim sTblName5 As String
            Dim sTblType5 As String

            goFC.SQL = "Select checkno  , Service from ocheck " +
                            " where opdate = " + goFC.QuotDate(psOPDate) +
                            "   and shiftid = '3' "

            oFC = goFC.Execute()
            Dim dServiceAmt6 As Decimal = 0

            Do While Not oFC.EOF

                sCheckNo5 = oFC.Item("CheckNo") & ""
                ' dServiceAmt5 becomes scratch only after the lunch private-dining total was
                ' written to row 23.
                dServiceAmt5 = bmBase.ValFS(oFC.Item("Service") & "")

                goFC.SQL = "Select tblname from orderh where checkno = " + bmBase.QuotStr(sCheckNo5, False)
                oTbl = goFC.Execute
                If oTbl.EOF Then
                    GoTo nextRecord5
                End If
                sTblName5 = oTbl.Item("tblname") & ""

                goFC.SQL = "select tbltype from tblinfo where tblname = " + bmBase.QuotStr(sTblName5, False)
                oTbl = goFC.Execute
                If oTbl.EOF Then
                    GoTo nextRecord5
                End If

                sTblType5 = oTbl.Item("TblType") & ""

                If sTblType5 = "RO" Then
                    dServiceAmt6 = dServiceAmt6 + dServiceAmt5

                    '加FOOD
                    goFC.SQL = " select sum(amt) as sumAmt from orderi " +
                                " where refcheckno = " + bmBase.QuotStr(sCheckNo5, False) +
                                "    and price >= 0 "
                    oTbl = goFC.Execute

                    If Not oTbl.EOF Then
                        dServiceAmt6 = dServiceAmt6 + bmBase.ValFS(oTbl.Item("SumAmt") & "")

                    End If
                End If

nextRecord5:
                oFC.MoveNext()
            Loop

            .Item(24, 0).Value = "Private Dining Room(Dinner)"
            .Item(24, 1).Value = dServiceAmt6
            .Item(24, 1).Style = ixlStyle


            Dim dFoodAmt As Decimal
            dFoodAmt = 0

            .Item(26, 0).Value = "Category sales (Including comp)"

            ' The category queries differ from the Gross sales query by testing ItemType <> 'NI'
            ' without an IS NULL branch. In SQL a NULL ItemType fails that test, so such lines are
            ' left out of every category row.
            goFC.SQL = "SELECT  Sum(i.Qty) as SumQty" +
                       ", Sum(i.Amt) as SumAmt " +
                       "  FROM ORDERI i Left Join Ocheck c " +
                       "    on i.RefCheckNo = c.CheckNo" +
                       " Where c.OPDate = " + goFC.QuotDate(psOPDate) +
                       "   AND c.BillTime <> '' " +
                       "   AND ( i.RefKPType is NULL or i.RefKPType <> 'NI' )" +
                       "   AND i.ItemType <> 'NI' " +
                       "   AND i.Price >= 0 " +
                       "   AND i.refkptype = 'K' "

            oFC = goFC.Execute()

            ' dFoodAmt is reused for each category and wine row. Each value is written to its cell
            ' right after its query, before the next query overwrites it.
            dFoodAmt = bmBase.ValFS(oFC.Item("SumAmt") & "")
            .Item(27, 0).Value = "Food"
            .Item(27, 1).Value = dFoodAmt
            .Item(27, 1).Style = ixlStyle

            ' LIKE 'T%' takes every RefKPType starting with T. The Wine row therefore includes the
            ' T, T1, T2 and T3 amounts shown separately below, plus any other T-prefixed type.
            goFC.SQL = "SELECT  Sum(i.Qty) as SumQty" + _
                      ", Sum(i.Amt) as SumAmt " + _
                      "  FROM ORDERI i Left Join Ocheck c " + _
                      "    on i.RefCheckNo = c.CheckNo" + _
                      " Where c.OPDate = " + goFC.QuotDate(psOPDate) + _
                      "   AND c.BillTime <> '' " + _
                      "   AND ( i.RefKPType is NULL or i.RefKPType <> 'NI' )" + _
                      "   AND i.ItemType <> 'NI' " + _
                      "   AND i.Price >= 0 " + _
                      "   AND i.refkptype like 'T%' "

            oFC = goFC.Execute()

            dFoodAmt = bmBase.ValFS(oFC.Item("SumAmt") & "")
            .Item(28, 0).Value = "Wine"
            .Item(28, 1).Value = dFoodAmt
            .Item(28, 1).Style = ixlStyle

            goFC.SQL = "SELECT  Sum(i.Qty) as SumQty" + _
                      ", Sum(i.Amt) as SumAmt " + _
                      "  FROM ORDERI i Left Join Ocheck c " + _
                      "    on i.RefCheckNo = c.CheckNo" + _
                      " Where c.OPDate = " + goFC.QuotDate(psOPDate) + _
                      "   AND c.BillTime <> '' " + _
                      "   AND ( i.RefKPType is NULL or i.RefKPType <> 'NI' )" + _
                      "   AND i.ItemType <> 'NI' " + _
                      "   AND i.Price >= 0 " + _
                      "   AND i.refkptype like 'B%' "

            oFC = goFC.Execute()

            dFoodAmt = bmBase.ValFS(oFC.Item("SumAmt") & "")
            ' 'B%' likewise takes every type starting with B, while Food and Other match 'K' and
            ' 'H' exactly.
            .Item(29, 0).Value = "Liquor & beverage"
            .Item(29, 1).Value = dFoodAmt
            .Item(29, 1).Style = ixlStyle

            goFC.SQL = "SELECT  Sum(i.Qty) as SumQty" + _
                      ", Sum(i.Amt) as SumAmt " + _
                      "  FROM ORDERI i Left Join Ocheck c " + _
                      "    on i.RefCheckNo = c.CheckNo" + _
                      " Where c.OPDate = " + goFC.QuotDate(psOPDate) + _
                      "   AND c.BillTime <> '' " + _
                      "   AND ( i.RefKPType is NULL or i.RefKPType <> 'NI' )" + _
                      "   AND i.ItemType <> 'NI' " + _
                      "   AND i.Price >= 0 " + _
                      "   AND i.refkptype = 'H' "

            oFC = goFC.Execute()

            dFoodAmt = bmBase.ValFS(oFC.Item("SumAmt") & "")
            .Item(30, 0).Value = "Other"
            .Item(30, 1).Value = dFoodAmt
            .Item(30, 1).Style = ixlStyle

            .Item(31, 0).Value = "Optional Service Charge"
            ' The service charge comes from the first OCHECK aggregate, the same ServiceAmt that
            ' was added into Gross sales.
            .Item(31, 1).Value = bmBase.ValFS(oRS.Item("ServiceAmt") & "")
            .Item(31, 1).Style = ixlStyle

            .Item(33, 0).Value = "Wine Sales (Including Comp.)"

            ' This and the next three wine queries match RefKPType exactly ('T', 'T1', 'T2',
            ' 'T3'). Their sum can be less than the Wine row when other T-prefixed types exist.
            goFC.SQL = "SELECT  Sum(i.Qty) as SumQty" + _
                       ", Sum(i.Amt) as SumAmt " + _
                       "  FROM ORDERI i Left Join Ocheck c " + _
                       "    on i.RefCheckNo = c.CheckNo" + _
                       " Where c.OPDate = " + goFC.QuotDate(psOPDate) + _
                       "   AND c.BillTime <> '' " + _
                       "   AND ( i.RefKPType is NULL or i.RefKPType <> 'NI' )" + _
                       "   AND i.ItemType <> 'NI' " + _
                       "   AND i.Price >= 0 " + _
                       "   AND i.refkptype = 'T' "

            oFC = goFC.Execute()

            dFoodAmt = bmBase.ValFS(oFC.Item("SumAmt") & "")
            .Item(34, 0).Value = "Bottle sales"
            .Item(34, 1).Value = dFoodAmt
            .Item(34, 1).Style = ixlStyle

            goFC.SQL = "SELECT  Sum(i.Qty) as SumQty" + _
                      ", Sum(i.Amt) as SumAmt " + _
                      "  FROM ORDERI i Left Join Ocheck c " + _
                      "    on i.RefCheckNo = c.CheckNo" + _
                      " Where c.OPDate = " + goFC.QuotDate(psOPDate) + _
                      "   AND c.BillTime <> '' " + _
                      "   AND ( i.RefKPType is NULL or i.RefKPType <> 'NI' )" + _
                      "   AND i.ItemType <> 'NI' " + _
                      "   AND i.Price >= 0 " + _
                      "   AND i.refkptype = 'T1' "

            oFC = goFC.Execute()

            dFoodAmt = bmBase.ValFS(oFC.Item("SumAmt") & "")
            .Item(35, 0).Value = "Wine pairing"
            .Item(35, 1).Value = dFoodAmt
            .Item(35, 1).Style = ixlStyle

            goFC.SQL = "SELECT  Sum(i.Qty) as SumQty" + _
                      ", Sum(i.Amt) as SumAmt " + _
                      "  FROM ORDERI i Left Join Ocheck c " + _
                      "    on i.RefCheckNo = c.CheckNo" + _
                      " Where c.OPDate = " + goFC.QuotDate(psOPDate) + _
                      "   AND c.BillTime <> '' " + _
                      "   AND ( i.RefKPType is NULL or i.RefKPType <> 'NI' )" + _
                      "   AND i.ItemType <> 'NI' " + _
                      "   AND i.Price >= 0 " + _
                      "   AND i.refkptype = 'T2' "

            oFC = goFC.Execute()

            dFoodAmt = bmBase.ValFS(oFC.Item("SumAmt") & "")
            .Item(36, 0).Value = "Corkage"
            .Item(36, 1).Value = dFoodAmt
            .Item(36, 1).Style = ixlStyle

            goFC.SQL = "SELECT  Sum(i.Qty) as SumQty" + _
                      ", Sum(i.Amt) as SumAmt " + _
                      "  FROM ORDERI i Left Join Ocheck c " + _
                      "    on i.RefCheckNo = c.CheckNo" + _
                      " Where c.OPDate = " + goFC.QuotDate(psOPDate) + _
                      "   AND c.BillTime <> '' " + _
                      "   AND ( i.RefKPType is NULL or i.RefKPType <> 'NI' )" + _
                      "   AND i.ItemType <> 'NI' " + _
                      "   AND i.Price >= 0 " + _
                      "   AND i.refkptype = 'T3' "

            oFC = goFC.Execute()

            dFoodAmt = bmBase.ValFS(oFC.Item("SumAmt") & "")
            .Item(37, 0).Value = "Glass sales"
            .Item(37, 1).Value = dFoodAmt
            .Item(37, 1).Style = ixlStyle

            .Item(40, 0).Value = "Payment method"

            ' Payment rows map the check columns as follows: PayAmt2 to Breeze point, PayAmt1 to
            ' credit card, CashAmt to cash and PayAmt3 to coupons, all taken from the oRS totals.
            .Item(41, 0).Value = "Breeze point"         '微風
            .Item(41, 1).Value = bmBase.ValFS(oRS.Item("SumPayAmt2") & "")
            .Item(41, 1).Style = ixlStyle

            .Item(42, 0).Value = "Credit card"          '信用卡
            .Item(42, 1).Value = bmBase.ValFS(oRS.Item("SumPayAmt1") & "")
            .Item(42, 1).Style = ixlStyle

            .Item(43, 0).Value = "Cash"
            .Item(43, 1).Value = bmBase.ValFS(oRS.Item("SumCashAmt") & "")
            .Item(43, 1).Style = ixlStyle

            .Item(44, 0).Value = "Coupons"
            .Item(44, 1).Value = bmBase.ValFS(oRS.Item("SumPayAmt3") & "")
            .Item(44, 1).Style = ixlStyle

        End With

        ' Save writes the whole book to the fixed path. DoEvents lets the UI process pending
        ' messages before the file check.
        C1XLBook1.Save(sFileName)
        bmBase.DoEvents()

        ' Success is judged only by the file existing, which is meaningful because any earlier
        ' copy was deleted at the start.
        If Not bmBase.FileExists(sFileName) Then
            sMsg = bmBase._T("GenDE2_XLS報表產生失敗.", "")
            writeFG(bmBase._T("GenDE2_XLS", ""), sMsg)
        Else
            sMsg = bmBase._T("檔案轉換OK:" & sFileName, "")
            writeFG(bmBase._T("GenDE2_XLS", ""), sMsg)
        End If

' Common exit. Errors are ignored from here on, so nothing after this label can re-enter the
' handler.
L5:
        On Error Resume Next

        Exit Sub

' The handler logs the error under the method name and then routes through L5 to leave.
L6:
        bmBase.ErrorSave("GenDE2_XLS", "")
        GoTo L5
        Resume Next

    End Sub

#End Region

End Class
