' Builds, prints and exports a day's material movement figures on the main form. cmdExec_Click
' loads one grid row into fgEdit for each active material in MATLIST, adding that day's quantities
' from MATIO and the ordered quantity from MATORDER, and totals the order and intake amounts.
' Which MATIO and MATORDER rows match depends on the form-level mode mvShiftMatRpt: Y filters by
' shift ID, while M and S filter by the batch number in txtMatTime, and S also needs a supplier.
' Print_S prints a day's MATIO rows as a table, cmdSaveFGEdit_Click writes the grid to CSV, and
' the arrow buttons scroll it. Each non-empty handler sends errors to ErrorProc and leaves through
' ExitHandler, which also restores any UI state it changed.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports FITS.UI
Partial Public Class fmMain
    Inherits System.Windows.Forms.Form

    '---------------------------------------------------------------------------------------
    ' Modules       : fmBK0217
    ' Key           : 物料異動
    '---------------------------------------------------------------------------------------

    '--: 產生列印資料

    Private Sub Print_S(ByVal pvOPDate As Object, ByVal pvMatType As Object)
        '---------------------------------------------------------------------------------------
        'Purpose        : Print 
        '---------------------------------------------------------------------------------------
        On Error GoTo ErrorHandler

        Dim Tempfg As Boolean
        Dim vBuf, vFmt As String
        Dim RS As FitsRS
        Dim lvPrn As String
        Dim lvfmBlank As frmVSPBlank

        ' The printer name comes from the registry key BK3/KP/CPrinter. If that printer is not
        ' installed, the user sees a message and no document is built.
        lvPrn = GetSetting("BK3", "KP", "CPrinter") '使用 C2200電腦寫帳單機.

        lvfmBlank = New frmVSPBlank
        If lvfmBlank.IsPrinterInstalled(lvPrn) = False Then
            vBuf = _T("帳單印表機未安裝:", "") & lvPrn
            My.Forms.frmMsg.ShowMsg(vBuf, "", False)
            GoTo ExitHandler
        End If

        lvfmBlank.vsp.Device = lvPrn '設定印表機名稱

        lvfmBlank.fvHeader = _T("進貨入庫明細表", "")
        lvfmBlank.fvProgID = "AP217"

        ' Selects the day's MATIO rows in RNo order. In mode Y only the current shift's batch
        ' (txtShiftID) is included, and an empty pvMatType includes every material type.
        vSQL = " SELECT  *  "
        vSQL = vSQL & " FROM MATIO "
        vSQL = vSQL & " Where OPDate = " & goFC.QuotDate(pvOPDate)
        If mvShiftMatRpt = "Y" Then
            vSQL = vSQL & " And Mationo = " & QuotStr(txtShiftID.Text, False)
        End If
        If pvMatType <> "" Then vSQL = vSQL & "  AND MatType = " & QuotStr(pvMatType, False)
        vSQL = vSQL & "  Order By RNo "
        RS = goFC.Execute(vSQL, 0)
        vBuf = ""
        Dim szChk As Object, szFmt, vFmt1 As String

        With lvfmBlank.vsp
            ' With "#" as the cell separator and ";" as the row terminator, each table string
            ' below is one row, for example "name#5#0#0#1;".
            .TableSep = "#;"
            .StartDoc()
            .CurrentY = .CurrentY + 200
            .TextAlign = 1 + 6
            .FontSize = 11
            .Paragraph = _T("出入庫明細表", "")
            .CurrentY = .CurrentY + 100
            .TextAlign = 0
            .FontSize = 8

            .Paragraph = _T("  日期: ", "") & pvOPDate
            .CurrentY = .CurrentY + 200
            .LineSpacing = 120 '120/100 行距
            .TextAlign = 1 + 6
            ' Column widths are a 1400 name column followed by four 550 quantity columns, 3600 in
            ' total. The single-cell remark row below uses the same 3600, so it spans the full
            ' table width.
            vFmt = "<1400#>550#>550#>550#>550;"
            ' The checkbox only changes the fourth heading; that column is filled from SOutQty
            ' either way.
            If chkCustLabel_3.Checked Then
                vFmt1 = _T("品名#進貨#轉入#下架#損耗;", "")
            Else
                vFmt1 = _T("品名#進貨#轉入#轉出#損耗;", "")
            End If

            vBuf = vFmt1
            .AddTable(vFmt, "", vBuf, "", Color.Yellow, False)

            Do While RS.EOF = False
                ' A material counts as idle only when all four quantities are zero. With
                ' chkSkipIdleMat checked, idle rows jump to NextRead, which still advances the
                ' recordset so the loop cannot stall.
                Tempfg = False
                If ValFS(RS("InQty") & "") <> 0 Then Tempfg = True
                If ValFS(RS("SInQty") & "") <> 0 Then Tempfg = True
                If ValFS(RS("SOutQty") & "") <> 0 Then Tempfg = True
                If ValFS(RS("ScrapQty") & "") <> 0 Then Tempfg = True
                If chkSkipIdleMat.Checked Then
                    If Tempfg = False Then GoTo NextRead
                End If
                If vBuf = "" Then
                    .Paragraph = _T("  異動日期: ", "") & pvOPDate
                    .CurrentY = .CurrentY + 200
                End If
                vBuf = ""

                ' Each quantity goes through ValFS, so an empty or NULL field prints as its
                ' numeric value instead of a blank cell.
                vBuf = vBuf & RS("MatName") & "#"
                vBuf = vBuf & ValFS(RS("InQty") & "") & "#"
                vBuf = vBuf & ValFS(RS("SInQty") & "") & "#"
                vBuf = vBuf & ValFS(RS("SOutQty") & "") & "#"
                vBuf = vBuf & ValFS(RS("ScrapQty") & "") & ";"

                .AddTable(vFmt, vFmt1, vBuf, Color.Yellow, "", True)
                ' The remark row is added under a material only when the checkbox is on and that
                ' row's Remark is non-empty.
                If chkT88remark.Checked = True Then
                    szChk = RS("Remark") & ""
                    If szChk <> "" Then
                        szFmt = ">3600;"
                        vBuf = szChk & ";"
                        .AddTable(szFmt, "", vBuf, Color.Yellow, "", True)
                    End If
                End If
