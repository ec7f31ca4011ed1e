' Builds a stock-usage grid for a period from an opening date to a stock-check date, one row per
' material in MATLIST whose Remark does not start with "XX". Each row takes its opening quantity
' from the stock-check record dated the day before the opening date and sums the period's
' movements from MATIO. It adds the inbound quantities of bill-of-materials ingredients and
' restores any adjustment already saved for the same period. Sales are then filled in by
' CalcSaleQty. ConvMatUnitQty scales movement quantities when a material's Remark holds a
' conversion of the form "*...=factor".
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid.Classic

Partial Public Class fmAP215
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Column 10 is the second of the two cells that each row leaves empty. When MatRptHide is "Y",
    ''' its value is folded into the adjustment column.
    ''' </summary>
    Private Const FGCOL_SCQty As Integer = 10
    Private Const FGCOL_AdjustQty As Integer = 11
    ''' <summary>
    ''' Column 13 holds the running serial number, not a date, and is the column hidden after the
    ''' grid is filled.
    ''' </summary>
    Private Const FGCOL_FileDate As Integer = 13

    Private Sub cmdExec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExec.Click
        On Error GoTo ErrHand
        Dim bsMatRPTHide As Object
        Dim rsTmp As FitsRS
        Dim rsQry As FitsRS
        Dim vWrkDoc As String = ""
        Dim vMatLstDoc As String = ""
        Dim vMatRowDoc As Object
        Dim vSCDate, vBBDate, vMatName, vMatNo, vMatRemark, vMatUnit As Object
        Dim vMatPrice As Object
        Dim vMatAdjustQty As Object
        Dim vMatBBQty, vMatInQty, vMatSInQty, vMatSOutQty, vMatScrapQty, vMatSCQty As Object
        Dim vIngredient As Object
        Dim vIngName, vIngMatRptQty, vIngMatRptUnit As Object
        Dim vIngInQty As Object
        Dim vManual, sOpr As Object
        Dim vSerial As Object
        Dim vMatPackQty As Decimal
        Dim rsING As FitsRS

        vBBDate = txtBBDate.Text
        vSCDate = txtSCDate.Text

        ' The checks run in this order because an empty opening date is defaulted from the check
        ' date. That default must happen before the opening date is compared with the operating
        ' date and the check date.
        If vSCDate = "" Then
            vWrkDoc = _T("請指定檢查日期", "")
            MsgBox(vWrkDoc, MsgBoxStyle.Exclamation)
            GoTo ExitSub
        End If

        If vSCDate > gOPDate Then
            vWrkDoc = _T("指定盤點日期", "") & vbCrLf
            vWrkDoc = vWrkDoc & _T("不能大於營業日期", "") & vbCrLf
            vWrkDoc = vWrkDoc & _T("無法作業!", "")
            MsgBox(vWrkDoc, MsgBoxStyle.Exclamation)
            GoTo ExitSub
        End If

        ' On a first run there is no opening date, so the period collapses to the single check
        ' date. The formatted value is written back to the text box so later runs and the saved
        ' report see it.
        If vBBDate = "" Then
            vBBDate = vSCDate

            vBBDate = FormatFS(vBBDate, gCalendar)

            txtBBDate.Text = vBBDate

            vWrkDoc = _T("第一次執行本作業", "") & vbCrLf
            vWrkDoc = vWrkDoc & _T("系統指定期初日期:", "") & vBBDate
            MsgBox(vWrkDoc, MsgBoxStyle.Exclamation)
        End If

        If vBBDate > gOPDate Then
            vWrkDoc = _T("指定期初日期", "") & vbCrLf
            vWrkDoc = vWrkDoc & _T("大於營業日期", "") & vbCrLf
            vWrkDoc = vWrkDoc & _T("無法作業!", "")
            MsgBox(vWrkDoc, MsgBoxStyle.Exclamation)
            GoTo ExitSub
        End If

        If vBBDate > vSCDate Then
            vWrkDoc = _T("指定期初日期", "") & vbCrLf
            vWrkDoc = vWrkDoc & _T("大於盤點日期", "") & vbCrLf
            vWrkDoc = vWrkDoc & _T("無法作業!", "")
            MsgBox(vWrkDoc, MsgBoxStyle.Exclamation)
            GoTo ExitSub
        End If

        vWrkDoc = _T("計算當期用料, 請稍等...", "")
        DisplblMsg(lblMsg, vWrkDoc, 0)
        ' Hiding the button blocks a second click while DoEvents lets the message repaint. ExitSub
        ' always shows it again, including after errors.
        cmdExec.Visible = False
        Me.Cursor = Cursors.WaitCursor
        DoEvents()

        vSQL = "SELECT * "
        vSQL += " FROM MATLIST "
        vSQL += " WHERE 1 = 1 "
        vSQL += "  AND NOT ( Remark like 'XX%' ) "
        vSQL += " ORDER BY MatType, MatNo "
        rsTmp = goFC.Execute(vSQL, 0)

        If rsTmp.EOF Then
            vWrkDoc = _T("沒有設定物料主檔(MATLIST)", "") & vbCrLf
            vWrkDoc = vWrkDoc & _T("無法作業!", "")
            MsgBox(vWrkDoc, MsgBoxStyle.Exclamation)
            GoTo ExitSub
        End If

        ' Keeping only the header row means each added row's index equals vSerial. The MatRptHide
        ' loop relies on this when it walks rows 1 to Rows - 1.
        fgEdit.Rows = 1
        vSerial = 0
        Do Until rsTmp.EOF
            vSerial = vSerial + 1

            vMatName = "" & rsTmp("MatName")
            vMatRemark = "" & rsTmp("Remark")
            vIngredient = vMatRemark
            vMatNo = "" & rsTmp("MatNo")
            vMatUnit = "" & rsTmp("MatUnit")
            vMatPrice = ValFS("" & rsTmp("MatPrice"))

            ' A purely numeric Remark is a pack quantity shown in column 12 and stored as RowData.
            ' Non-numeric text leaves the pack quantity at 0 and is shown unchanged.
            If IsNumeric(vMatRemark) Then
                vMatPackQty = ValFS(vMatRemark)
            Else
                vMatPackQty = 0
            End If

            vMatAdjustQty = 0

            vSQL = "SELECT * "
            vSQL += " FROM MATRPT "
            vSQL += " WHERE MatName = " & QuotStr(vMatName, False)
            ' The opening quantity is the counted quantity from the stock-check record dated one
            ' day before the opening date. If no such record exists, it is 0.
            vSQL += "  AND SCDate = " & goFC.QuotDate(DateAdd("d", -1, vBBDate))
            rsQry = goFC.Execute(vSQL, 0)
            If rsQry.EOF Then
                vMatBBQty = 0
            Else
                vMatBBQty = ValFS("" & rsQry("SCQty"))
            End If

            vSQL = "SELECT Sum(InQty) as InQty"
            vSQL += "   , Sum(SInQty) as SInQty"
            vSQL += "   , Sum(SOutQty) as SOutQty"
            vSQL += "   , Sum(ScrapQty) as ScrapQty"
            vSQL += " From MATIO"
            vSQL = vSQL & " Where OPDate >= " & goFC.QuotDate(vBBDate)
            vSQL = vSQL & "   and OPDate <=  " & goFC.QuotDate(vSCDate)
            vSQL = vSQL & "   and MatName = " & QuotStr(vMatName, False)
            rsQry = goFC.Execute(vSQL, 0)
            ' In standard SQL, an aggregate without GROUP BY returns one row even when nothing
            ' matches, with NULL sums. So the usual no-movement case comes through the Else branch
            ' as empty text passed to ValFS.
            If rsQry.EOF Then
                vMatInQty = 0
                vMatSInQty = 0
                vMatSOutQty = 0
                vMatScrapQty = 0
                If vMatPackQty <> 0 Then
                    vMatRemark = CStr(vMatPackQty)
                End If
                vMatAdjustQty = 0
            Else
                vMatInQty = ValFS("" & rsQry("InQty"))
                vMatSInQty = ValFS("" & rsQry("SInQty"))
                vMatSOutQty = ValFS("" & rsQry("SOutQty"))
                vMatScrapQty = ValFS("" & rsQry("ScrapQty"))
                ' The original Remark text, not the normalised pack quantity, decides conversion.
                ' Only Remarks starting with "*" are scaled.
                If LeftFS(vIngredient, 1) = "*" Then
                    vMatInQty = ConvMatUnitQty(vMatInQty, vIngredient)
                    vMatSInQty = ConvMatUnitQty(vMatSInQty, vIngredient)
                    vMatSOutQty = ConvMatUnitQty(vMatSOutQty, vIngredient)
                    vMatScrapQty = ConvMatUnitQty(vMatScrapQty, vIngredient)
                End If
                If vMatPackQty <> 0 Then
                    vMatRemark = CStr(vMatPackQty)
                End If
            End If

            vSQL = "Select * From xxCode "
            vSQL += " Where upper(CodeType) = 'BOMC' "
            vSQL = vSQL & "   and Code = " & QuotStr(vMatName, False)
            rsING = goFC.Execute(vSQL, 0)
            ' Each BOMC code row names an ingredient in Dscp and a factor in Remark. The
            ' ingredient's inbound quantity for the period times the factor is added to this
            ' material's inbound quantity. For example, factor 2 and ingredient inbound 5 add 10.
            ' Only InQty is carried over; the ingredient's transfers and scrap are not.
            Do Until rsING.EOF
                vIngName = "" & rsING!Dscp
                vIngMatRptQty = ValFS("" & rsING!Remark)

                vSQL = "SELECT Sum(InQty) as InQty"
                vSQL += "   , Sum(SInQty) as SInQty"
                vSQL += "   , Sum(SOutQty) as SOutQty"
                vSQL += "   , Sum(ScrapQty) as ScrapQty"
                vSQL += " From MATIO"
                vSQL = vSQL & " Where OPDate >= " & goFC.QuotDate(vBBDate)
                vSQL = vSQL & "   and OPDate <=  " & goFC.QuotDate(vSCDate)
                vSQL = vSQL & "   and MatName = " & QuotStr(vIngName, False)
                rsQry = goFC.Execute(vSQL, 0)
                If Not rsQry.EOF Then
                    vIngInQty = vIngMatRptQty * ValFS("" & rsQry("InQty"))
                    vMatInQty = vMatInQty + vIngInQty
                End If
                rsING.MoveNext()
            Loop

            vSQL = "SELECT * "
            vSQL += " FROM MATRPT "
            ' The opening date is matched as quoted text while the check date goes through
            ' QuotDate. A saved row is found only when its BBDate text matches the text-box value.
            vSQL += " WHERE BBDate = " & QuotStr(vBBDate, False)
            vSQL = vSQL & "  AND SCDate = " & goFC.QuotDate(vSCDate)
            vSQL = vSQL & "   and MatName = " & QuotStr(vMatName, False)
            rsQry = goFC.Execute(vSQL, 0)
            If Not rsQry.EOF Then
                vMatAdjustQty = ValFS("" & rsQry("AdjustQty"))
            End If

            ' Cell order must match the FGCOL constants: column 10 is the posted-out quantity, 11
            ' the adjustment, 14 the opening date. Columns 9 and 10 start empty.
            vMatRowDoc = ""
            vMatRowDoc = vMatRowDoc & vMatNo & vbTab     '物料代碼
            vMatRowDoc = vMatRowDoc & rsTmp("MatName") & vbTab     '物料名稱
            vMatRowDoc = vMatRowDoc & vMatUnit & vbTab     '單位
            vMatRowDoc = vMatRowDoc & vMatPrice & vbTab     '單價
            vMatRowDoc = vMatRowDoc & vMatBBQty & vbTab     '期初數量

            vMatRowDoc = vMatRowDoc & vMatInQty & vbTab     '入庫數量
            vMatRowDoc = vMatRowDoc & vMatSInQty & vbTab     '調撥入庫數量
            vMatRowDoc = vMatRowDoc & vMatSOutQty & vbTab     '調撥出庫數量
            vMatRowDoc = vMatRowDoc & vMatScrapQty & vbTab     '報廢數量
            vMatRowDoc = vMatRowDoc & "" & vbTab     '銷售出庫數量
            vMatRowDoc = vMatRowDoc & "" & vbTab     '入帳出庫數量
            vMatRowDoc = vMatRowDoc & vMatAdjustQty & vbTab     '盤盈虧數量
            If vMatRemark = "" Then
                vMatRowDoc = vMatRowDoc & "" & vbTab     '換算率
            Else
                vMatRowDoc = vMatRowDoc & vMatRemark & vbTab     '換算率
            End If
            ' The serial number fills column 13, which is hidden later, and the opening date fills
            ' column 14 (FGCOL_BBDate).
            vMatRowDoc = vMatRowDoc & vSerial & vbTab & vBBDate
            ' The tab-separated string fills cells left to right from column 0: material number,
            ' name, unit, price, opening, inbound, transfer in, transfer out, scrap, two empty
            ' cells (9 and 10), adjustment, conversion rate, serial, opening date.
            fgEdit.AddItem(vMatRowDoc)
            If (vMatPackQty <> 0) Then
                ' RowData is set only for numeric pack quantities, so rows without one keep
                ' whatever RowData the grid gives new rows.
                fgEdit.RowData(fgEdit.Rows - 1) = vMatPackQty
            End If

            rsTmp.MoveNext()
        Loop

        If fgEdit.Rows > 1 Then
            '於此計算出 本期銷售量
            CalcSaleQty(fgEdit, vBBDate, vSCDate, "")

            fgEdit.AutoSize(0)

            fgEdit.ColHidden(FGCOL_FileDate) = True
            ' If the parameter cannot be read, the hiding step is treated as off.
            If Not GetParamValue("MatRptHide", bsMatRPTHide, Nothing) Then
                bsMatRPTHide = "N"
            End If
            If UCase(bsMatRPTHide) = "Y" Then
                vSQL = "SELECT * "
                vSQL += " FROM MATRPT "
                vSQL += " WHERE BBDate = " & QuotStr(vBBDate, False)
                vSQL = vSQL & "  AND SCDate = " & goFC.QuotDate(vSCDate)
                rsQry = goFC.Execute(vSQL, 0)
                ' Folding runs only when no report has been saved for this period, so a reloaded
                ' saved adjustment is not increased again. Example: column 10 = 7, adjustment = -2
                ' becomes column 10 = 0, adjustment = 5. The adjustment column is then narrowed to
                ' one pixel.
                If rsQry.EOF Then
                    For vSerial = 1 To fgEdit.Rows - 1
                        vMatSCQty = ValFS(fgEdit(vSerial, FGCOL_SCQty))
                        vMatAdjustQty = ValFS(fgEdit(vSerial, FGCOL_AdjustQty)) + vMatSCQty
                        '若本欄位為可以編輯的, 就要清0.
                        fgEdit(vSerial, FGCOL_SCQty) = 0
                        fgEdit(vSerial, FGCOL_AdjustQty) = vMatAdjustQty
                    Next vSerial
                    fgEdit.ColWidth(FGCOL_AdjustQty) = 1
                End If
            End If

            fgEdit.Editable = EditableSettings.flexEDKbdMouse

            TabPage.TabPages(2).TabVisible = True
            TabPage.SelectedIndex = 2

            vWrkDoc = _T("銷貨計算期間:", "") & vBBDate & "-" & vSCDate
            lblQryDate.Text = vWrkDoc
            DisplblMsg(lblMsg, vWrkDoc, 0)

            cmdDelMatRPT.Visible = False
        End If

