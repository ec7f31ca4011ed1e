' Shows the rows of a comma-separated delivery file for the current store, optionally narrowed to
' one shift, and saves the quantities as material receipts for a chosen day. Callers set
' mvShiftMatRpt first, because LoadMatOrder reads it, and then call ShowForm with the file path
' and shift ID. ShowForm fills the grid and opens the form modally. The user may then change the
' confirmed quantity in column 2. cmdOK_Click replaces that day's matio records with one insert
' per grid row, all in one transaction.
Imports ADODB
Imports C1.Win.C1FlexGrid.Classic

Public Class fmOrderList
    Private mvShiftID As String
    ''' <summary>
    ''' Mode flag: "Y" filters rows by shift and uses the shift ID as the receipt number. "M" and
    ''' "S" use a date-based receipt number. Any other value keeps all of the store's rows and uses
    ''' an empty receipt number.
    ''' </summary>
    Public mvShiftMatRpt As String

    ''' <summary>
    ''' Returns True once the dialog has closed, whether through OK or Cancel. Returns False if the
    ''' file is missing, no row matched, or an error occurred.
    ''' </summary>
    Public Function ShowForm(pvSendFile, pvShiftID) As Boolean
        On Error GoTo ErrorHandler
        ShowForm = False
        mvShiftID = pvShiftID
        If Not FileExists(pvSendFile) Then Exit Function

        txtMOInDate.Text = gOPDate
        fgList.Rows = 1
        Call LoadMatOrder(pvSendFile)
        ' One row means only the header, so nothing matched the store or shift filter.
        If fgList.Rows = 1 Then
            Call frmMsg.ShowMsg(_T("本日無配送資料"))
            Exit Function
        End If
        Call CCenterForm(Me)
        Call Me.ShowDialog()
        ShowForm = True
ErrorExit:
        On Error Resume Next
        Exit Function
ErrorHandler:
        Call ErrorProc("fmOrderList_ShowForm")
        Resume ErrorExit
    End Function

    Private Function LoadMatOrder(pvFileName As String) As Boolean
        On Error GoTo ErrorHandler
        LoadMatOrder = False
        Dim tmpLine As String
        Dim tmpFields() As String
        Dim I As Integer = 0
        ' Reads the file in the system's default ANSI code page.
        Dim objFile As New System.IO.StreamReader(pvFileName, System.Text.Encoding.Default)
        Do While Not objFile.EndOfStream
            tmpLine = objFile.ReadLine
            tmpFields = Split(tmpLine, ",")
            ' Field 0 is the store ID, so rows for other stores are skipped.
            If UnQuot(tmpFields(0)) <> gStoreID Then Continue Do
            If mvShiftMatRpt = "Y" Then
                Dim tmpTxt As String = UnQuot(UCase(tmpFields(4)))
                ' Drops the first three characters before comparing with the shift ID. For
                ' example, field 4 "XYZ05" becomes "05".
                tmpTxt = Mid(tmpTxt, 4)
                If tmpTxt <> mvShiftID Then Continue Do
            End If
            ' Set on every kept row, so the last matching row's send date is the one shown.
            txtSendDate.Text = UnQuot(tmpFields(1))
            tmpLine = UnQuot(tmpFields(2)) & vbTab
            tmpLine += UnQuot(tmpFields(3)) & vbTab
            ' Field 3 fills both the delivered column and the confirmed column, so confirmed
            ' starts equal to delivered.
            tmpLine += UnQuot(tmpFields(3))
            fgList.AddItem(tmpLine)
        Loop
        LoadMatOrder = True
ErrorExit:
        On Error Resume Next
        ' A line with too few fields raises an error here. The file is still closed, the result is
        ' False, and rows already added stay in the grid.
        objFile.Close()
        Exit Function
ErrorHandler:
        Call ErrorProc("LoadTextToDB")
        Resume ErrorExit
    End Function

    Private Sub initForm()
        On Error GoTo ErrorHandler
        Dim tmpBT As String = ""
        Dim TmpMsg As String = ""

        ' The sizer is disabled while the grid is being set up and enabled again at the end.
        C1SizerLight1.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        DoEvents()

        Call initCaption(Me)
        Me.Cursor = Cursors.Default
        Call FGSetHeader(fgList, _T("物料名稱|配送量|確認量"))
        With fgList
            .Cols = 3
            .set_FixedAlignment(0, AlignmentSettings.flexAlignCenterCenter)
            .set_FixedAlignment(1, AlignmentSettings.flexAlignCenterCenter)
            .set_FixedAlignment(2, AlignmentSettings.flexAlignCenterCenter)
            .set_ColAlignment(0, AlignmentSettings.flexAlignLeftCenter)
            .set_ColAlignment(1, AlignmentSettings.flexAlignRightCenter)
            .set_ColAlignment(2, AlignmentSettings.flexAlignRightCenter)
            .Rows = 1
            ' Two fixed columns leave only the confirmed quantity as a normal cell.
            .FixedCols = 2
        End With
        cmdFixQty.Visible = True
        ' Quantities become read-only when the app is POSMAT or the BK0217NoFixQty parameter is
        ' "Y" in any case. A missing parameter leaves editing on.
        If gvCustApp = "POSMAT" Then
            cmdFixQty.Visible = False
            fgList.Editable = EditableSettings.flexEDNone
        End If
        TmpMsg = ""
        If GetParamValue("BK0217NoFixQty", TmpMsg) = False Then
            TmpMsg = ""
        Else
            TmpMsg = UCase(TmpMsg)
        End If
        If TmpMsg = "Y" Then
            cmdFixQty.Visible = False
            fgList.Editable = EditableSettings.flexEDNone
        End If

        DoEvents()
        C1SizerLight1.Enabled = True
ErrorExit:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        Call ErrorProc("initForm")
        Resume ErrorExit
    End Sub

    ''' <summary>
    ''' Closing without setting DialogResult leaves the matio table untouched.
    ''' </summary>
    Private Sub cmdExit_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Public Sub New()
        InitializeComponent()
        Call initForm()
    End Sub

    Private Sub cmdOK_Click(sender As System.Object, e As System.EventArgs) Handles cmdOK.Click
        On Error GoTo ErrorHandler
        ' Disabling the form blocks a second click while writing. The exit path re-enables it.
        Me.Enabled = False
        Dim tmpTxt As String
        Dim tmpMsg As String
        Dim tmpOPDate As String
        Dim tmpMatIONo As String = ""

        tmpOPDate = txtMOInDate.Text
        If Not IsDate(tmpOPDate) Then
            tmpMsg = "進貨日期格式錯誤"
            Call frmMsg.ShowMsg(tmpMsg)
            GoTo ErrorExit
        End If
        ' The receipt number is the shift ID in mode "Y". In modes "M" and "S" it is the date as
        ' YYMMDD followed by "-001". Otherwise it stays empty.
        If mvShiftMatRpt = "Y" Then
            tmpMatIONo = mvShiftID
        ElseIf mvShiftMatRpt = "M" Or mvShiftMatRpt = "S" Then
            tmpMatIONo = FormatFS(tmpOPDate, "YYMMDD") & "-001"
        End If

        ' The delete runs before any insert, so confirming again replaces that day's receipts
        ' instead of adding duplicates. In modes "Y", "M" and "S" only the records of the key
        ' written below (shift or batch) are removed. Otherwise the whole day is removed. The
        ' delete and the inserts are one transaction.
        vSQL = "Delete from matio "
        vSQL = vSQL & " Where OPDate = " & goFC.QuotDate(tmpOPDate)
        If mvShiftMatRpt = "Y" Or mvShiftMatRpt = "M" Or mvShiftMatRpt = "S" Then
            vSQL = vSQL & " And mationo = " & QuotStr(tmpMatIONo)
        End If
        goFC.BeginTrans()
        Call goFC.Execute(vSQL)

        '--- 新增物料收發記錄檔 ---
        Dim uMatIO As New MATIO
        Dim rs As FitsRS
        ' Row 0 is the header, so data rows start at 1.
        For I As Integer = 1 To fgList.Rows - 1
            tmpTxt = fgList(I, 0)
            vSQL = "Select * From MatList "
            vSQL = vSQL & " Where MatName = " & QuotStr(tmpTxt)
            rs = goFC.Execute(vSQL)
            ' A name not found in MatList is still inserted, with blank number, type and unit and
            ' a price of 0.
            If rs.EOF Then
                uMatIO.MatNo = ""
                uMatIO.MatType = ""
                uMatIO.MatUnit = ""
                uMatIO.MatPrice = 0
            Else
                uMatIO.MatNo = rs("MatNo") & ""
                uMatIO.MatType = rs("MatType") & ""
                uMatIO.MatUnit = rs("MatUnit") & ""
                uMatIO.MatPrice = ValFS(rs("MatPrice") & "")
            End If
            ' The same MATIO object is reused for every row, and each field is set again on every
            ' pass, so no values carry over from the previous row.
            uMatIO.OPDate = tmpOPDate
            uMatIO.MatIONo = tmpMatIONo
            uMatIO.MatName = fgList(I, 0)
            ' The saved receipt quantity is the confirmed column, not the delivered one.
            uMatIO.InQty = ValFS(fgList(I, 2))
            uMatIO.SInQty = 0
            uMatIO.SOutQty = 0
            uMatIO.ScrapQty = 0
            uMatIO.Remark = ""

            uMatIO.StoreID = gStoreID
            ' Stops at the first failed insert, and the day's receipts stay as they were.
            If uMatIO.AddNew(goFC) = False Then
                tmpMsg = "uMatIO.AddNew"
                Call frmMsg.ShowMsg(tmpMsg)
                GoTo ErrorExit
            End If
        Next
        goFC.CommitTrans()

        tmpMsg = _T("轉入配送資料完成")
        Call frmMsg.ShowMsg(tmpMsg)
        ' The dialog ends through its result: the form is disabled here, and Mono ignores Close on
        ' a disabled form.
        Me.DialogResult = DialogResult.OK
