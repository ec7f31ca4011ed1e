' Sets up a Windows Forms screen for recording and reviewing material stock counts. The
' constructor builds the designer controls and then calls initForm, which restores checkbox states
' from the AP7/AP215 settings, reads the ShiftMatRpt parameter, loads shifts when that mode is on,
' picks the visible tabs, fills both dates and lays out the fgEdit and fg1 grids. The event
' handlers open the log and error files from label double-clicks, pick dates and a material type
' through shared picker forms, and show the build time in a tooltip. writeFG appends timestamped
' messages to fgCheckDate and also writes them to the log. Each handler sends errors to
' bmBase.ErrorProc and then resumes at a label that exits.
Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports System.Reflection
Imports System.Security.Cryptography
Imports ADODB
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

Partial Public Class fmAP215
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shown in lblMsg and written to the log when the form starts.
    ''' </summary>
    Dim msVER_ID As String = "U.220929"
    Private moToolTip As ToolTip = New ToolTip()

    Private Sub initForm()
        On Error GoTo ErrorHandler
        ' The sizer stays off while controls are rearranged. InitExit turns it back on, and
        ' InitExit is reached both on success and after an error through Resume InitExit, so the
        ' form never stays frozen.
        C1SizerLight1.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        bmBase.DoEvents()
        Dim oToolTip As ToolTip = moToolTip
        oToolTip.SetToolTip(Me.lblProgID, App.UpdateDate)
        Me.Text = ""
        Call bmBase.initCaption(Me, False)
        Me.lblDate.Text = Format(Date.Now, gCalendar)
        Me.lblMode.Text = bmBase.gUserID
        Me.lblMsg.Text = msVER_ID
        bmBase.WriteLog(App.EXEName & ": " & msVER_ID)
        Timer1.Interval = 1000
        Timer1.Enabled = False
        mvUpdateFlag = False
        ' Each option is stored as "Y" when checked. Any other value, including the empty default
        ' for a missing key, leaves the box unchecked.
        If GetSetting("AP7", "AP215", "chkRptWithUnit", "") = "Y" Then
            chkRptWithUnit.Checked = True
        Else
            chkRptWithUnit.Checked = False
        End If
        If GetSetting("AP7", "AP215", "chkSkipIdleMat", "") = "Y" Then
            chkSkipIdleMat.Checked = True
        Else
            chkSkipIdleMat.Checked = False
        End If
        If GetSetting("AP7", "AP215", "chkTM88", "") = "Y" Then
            chkTM88.Checked = True
        Else
            chkTM88.Checked = False
        End If
        If GetSetting("AP7", "AP215", "chkPrintMatNo", "") = "Y" Then
            chkPrintMatNo.Checked = True
        Else
            chkPrintMatNo.Checked = False
        End If
        ' A missing ShiftMatRpt parameter means mode "N". In shift mode ("Y") fgShift holds the
        ' shifts in the columns ShiftUsageCheck reads: 0 the code it finds, 2 the code, 3 the name.
        If Not GetParamValue("ShiftMatRpt", mvShiftMatRpt, Nothing) Then
            mvShiftMatRpt = "N"
        Else
            ' Upper-casing lets a stored "y" switch on shift mode, the same as "Y".
            mvShiftMatRpt = UCase(mvShiftMatRpt)
        End If
        If mvShiftMatRpt = "Y" Then FGLoad(fgShift, "Select shiftid, shiftname, shiftid, shiftname From shift Order By shiftid")
        ' Tab 0 opens first. Tabs 1 and 2 are hidden and tab 3 is shown.
        Me.TabPage.SelectedIndex = 0
        Me.TabPage.TabPages(1).TabVisible = False
        Me.TabPage.TabPages(2).TabVisible = False
        Me.TabPage.TabPages(3).TabVisible = True

        Dim lvOPDate As Date = bmBase.CVDate(gOPDate)
        ' The begin date and the check date both default to the day before the operating date. The
        ' check date therefore starts equal to the begin date, which txtSCDate_DoubleClick allows,
        ' because it rejects only earlier dates.
        Dim lvBBDate As Date = DateAdd(Microsoft.VisualBasic.DateInterval.Day, -1, lvOPDate)
        txtBBDate.Text = bmBase.FormatFS(lvBBDate, gCalendar)
        txtSCDate.Text = bmBase.FormatFS(lvBBDate, gCalendar)

        'fgEdit
        GridFunc.FGSetHeader(fgEdit, bmBase._T("<料號|<物料名稱|^單位|>單價|>期初|>進貨|>轉入|>轉出|>損耗|>銷售量|>庫存|>盤差|檢查/備註|建檔日期|BBDate", ""))
        With fgEdit
            ' The header string above names 15 columns, matching Cols = 15. The FGCOL_ constants
            ' index into these columns. The unit price column (3), BBDate and the file date are
            ' hidden.
            .Cols = 15
            ' Only the header row is kept here, so the grid starts with no data rows.
            .Rows = 1
            .Cell(CellPropertySettings.flexcpAlignment, 0, 0, 0, .Cols - 1) = AlignmentSettings.flexAlignCenterCenter
            .ColHidden(FGCOL_BBDate) = True
            .ColWidth(1) = 210
            .ColWidth(2) = 60
            .ColWidth(3) = 60
            .ColHidden(3) = True
            .ColWidth(4) = 70
            .ColWidth(5) = 70
            .ColWidth(6) = 60
            .ColWidth(7) = 60
            .ColWidth(8) = 60
            .ColWidth(9) = 90
            .ColWidth(FGCOL_SCQty) = 80
            .ColWidth(FGCOL_Remark) = 140
            .ColWidth(FGCOL_AdjustQty) = 70
            .ColHidden(FGCOL_FileDate) = True
            ' Tab moves from cell to cell, and cells can be selected freely for editing.
            .TabBehavior = TabBehaviorSettings.flexTabCells
            .SelectionMode = SelModeSettings.flexSelectionFree
            .FocusRect = FocusRectEnum.Solid
        End With

        'fg1
        GridFunc.FGSetHeader(fg1, bmBase._T("期初日期|物料名稱|期初庫存|購入|轉入|轉出|損耗|銷售量|庫存量|檢查 備註|盤盈虧|訂貨|建檔日期", ""))
        With fg1
            .Cols = 15
            .Rows = 1
            ' The begin date and material name columns stay fixed while the other columns scroll.
            .FixedCols = 2
            .Cell(CellPropertySettings.flexcpAlignment, 0, 0, 0, .Cols - 1) = AlignmentSettings.flexAlignCenterCenter
            .ColWidth(FGCOL_BBDate) = 130
            .ColWidth(1) = 180
            .ColWidth(4) = 100
            .ColWidth(5) = 90
            .ColWidth(6) = 90
            .ColWidth(7) = 90
            .ColWidth(8) = 85
            .ColWidth(9) = 95
            .ColWidth(FGCOL_SCQty) = 100
            .ColWidth(FGCOL_Remark) = 120
            .ColWidth(FGCOL_AdjustQty) = 90
            .ColWidth(FGCOL_FileDate) = 260
            .TabBehavior = TabBehaviorSettings.flexTabCells
            .SelectionMode = SelModeSettings.flexSelectionFree
            .FocusRect = FocusRectEnum.Solid
        End With
        ' This zero-quantity filter is forced off and hidden, so a user cannot change it on this
        ' screen.
        chkNoQty0.Checked = False
        chkNoQty0.Visible = False
InitExit:
        On Error Resume Next
        Me.Cursor = Cursors.Default
        bmBase.DoEvents()
        C1SizerLight1.Enabled = True
        Exit Sub

ErrorHandler:
        Call bmBase.ErrorProc("initForm")
        Resume InitExit
    End Sub
    Private Sub lblDate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDate.DoubleClick
        On Error GoTo ErrorHandler
        Dim oSQL As String = ""
        Dim oMsg As String = ""
        ' Opens the general log if it exists. Otherwise it shows the missing path in lblMsg.
        If bmBase.FileExists(gLOGFile) Then
            bmBase.OpenTxtFile(gLOGFile)
        Else
            oMsg = bmBase._T("沒找到檔案:" & gLOGFile, "")
            DisplblMsg(Me.lblMsg, oMsg, 0)
        End If
ConfirmExit:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("lblDate_DoubleClick")
        Resume ConfirmExit
    End Sub
    Private Sub lblMode_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMode.DoubleClick
        On Error GoTo ErrorHandler
        Dim oSQL As String = ""
        Dim oMsg As String = ""
        ' Does the same as the date label, but for the error file.
        If bmBase.FileExists(gERRFile) Then
            bmBase.OpenTxtFile(gERRFile)
        Else
            oMsg = bmBase._T("沒找到檔案:" & gERRFile, "")
            DisplblMsg(Me.lblMsg, oMsg, 0)
        End If
ConfirmExit:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("lblMode_DoubleClick")
        Resume ConfirmExit
    End Sub
    Private Sub writeFG(ByVal psType As String, _
                        ByVal psMessage As String)
        On Error GoTo ErrorHandler
        Dim lsData As String

        ' The pair "-", "-" is a reset signal, not a message. It removes every data row, keeps the
        ' header, and writes nothing to the log.
        If psType = "-" And psMessage = "-" Then
            fgCheckDate.Rows = 1
            Exit Sub
        End If
        ' The tab separators put the timestamp, type and message into three separate cells of the
        ' new row.
        lsData = Format(Now(), "yyyy-MM-dd HH:mm:ss") & vbTab & psType & vbTab & psMessage
        fgCheckDate.AddItem(lsData)
        Call bmBase.WriteLog(psType & ":" & psMessage)
AddExit:
        On Error Resume Next
        Exit Sub

ErrorHandler:
        Call bmBase.ErrorProc("writeFG")
        Resume AddExit
    End Sub
    ''' <summary>
    ''' End stops the whole process at once, so form closing events and any unsaved grid edits are
    ''' skipped.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        End
    End Sub
    Private Sub fmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Timer1 is disabled in initForm. When enabled, it overwrites lblMode, which initForm set to
    ''' the user ID, with the current time every second.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim Time As String
        Time = Format(Now(), "HH:mm:ss")
        Me.lblMode.Text = Time
    End Sub

    Private Sub cmdViewLog_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs)
        On Error GoTo ErrorHandler
        Dim lS As String = Application.StartupPath
ConfirmExit:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        bmBase.ErrorProc("cmdViewLog_Click")
        Resume ConfirmExit
    End Sub

    ''' <summary>
    ''' On click, the tooltip set in initForm from App.UpdateDate is replaced by the creation time
    ''' of the running executable.
    ''' </summary>
    Private Sub lblProgID_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblProgID.Click
        On Error GoTo ErrorHandler
        Dim lsPath As String = Application.StartupPath
        Dim lsExe As String = Reflection.Assembly.GetExecutingAssembly().Location
        Dim lsFile As String = System.IO.Path.GetFileName(lsExe)
        ' Builds the executable's full path by joining the startup folder with the assembly's file
        ' name.
        Dim fiCurr As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(lsPath + "\" + lsFile)
        Dim fileDate = fiCurr.CreationTime
        Dim oToolTip As ToolTip = moToolTip
        oToolTip.SetToolTip(Me.lblProgID, fileDate)
ConfirmExit:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        bmBase.ErrorProc("lblProgID_Click")
        Resume ConfirmExit
    End Sub

    Private Sub cmdViewLog_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    ''' <summary>
    ''' InitializeComponent has to run first, because initForm reads and sets controls that it
    ''' creates.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        '此為設計工具所需的呼叫。
        InitializeComponent()
        '在 InitializeComponent() 呼叫之後加入任何初始設定。
        initForm()
    End Sub


    Private Sub txtSCDate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSCDate.DoubleClick
        On Error GoTo ErrorHandler
        Dim lvMsg As String = ""
        Dim lvAns As String = ""
        ' A False return means the user cancelled, so the current check date stays as it is.
        If frmDate.PickDate("", "") = False Then Exit Sub
        Dim lvSCDate As Object
        lvSCDate = frmDate.DatePicked
        ' A date earlier than the begin date is refused with a message, and txtSCDate keeps its
        ' old value.
        If lvSCDate < txtBBDate.Text Then
            lvMsg = _T("指定日期小於上次庫存檢查日.", "")
            DisplblMsg(Me.lblMsg, lvMsg, 0)
            Exit Sub
        End If
        txtSCDate.Text = lvSCDate

