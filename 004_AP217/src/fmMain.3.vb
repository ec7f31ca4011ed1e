' Builds and edits two grids of materials: fgOrder for placing a day's material order and fgEdit
' for entering material quantities and store choices. cmdOrder_Click checks the order date and
' shift, loads the active materials from MatList into fgOrder, overlays any saved MatOrder
' quantities for that date, and shows the order total. The click and ValidateEdit handlers of both
' grids take numbers from an on-screen keypad or the keyboard, recompute line amounts, and for
' some fgEdit columns ask for a store from the xxCODE StoreID list. The two search boxes jump the
' matching grid to the first row whose text matches what was typed.
Imports C1.Win.C1FlexGrid
Imports ADODB

Partial Public Class fmMain
    Inherits System.Windows.Forms.Form

    Private Sub cmdOrder_Click(sender As System.Object, e As System.EventArgs) Handles cmdOrder.Click
        On Error GoTo ErrHandle
        ' Builds the order grid for the chosen date; the form stays disabled until ExitProc, so
        ' every exit path, including errors routed through ErrHandle, must end there.
        Dim RS As FitsRS
        Dim vMsg As String = "", vOrderDate As String
        Dim tMatNo As String, tMatName As String, tMatUnit As String, tMatPrice As String
        Dim tRemark As String, tMatType As String
        Dim tFound As Integer, tLastOrderTime As String
        Dim tQty As Decimal, tOldQty As Decimal, tOrderNo As String
        Dim tTotAmt As Decimal, tOPDate As String
        Dim vData As String
        Me.Enabled = False

        vOrderDate = txtOrderDate.Text
        If vOrderDate = "" Then
            vMsg = _T("請指定檢查日期")
            frmMsg.ShowMsg(vMsg)
            GoTo ExitProc
        End If
        ' A non-empty Tag on lblLastOrderTime turns on the cutoff rules; with an empty Tag any
        ' date passes.
        If lblLastOrderTime.Tag <> "" Then
            If CVDate(vOrderDate) <= CVDate(gOPDate) Then
                vMsg = _T("訂貨日期要大於營業日")
                frmMsg.ShowMsg(vMsg)
                GoTo ExitProc
            End If
            ' Compares the current time and the Tag as text, so the Tag must use the same
            ' zero-padded "hh:mm" form. Example: Tag "14:00" and now "15:30" gives "15:30" >
            ' "14:00", so an order for the day after gOPDate (DateDiff 1) is refused, while one
            ' two days out is accepted.
            If FormatFS(Now, "hh:mm") > lblLastOrderTime.Tag Then
                If DateDiff("d", gOPDate, vOrderDate) <= 1 Then
                    vMsg = _T("訂貨時間要不能超過:") & lblLastOrderTime.Text
                    frmMsg.ShowMsg(vMsg)
                    GoTo ExitProc
                End If
            End If
        End If
        tMatType = Trim(txtMatType.Text)
        ' When mvShiftMatRpt is "Y", orders are kept per shift, and the shift ID is later used as
        ' the orderno filter on MatOrder.
        If mvShiftMatRpt = "Y" Then
            If txtShiftID.Text = "" Then
                vMsg = _T("請指定班別")
                frmMsg.ShowMsg(vMsg)
                GoTo ExitProc
            End If
        End If
        If chkCheckType.Checked = True Then
            If tMatType = "" Then
                vMsg = _T("請指定類別")
                frmMsg.ShowMsg(vMsg)
                GoTo ExitProc
            End If
        End If
        txtOrderDate1.Text = txtOrderDate.Text
        ' Drops all data rows but keeps the fixed header rows before the reload.
        fgOrder.Rows = fgOrder.FixedRows
        tMatNo = "" : tMatName = "" : tMatUnit = "" : tMatPrice = "" : tRemark = ""
        tOrderNo = "" : tLastOrderTime = "" : vData = ""
        ' Leaves out materials whose Remark is 'X'; the IS NULL test is needed because a NULL
        ' Remark never satisfies <> 'X' in SQL.
        vSQL = "Select MatNo , MatName , MatUnit ,MatPrice, Remark From MatList "
        If tMatType <> "" Then
            vSQL = vSQL & "  Where MatType = " & QuotStr(tMatType)
            vSQL = vSQL & "  AND (Remark <> 'X' or remark is null ) "
        Else
            vSQL = vSQL & "  Where (Remark <> 'X' or remark is null ) "
        End If
        vSQL = vSQL & " Order by MatType, MatNo "
        RS = goFC.Execute(vSQL)
        If RS.EOF Then
            vMsg = _T("沒有設定物料主檔(MATLIST)") & vbCrLf
            vMsg = vMsg & _T("無法作業!")
            frmMsg.ShowMsg(vMsg)
            GoTo ExitProc
        End If
        ' Each material becomes one tab-separated row, filling columns 0 to 4 as number, name,
        ' unit, price and remark; the later code relies on column 1 holding the name and column 3
        ' the price.
        Do While Not RS.EOF
            tMatNo = RS("MatNo") & ""
            tMatName = RS("MatName") & ""
            tMatUnit = RS("MatUnit") & ""
            tMatPrice = ValFS(RS("MatPrice") & "")
            tRemark = RS("Remark") & ""
            vData = tMatNo & vbTab
            vData = vData & tMatName & vbTab
            vData = vData & tMatUnit & vbTab
            vData = vData & tMatPrice & vbTab
            ' A remark starting with "*" is shown with a fixed prefix and the unit appended to it,
            ' instead of as the bare remark.
            If LeftFS(tRemark, 1) = "*" Then
                vData = vData & "訂貨單位" & tRemark & tMatUnit
            Else
                vData = vData & tRemark
            End If
            fgOrder.AddItem(vData)
            RS.MoveNext()
        Loop
        ' Loads quantities already saved for this date (and shift) so the grid shows the current
        ' order rather than blanks.
        vSQL = "Select MatName , Qty , Remark , FileDate  From MatOrder "
        vSQL = vSQL & " Where OrderDate = " & goFC.QuotDate(vOrderDate)
        If mvShiftMatRpt = "Y" Then
            vSQL = vSQL & " And orderno = " & QuotStr(txtShiftID.Text)
        End If
        RS = goFC.Execute(vSQL)
        Do While Not RS.EOF
            tMatName = RS("MatName") & ""
            tQty = ValFS(RS("Qty") & "")
            tRemark = RS("Remark") & ""
            tLastOrderTime = RS("FileDate") & ""
            ' Saved orders are matched to grid rows by material name in column 1, searching from
            ' row 1. Names with no row are skipped, and if a name repeats, only its first row gets
            ' the quantity, remark and FileDate.
            tFound = fgOrder.FindRow(tMatName, 1, 1)
            If tFound >= 1 Then
                fgOrder(tFound, 5) = tQty
                fgOrder(tFound, 6) = tRemark
                fgOrder(tFound, 8) = tLastOrderTime
            End If
            RS.MoveNext()
        Loop
        ' Unlocks editing only after the data is loaded; fgOrder_BeforeEdit still limits typing to
        ' columns 5 and 6.
        fgOrder.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        fgOrder.BackColor = Color.LightYellow
        TabPage.TabPages(2).TabVisible = True
        TabPage.SelectedIndex = 2
        tTotAmt = 0
        ' Fills column 7 with quantity times price and adds it to the total, skipping rows where
        ' either is zero. Example: quantity 3 at price 12.5 writes 37.5 and adds 37.5 to tTotAmt.
        For tFound = 1 To fgOrder.Rows() - 1
            tQty = ValFS(fgOrder(tFound, 5))
            If tQty = 0 Then
                GoTo NextProc2
            End If
            tMatPrice = ValFS(fgOrder(tFound, 3))
            If tMatPrice = 0 Then
                GoTo NextProc2
            End If
            fgOrder(tFound, 7) = tQty * tMatPrice
            tTotAmt = tTotAmt + tQty * tMatPrice
