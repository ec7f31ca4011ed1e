' Keeps a stock-count grid's count and adjustment columns in step and prints the counts as a
' report. Each material row holds movement quantities in columns 4 to 9, and the row's base
' quantity is columns 4, 5 and 6 minus columns 7, 8 and 9. CalcSCQty sets the count as that base
' plus the adjustment, and CalcAdjustQty sets the adjustment as the count minus that base. Grid
' edits and keypad taps run one of these and set mvUpdateFlag. BeforeEdit and ValidateEdit limit
' which cells take typed input and what they accept. cmdList_Click prints name, unit and count for
' each row to the printer stored in the settings.
Imports ADODB
Imports System.Windows.Forms
Imports VSPrinter8Lib

Partial Public Class fmAP215
    Inherits System.Windows.Forms.Form

    Private Sub cmdList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdList.Click
        On Error GoTo ErrorHandler
        Dim TLInx, strMsg, strTableWidth, strTableTitle
        Dim MatName, MatUnit, InQty
        Dim SCQty As Object
        Dim SaleQty, SInQty, BBQty, SOutQty, ScrapQty

        strMsg = ""
        ' The printer name comes from the application settings under "AP7", "KP", "CPrinter". It
        ' is empty when never saved, and then no report is produced unless the check below accepts
        ' that name.
        Dim tmpPrinterName = GetSetting("AP7", "KP", "CPrinter", "")
        Dim VP As frmVSPBlank = New frmVSPBlank
        ' If the printer is missing, the user only sees the message, and VP is never set up or
        ' shown.
        If (VP.IsPrinterInstalled(tmpPrinterName)) = False Then
            strMsg = _T("帳單印表機未安裝:", "") & tmpPrinterName
            MsgBox(strMsg, MsgBoxStyle.Information)
        Else
            VP.vsp.Device = tmpPrinterName
            VP.fvHeader = _T("盤點表", "")
            VP.fvProgID = "BK0215"
            VP.ResetPage(10, "")
            strTableTitle = ""
            strTableWidth = 0

            With VP.vsp
                .StartDoc()
                ' "#" splits columns and ";" ends a row, so the strings built below must keep that
                ' shape.
                .TableSep = "#;"
                .CurrentY = .CurrentY + 200
                .TextAlign = 7
                .FontSize = 12
                .Paragraph = _T("庫存盤點表", "")
                VP.AddFGLine("庫存盤點表")

                .CurrentY = .CurrentY + 100
                .TextAlign = TextAlignSettings.taLeftTop
                .FontSize = 11
                .TextAlign = 7
                .Paragraph = _T("盤點日: ", "") & txtSCDate.Text
                VP.AddFGLine(_T("盤點日: ", "") & txtSCDate.Text)

                .CurrentY = .CurrentY + 200
                .TextAlign = 7
                ' The format gives a 2000-wide left-aligned name column and right-aligned unit and
                ' count columns of 700 and 900.
                strTableWidth = "<2000#>700#>900;"
                strTableTitle = _T("物料名稱#單位#庫存量;", "")
                strMsg = strTableTitle
                ' The title row is added with False and each material row below with True, so rows
                ' join the table begun here. Each printed line is also passed to AddFGLine.
                .AddTable(strTableWidth, "", strMsg, "", Color.Yellow, False)
                VP.AddFGLine(strMsg)
                ' Row 0 is the grid's header, so material rows run from 1 to Rows - 1.
                For TLInx = 1 To fgEdit.Rows - 1
                    MatName = fgEdit(TLInx, FGCOL_MatName)
                    MatUnit = fgEdit(TLInx, FGCOL_MatUnit)
                    SaleQty = fgEdit(TLInx, FGCOL_SaleQty)
                    SCQty = fgEdit(TLInx, FGCOL_SCQty)
                    InQty = fgEdit(TLInx, FGCOL_InQty)
                    SInQty = fgEdit(TLInx, FGCOL_SInQty)
                    SOutQty = fgEdit(TLInx, FGCOL_SOutQty)
                    BBQty = fgEdit(TLInx, FGCOL_BBQty)
                    ScrapQty = fgEdit(TLInx, FGCOL_ScrapQty)
                    ' When the box is ticked, a row is left out only if all seven quantities read
                    ' are zero. For example, a row with every value 0 is skipped, but one with
                    ' only ScrapQty = 2 is printed.
                    If chkSkipIdleMat.Checked = True Then
                        If (BBQty = 0 And SaleQty = 0 And SCQty = 0) Then
                            If (InQty = 0 And SInQty = 0 And SOutQty = 0 And ScrapQty = 0) Then
                                GoTo LoopControl 'continue for
                            End If
                        End If
                    End If
                    strMsg = ""
                    strMsg = strMsg & MatName & "#"
                    strMsg = strMsg & MatUnit & "#"
                    strMsg = strMsg & SCQty & "#"
                    strMsg = strMsg & ";"
                    ' Only name, unit and count are printed. The other quantities read above serve
                    ' just the skip test.
                    .AddTable(strTableWidth, strTableTitle, strMsg, Color.Yellow, "", True)
                    VP.AddFGLine(strMsg)