NextRead:
                RS.MoveNext()
            Loop

            .EndDoc()
        End With
        ' The preview is shown modally only after EndDoc, so the user sees the finished document.
        lvfmBlank.ShowDialog()

ExitHandler:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("Print_S")
        Resume ExitHandler
        Resume Next
    End Sub

    Private Sub cmdSaveFGEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveFGEdit.Click
        '---------------------------------------------------------------------------------------
        'Purpose        : 存檔匯出資料
        '---------------------------------------------------------------------------------------
        On Error GoTo ErrorHandler

        Dim vErrMsg, vFileName As String
        Dim vDate As String
        Dim lvSFD As SaveFileDialog

        ' The operation date, reformatted as yyyyMMdd, becomes part of the suggested CSV file
        ' name.
        vDate = FormatFS(txtOPDate.Text, "yyyyMMdd")

        lvSFD = New SaveFileDialog
        ' The dialog opens in the DAT folder beside the application folder, and RestoreDirectory
        ' puts the process's current directory back after the dialog closes.
        lvSFD.InitialDirectory = App.Path & "\..\DAT"
        lvSFD.FileName = _T("出入庫記錄_", "") & vDate & ".CSV"
        lvSFD.RestoreDirectory = True
        If lvSFD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            vFileName = lvSFD.FileName
            With fgEdit
                ' FixedRows is set to 0 while saving, so the heading row is written as an ordinary
                ' line of the CSV. It is reset to 1 afterwards, and again in ExitHandler so a
                ' failed save cannot leave the grid without its fixed row.
                .FixedRows = 0
                .SaveGrid(vFileName, FileFormatEnum.TextComma, CType(-1, FileFlags))
                .FixedRows = 1
            End With
            vErrMsg = _T("存入: ", "") & vFileName
            DisplblMsg(lblMsg, vErrMsg, 0)
        End If

ExitHandler:
        On Error Resume Next
        fgEdit.FixedRows = 1
        Exit Sub