ErrorExit:
        On Error Resume Next
        ' Runs on every exit path, so a date error or a failed insert before CommitTrans leaves
        ' the earlier delete without effect. Resume Next suppresses errors from this call.
        goFC.RollbackTrans()
        Me.Enabled = True
        Exit Sub
ErrorHandler:
        Call ErrorProc("fmOrderList_cmdOK_Click")
        Resume ErrorExit
    End Sub


    Private Sub cmdFixQty_Click(sender As System.Object, e As System.EventArgs) Handles cmdFixQty.Click
        On Error GoTo ErrorHandler
        Dim R2 = fgList.Row
        ' Guards against the header row or having no row selected.
        If R2 < 1 Or R2 >= fgList.Rows Then Exit Sub
        Dim tmpTxt As String = fgList(R2, 2)
        ' Opens a numeric keypad preset with the current value. Cancelling leaves the cell
        ' unchanged.
        If frmNumKey.ShowInput(tmpTxt, _T("修改配送量"), tmpTxt) = False Then Exit Sub
        fgList(R2, 2) = tmpTxt
ErrorExit:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        Call ErrorProc("fmOrderList_cmdFixQty_Click")
        Resume ErrorExit
    End Sub


    Private Sub fgList_BeforeEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgList.BeforeEdit
        On Error GoTo ErrorHandler
        ' Column 2, the confirmed quantity, is the only column the user may edit in place.
        If e.Col <> 2 Then
            Dim TmpMsg As String
            TmpMsg = _T("此欄位不能編輯")
            lblMsg.Text = TmpMsg
            e.Cancel = True
        End If