ConfirmExit:
        On Error Resume Next
        Exit Sub
ErrorHandler:

        ErrorProc("txtSCDate_DoubleClick")
        Resume ConfirmExit
    End Sub

    Private Sub txtSCDate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSCDate.TextChanged

    End Sub

    Private Sub txtBBDate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBBDate.DoubleClick

        On Error GoTo ErrorHandler
        Dim lvMsg As String = ""
        Dim lsAns As String = ""

        ' Unlike the check date, the begin date is not compared with the other date here.
        If frmDate.PickDate("", "") = False Then Exit Sub
        txtBBDate.Text = frmDate.DatePicked
EndOp:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("txtBBDate_DoubleClick")
        Resume EndOp
    End Sub

    Private Sub txtBBDate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBBDate.TextChanged

    End Sub

    Private Sub txtMatType_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMatType.DoubleClick
        On Error GoTo ErrorHandler
        Dim lvRST As FitsRS
        Dim lvParam As Object
        Dim lvMsg As String = ""
        Dim lvAns As String = ""

        '抓Combo
        vSQL = "Select Distinct MatType From MatList "
        vSQL += " Order By MatType"
        lvRST = goFC.Execute(vSQL, 0)
        ' When no types exist, the user gets a message box and the picker never opens.
        If lvRST.EOF Then
            lvMsg = _T("物料類別未建檔", "")
            frmMsg.ShowMsg(lvMsg, "", False)
            Exit Sub
        End If

        '抓Combo
        If frmCombo.PickRST(lvRST, lvParam, "", _T("物料類別", ""), "") = False Then
            Me.txtMatType.Text = ""
        End If

        Me.txtMatType.Text = lvParam
        On Error Resume Next
ConfirmExit:
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("txtMatType_DoubleClick")
        Resume ConfirmExit
    End Sub

    Private Sub txtMatType_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMatType.TextChanged

    End Sub

End Class