ExitSub:
        On Error Resume Next
        cmdExec.Visible = True
        Me.Cursor = Cursors.Default
        Exit Sub
ErrHand:
        ' ErrorProc reports the failure, then control resumes at ExitSub, which restores the
        ' button and cursor without rebuilding the grid.
        ErrorProc("cmdExec_Click")
        Resume ExitSub
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns pvQty unchanged unless the remark starts with "*" and contains "=". In that case it
    ''' multiplies by the number after the first "=". For example, remark "*A=24" and quantity 2
    ''' give 48. Text after a second "=" is ignored. The return type is undeclared, so the result is
    ''' an Object.
    ''' </summary>
    Public Function ConvMatUnitQty(pvQty As Decimal, pvMatRemark As String)
        On Error GoTo ErrHand
        Dim wrkPackQty, wrkBaseMatNo As Object
        Dim vPack As Object

        ConvMatUnitQty = pvQty

        If LeftFS(pvMatRemark, 1) <> "*" Then
            Exit Function
        End If

        vPack = Split(pvMatRemark, "=")

        ' A remark with "*" but no "=" splits into one element, so the quantity is returned
        ' unscaled.
        If UBound(vPack) >= 1 Then
            wrkPackQty = ValFS("" & vPack(1))
            wrkBaseMatNo = vPack(0)
            ConvMatUnitQty = pvQty * wrkPackQty
        End If
        Exit Function

ExitSub:
        On Error Resume Next
        Exit Function
ErrHand:
        ' On an error the function returns whatever value was set before the failure, normally the
        ' unscaled pvQty.
        ErrorProc("fdMATRPT_ConvMatUnitQty")
        Resume ExitSub
        Resume Next
        Exit Function
    End Function
End Class