ErrorHandler:
        ErrorProc("cmdSaveFGEdit_Click")
        Resume ExitHandler
        Resume Next
    End Sub

    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        '---------------------------------------------------------------------------------------
        'Created Date   : 2012/01/20
        'Purpose        : 上捲
        '---------------------------------------------------------------------------------------
        On Error GoTo ErrorHandler

        ' Scrolls the grid up by one row. Any error raised at the top edge goes to ErrorProc.
        fgEdit.TopRow = fgEdit.TopRow - 1
ExitHandler:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("cmdUP_Click")
        Resume ExitHandler
        Resume Next
    End Sub

    Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDown.Click
        '---------------------------------------------------------------------------------------
        'Purpose        : 下捲
        '---------------------------------------------------------------------------------------
        On Error GoTo ErrorHandler
        ' Scrolls the grid down by one row, with the same error path at the bottom edge.
        fgEdit.TopRow = fgEdit.TopRow + 1
ExitHandler:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("cmdDown_Click")
        Resume ExitHandler
        Resume Next
    End Sub

    Private Sub cmdExec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExec.Click
        '---------------------------------------------------------------------------------------
        'Created Date   :  2011/05/27
        'Purpose        : 執行
        '---------------------------------------------------------------------------------------
        On Error GoTo ErrorHandler

        Dim RS As FitsRS
        Dim SO As FitsRS
        Dim lvSO As FitsRS
        Dim vErrMsg As String
        Dim vOPDate As String
        Dim vMatPrice, vValue, vSValue As Decimal
        Dim vRow As String
        Dim vMatName As String
        Dim vMatQty As Decimal
        Dim vInQty, vSInQty, vSOutQty, vScrapQty As Decimal
        Dim vMatNo As String
        Dim vUnit As String
        Dim vRemark As String
        Dim vFileDate As String
        Dim vMatIOnoList, vMatIONo, vOrderNo As String
        Dim iCnt, iStep As Integer
        Dim lvMatType As String

        vOPDate = txtOPDate.Text

        ' In mode Y the batch box is cleared here and only refilled from txtShiftID after a load
        ' that produces rows. Mode S cannot continue without a supplier, because the supplier code
        ' filters the batch list below.
        If mvShiftMatRpt = "Y" Then
            txtMatTime.Text = ""
        ElseIf mvShiftMatRpt = "S" Then
            If txtSuppID.Text = "" Then '要指定料庫, 否則會有物料班別 領取異常
                vErrMsg = _T("需指定廠商代號", "")
                My.Forms.frmMsg.ShowMsg(vErrMsg, "", False)
                GoTo ExitHandler
            End If
            lblSuppID.Text = txtSuppID.Text
        End If

        ' With this box unchecked, the work goes to fmAP217N with the date and supplier, before
        ' any of the date or shift checks below run.
        If chkUseBKMatIO.Checked = False Then
            fmAP217N.ShowForm(vOPDate, txtSuppID.Text)
            GoTo ExitHandler
        End If

        lvMatType = Trim(txtMatType.Text)

        If vOPDate = "" Then
            vErrMsg = _T("請指定檢查日期", "")
            My.Forms.frmMsg.ShowMsg(vErrMsg, "", False)
            GoTo ExitHandler
        End If

        If mvShiftMatRpt = "Y" Then
            If txtShiftID.Text = "" Then
                vErrMsg = _T("請先指定班別", "")
                My.Forms.frmMsg.ShowMsg(vErrMsg, "", False)
                GoTo ExitHandler
            End If
        End If

        vMatIOnoList = ""
        ' Modes M and S choose a batch. The pick list starts with the new-batch entry and then
        ' lists every batch already stored for the date; in mode S only batches whose MatType
        ' equals the supplier code are listed. Cancelling the pick ends the handler.
        If mvShiftMatRpt = "M" Or mvShiftMatRpt = "S" Then
            frmCombo.fgCode.Rows = 0
            frmCombo.fgCode.AddItem(_T("新增批次", ""))
            vSQL = "Select distinct mationo from matio "
            vSQL = vSQL & " where opdate = " & goFC.QuotDate(vOPDate)
            If mvShiftMatRpt = "S" And txtSuppID.Text <> "" Then
                vSQL = vSQL & "  And MatType = " & QuotStr(txtSuppID.Text, False)
            End If
            RS = goFC.Execute(vSQL, 0)
            Do While RS.EOF = False
                vMatIONo = RS("MatIONo") & ""
                frmCombo.fgCode.AddItem(vMatIONo)
                RS.MoveNext()
            Loop
            If frmCombo.PickList(vMatIOnoList, "", "", "") = False Then GoTo ExitHandler

            If vMatIOnoList = "新增批次" Then
                ' A new batch number is the date as YYMMDD, a dash and the current HHmm, which is
                ' 11 characters.
                vMatIONo = FormatFS(vOPDate, "YYMMDD") & "-" & FormatFS(Now, "HHmm")
            Else
                vMatIONo = vMatIOnoList
            End If
            ' Only a new number is tested for a clash, because a picked existing batch equals
            ' vMatIOnoList and leaves the loop at once. On a clash the 12th character becomes "A",
            ' then "B" and so on, always keeping the same 11-character base.
            iStep = Asc("A")
            Do '由 A-z
                vSQL = "Select distinct mationo from matio "
                vSQL = vSQL & " where opdate = " & goFC.QuotDate(vOPDate)
                vSQL = vSQL & "  And Mationo = " & QuotStr(vMatIONo, False)
                RS = goFC.Execute(vSQL, 0)
                If RS.EOF = False And vMatIOnoList <> vMatIONo Then
                    vMatIONo = LeftFS(vMatIONo, 11) & Chr(iStep)
                    iStep = iStep + 1
                Else
                    Exit Do
                End If
            Loop
            txtMatTime.Text = vMatIONo
        End If

        ' The button is hidden while loading so it cannot be clicked again; ExitHandler shows it
        ' again on every exit path.
        cmdExec.Visible = False
        Me.Cursor = Cursors.WaitCursor: DoEvents

        ' Active materials are read from MATLIST. The "or remark is null" part is needed because
        ' in SQL a NULL Remark does not satisfy "<> 'X'", so without it materials with no remark
        ' would be dropped.
        vSQL = "SELECT * "
        vSQL = vSQL & " FROM MATLIST "
        vSQL = vSQL & " WHERE MatType <> " & QuotStr(cvPRODMATTYPE, False)
        If lvMatType <> "" Then vSQL = vSQL & "  AND MatType = " & QuotStr(lvMatType, False)
        vSQL = vSQL & "  AND (Remark <> 'X' or remark is null ) "
        vSQL = vSQL & " ORDER BY MatType, MatNo "
        RS = goFC.Execute(vSQL, 0)
        If RS.EOF Then
            vErrMsg = _T("沒有設定物料主檔(MATLIST)", "") & vbCrLf
            vErrMsg = vErrMsg & _T("無法作業!", "")
            My.Forms.frmMsg.ShowMsg(vErrMsg, "", False)
            GoTo ExitHandler
        End If

        vValue = 0 '總進貨金額
        vSValue = 0
        ' Setting Rows to 1 removes the previous load and keeps only the heading row.
        fgEdit.Rows = 1
        iCnt = 0

        Do While RS.EOF = False

            iCnt = iCnt + 1

            vMatNo = RS("MatNo") & ""
            vMatName = RS("MatName") & ""
            vUnit = RS("MatUnit") & ""
            vRemark = RS("Remark") & ""
            vMatPrice = ValFS(RS("MatPrice") & "")

            ' These values are reset for each material, so a material with no MATIO or MATORDER
            ' row shows 0 instead of the previous material's figures.
            vMatQty = 0
            vInQty = 0
            vSInQty = 0
            vSOutQty = 0
            vScrapQty = 0

            vFileDate = ""
            vOrderNo = ""

            '取入庫資料
            vSQL = "SELECT * "
            vSQL = vSQL & " FROM MATIO "
            vSQL = vSQL & " WHERE MatName = " & QuotStr(vMatName, False)
            vSQL = vSQL & "  AND OPDate = " & goFC.QuotDate(vOPDate)
            ' Rows match by material name and date. Modes M and S use the batch number chosen
            ' above, and any other mode adds no batch filter, so all batches of the date can
            ' match.
            Select Case mvShiftMatRpt
                Case "Y"
                    vSQL = vSQL & "  AND MatIONo = " & QuotStr(txtShiftID.Text, False)
                Case "M"
                    vSQL = vSQL & "  AND MatIONo = " & QuotStr(txtMatTime.Text, False)
                Case "S"
                    vSQL = vSQL & "  AND MatIONo = " & QuotStr(txtMatTime.Text, False)
            End Select

            lvSO = goFC.Execute(vSQL, 0)
            ' Only the first matching row is read. Its Remark replaces the MATLIST remark only
            ' when such a row exists.
            If lvSO.EOF = False Then
                vInQty = ValFS(lvSO("InQty") & "") 'Decimal
                vSInQty = ValFS(lvSO("SInQty") & "")
                vSOutQty = ValFS(lvSO("SOutQty") & "")
                vScrapQty = ValFS(lvSO("ScrapQty") & "")
                vRemark = lvSO("Remark") & ""
                vFileDate = lvSO("FileDate") & ""
            End If

            vSQL = "SELECT * "
            vSQL = vSQL & " FROM MATORDER "
            vSQL = vSQL & " WHERE MatName = " & QuotStr(vMatName, False)
            vSQL = vSQL & "  AND OrderDate = " & goFC.QuotDate(vOPDate)
            ' Orders are narrowed by OrderNo only for Y and M (M saves them under the date as
            ' yyyyMMdd). In mode S, every order of the date for this name can match, and the first
            ' one supplies the ordered quantity.
            If mvShiftMatRpt = "Y" Then _
                vSQL = vSQL & "  AND OrderNo = " & QuotStr(txtShiftID.Text, False)
            If mvShiftMatRpt = "M" Then _
                vSQL = vSQL & "  AND OrderNo = " & QuotStr(FormatFS(vOPDate, "yyyyMMdd"), False)

            ' As with MATIO, only the first matching order row supplies the ordered quantity.
            SO = goFC.Execute(vSQL, 0)
            If SO.EOF = False Then
                vMatQty = ValFS(SO("Qty") & "")
            End If

            ' Each grid row has 11 tab-separated cells: number, name, unit, ordered, in,
            ' transfer-in, transfer-out, scrap, remark, price and file time.
            vRow = ""
            vRow = vRow & vMatNo & vbTab
            vRow = vRow & vMatName & vbTab
            vRow = vRow & vUnit & vbTab
            vRow = vRow & vMatQty & vbTab
            vRow = vRow & vInQty & vbTab
            vRow = vRow & vSInQty & vbTab
            vRow = vRow & vSOutQty & vbTab
            vRow = vRow & vScrapQty & vbTab
            ' A remark starting with "*" is shown after a fixed label, with the unit appended to
            ' it.
            If LeftFS(vRemark, 1) = "*" Then
                vRow = vRow & "入庫單位" & vRemark & vUnit & vbTab
            Else
                vRow = vRow & vRemark & vbTab
            End If
            vRow = vRow & vMatPrice & vbTab
            vRow = vRow & FormatFS(vFileDate, "yyyy/MM/dd hh:mm") & vbTab
            fgEdit.AddItem(vRow)

            ' For example, 10 ordered and 8 received at price 2.5 add 25 to the order total and 20
            ' to the intake total.
            vValue = vValue + Val(vMatQty) * vMatPrice
            vSValue = vSValue + Val(vInQty) * vMatPrice

            RS.MoveNext()
        Loop

        ' More than one row means at least one material was loaded below the heading row.
        If fgEdit.Rows > 1 Then
            fgEdit.Editable = EditableSettings.flexEDKbdMouse
            fgEdit.BackColor = Color.Yellow
            ' Sizes columns 0 through 4 to fit their contents.
            fgEdit.AutoSize(0, 4)
            TabPage.TabPages(1).TabVisible = True
            TabPage.SelectedIndex = 1 'AP217N
            If mvShiftMatRpt = "Y" Then
                ' Mode Y copies the shift ID into txtMatTime, so after a load the batch number is
                ' held in txtMatTime in every mode.
                txtMatTime.Text = txtShiftID.Text
            End If
            ' mvUpdateFlag is cleared and mbAddNew is set only after a load that produced rows.
            mvUpdateFlag = False

            vErrMsg = _T("訂貨金額: ", "") & vValue & _T(", 進貨金額: ", "") & vSValue
            lblMsg.Text = vErrMsg
            mbAddNew = True

        End If