NextProc2:
            ' Lets the UI process messages while long grids are totalled.
            DoEvents()
        Next
        vMsg = _T("訂貨金額: ") & CStr(tTotAmt)
        lblMsg.Text = vMsg
ExitProc:
        On Error Resume Next
        Me.Enabled = True
        Exit Sub
ErrHandle:
        ErrorProc("cmdOrder_Click")
        Resume ExitProc
        Resume Next
    End Sub

    ''' <summary>
    ''' Reads the edited column but takes no further action.
    ''' </summary>
    Private Sub fgEdit_AfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgEdit.AfterEdit
        On Error GoTo ErrHandle
        Dim tCol As Integer
        tCol = e.Col
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandle:
        ErrorProc("fgEdit_AfterEdit")
        Resume ExitProc
        Resume Next
    End Sub

    ''' <summary>
    ''' Column 0 is refused silently, while columns 1, 2, 3 and 10 are refused with a message; any
    ''' other column clears the message line.
    ''' </summary>
    Private Sub fgEdit_BeforeEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgEdit.BeforeEdit
        On Error GoTo ErrHandle
        Dim vMsg As String = ""
        Select Case e.Col
            Case 0
                e.Cancel = True
            Case 1, 2, 3, 10
                vMsg = _T("無法修改本欄位")
                lblMsg.Text = vMsg
                e.Cancel = True
            Case Else
                lblMsg.Text = ""
        End Select
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandle:
        ErrorProc("fgEdit_BeforeEdit")
        Resume ExitProc
        Resume Next
    End Sub

    ''' <summary>
    ''' Keypad entry for fgEdit: it acts only on data rows, on columns 4 to 7, and only when the
    ''' mouse is also over column 4 or beyond.
    ''' </summary>
    Private Sub fgEdit_Click(sender As System.Object, e As System.EventArgs) Handles fgEdit.Click
        On Error GoTo ErrHandle
        Dim RS As FitsRS
        Dim vMsg As String, tTmp As Object
        Dim vEditData As String = ""
        Dim tStoreID As String, tDscp As String
        If fgEdit.Col < 4 Or fgEdit.Col > 7 Then GoTo ExitProc
        If fgEdit.Row < 1 Or fgEdit.Row > fgEdit.Rows - 1 Then GoTo ExitProc

        If fgEdit.MouseCol < 4 Then GoTo ExitProc
        Select Case fgEdit.Col
            Case 4
                vMsg = _T("輸入新增數量")
            Case 5, 6, 7
                vMsg = _T("輸入數量")
            Case Else
                GoTo ExitProc
        End Select
        If frmNumKey.ShowInput(vEditData, vMsg) = False Then
            GoTo ExitProc
        End If

        Select Case fgEdit.Col
            Case 4
                ' With chkMatIOAdd checked, column 4 adds to what is there: existing 5 plus
                ' entered 3 gives 8. Entering 0 resets the cell to 0. When unchecked, the entry
                ' replaces the value.
                If chkMatIOAdd.Checked = True Then
                    If ValFS(vEditData) = 0 Then
                        fgEdit(fgEdit.Row, fgEdit.Col) = 0
                    Else
                        tTmp = ValFS(fgEdit(fgEdit.Row, fgEdit.Col)) + ValFS(vEditData)
                        fgEdit(fgEdit.Row, fgEdit.Col) = tTmp
                    End If
                Else
                    fgEdit(fgEdit.Row, fgEdit.Col) = ValFS(vEditData)
                End If
            Case Else
                fgEdit(fgEdit.Row, fgEdit.Col) = ValFS(vEditData)
        End Select
        ' Set as soon as a value is written, even if the store pick below is cancelled.
        mvUpdateFlag = True
        '-----下面是開一個ComBo Box讓使用者挑選表頭列中的一個-------------
        Select Case fgEdit.Col
            Case 5, 6
            Case Else
                GoTo ExitProc
        End Select
        tStoreID = "" : tDscp = ""
        vSQL = "SELECT Code, Dscp FROM xxCODE"
        vSQL = vSQL & " WHERE CodeType = 'StoreID'"
        vSQL = vSQL & " ORDER By Code"
        RS = goFC.Execute(vSQL)
        If RS.EOF Then
            vMsg = _T("未設定分店代碼表(StoreID)")
            GoTo ExitProc
        End If
        ' The picked store's description goes into column 8; cancelling the pick leaves column 8
        ' as it was.
        If frmCombo.PickRST(RS, tStoreID, tDscp, _T("序號"), _T("分店別")) = False Then
            tDscp = ""
        Else
            fgEdit(fgEdit.Row, 8) = tDscp
        End If
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandle:
        ErrorProc("fgEdit_Click")
        Resume ExitProc
        Resume Next
    End Sub

    ''' <summary>
    ''' Checks keyboard edits in fgEdit before they are committed. An empty entry is passed through
    ''' without checks and without setting mvUpdateFlag.
    ''' </summary>
    Private Sub fgEdit_ValidateEdit(sender As Object, e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles fgEdit.ValidateEdit
        On Error GoTo ErrHandle
        Dim vMsg As String, tValue As String
        Dim tStoreID As String, tDscp As String
        Dim tI As Object, MatName As Object
        Dim RS As FitsRS
        tValue = Trim(fgEdit.EditText)
        If tValue = "" Then
            GoTo ExitProc
        End If
        Select Case e.Col
            Case 4
                If Not IsNumeric(tValue) Then
                    vMsg = "請輸入正確數字.."
                    DisplblMsg(lblMsg, vMsg)
                    e.Cancel = True
                    GoTo ExitProc
                End If
                ' The sum is written back into EditText, so the grid stores the total rather than
                ' the typed value. Example: cell 5, typed 3, gives 8.
                If chkMatIOAdd.Checked = True Then
                    If ValFS(tValue) = 0 Then
                        fgEdit.EditText = "0"
                    Else
                        tI = ValFS(fgEdit(e.Row, e.Col)) + ValFS(tValue)
                        fgEdit.EditText = "" & tI
                    End If
                End If
            ' A numeric price in column 9 is written straight to MatList for the row's material
            ' name (column 1), at once. Every MatList row with that name is updated.
            Case 9
                If Not IsNumeric(tValue) Then
                    vMsg = _T("請輸入正確數字..")
                    DisplblMsg(lblMsg, vMsg)
                    e.Cancel = True
                    GoTo ExitProc
                End If
                MatName = fgEdit(e.Row, 1)
                vSQL = "Update MatList Set MatPrice = " & tValue
                vSQL = vSQL & " Where MatName = " & QuotStr(MatName)
                goFC.Execute(vSQL)
            Case 7
                If Not IsNumeric(tValue) Then
                    vMsg = _T("請輸入正確數字..")
                    DisplblMsg(lblMsg, vMsg)
                    e.Cancel = True
                    GoTo ExitProc
                End If
            ' Columns 5 and 6 also ask for a store after the number is accepted, like the keypad
            ' path in fgEdit_Click.
            Case 5, 6
                If Not IsNumeric(tValue) Then
                    vMsg = _T("請輸入正確數字..")
                    DisplblMsg(lblMsg, vMsg)
                    e.Cancel = True
                    GoTo ExitProc
                End If
                tStoreID = "" : tDscp = ""
                vSQL = "SELECT Code, Dscp FROM xxCODE"
                vSQL = vSQL & " WHERE CodeType = 'StoreID'"
                vSQL = vSQL & " ORDER By Code"
                RS = goFC.Execute(vSQL)
                If RS.EOF Then
                    vMsg = _T("未設定分店代碼表(StoreID)")
                    GoTo ExitProc
                End If
                If frmCombo.PickRST(RS, tStoreID, tDscp, "序號", "分店別") = False Then
                    tDscp = ""
                Else
                    fgEdit(fgEdit.Row, 8) = tDscp
                End If
        End Select
        ' Reached by every accepted edit, including columns without a case above.
        mvUpdateFlag = True
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandle:
        ErrorProc("fgEdit_ValidateEdit")
        Resume ExitProc
        Resume Next
    End Sub

    ''' <summary>
    ''' Only columns 5 (quantity) and 6 (remark) of the order grid can be typed into; the loaded
    ''' data and the computed columns 7 to 9 are refused.
    ''' </summary>
    Private Sub fgOrder_BeforeEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgOrder.BeforeEdit
        On Error GoTo ErrHandle
        Dim vMsg As String
        Select Case e.Col
            Case 0
                e.Cancel = True
            Case 1, 2, 3, 4
                vMsg = _T("無法修改本欄位")
                lblMsg.Text = vMsg
                e.Cancel = True
            Case 7, 8, 9
                vMsg = _T("無法修改本欄位")
                lblMsg.Text = vMsg
                e.Cancel = True
            Case Else
                lblMsg.Text = ""
        End Select
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandle:
        ErrorProc("fgOrder_BeforeEdit")
        Resume ExitProc
        Resume Next
    End Sub

    ''' <summary>
    ''' Keypad entry of an order quantity. It acts only when both the current column and the mouse
    ''' column are 5 and the row is a data row.
    ''' </summary>
    Private Sub fgOrder_Click(sender As System.Object, e As System.EventArgs) Handles fgOrder.Click
        On Error GoTo ErrHandle
        Dim vMsg As String = "", tAmt As Decimal, tQty As Decimal, tMatPrice As Decimal
        If fgOrder.Col <> 5 Then
            GoTo ExitProc
        End If
        If fgOrder.Row < 1 Or fgOrder.Row > fgOrder.Rows() - 1 Then
            GoTo ExitProc
        End If
        If fgOrder.MouseCol <> 5 Then GoTo ExitProc
        If frmNumKey.ShowInput(vMsg, _T("輸入訂貨數量")) = False Then
            GoTo ExitProc
        End If
        fgOrder(fgOrder.Row, fgOrder.Col) = ValFS(vMsg)
        tMatPrice = ValFS(fgOrder(fgOrder.Row, 3))
        ' Recomputes only this row's amount in column 7 from the new quantity and the column 3
        ' price; a zero result blanks the cell instead of showing 0.
        tAmt = ValFS(vMsg) * tMatPrice
        If tAmt = 0 Then
            fgOrder(fgOrder.Row, 7) = ""
        Else
            fgOrder(fgOrder.Row, 7) = tAmt
        End If
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandle:
        ErrorProc("fgOrder_Click")
        Resume ExitProc
        Resume Next
    End Sub

    ''' <summary>
    ''' Same amount rule as fgOrder_Click, applied to typed quantities in column 5 after they pass
    ''' the numeric check.
    ''' </summary>
    Private Sub fgOrder_ValidateEdit(sender As Object, e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles fgOrder.ValidateEdit
        On Error GoTo ErrHandle
        Dim vMsg As String, tAmt As Decimal, tQty As Decimal, tMatPrice As Decimal
        Dim tValue As String
        tValue = Trim(fgOrder.EditText)
        If tValue = "" Then
            GoTo ExitProc
        End If
        Select Case e.Col
            Case 5
                If Not IsNumeric(tValue) Then
                    vMsg = _T("請輸入正確數字..")
                    DisplblMsg(lblMsg, vMsg)
                    e.Cancel = True
                    GoTo ExitProc
                End If
                tMatPrice = ValFS(fgOrder(e.Row, 3))
                tAmt = ValFS(tValue) * tMatPrice
                If tAmt = 0 Then
                    fgOrder(e.Row, 7) = ""
                Else
                    fgOrder(e.Row, 7) = tAmt
                End If
        End Select
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandle:
        ErrorProc("fgOrder_ValidateEdit")
        Resume ExitProc
        Resume Next
    End Sub

    ''' <summary>
    ''' The search text comes from the on-screen keypad. Setting Text fires txtQryText2_TextChanged,
    ''' which does the search.
    ''' </summary>
    Private Sub txtQryText2_DoubleClick(sender As System.Object, e As System.EventArgs) Handles txtQryText2.DoubleClick
        On Error GoTo ErrHandle
        Dim tSearchKey As String = ""
        If frmANumKey.ShowInput2(tSearchKey, _T("請輸入查詢條件")) = False Then
            GoTo ExitProc
        End If
        txtQryText2.Text = tSearchKey
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandle:
        ErrorProc("txtQryText2_DblClick")
        Resume ExitProc
        Resume Next
    End Sub

    ''' <summary>
    ''' Searches fgOrder in a fixed order: material number (column 0), then remark (column 6), then
    ''' name (column 1). The first column with a match wins, and that row is selected and scrolled
    ''' to the top.
    ''' </summary>
    Private Sub txtQryText2_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtQryText2.TextChanged
        On Error GoTo ErrHandle
        Dim tSearch As String, tFound As Integer
        tSearch = txtQryText2.Text
        lblMsg.Text = tSearch
        ' The two False flags ask FindRow for a match that ignores case and need not cover the
        ' whole cell.
        tFound = fgOrder.FindRow(tSearch, 0, 0, False, False)
        If tFound > 0 Then
            fgOrder.Row = tFound
            fgOrder.TopRow = tFound
            lblMsg.Text = "MatNo:" & tSearch & " Row:" & CStr(tFound)
            GoTo ExitProc
        End If
        tFound = fgOrder.FindRow(tSearch, 0, 6, False, False) '6備註 1 品名
        If tFound > 0 Then
            fgOrder.Row = tFound
            fgOrder.TopRow = tFound
            lblMsg.Text = _T("備註欄:") & tSearch & " Row:" & CStr(tFound)
            GoTo ExitProc
        End If
        tFound = fgOrder.FindRow(tSearch, 0, 1, False, False) '6備註 1 品名
        If tFound > 0 Then
            fgOrder.Row = tFound
            fgOrder.TopRow = tFound
            lblMsg.Text = _T("品名欄:") & tSearch & " Row:" & CStr(tFound)
            GoTo ExitProc
        End If
        ' With no match in any of the three columns, the grid returns to the first data row.
        fgOrder.Row = 1
        fgOrder.TopRow = 1
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandle:
        ErrorProc("txtQryText2_Change")
        Resume ExitProc
        Resume Next
    End Sub

    ''' <summary>
    ''' Works like txtQryText2_DoubleClick, but feeds txtQryText, which searches fgEdit.
    ''' </summary>
    Private Sub txtQryText_DoubleClick(sender As System.Object, e As System.EventArgs) Handles txtQryText.DoubleClick
        On Error GoTo ErrHandle
        Dim tSearchKey As String = ""
        If frmANumKey.ShowInput2(tSearchKey, _T("請輸入查詢條件")) = False Then
            GoTo ExitProc
        End If
        txtQryText.Text = tSearchKey
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandle:
        ErrorProc("txtQryText_DoubleClick")
        Resume ExitProc
        Resume Next
    End Sub

    ''' <summary>
    ''' Searches fgEdit by column 0 and then column 1, stopping at the first match. With no match,
    ''' it returns to row 1.
    ''' </summary>
    Private Sub txtQryText_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtQryText.TextChanged
        On Error GoTo ErrHandle
        Dim tSearch As String, tFound As Integer
        tSearch = txtQryText.Text
        lblMsg.Text = tSearch
        tFound = fgEdit.FindRow(tSearch, 0, 0, False, False)
        If tFound > 0 Then
            fgEdit.Row = tFound
            fgEdit.TopRow = tFound
            lblMsg.Text = tSearch & "." & CStr(tFound)
            GoTo ExitProc
        End If
        tFound = fgEdit.FindRow(tSearch, 0, 1, False, False)
        If tFound > 0 Then
            fgEdit.Row = tFound
            fgEdit.TopRow = tFound
            lblMsg.Text = tSearch & "." & CStr(tFound)
            GoTo ExitProc
        End If
        fgEdit.Row = 1
        fgEdit.TopRow = 1
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandle:
        ErrorProc("txtQryText_TextChange")
        Resume ExitProc
        Resume Next
    End Sub

End Class
