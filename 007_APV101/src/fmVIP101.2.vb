' Runs a customer maintenance form: DataDisp copies the selected fgList row into the detail boxes,
' the Set…Mode routines switch the edit state and buttons, and the Exec… functions save, log or
' delete the record through goFC. Add and update both run DataCheck, then MoveData to fill a CUST
' record from the boxes, then the record's own save call. mvFormMode is the shared state: it is
' set by the mode routines and read by RefreshFGListRow to decide whether a new grid row must be
' appended. DataDisp must run before an update, because it stores the loaded values in the Tag of
' five boxes, and WriteCustLog compares against those Tags after the save.
Imports C1.Win.C1FlexGrid
Imports ADODB
Imports C1.Win.C1Command

Partial Public Class fmVIP101
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the current fgList row in the detail boxes. Columns are addressed partly by fixed
    ''' numbers (0–9, 16) and partly by FGLIST_ constants, so a change to the grid's column order
    ''' has to be matched in both places.
    ''' </summary>
    Sub DataDisp()
        ' Any error jumps to L1, which reports through ErrorProc and resumes at L0, so the cursor
        ' is reset on every path; the Resume Next after Resume L0 is not reached.
        On Error GoTo L1
        Dim lnRow As Object
        Dim leString As String
        Dim lvField As Object
        Dim loRs As FitsRS

        lblMsg.Text = ""
        Me.Cursor = Cursors.WaitCursor

        ' Rows includes the single header row, so a value of 1 means there are no data rows and
        ' only the message and cursor are touched.
        If fgList.Rows > 1 Then
            lnRow = fgList.Row
            txtRNo.Text = fgList(fgList.Row, 0)
            txtGoodThru.Text = fgList(fgList.Row, FGLIST_GoodThru)
            txtPoint.Text = fgList(fgList.Row, 16)
            txtTPoint.Text = fgList(fgList.Row, FGLIST_TPoint)
            txtPointValidDate.Text = fgList(fgList.Row, FGLIST_PointValidDate)
            txtTotalAmt.Text = fgList(fgList.Row, FGLIST_TotalAmt)
            txtTBonusAmt.Text = fgList(fgList.Row, FGLIST_TBonusAmt)
            txtCustNO.Text = fgList(fgList.Row, 1)
            txtCustName.Text = fgList(fgList.Row, 2)
            txtCustSName.Text = fgList(fgList.Row, 3)
            txtBirthDate.Text = fgList(fgList.Row, 6)
            txtCustSex.Text = fgList(fgList.Row, 4)
            txtTEL1.Text = fgList(fgList.Row, 7)
            txtTEL2.Text = fgList(fgList.Row, 8)
            txtMobile.Text = fgList(fgList.Row, 9)
            txtFax.Text = fgList(fgList.Row, FGLIST_Fax)
            txtIDNo.Text = fgList(fgList.Row, 5)
            txtBNo.Text = fgList(fgList.Row, FGLIST_BNo)
            txtContact.Text = fgList(fgList.Row, FGLIST_Contact)
            txtDept.Text = fgList(fgList.Row, FGLIST_Dept)
            txtTitle.Text = fgList(fgList.Row, FGLIST_Title)
            txtPrincipal.Text = fgList(fgList.Row, FGLIST_Principal)
            txtPreAmt.Text = fgList(fgList.Row, FGLIST_PreAmt)
            txtFirstDate.Text = fgList(fgList.Row, FGLIST_FirstDate)
            txtBankID.Text = fgList(fgList.Row, FGLIST_BankID)
            txtBankName.Text = fgList(fgList.Row, FGLIST_BankName)
            txtPayDate.Text = fgList(fgList.Row, FGLIST_PayDate)
            txtDiscRate.Text = fgList(fgList.Row, FGLIST_DiscRate)
            txtCSales.Text = fgList(fgList.Row, FGLIST_CSales)
            txtPayee.Text = fgList(fgList.Row, FGLIST_Payee)
            txtZip.Text = fgList(fgList.Row, FGLIST_Zip)
            txtPayType.Text = fgList(fgList.Row, FGLIST_PayType)
            txtPayTermCode.Text = fgList(fgList.Row, FGLIST_PayTermCode)
            txtInvType.Text = fgList(fgList.Row, FGLIST_InvType)

            txtBillAddr1.Text = fgList(fgList.Row, FGLIST_BillAddr1)
            txtBillAddr2.Text = fgList(fgList.Row, FGLIST_BillAddr2)
            txtPayAddr1.Text = fgList(fgList.Row, FGLIST_PayAddr1)
            txtPayAddr2.Text = fgList(fgList.Row, FGLIST_PayAddr2)
            txtInvAddr1.Text = fgList(fgList.Row, FGLIST_InvAddr1)
            txtInvAddr2.Text = fgList(fgList.Row, FGLIST_InvAddr2)
            txtEMail.Text = fgList(fgList.Row, FGLIST_EMail)
            txtWWW.Text = fgList(fgList.Row, FGLIST_WWW)
            txtFmComID.Text = fgList(fgList.Row, FGLIST_FmComID)
            txtIsuDate.Text = fgList(fgList.Row, FGLIST_IsuDate)
            txtCustMark.Text = fgList(fgList.Row, FGLIST_CustMark)
            txtRemark1.Text = fgList(fgList.Row, FGLIST_Remark1)
            txtRemark.Text = fgList(fgList.Row, FGLIST_Remark)
            txtFileDate.Text = fgList(fgList.Row, FGLIST_FileDate)
            txtUpdDate.Text = fgList(fgList.Row, FGLIST_UpdDate)

            ' These Tags keep the values as loaded; WriteCustLog later compares them with the
            ' saved text to find the changed fields.
            txtFirstDate.Tag = fgList(fgList.Row, FGLIST_FirstDate)
            txtIsuDate.Tag = fgList(fgList.Row, FGLIST_IsuDate)
            txtGoodThru.Tag = fgList(fgList.Row, FGLIST_GoodThru)
            txtCustNO.Tag = fgList(fgList.Row, 1)
            txtIDNo.Tag = fgList(fgList.Row, 5)

            ' Shows the position as current row over data rows; for example, Row 3 in a grid with
            ' Rows 11 shows 3/10 between the two _T texts.
            lblMsg.Text = _T("第", "") & fgList.Row & "/" & fgList.Rows - 1 & _T("筆資料", "")

            fgOrderI.Rows = fgOrderI.FixedRows
            ' lvField starts as the quoted customer number. When tab page 4 is visible, every
            ' non-empty OldVIPNo that vippointi holds for this customer is appended, giving a list
            ' such as 'A01','B07'.
            lvField = bmBase.QuotStr(txtCustNO.Text, False)
            If TabPage.TabPages.Item(4).TabVisible Then
                bmADODB.vSQL = "Select oldVipNo from vippointi "
                bmADODB.vSQL = bmADODB.vSQL & " Where oldvipno <> '' "
                bmADODB.vSQL = bmADODB.vSQL & "   and vipno = " & bmBase.QuotStr(txtCustNO.Text, False)
                loRs = goFC.Execute(bmADODB.vSQL, 0)
                Do Until loRs.EOF
                    leString = loRs("OldVIPNo") & ""
                    lvField = lvField & "," & bmBase.QuotStr(leString, False)
                    loRs.MoveNext()
                Loop
            End If

            ' Clears the check total, copies the customer number and name to the item pages, and
            ' cuts the point and check grids back to the header row so no rows from the previous
            ' customer remain.
            lblCheckTotal.Text = ""
            ' Back to the first shown item page (initForm hides page 0), so the check and card pages
            ' load the new customer when chosen again.
            tabItem.SelectedIndex = 1
            '帶出客戶號、姓名
            textCustNo.Text = txtCustNO.Text
            textCustName.Text = txtCustName.Text
            fgVIPPoint.Rows = 1
            fgVIPCheck.Rows = 1
        End If

L0:
        On Error Resume Next
        Me.Cursor = Cursors.Default
        Exit Sub
L1:
        ErrorProc("DataDisp")
        Resume L0
        Resume Next
    End Sub

    ''' <summary>
    ''' Locks the editors on pag1, enables the record and navigation commands, disables Exec and
    ''' Cancel, and switches to tab 1 with focus on the list grid.
    ''' </summary>
    Sub SetBrowseMode()
        On Error GoTo L1

        LockForm(Me.pag1)

        mvFormMode = "BROWSEMODE"
        lblMsg.Text = ""
        cmdAddnew.Enabled = True
        cmdQuery.Enabled = True
        cmdUpdate.Enabled = True
        cmdDelete.Enabled = True
        cmdPrint.Enabled = True
        cmdBrowse.Enabled = True
        cmdFirst.Enabled = True
        cmdPrevious.Enabled = True
        cmdNext.Enabled = True
        cmdLast.Enabled = True
        cmdExec.Enabled = False
        cmdCancel.Enabled = False

        EnableEdit(False)
        TabPage.SelectedIndex = 1
        fgList.Focus()

L0:
        On Error Resume Next
        Exit Sub
L1:
        ErrorProc("SetBrowseMode")
        Resume L0
        Resume Next
    End Sub

    ''' <summary>
    ''' Clears and unlocks pag1, then reverses the button states so only Exec and Cancel work. It
    ''' shows tab 0 for entry. The ADDNEWMODE value set here makes RefreshFGListRow append a new
    ''' grid row.
    ''' </summary>
    Sub SetADDNEWMODE()
        On Error GoTo L1
        ClearForm(Me.pag1)
        UnlockForm(Me.pag1)

        mvFormMode = "ADDNEWMODE"
        lblMsg.Text = ""
        cmdAddnew.Enabled = False
        cmdQuery.Enabled = False
        cmdUpdate.Enabled = False
        cmdDelete.Enabled = False
        cmdPrint.Enabled = False
        cmdBrowse.Enabled = False
        cmdFirst.Enabled = False
        cmdPrevious.Enabled = False
        cmdNext.Enabled = False
        cmdLast.Enabled = False
        cmdExec.Enabled = True
        cmdCancel.Enabled = True

        EnableEdit(True)
        TabPage.SelectedIndex = 0

