' Saves a material stock-count grid into the MATRPT table and prints the saved count as a report.
' SaveMATRPT first deletes the stored rows for one count date and flag, then inserts one record
' per grid row inside a single transaction, so a stage is always rewritten as a whole. When the
' material-type box is filled, both the delete and the printed query are narrowed through a join
' to MatList on MatName. cmdPrint_Click passes the begin and count dates from the text boxes to
' one of two print routines. PrintMATRPT_S reads MATRPT back, looks up each material's price in
' MatList and builds a page with a running stock value.
Partial Public Class fmAP215
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
#End Region

    Private Function SaveMATRPT(pFG As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, pvBBDate As String, pvSCDate As String, Optional pvSCFlag As String = "")
        On Error GoTo ErrHand

        SaveMATRPT = False

        ' An empty type clears every row for this date and flag; otherwise only rows whose MatName
        ' maps to a MatList entry of the chosen type are deleted, so other types' counts for the
        ' same stage survive the resave.
        If txtMatType.Text = "" Then
            '刪除此階段匯總表 2
            vSQL = "DELETE FROM MATRPT"
            vSQL = vSQL & " WHERE SCDate = " & goFC.QuotDate(pvSCDate)
            vSQL = vSQL & "   And SCFlag = " & QuotStr(pvSCFlag, False)
        Else
            vSQL = "delete FROM MatRpt "
            vSQL = vSQL & " Where RNo in ("
            vSQL = vSQL & " Select r.RNo From MATRPT r inner Join Matlist m"
            vSQL = vSQL & "   On r.MatName = m.MatName"
            vSQL = vSQL & " Where r.SCDate = " & goFC.QuotDate(pvSCDate)
            vSQL = vSQL & "   and r.SCFlag = " & QuotStr(pvSCFlag, False)
            vSQL = vSQL & "   and m.MatType = " & QuotStr(txtMatType.Text, False)
            vSQL = vSQL & "  ) "
        End If
        ' The delete and the inserts are one transaction.
        goFC.BeginTrans()
        goFC.Execute(vSQL, 0)

        Dim mMATRPT As New MATRPT, vS As String

        Dim i
        ' Row 0 is never saved; rows 1 to Rows-1 each become one MATRPT record, and the same
        ' mMATRPT object is refilled and added for every row.
        For i = 1 To pFG.Rows - 1
            pFG.Row = i
            mMATRPT.SCDate = pvSCDate
            mMATRPT.SCFlag = pvSCFlag

            ' Grid columns are read by position: 0 stock number, 1 material name, 3 price, 4
            ' opening quantity, 5 to 9 in, transfer-in, transfer-out, scrap and sale quantities;
            ' the last three come from the named column constants.
            mMATRPT.Price = pFG(i, 3)
            mMATRPT.BBDate = pvBBDate

            mMATRPT.MatName = pFG(i, 1)
            mMATRPT.BBQty = pFG(i, 4)

            mMATRPT.InQty = pFG(i, 5)
            mMATRPT.SInQty = pFG(i, 6)
            mMATRPT.SOutQty = pFG(i, 7)
            mMATRPT.ScrapQty = pFG(i, 8)
            mMATRPT.SaleQty = pFG(i, 9)
            mMATRPT.SCQty = pFG(i, FGCOL_SCQty)
            mMATRPT.Remark = pFG(i, FGCOL_Remark)
            mMATRPT.AdjustQty = pFG(i, FGCOL_AdjustQty)
            mMATRPT.StkNo = pFG(i, 0)
            mMATRPT.StoreID = gStoreID

            ' A failed insert ends the loop and returns False, with the stored count as it was.
            If mMATRPT.AddNew(goFC) = False Then
                goFC.RollbackTrans()
                vS = _T("無法存檔", "")
                frmMsg.ShowMsg(vS, "", False)
                Exit Function
            End If
            ' Lets the form repaint and process input while a long grid is written.
            DoEvents()
        Next
        ' Puts the grid's current row back at the first data row after the loop moved it to the
        ' last.
        pFG.Row = 1
        goFC.CommitTrans()
        SaveMATRPT = True
' Both the normal path and ErrHand end here; On Error Resume Next keeps the rollback call from
' raising a second error.
ExitPoint:
        On Error Resume Next
        goFC.RollbackTrans()
        Exit Function