ErrorExit:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        Call ErrorProc("fmOrderList_fgList_BeforeEdit")
        Resume ErrorExit
    End Sub

    Private Sub fgList_Click(sender As Object, e As System.EventArgs) Handles fgList.Click

    End Sub

    Private Sub fgList_DoubleClick(sender As Object, e As System.EventArgs) Handles fgList.DoubleClick
        ' When quantity fixing is hidden, double-clicking does nothing either.
        If cmdFixQty.Visible = True Then
            cmdFixQty.PerformClick()
        End If
    End Sub

    Private Sub fgList_ValidateEdit(sender As Object, e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles fgList.ValidateEdit
        On Error GoTo ErrorHandler
        Dim tmpAmt As Decimal
        Dim tmpTxt As String
        Dim TmpMsg As String

        tmpTxt = UCase(Trim(fgList.EditText))
        Select Case e.Col
            Case 2   '--- 確認量 ---
                ' IsNumeric rejects empty text, so a blank confirmed quantity cannot be committed.
                ' Cancelling keeps the editor open.
                If Not IsNumeric(tmpTxt) Then
                    TmpMsg = _T("一定要是數字")
                    Call DisplblMsg(lblMsg, TmpMsg)
                    e.Cancel = True
                End If
        End Select
ErrorExit:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        Call ErrorProc("fmOrderList_fgList_ValidateEdit")
        Resume ErrorExit
    End Sub
End Class