L0:
        On Error Resume Next
        Exit Sub
L1:
        ErrorProc("SetAddNewMode")
        Resume L0
        Resume Next
    End Sub

    ''' <summary>
    ''' Unlocks the whole form rather than only pag1 and keeps the box contents that DataDisp
    ''' loaded. It does not change the tab; cmdUpdate_Click does that.
    ''' </summary>
    Private Sub SetUpdateMode()
        On Error GoTo L1

        UnlockForm(Me)

        mvFormMode = "UPDATEMODE"
        lblMsg.Text = ""
        cmdAddnew.Enabled = False
        cmdQuery.Enabled = False
        cmdUpdate.Enabled = False
        cmdDelete.Enabled = False
        cmdPrint.Enabled = False
        cmdBrowse.Enabled = False
        cmdFirst.Enabled = False
        cmdPrevious.Enabled = False
        cmdNext.Enabled = False
        cmdLast.Enabled = False
        cmdExec.Enabled = True
        cmdCancel.Enabled = True

        EnableEdit(True)

L0:
        On Error Resume Next
        Exit Sub
L1:
        ErrorProc("SetUpdateMode")
        Resume L0
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns True only when DataCheck, MoveData and CUST.AddNew all succeed. It then writes the
    ''' new RNo back into txtRNo, which RefreshFGListRow uses to load the row.
    ''' </summary>
    Private Function ExecAddNew()
        On Error GoTo L1
        ExecAddNew = False
        Dim loCust As New CUST

        If DataCheck() = False Then Exit Function
        If MoveData(loCust) = False Then Exit Function
        If loCust.AddNew(goFC) = False Then Exit Function
        txtRNo.Text = loCust.RNo
        ExecAddNew = True