ExitHandler:
        On Error Resume Next
        cmdExec.Visible = True
        Me.Cursor = Cursors.Default
        Exit Sub
ErrorHandler:
        ErrorProc("cmdEXEC_Click")
        Resume ExitHandler
        Resume Next
    End Sub

    Private Sub txtOPDate_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOPDate.DoubleClick
        '---------------------------------------------------------------------------------------
        'Purpose        : pick date
        '---------------------------------------------------------------------------------------
        On Error GoTo ErrorHandler

        Dim lvDate As String

        ' If the date pick is cancelled, the current text is left unchanged.
        If My.Forms.frmDate.PickDate("", "") = False Then GoTo ExitHandler
        lvDate = My.Forms.frmDate.DatePicked
        txtOPDate.Text = lvDate

ExitHandler:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("txtOPDate_DblClick")
        Resume ExitHandler
        Resume Next
    End Sub

    Private Sub txtOPDate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOPDate.TextChanged
    End Sub

    Private Sub txtMatType_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMatType.DoubleClick
        '---------------------------------------------------------------------------------------
        'Created Date   : 2011/05/20
        'Purpose        : 選取pick 物料分類
        '---------------------------------------------------------------------------------------
        On Error GoTo ErrorHandler
        Dim RS As FitsRS
        Dim vMatType As String

        ' Every distinct material type in MATLIST is offered, in sorted order.
        vSQL = "Select Distinct MatType From MatList"
        vSQL = vSQL & " Order By MatType"
        RS = goFC.Execute(vSQL, 0)
        If frmCombo.PickRST(RS, vMatType, "", "", "") = False Then
            txtMatType.Text = ""
        End If
        txtMatType.Text = vMatType
        ' The chosen type is stored under AP7 for this executable. On Error Resume Next keeps a
        ' failed registry write from reaching ErrorProc.
        On Error Resume Next
        SaveSetting("AP7", App.EXEName, "MatType", txtMatType.Text)