LoopControl:
                    ' Keeps the form responsive while long grids are printed.
                    DoEvents()
                Next

                .FontSize = 8
                .CurrentY = .CurrentY + 300
                .TextAlign = 7
                .EndDoc()
            End With
            VP.Show()
        End If
ExitProc:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ' Any runtime error in the report is passed to ErrorProc with this routine's name, then
        ' the routine exits.
        ErrorProc("cmdList_Click")
        GoTo ExitProc
        Resume Next
    End Sub

    Private Sub fgEdit_AfterEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgEdit.AfterEdit
        On Error GoTo ErrorHandler
        ' A change in a movement column recomputes the count from the kept adjustment. A change in
        ' the count column recomputes the adjustment instead, so the other value is never
        ' overwritten.
        Select Case fgEdit.Col
            Case 4, 5, 6, 7, 8
                CalcSCQty(fgEdit, e.Row)
            Case FGCOL_SCQty
                CalcAdjustQty(fgEdit, e.Row)
        End Select
        mvUpdateFlag = True
ExitProc:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("fmBK0215_fgEdit_AfterEdit")
        GoTo ExitProc
        Resume Next
    End Sub

    ''' <summary>
    ''' A tap on the count column of a material row takes the count from the numeric keypad, then
    ''' works out the adjustment as an edit of the cell does.
    ''' </summary>
    Private Sub fgEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fgEdit.Click
        On Error GoTo ErrorHandler
        Dim vEditData As String = ""
        ' Three checks must pass: the selected cell is in the count column, the row is a material
        ' row (not header row 0), and the mouse was over that column when clicked.
        If fgEdit.Col <> FGCOL_SCQty Then GoTo ExitProc
        If fgEdit.Row < 1 Or fgEdit.Row > fgEdit.Rows - 1 Then GoTo ExitProc
        If fgEdit.MouseCol <> FGCOL_SCQty Then GoTo ExitProc
        ' ShowInput returns False when the keypad is cancelled, leaving the cell and flag
        ' untouched.
        If frmNumKey.ShowInput(vEditData, _T("輸入盤點數量", "")) = False Then GoTo ExitProc

        fgEdit(fgEdit.Row, FGCOL_SCQty) = ValFS(vEditData)
        CalcAdjustQty(fgEdit, fgEdit.Row)
        mvUpdateFlag = True
ExitProc:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("fgEdit_Click")
        GoTo ExitProc
        Resume Next
    End Sub

    ''' <summary>
    ''' Reads the row's cells through ValFS, so the sum is taken on numbers. Example: 100 + 20 + 5 -
    ''' 30 - 10 - 2 = 83, and with an adjustment of -3 the count is 80.
    ''' </summary>
    Private Sub CalcSCQty(ByVal fgEdit As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal pvRow As Long)
        On Error GoTo ErrorHandler
        Dim MOQty, PurQty, RMCQty, AlterQty, ISQty, NowQty, BookQty, SCAdjQty, InspectQty

        With fgEdit
            RMCQty = ValFS(.Item(pvRow, 4))
            MOQty = ValFS(.Item(pvRow, 5))
            InspectQty = ValFS(.Item(pvRow, 6))
            PurQty = ValFS(.Item(pvRow, 7))
            AlterQty = ValFS(.Item(pvRow, 8))
            ISQty = ValFS(.Item(pvRow, 9))
            SCAdjQty = ValFS(.Item(pvRow, FGCOL_AdjustQty))
            NowQty = RMCQty + MOQty + InspectQty - PurQty - AlterQty - ISQty
            BookQty = NowQty + SCAdjQty
            ' Whole numbers are stored as they are. Fractional results go through FormatFS with
            ' "#.####", at most four decimal places.
            If BookQty <> Int(BookQty) Then
                BookQty = FormatFS(BookQty, "#.####")
            End If
            .Item(pvRow, FGCOL_SCQty) = BookQty
        End With
