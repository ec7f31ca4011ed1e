' Sets up the main window of a material ordering screen. The constructor builds the designer
' controls and then runs initForm, which patches the MatOrder and MATIO columns through CheckDB,
' reads stored parameters and lays out the fgEdit and fgOrder grids. The ShiftMatRpt parameter
' decides which query, shift and supplier controls are shown and what default order date is used.
' The other handlers open the log and error files, pick an order date or a shift through shared
' picker forms, and save each option check box under the "AP217" key. Handlers with error traps
' report through ErrorProc and then jump to a common exit.
Partial Public Class fmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Version tag shown in lblMsg and written to the log when the form starts.
    ''' </summary>
    Private msVER_ID As String = "U.220929"
    ''' <summary>
    ''' One ToolTip instance is shared by initForm and lblProgID_Click, so a click replaces the
    ''' start-up tip instead of adding a second ToolTip to the label.
    ''' </summary>
    Private moToolTip As New ToolTip()

    Private Sub initForm()
        On Error GoTo ErrorHandler
        Dim fg As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic

        Dim MsgStr As String = ""

        ' The sizer is disabled and a wait cursor is shown while the layout is built. GoExit
        ' restores both even after an error, because the error handler jumps there.
        C1SizerLight1.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        DoEvents()

        Dim tip As ToolTip = moToolTip
        tip.SetToolTip(lblProgID, App.UpdateDate)
        Me.Text = ""
        initCaption(Me, False)
        lblDate.Text = Format(Now, gCalendar)
        ' lblMode starts with the user ID. Timer1_Tick overwrites it with the clock time once the
        ' timer is enabled.
        lblMode.Text = gUserID
        lblMsg.Text = msVER_ID
        WriteLog(App.EXEName & ": " & msVER_ID)

        ' A one-second interval matches Tick, which shows the time to the second. The timer starts
        ' disabled, so lblMode keeps the user ID for now.
        Timer1.Interval = 1000
        Timer1.Enabled = False

        mvUpdateFlag = False

        TabPage.SelectedIndex = 0
        ' Only the first tab page stays visible; pages 1 to 3 are hidden.
        TabPage.TabPages(1).TabVisible = False
        TabPage.TabPages(2).TabVisible = False
        TabPage.TabPages(3).TabVisible = False
        initRegistryPanel(pnlMain, "AP217")
        ' Schema upgrades run on every start, before any parameter is read. The Boolean result is
        ' ignored.
        Call CheckDB()
        Dim LastOrderTime As String = "" ' get value out from setParam
        ' When LastOrderTime is missing it is created empty, so later reads find it. Tag keeps the
        ' bare time without the caption prefix, so code reading it need not strip the label text.
        If Not GetParamValue("LastOrderTime", LastOrderTime, Nothing) Then
            SetParamValue("LastOrderTime", "", Nothing)
            LastOrderTime = ""
            lblLastOrderTime.Text = ""
            lblLastOrderTime.Tag = ""
        Else
            lblLastOrderTime.Text = _T("最後訂購時間:", "") & LastOrderTime ' add value to label
            lblLastOrderTime.Tag = LastOrderTime ' add value to tag of label
        End If
        txtOPDate.Text = gOPDate
        ' The value is upper-cased so that "y" matches "Y". A missing parameter becomes "N", and
        ' any value other than Y, M or S ends in the Else branch.
        If Not GetParamValue("ShiftMatRpt", mvShiftMatRpt, Nothing) Then
            mvShiftMatRpt = "N"
        Else
            mvShiftMatRpt = UCase(mvShiftMatRpt)
        End If
        ' The Y and M branches set the same controls. The order date is the operating date, and
        ' the material type comes from the stored AP7 setting.
        If mvShiftMatRpt = "Y" Then
            cmdQuery.Visible = True
            lblMatTime.Visible = True
            txtMatTime.Visible = True
            lblShift.Visible = True
            txtShiftName.Visible = True
            txtShiftID.Visible = True
            txtOrderDate.Text = txtOPDate.Text
            txtMatType.Text = GetSetting("AP7", App.EXEName, "MatType")
        ElseIf mvShiftMatRpt = "M" Then
            cmdQuery.Visible = True
            lblMatTime.Visible = True
            txtMatTime.Visible = True
            lblShift.Visible = True
            txtShiftName.Visible = True
            txtShiftID.Visible = True
            txtOrderDate.Text = txtOPDate.Text
            txtMatType.Text = GetSetting("AP7", App.EXEName, "MatType")
        ElseIf mvShiftMatRpt = "S" Then
            cmdQuery.Visible = True
            lblMatTime.Visible = True
            txtMatTime.Visible = True
            txtOrderDate.Text = Format(DateAdd(Microsoft.VisualBasic.DateInterval.Day, 1, CVDate(gOPDate)), gCalendar)
            Me.lblSupp.Visible = True
            Me.txtSuppID.Visible = True
            Me.cmdFTPgetMO.Visible = False
        Else
            cmdQuery.Visible = False
            lblMatTime.Visible = False
            txtMatTime.Visible = False
            txtMatTime.Text = ""
            lblShift.Visible = False
            txtShiftName.Visible = False
            txtOrderDate.Text = Format(DateAdd(Microsoft.VisualBasic.DateInterval.Day, 1, Date.Today), gCalendar)
            txtMatType.Text = GetSetting("AP7", App.EXEName, "MatType")
        End If

        Dim HidePrice As String = ""
        ' AP217HidePrice hides the price columns in both grids. A missing parameter counts as "N".
        If Not GetParamValue("AP217HidePrice", HidePrice, Nothing) Then
            HidePrice = "N"
        Else
            HidePrice = UCase(HidePrice)
        End If

        ' FGSetHeader works on the local variable fg, which is then assigned back to the grid
        ' field.
        fg = fgEdit
        FGSetHeader(fg, _T("物料編號|物料名稱|單位|訂貨|入庫量|轉入|轉出|損耗|備註|單 價| 異動日期", ""))
        fgEdit = fg
        With fgEdit
            .Cols = 11
            .Rows = 1
            ' The first four columns stay fixed while the grid scrolls sideways.
            .FixedCols = 4
            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpAlignment, 0, 0, 0, .Cols - 1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            .ColWidth(1) = 180 ' 物料名稱
            .ColWidth(3) = 100 ' 訂貨
            .ColWidth(4) = 90  ' 入庫量
            .ColWidth(5) = 90  ' 轉入
            .ColWidth(6) = 90  ' 轉出
            .ColWidth(7) = 90  ' 損耗
            .ColWidth(8) = 200 ' 備註
            ' Column 9 holds the unit price.
            If HidePrice = "Y" Then
                .ColHidden(9) = True
            End If
            .ExtendLastCol = True
            .SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionFree
            .FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
            ' The check box is read only here, at start-up. Toggling it later only saves the
            ' setting and does not rename the column 6 header.
            If chkCustLabel_3.Checked Then
                .Item(0, 6) = _T("下架", "")
            End If
        End With

        fg = fgOrder
        FGSetHeader(fg, _T("物料編號|物料名稱|單位|單價|說明|訂貨量|備 註|金 額|異動日期", ""))
        fgOrder = fg
        With fgOrder
            ' The column count comes from the constant FGCOL_FileDate. The header lists nine
            ' names, and widths are set for indexes 0 to 8.
            .Cols = FGCOL_FileDate
            .Rows = 1
            .ColWidth(1) = 180 '       物料名稱
            .ColWidth(5) = 100 '       訂貨量
            .ColWidth(2) = 70 '       單位
            .ColWidth(0) = 150 '        物料編號
            .ColWidth(3) = 100 '       單價
            .ColWidth(4) = 200 '       說明
            .ColWidth(6) = 200 '       備註
            .ColWidth(7) = 100 '       金額
            .ColWidth(8) = 120 '       異動日期
            ' Column 3 (unit price) and column 7 (amount) are both hidden when prices are hidden.
            If HidePrice = "Y" Then
                .ColHidden(3) = True
                .ColHidden(7) = True
            End If
            Dim i As Object
            ' Every column is first set to left alignment. Columns 3, 5 and 7 are then overridden
            ' below.
            For i = 0 To .Cols - 1
                .ColAlignment(i) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter
                .FixedAlignment(i) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            Next
            .ColAlignment(3) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter
            .ColAlignment(5) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(7) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            .ExtendLastCol = True
            .TabBehavior = C1.Win.C1FlexGrid.Classic.TabBehaviorSettings.flexTabCells
            .SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionFree
            .FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        End With

        ' The order file path is relative to the executable folder: one level up, then into DAT.
        txtSendFileDir.Text = App.Path & "\..\DAT\MatOrder.txt"

GoExit:
        On Error Resume Next
        Me.Cursor = Cursors.Default
        DoEvents()
        C1SizerLight1.Enabled = True
        Exit Sub

ErrorHandler:
        ErrorProc("initForm")
        GoTo GoExit
        Resume Next

    End Sub

    Private Function CheckDB() As Boolean
        ' Each statement is sent on every start. Resume Next ignores failures, such as a column
        ' that already exists, and goes on to the next statement. Err.Number is reset before each
        ' step.
        On Error Resume Next
        CheckDB = False

        Err.Number = 0
        vSQL = "ALTER TABLE MatOrder ADD MatNo Varchar(24) NULL "
        FitsDB.goFC.Execute(vSQL, 0)
        '---------- add data type to db --------
        Err.Number = 0
        vSQL = "Alter Table MATOrder Alter Column Qty decimal(11, 4) NULL "
        FitsDB.goFC.Execute(vSQL, 0)

        Err.Number = 0
        vSQL = "ALTER TABLE MATIO ADD [MatType] Varchar(20) NULL "
        FitsDB.goFC.Execute(vSQL, 0)
        Err.Number = 0
        vSQL = "ALTER TABLE MATIO ADD [MatUnit] Varchar(8) NULL "
        FitsDB.goFC.Execute(vSQL, 0)

        Err.Number = 0
        vSQL = "ALTER TABLE MATIO ADD [MatPrice] Decimal(9,2) NULL "
        FitsDB.goFC.Execute(vSQL, 0)
        Err.Number = 0
        vSQL = "Alter Table MATIO Alter Column MatNo Varchar(24) NULL "
        FitsDB.goFC.Execute(vSQL, 0)
        Err.Number = 0
        vSQL = "Alter Table MATIO Alter Column MatType NVarchar(20) NULL "
        FitsDB.goFC.Execute(vSQL, 0)

        Err.Number = 0
        ' The MatName index is dropped first, because SQL Server will not alter a column that an
        ' index depends on. It is then rebuilt after the type change.
        vSQL = "Drop index MATIO.idx_matiomatname"
        FitsDB.goFC.Execute(vSQL, 0)
        vSQL = "ALTER TABLE MATIO Alter Column MatName nVarchar(40) NULL "
        FitsDB.goFC.Execute(vSQL, 0)
        vSQL = " CREATE INDEX idx_matiomatname ON MATIO (MatName) "
        FitsDB.goFC.Execute(vSQL, 0)

        ' Reached once all statements have been sent, whatever their individual outcome.
        CheckDB = True
GoExit:
        On Error Resume Next

        Exit Function
ErrorHandler:
        ErrorSave("fmAP217_CheckDB", "")
        GoTo GoExit
        Resume Next
    End Function

    Private Sub lblDate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDate.DoubleClick
        On Error GoTo ErrorHandler

        Dim sOK As String = ""
        Dim MsgStr As String = ""

        ' Double-clicking the date label opens the log file. If the file is absent, the message
        ' goes to lblMsg instead.
        If FileExists(gLOGFile) Then
            OpenTxtFile(gLOGFile)
        Else
            sOK = _T("沒找到檔案:" & gLOGFile, "")
            DisplblMsg(lblMsg, sOK, 0)
        End If

GoExit:
        On Error Resume Next
        Exit Sub

ErrorHandler:
        ErrorProc("lblDate_DoubleClick")
        GoTo GoExit
        Resume Next
    End Sub

    Private Sub lblMode_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMode.DoubleClick
        On Error GoTo ErrorHandler

        Dim sOK As String = ""
        Dim MsgStr As String = ""

        ' Same pattern as the date label, but for the error file.
        If FileExists(gERRFile) Then
            OpenTxtFile(gERRFile)
        Else
            sOK = _T("沒找到檔案:" & gERRFile, "")
            DisplblMsg(lblMsg, sOK, 0)
        End If
GoExit:
        On Error Resume Next
        Exit Sub

ErrorHandler:
        ErrorProc("lblMode_DoubleClick")
        GoTo GoExit
        Resume Next
    End Sub

    ''' <summary>
    ''' End stops the whole process at once, so no form closing events run.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        End
    End Sub

    Private Sub fmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim msNow As String = Format(Now, "HH:mm:ss")
        lblMode.Text = msNow
    End Sub

    Private Sub cmdViewLog_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error GoTo ErrorHandler

        Dim MsgStr As String = ""

        MsgStr = System.Windows.Forms.Application.StartupPath

GoExit:
        On Error Resume Next
        Exit Sub

ErrorHandler:
        ErrorProc("cmdViewLog_Click")
        GoTo GoExit
        Resume Next
    End Sub

    Private Sub lblProgID_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblProgID.Click
        On Error GoTo ErrorHandler

        Dim arg As Object
        Dim path As String
        Dim filename As String
        ' The tooltip shows the creation time of the running executable file. CType converts it
        ' with the current culture's date format.
        path = System.Windows.Forms.Application.StartupPath
        filename = System.IO.Path.GetFileName(System.Reflection.Assembly.GetExecutingAssembly.Location)

        Dim fi As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(path & "\" & filename)
        arg = fi.CreationTime
        Dim tip As ToolTip = moToolTip
        tip.SetToolTip(lblProgID, CType(arg, String))

GoExit:
        On Error Resume Next
        Exit Sub

ErrorHandler:
        ErrorProc("lblProgID_Click")
        GoTo GoExit
        Resume Next
    End Sub

    ''' <summary>
    ''' InitializeComponent must run before initForm, because initForm touches the designer
    ''' controls.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        initForm()
    End Sub

    ''' <summary>
    ''' Each option check box saves its own state through SetChkSetting under "AP217". The sender
    ''' tells SetChkSetting which box changed.
    ''' </summary>
    Private Sub chkNoMatRpt_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkNoMatRpt.CheckedChanged
        SetChkSetting(sender, "AP217")
    End Sub

    Private Sub chkDDMOmatno_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDDMOmatno.CheckedChanged
        SetChkSetting(sender, "AP217")
    End Sub

    Private Sub chkDDMOSend_CheckedChanged(sender As Object, e As EventArgs) Handles chkDDMOSend.CheckedChanged
        SetChkSetting(sender, "AP217")
    End Sub

    Private Sub chkNoQty0_CheckedChanged(sender As Object, e As EventArgs) Handles chkNoQty0.CheckedChanged
        SetChkSetting(sender, "AP217")
    End Sub

    Private Sub chkAutoIO_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoIO.CheckedChanged
        SetChkSetting(sender, "AP217")
    End Sub

    Private Sub chkTM88_CheckedChanged(sender As Object, e As EventArgs) Handles chkTM88.CheckedChanged
        SetChkSetting(sender, "AP217")
    End Sub

    ''' <summary>
    ''' Only the stored setting changes here; the fgEdit header for this option is applied once, in
    ''' initForm.
    ''' </summary>
    Private Sub chkCustLabel_3_CheckedChanged(sender As Object, e As EventArgs) Handles chkCustLabel_3.CheckedChanged
        SetChkSetting(sender, "AP217")
    End Sub

    Private Sub chkT88remark_CheckedChanged(sender As Object, e As EventArgs) Handles chkT88remark.CheckedChanged
        SetChkSetting(sender, "AP217")
    End Sub

    Private Sub chkMatIOAdd_CheckedChanged(sender As Object, e As EventArgs) Handles chkMatIOAdd.CheckedChanged

        SetChkSetting(sender, "AP217")

    End Sub

    Private Sub chkSkipIdleMat_CheckedChanged(sender As Object, e As EventArgs) Handles chkSkipIdleMat.CheckedChanged
        SetChkSetting(sender, "AP217")


    End Sub

    Private Sub chkCheckType_CheckedChanged(sender As Object, e As EventArgs) Handles chkCheckType.CheckedChanged
        SetChkSetting(sender, "AP217")
    End Sub

    Private Sub txtOrderDate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOrderDate.DoubleClick
        On Error GoTo ErrorHandler

        ' The picker opens at the operating date, and cancelling leaves the order date unchanged.
        ' CDate raises an error if txtOPDate is not a valid date, which the trap catches.
        If Not frmDate.PickDate(, CDate(txtOPDate.Text)) Then Exit Sub
        txtOrderDate.Text = frmDate.DatePicked

GoExit:
        On Error Resume Next
        Exit Sub

ErrorHandler:
        ErrorProc("txtOrderDate_DblClick")
        GoTo GoExit
        Resume Next
    End Sub

    Private Sub txtOrderDate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOrderDate.TextChanged

    End Sub

    Private Sub txtShiftName_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtShiftName.DoubleClick
        On Error GoTo ErrorHandler

        ' Lists shifts with a non-empty ID, sorted by ID. The current shift ID and name text boxes
        ' are passed to the picker with the two column captions.
        vSQL = "Select shiftid , shiftname from shift "
        vSQL = vSQL & " Where shiftid <> '' "
        vSQL = vSQL & " order by shiftid "

        If Not frmCombo.PickSQL(vSQL, txtShiftID.Text, txtShiftName.Text, _T("代碼", ""), _T("班別", "")) Then Exit Sub

GoExit:
        On Error Resume Next
        Exit Sub

ErrorHandler:
        ErrorProc("txtShiftName_DblClick")
        GoTo GoExit
        Resume Next
    End Sub

    Private Sub txtShiftName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtShiftName.TextChanged

    End Sub

End Class