L0:
        On Error Resume Next
        Exit Function
L1:
        ErrorProc("ExecAddNew")
        Resume L0
        Resume Next
    End Function

    ''' <summary>
    ''' Copies every detail box into puRec. Numeric boxes pass through ValFS and then
    ''' Convert.ToInt64; a value too large for Int64 raises an error, so ErrorProc reports it and
    ''' the function returns False.
    ''' </summary>
    Private Function MoveData(ByRef puRec As CUST) As Boolean
        On Error GoTo L1
        Dim lvRemark As String = "", lvOldRemark As String = ""
        Dim lvVIPNo As String, lvCRCardNo As String

        MoveData = False

        puRec.RNo = Convert.ToInt64(ValFS(txtRNo.Text))
        puRec.CUSTNO = txtCustNO.Text
        puRec.CustName = txtCustName.Text
        puRec.IDNo = txtIDNo.Text
        ' IsuDate is set only when the box has text, so an empty box leaves CUST's own value. The
        ' other date boxes are copied even when empty.
        If txtIsuDate.Text <> "" Then puRec.IsuDate = txtIsuDate.Text
        puRec.FirstDate = txtFirstDate.Text
        puRec.GoodThru = txtGoodThru.Text
        puRec.BirthDate = txtBirthDate.Text
        puRec.Tel1 = txtTEL1.Text
        puRec.Tel2 = txtTEL2.Text
        puRec.Fax = txtFax.Text
        puRec.Mobile = txtMobile.Text
        puRec.Contact = txtContact.Text
        puRec.PreAmt = ValFS(txtPreAmt.Text)
        puRec.TBonusAmt = Convert.ToInt64(ValFS(txtTBonusAmt.Text))
        puRec.Remark = txtRemark.Text
        puRec.CustMark = txtCustMark.Text

        puRec.CustSName = txtCustSName.Text
        puRec.CustSex = txtCustSex.Text
        puRec.Zip = txtZip.Text
        puRec.BillAddr1 = txtBillAddr1.Text
        puRec.BillAddr2 = txtBillAddr2.Text
        puRec.EMail = txtEMail.Text
        puRec.Title = txtTitle.Text
        puRec.WWW = txtWWW.Text

        puRec.Dept = txtDept.Text
        puRec.BNo = txtBNo.Text
        puRec.Remark1 = txtRemark1.Text
        puRec.FmComID = txtFmComID.Text

        puRec.DiscRate = ValFS(txtDiscRate.Text)
        puRec.TotalAmt = Convert.ToInt64(ValFS(txtTotalAmt.Text))
        puRec.TPoint = Convert.ToInt64(ValFS(txtTPoint.Text))
        puRec.Point = Convert.ToInt64(ValFS(txtPoint.Text))
        puRec.PointValidDate = txtPointValidDate.Text
        MoveData = True
L0:
        On Error Resume Next
        Exit Function
L1:
        ErrorProc("MoveData")
        Resume L0
        Resume Next
    End Function

    ''' <summary>
    ''' In add mode, appends a row whose first cell is "0" and selects it. Then, in either mode, it
    ''' reloads the selected row from the database by RNo so the grid shows the values as stored.
    ''' </summary>
    Private Sub RefreshFGListRow()
        On Error GoTo L1
        Dim lvItem As String
        Dim lnRow As Object
        If mvFormMode = "ADDNEWMODE" Then
            lvItem = "0" & vbTab
            lvItem = lvItem + vbTab
            fgList.AddItem(lvItem)
            fgList.Row = fgList.Rows - 1
        End If
        lnRow = fgList.Row
        ' mvQuerySQL must not carry its own Where clause, because one is appended here; with RNo
        ' 57 the query ends in " Where RNo = 57".
        bmADODB.vSQL = mvQuerySQL & " Where RNo = " & Convert.ToInt64(ValFS(txtRNo.Text))
        GridFunc.FGLoadRow(fgList, bmADODB.vSQL, 0)
        fgList.AutoSize(0, fgList.Cols - 1)
        lblMsg.Text = _T("第", "") & fgList.Row & "/" & fgList.Rows - 1 & _T("筆資料", "")
L0:
        On Error Resume Next
        Exit Sub
L1:
        ErrorProc("RefreshFGListRow")
        Resume L0
        Resume Next
    End Sub

    ''' <summary>
    ''' Follows the add steps with CUST.Update. It then saves the points grid; a failure there only
    ''' shows a message, and the function still returns True with the customer change kept. The
    ''' change log is written only after the customer save has succeeded.
    ''' </summary>
    Private Function ExecUpdate()
        On Error GoTo L1
        ExecUpdate = False
        Dim lvMsg As String

        Dim loCust As New CUST

        If DataCheck() = False Then Exit Function

        If MoveData(loCust) = False Then Exit Function

        If loCust.Update(goFC) = False Then Exit Function

        '更新點數資料檔
        If ExecAUDitems() = False Then
            lvMsg = _T("更新點數資料檔錯誤", "")
            frmMsg.ShowMsg(lvMsg, "", False)
        End If

        WriteCustLog()
        ExecUpdate = True