ExitProc:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("fmBK0215_CalcSCQty")
        GoTo ExitProc
        Resume Next
    End Sub

    ''' <summary>
    ''' Inverse of CalcSCQty on the same columns. Example: count 80 and base 83 give an adjustment
    ''' of -3, and CalcSCQty would then rebuild 80.
    ''' </summary>
    Private Sub CalcAdjustQty(ByVal fgEdit As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal pvRow As Long)
        On Error GoTo ErrorHandler
        Dim MOQty, PurQty, RMCQty, AlterQty, ISQty, NowQty, BookQty, SCAdjQty, InspectQty

        With fgEdit
            RMCQty = ValFS(.Item(pvRow, 4))
            MOQty = ValFS(.Item(pvRow, 5))
            InspectQty = ValFS(.Item(pvRow, 6))
            PurQty = ValFS(.Item(pvRow, 7))
            AlterQty = ValFS(.Item(pvRow, 8))
            ISQty = ValFS(.Item(pvRow, 9))
            BookQty = ValFS(.Item(pvRow, FGCOL_SCQty))
            NowQty = RMCQty + MOQty + InspectQty - PurQty - AlterQty - ISQty
            SCAdjQty = BookQty - NowQty
            ' Same rule as in CalcSCQty: only fractional adjustments are formatted to at most four
            ' decimals.
            If SCAdjQty <> Int(SCAdjQty) Then
                SCAdjQty = FormatFS(SCAdjQty, "#.####")
            End If
            .Item(pvRow, FGCOL_AdjustQty) = SCAdjQty
        End With
ExitProc:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("fmBK0215_CalcAdjustQty")
        GoTo ExitProc
        Resume Next
    End Sub

    Private Sub fgEdit_AfterRowColChange(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles fgEdit.AfterRowColChange
        On Error GoTo ErrorHandler
        Dim LT_GoEdit, LT_GoExt As String
        LT_GoEdit = ""
        LT_GoExt = ""
ExitProc:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("fgEdit_AfterRowColChange")
        GoTo ExitProc
        Resume Next
    End Sub

    Private Sub fgEdit_BeforeEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgEdit.BeforeEdit
        On Error GoTo ErrorHandler
        Select Case fgEdit.Col
            ' Typing is refused in the listed columns, including movement columns 4 to 9. Any
            ' column not listed stays open to the cell editor.
            Case 0, 1, 2, 4, 5, 6, 7, 8, 9, 11
                e.Cancel = True
        End Select
ExitProc:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("fmBK0215_fgEdit_BeforeEdit")
        GoTo ExitProc
        Resume Next
    End Sub

    Private Sub fgEdit_ValidateEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles fgEdit.ValidateEdit
        On Error GoTo ErrorHandler
        Dim tmpWarning As String
        Dim EditText = Trim(fgEdit.EditText)
        ' An empty entry is accepted without a check. It returns before mvUpdateFlag is set.
        If EditText = "" Then
            Exit Sub
        End If

        Select Case fgEdit.Col
            Case 4, 5, 6, 7, 8
                ' A non-numeric entry shows the warning in lblMsg. Cancelling keeps the editor
                ' open on the cell.
                If Not IsNumeric(EditText) Then
                    tmpWarning = _T("請輸入正確數字..", "")
                    DisplblMsg(lblMsg, tmpWarning, 0)
                    e.Cancel = True
                    Exit Sub
                End If
            Case FGCOL_SCQty
                If Not IsNumeric(EditText) Then
                    tmpWarning = _T("請輸入正確數字..", "")
                    DisplblMsg(lblMsg, tmpWarning, 0)
                    e.Cancel = True
                    Exit Sub
                End If
        End Select
        ' Only entries that pass the checks, or that are in columns with no check, mark the form
        ' as changed.
        mvUpdateFlag = True
ExitProc:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("fmBK0215_fgEdit_ValidateEdit")
        GoTo ExitProc
        Resume Next
    End Sub

End Class