ExitHandler:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("fmBK0217_txtMatType_DblClick")
        Resume ExitHandler
        Resume Next
    End Sub

    Private Sub txtMatType_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMatType.TextChanged

    End Sub

    Private Sub txtSuppID_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSuppID.DoubleClick
        '---------------------------------------------------------------------------------------
        'Purpose        : Pick SuppID
        '---------------------------------------------------------------------------------------
        On Error GoTo ErrorHandler
        Dim vItem, vValue As String
        Dim vErrMsg As String

        vSQL = "Select Code , Dscp from xxCode "
        ' Upper() lets CodeType match SUPPID whatever its stored case.
        vSQL = vSQL & " Where upper(CodeType) = 'SUPPID' "
        vSQL = vSQL & " order by Code "
        If My.Forms.frmCombo.PickItem(vSQL, vItem, vValue, "", "") = True Then
            txtSuppID.Text = vValue
        Else
            ' When the pick fails, fewer than two rows in the pick grid is taken to mean no
            ' supplier codes exist, and the user is told. Otherwise the pick was cancelled and the
            ' box is cleared.
            If My.Forms.frmCombo.fgCode.Rows < 2 Then 'not found
                vErrMsg = _T("未設定廠商代碼(SuppID)", "")
                My.Forms.frmMsg.ShowMsg(vErrMsg, "", False)
            Else 'ESC
                txtSuppID.Text = ""
            End If
        End If

ExitHandler:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("txtSuppID_DblClick")
        Resume ExitHandler
        Resume Next
    End Sub

    Private Sub txtSuppID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSuppID.TextChanged
    End Sub


End Class