L0:
        On Error Resume Next
        Exit Function
L1:
        ErrorProc("ExecUpdate")
        Resume L0
        Resume Next
    End Function

    ''' <summary>
    ''' Saves the points grid to VIPPointI: rows added on the form (RowData 1) are inserted and get
    ''' their RNo, rows marked deleted (RowData -1) are deleted and leave the grid. Other rows are
    ''' left as they are. Returns False at the first row that fails; the rows before it stay saved.
    ''' </summary>
    Private Function ExecAUDitems() As Boolean
        On Error GoTo L1
        Dim lvRow As Integer
        Dim loPoint As VIPPointI

        ExecAUDitems = False
        ' Walks from the last row up to row 1 (row 0 is the header), because RemoveItem shifts the
        ' rows below it up. Going upward keeps the rows still to be visited at their indexes.
        For lvRow = fgVIPPoint.Rows - 1 To 1 Step -1
            Select Case fgVIPPoint.RowData(lvRow)
                Case 1
                    loPoint = New VIPPointI
                    loPoint.VIPNo = fgVIPPoint(lvRow, FGVIPPOINT_CustNo) & ""
                    loPoint.VIPName = fgVIPPoint(lvRow, FGVIPPOINT_CustName) & ""
                    loPoint.ItemType = fgVIPPoint(lvRow, FGVIPPOINT_ItemType) & ""
                    loPoint.TransDate = fgVIPPoint(lvRow, FGVIPPOINT_TransDate) & ""
                    loPoint.Point = Convert.ToInt32(ValFS(fgVIPPoint(lvRow, FGVIPPOINT_Point) & ""))
                    loPoint.Remark = fgVIPPoint(lvRow, FGVIPPOINT_Remark) & ""
                    If loPoint.AddNew(goFC) = False Then Exit Function
                    fgVIPPoint(lvRow, FGVIPPOINT_RNo) = loPoint.RNo
                    ' Clearing the marker to 0 stops a later save from inserting the same row
                    ' again.
                    fgVIPPoint.RowData(lvRow) = 0
                Case -1
                    If goFC.DelByRNo("VIPPointI", Convert.ToInt64(ValFS(fgVIPPoint(lvRow, FGVIPPOINT_RNo) & ""))) = False Then Exit Function
                    fgVIPPoint.RemoveItem(lvRow)
            End Select
        Next
        ExecAUDitems = True
L0:
        On Error Resume Next
        Exit Function
L1:
        ErrorProc("ExecAUDitems")
        Resume L0
        Resume Next
    End Function

    ''' <summary>
    ''' Logs the change of a customer: each of the boxes whose original DataDisp keeps in Tag is
    ''' compared with what was saved, and the changed ones go to the AP log and the log file as
    ''' "number|name|field:old=>new|...". The saved values then become the originals.
    ''' </summary>
    Private Sub WriteCustLog()
        On Error GoTo L1
        Dim lvMsg As String = ""
        Dim loBox As TextBox

        ' Mid(Name, 4) drops the "txt" prefix, so a change in txtIDNo from A1 to A2 adds
        ' "IDNo:A1=>A2|". Tag & "" turns a missing Tag into "", so a box with text but no Tag
        ' counts as changed.
        For Each loBox In New TextBox() {txtCustNO, txtIDNo, txtIsuDate, txtFirstDate, txtGoodThru}
            If loBox.Text <> loBox.Tag & "" Then
                lvMsg = lvMsg & Mid(loBox.Name, 4) & ":" & loBox.Tag & "=>" & loBox.Text & "|"
            End If
            ' The Tag is reset even when nothing changed, so the next save compares against what
            ' is stored now.
            loBox.Tag = loBox.Text
        Next
        If lvMsg <> "" Then
            lvMsg = txtCustNO.Text & "|" & txtCustName.Text & "|" & lvMsg
            WriteAPLog(App.EXEName, _T("變更客戶資料", ""), lvMsg, Nothing)
            WriteLog(_T("變更客戶資料", "") & ":" & lvMsg)
        End If