ErrHand:
        ErrorProc("SaveMATRPT")
        Resume ExitPoint
        Resume Next
    End Function
    Private Sub cmdPrint_Click(sender As Object, e As System.EventArgs) Handles cmdPrint.Click
        On Error GoTo ErrHand

        Dim vStr As String = ""
        Dim vStr2 As String = ""
        Dim vBBDate As Object
        Dim vSCDate As Object
        vSCDate = txtSCDate.Text
        vBBDate = txtBBDate.Text

        ' The checkbox picks the compact layout in PrintMATRPT_S; otherwise the full report
        ' routine is used with the same two dates.
        If chkTM88.Checked Then
            PrintMATRPT_S(vSCDate, vBBDate)
        Else
            PrintMATRPT(vSCDate, vBBDate)
        End If

ExitPoint:
        On Error Resume Next
        Exit Sub
ErrHand:
        ErrorProc("cmdPrint_Click")
        Resume ExitPoint
        Resume Next

    End Sub

    Sub PrintMATRPT_S(pvSCDate, pvBBDate)
        On Error GoTo ErrHand

        ' The printer name comes from the application's stored settings; an empty string is passed
        ' on when none was saved.
        Dim vPrinter As Object = GetSetting("AP7", "KP", "CPrinter", "")
        Dim tfrmVSPBlank As New frmVSPBlank
        tfrmVSPBlank.vsp.Device = vPrinter
        tfrmVSPBlank.fvHeader = _T("庫存盤點表", "")
        tfrmVSPBlank.fvProgID = "BK0215"

        tfrmVSPBlank.ResetPage(FGCOL_SCQty, "")

        Dim mRS As FitsRS, vRS As FitsRS


        Dim mBNum As Double

        Dim mRecQty, mScrapQty, mIssueQty, mSendQty, mOthQty, mSCQty, mSaleQty, mAdjustQty As Double
        Dim vStr1, vStr2, vStr As Object, mAmt As Double, mTotAmt As Double
        Dim mMatPrice As Double
        Dim mMatUnit As Object
        Dim mMatName As Object

        If txtMatType.Text = "" Then


            ' Rows flagged 'D' or with an empty flag are printed, whatever flag value the save
            ' used.
            vSQL = " SELECT  *  "
            vSQL = vSQL & " FROM MATRPT "
            vSQL = vSQL & " Where SCDate = " & goFC.QuotDate(pvSCDate)
            vSQL = vSQL & "   AND ( SCFlag = 'D' or SCFlag = '' ) "
            vSQL = vSQL & "  Order By RNo "
        Else
            vSQL = " SELECT r.*  "
            vSQL = vSQL & " FROM MATRPT r left Join Matlist m"
            vSQL = vSQL & "   On r.MatName = m.MatName"
            vSQL = vSQL & " Where r.SCDate = " & goFC.QuotDate(pvSCDate)
            vSQL = vSQL & "   AND ( r.SCFlag = 'D' or r.SCFlag = '' ) "
            vSQL = vSQL & "   and m.MatType = " & QuotStr(txtMatType.Text, False)
            vSQL = vSQL & "  Order By r.RNo "
        End If

        mRS = goFC.Execute(vSQL, 0)

        vStr = ""
        mTotAmt = 0

        With tfrmVSPBlank.vsp
            .StartDoc()

            ' In the table strings below, "|" separates cells and ";" ends a row.
            .TableSep = "|;"

            .CurrentY = .CurrentY + 200
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taJustMiddle
            .FontSize = 12
            .Paragraph = _T("庫存盤點表", "")
            tfrmVSPBlank.AddFGLine("庫存盤點表")
            .CurrentY = .CurrentY + 100
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taLeftTop
            .FontSize = 8
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taJustMiddle
            .Paragraph = _T(" 盤點期間: ", "") + pvBBDate & "-" & pvSCDate
            tfrmVSPBlank.AddFGLine(_T(" 盤點期間: ", "") + pvBBDate & "-" & pvSCDate)
            .CurrentY = .CurrentY + 200
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taJustMiddle

            ' Five columns: a left-aligned name and four right-aligned quantity columns, widths
            ' given per cell.
            vStr1 = "<1300|>550|>550|>650|>750;"
            vStr2 = _T("物料名稱|期初|入庫|銷/耗|庫存量;", "")
            vStr = vStr2
            .AddTable(vStr1, "", vStr, "", Color.Yellow, False)
            tfrmVSPBlank.AddFGLine(vStr)

            Do While Not mRS.EOF
                ' With the box checked, a material with zero sales and zero counted stock is left
                ' off the page and out of the total.
                If chkSkipIdleMat.Checked = True Then
                    If ValFS(mRS("SaleQty") & "") = 0 And _
                        ValFS(mRS("SCQty") & "") = 0 Then
                        GoTo NextRecord
                    End If
                End If
                vStr = ""


                ' Example: InQty 10 and SInQty 2 print 12 in the in column; SaleQty 3 and SOutQty
                ' 1 print 4 in the sales/used column.
                mRecQty = ValFS(mRS("InQty") & "")
                mSendQty = ValFS(mRS("SInQty") & "")
                mIssueQty = ValFS(mRS("SOutQty") & "")
                mScrapQty = ValFS(mRS("ScrapQty") & "")
                mSaleQty = ValFS(mRS("SaleQty") & "")
                '出現於入庫欄
                mBNum = mRecQty + mSendQty

                '出現於銷/耗欄
                mOthQty = mSaleQty + mIssueQty

                '出現於調正(-調正)
                mAdjustQty = ValFS(mRS("AdjustQty") & "")

                '盤点(=庫存量)
                mSCQty = ValFS(mRS("SCQty") & "")

                mMatPrice = 0

                mMatName = mRS("MatName") & ""

                ' One MatList query per report row supplies the price; a material missing from
                ' MatList keeps price 0 and adds nothing to the total.
                vSQL = "Select * From MatList Where MatName = " & QuotStr(mMatName, False)
                vRS = goFC.Execute(vSQL, 0)
                mMatUnit = ""
                If vRS.EOF = False Then
                    mMatPrice = ValFS(vRS("MatPrice") & "")
                    mMatUnit = vRS("MatUnit") & ""
                End If
                ' Example: price 12 × counted 5 adds 60 to the total.
                If mMatPrice > 0 Then
                    mAmt = mMatPrice * ValFS(mRS("SCQty") & "")
                    mTotAmt = mTotAmt + mAmt
                Else
                    mAmt = 0
                End If



                vStr = vStr & mRS("MatName")
                vStr = vStr & "|"
                vStr = vStr & ValFS((mRS("BBQty") & ""))
                vStr = vStr & "|"
                '入庫欄
                vStr = vStr & mBNum
                vStr = vStr & "|"
                ' Example: out 4 with scrap 2 prints "4/2"; with no scrap only "4" is printed.
                If mScrapQty <> 0 Then
                    '銷/耗欄,報廢
                    vStr = vStr & mOthQty
                    vStr = vStr & "/"
                    vStr = vStr & mScrapQty
                    vStr = vStr & "|"
                Else
                    vStr = vStr & mOthQty
                    vStr = vStr & "|"
                End If
                ' Example: counted 7 with adjustment -1 prints "7(-1)"; a zero adjustment prints
                ' just "7".
                If mAdjustQty <> 0 Then
                    '庫存量
                    vStr = vStr & mSCQty
                    vStr = vStr & "("
                    vStr = vStr & mAdjustQty
                    vStr = vStr & ");"
                Else
                    vStr = vStr & mSCQty
                    vStr = vStr & ";"
                End If
                .AddTable(vStr1, vStr2, vStr, Color.Yellow, "", True)
                ' Every line sent to the printer is also passed to AddFGLine, so the form holds
                ' the same rows as the printed page.
                tfrmVSPBlank.AddFGLine(vStr)
NextRecord:
                mRS.MoveNext()
            Loop
            .FontSize = 8
            .CurrentY = .CurrentY + 300
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taJustMiddle
            ' The total covers only rows printed with a positive price, formatted with the shared
            ' amount format.
            vStr = _T("庫存總金額: ", "") & FormatFS(mTotAmt, gAmtFmt)
            .Paragraph = vStr
            tfrmVSPBlank.AddFGLine(vStr)
            '計盤期間
            .Paragraph = _T("盤點期間:", "") + pvBBDate & "-" & pvSCDate
            tfrmVSPBlank.AddFGLine(_T("盤點期間:", "") + pvBBDate & "-" & pvSCDate)
            .EndDoc()
        End With
        ' The preview form is shown only after EndDoc has closed the document.
        tfrmVSPBlank.Show()

ExitPoint:
        On Error Resume Next
        Exit Sub
ErrHand:
        ErrorProc("fmBK0215_PrintMATRPT_S")
        Resume ExitPoint
        Resume Next
    End Sub

End Class