L0:
        On Error Resume Next
        Exit Sub
L1:
        ErrorProc("WriteCustLog")
        Resume L0
        Resume Next
    End Sub

    Private Function ExecLockEdit()
        On Error GoTo L0

        ExecLockEdit = False

        ExecLockEdit = True
        Exit Function
L0:
        ErrorProc("ExecLockEdit")
        Exit Function
        Resume Next
    End Function

    Private Sub ExecLockRelease()
        On Error GoTo L0
        Exit Sub
L0:
        ErrorProc("ExecLockRelease")
        Exit Sub
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns False without doing anything when RNo is 0 or less. Otherwise it writes the number,
    ''' name and total points to the AP log and the log file before DelByRNo runs, so the entry is
    ''' there even when the delete then fails.
    ''' </summary>
    Private Function ExecDelete()
        On Error GoTo L1

        ExecDelete = False

        Dim lvTB As String = "Cust"
        Dim lvRNo As Int64
        Dim lvMsg As String

        lvRNo = Convert.ToInt64(ValFS(Trim(txtRNo.Text)))
        If lvRNo > 0 Then
            lvMsg = txtCustNO.Text & "|" & txtCustName.Text & "|" & _
                    txtTPoint.Text & "|"

            WriteAPLog(App.EXEName, _T("刪除客戶資料", ""), lvMsg, Nothing)
            WriteLog(_T("刪除客戶資料", "") & ":" & lvMsg)
            If goFC.DelByRNo(lvTB, lvRNo) = False Then Exit Function
            ExecDelete = True
        End If
L0:
        On Error Resume Next
        Exit Function
L1:
        ErrorProc("ExecDelete")
        Resume L0
        Resume Next
    End Function

    Private Sub cmdAddnew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddnew.Click
        On Error Resume Next
        lblMsg.Text = ""
        SetADDNEWMODE()
    End Sub

    ''' <summary>
    ''' Disables the button while ExecQuery runs so the query cannot start twice. L0 re-enables the
    ''' button and resets the cursor on both the normal path and the error path. Focus goes back to
    ''' the button only when the query fails.
    ''' </summary>
    Private Sub cmdQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQuery.Click
        On Error GoTo L1
        Dim lvMsg As String = "", lvMsgTitle As String = ""

        lblMsg.Text = ""
        Me.Cursor = Cursors.WaitCursor
        cmdQuery.Enabled = False

        If ExecQuery() = False Then
            cmdQuery.Focus()
        End If
L0:
        On Error Resume Next
        Me.Cursor = Cursors.Default
        cmdQuery.Enabled = True
        Exit Sub
L1:
        ErrorProc("cmdQuery_Click")
        Resume L0
        Resume Next
    End Sub

    ''' <summary>
    ''' Enters update mode and shows tab 0 only when ExecLockEdit returns True.
    ''' </summary>
    Private Sub cmdUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdate.Click
        On Error GoTo L1
        Dim lvMsg As String = "", lvMsgTitle As String = ""

        lblMsg.Text = ""

        If ExecLockEdit() = True Then
            SetUpdateMode()
            TabPage.SelectedIndex = 0
        End If
L0:
        On Error Resume Next
        Exit Sub
L1:
        ErrorProc("cmdUpdate_Click")
        Resume L0
        Resume Next
    End Sub

    ''' <summary>
    ''' After a delete, the grid keeps the same row index, so the next row moves into place; if the
    ''' last row was deleted, the new last row is chosen. For example, with Rows 5, deleting row 4
    ''' leaves Rows 4, and 4 &gt; 3 selects row 3.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        On Error GoTo L1
        Dim lvMsg As String = "", lvMsgTitle As String = ""
        Dim lvCurRow As Object

        lblMsg.Text = ""
        cmdDelete.Enabled = False

        ' An empty grid and a declined confirmation both go to L0, which only re-enables the
        ' button.
        If fgList.Rows <= 1 Then
            lvMsg = _T("沒有資料 ", "")
            lblMsg.Text = lvMsg
            GoTo L0
        Else
            lvMsg = _T("確定要刪除本筆資料嗎", "")
            If frmSure.ShowMsg(lvMsg, "", True) = False Then GoTo L0
        End If

        If ExecDelete() = False Then
            lvMsg = _T("刪除資料失敗", "")
            frmMsg.ShowMsg(lvMsg, "", False)
        Else
            lvCurRow = fgList.Row
            fgList.RemoveItem(fgList.Row)
            ' When no data rows remain, SetInitMode runs and Exit Sub skips L0, so
            ' cmdDelete.Enabled is left as SetInitMode sets it.
            If fgList.Rows <= 1 Then
                SetInitMode()
                Exit Sub
            ElseIf lvCurRow > fgList.Rows - 1 Then
                fgList.Row = fgList.Rows - 1
            Else
                fgList.Row = lvCurRow
            End If
            ' Reloads the detail boxes and their Tags for the newly selected row so they no longer
            ' show the deleted record.
            DataDisp()
            fgList.RowSel() = fgList.Row
            fgList.Focus()
        End If

L0:
        On Error Resume Next
        cmdDelete.Enabled = True
        Exit Sub
L1:
        ErrorProc("cmdDelete_Click")
        Resume L0
        Resume Next
    End Sub

End Class
