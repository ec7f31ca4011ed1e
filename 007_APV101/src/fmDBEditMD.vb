' Maintains parameter records from the xxPARAM table through a grid-plus-detail Windows Forms
' screen whose behaviour is driven by the string state in mvFormMode. The constructor builds the
' form, sets the grid headers and runs an unfiltered query. ExecQuery then loads fgList and, when
' a data row exists, selects row 1, enters browse mode and copies that row into the detail boxes
' through DataDisp. The navigation buttons only move fgList.Row, and the AfterRowColChange handler
' refreshes the detail fields while browsing. Add and update modes unlock the form and send the
' Exec button through ExecAddNew or ExecUpdate, after which RefreshFGListRow reloads the affected
' row by RNo; Cancel restores the detail fields from the grid instead.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

Public Class fmDBEditMD
    ''' <summary>
    ''' Current screen state as an untyped string. The mode routines set it, and ExecQuery, cmdExec,
    ''' cmdCancel, RefreshFGListRow and the row-change handler branch on the exact values INITMODE,
    ''' BROWSEMODE, ADDNEWMODE and UPDATEMODE.
    ''' </summary>
    Dim mvFormMode
    ''' <summary>
    ''' Base SELECT shared by ExecQuery and RefreshFGListRow, which each append their own Where and
    ''' Order By clauses, so it must not carry those clauses itself.
    ''' </summary>
    Dim mvQuerySQL
    ''' <summary>
    ''' One tooltip instance is shared by initForm and lblProgID_Click, so a click replaces the
    ''' start-up text instead of adding a second tooltip.
    ''' </summary>
    Dim moToolTip As New ToolTip()
    ''' <summary>
    ''' Puts the form in its empty starting state: the whole form is cleared and locked, only Add
    ''' and Query stay enabled, and the grid is enabled for selection. cmdCancel and cmdDelete fall
    ''' back here when no data rows remain.
    ''' </summary>
    Sub SetInitMode()
        On Error GoTo SetInitModeErr

        ClearForm(Me)
        LockForm(Me)
        mvFormMode = "INITMODE"
        lblMode.Text = _T("INITMODE", "")
        lblMsg.Text = ""
        '按鈕狀態
        cmdAddnew.Enabled = True
        cmdQuery.Enabled = True
        cmdUpdate.Enabled = False
        cmdDelete.Enabled = False
        cmdPrint.Enabled = False

        cmdFirst.Enabled = False
        cmdPrevious.Enabled = False
        cmdNext.Enabled = False
        cmdLast.Enabled = False
        cmdExec.Enabled = False
        cmdCancel.Enabled = False
        '資料區出格設定
        EnableEdit(False)

' Resuming to this label ends the error state, so focus is still attempted after a failure, and
' any further error is ignored.
SetInitModeExit:
        On Error Resume Next
        cmdAddnew.Focus()
        Exit Sub
SetInitModeErr:
        ErrorProc("SetInitMode")
        Resume SetInitModeExit
        Resume Next
    End Sub
    ''' <summary>
    ''' Disables the grid while editing so the selected row cannot change under the detail fields,
    ''' and enables it again for browsing.
    ''' </summary>
    Private Sub EnableEdit(ByVal pbEditMode As Boolean)
        On Error GoTo EnableEditErr

        lblMsg.Text = ""
        If pbEditMode Then
            '可編輯
            fgList.Enabled = False
            If mvFormMode = "AddNewMode" Then
            End If
        Else
            '不可編輯
            fgList.Enabled = True
        End If

EnableEditExit:
        On Error Resume Next
        Exit Sub
EnableEditErr:
        ErrorProc("EnableEdit")
        Resume EnableEditExit
        Resume Next
    End Sub
    Private Sub initForm()

        On Error GoTo initFormERR

        ' The sizer is off during setup and is turned back on in the exit block, which also runs
        ' after an error because the handler resumes there.
        Me.C1SizerLight1.Enabled = False
        'Init Form Display Resource
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        DoEvents()
        Dim ToolTip1 As ToolTip = moToolTip
        ' Initial tooltip text; lblProgID_Click later overwrites it with the executable's creation
        ' time.
        ToolTip1.SetToolTip(Me.lblProgID, App.UpdateDate)


        ' Ticks once a second and writes the clock into lblMode, so the mode text set by the mode
        ' routines is replaced within a second.
        Timer1.Interval = 1000
        Timer1.Enabled = True
        initCaption(Me, False)


        '預設查詢條件參數
        mvQuerySQL = "SELECT * FROM xxPARAM "
        'Grid Init
        FGSetHeader(fgList, _T("序號|參數代號|參數名稱|參數設定|備註說明|建檔日期|修改時間", ""))
        ' SetInitMode must run before ExecQuery, because ExecQuery skips the search prompt only
        ' when mvFormMode is INITMODE, which gives the first load with no filter.
        SetInitMode()
        ExecQuery()

initFormEXIT:
        On Error Resume Next
        Me.Cursor = Cursors.Default
        DoEvents()
        Me.C1SizerLight1.Enabled = True

        Exit Sub
initFormERR:
        ErrorProc("initForm")
        Resume initFormEXIT
        Resume Next

    End Sub
    ''' <summary>
    ''' Loads fgList and returns True on success, or False if an error was handled. In INITMODE it
    ''' loads every row ordered by ParamID. In any other mode it prompts for a search text and, if
    ''' the prompt is confirmed, matches ParamID by prefix and ParamName by substring; for example,
    ''' input AB gives the patterns AB% and %AB%. A cancelled prompt loads everything.
    ''' </summary>
    Private Function ExecQuery()
        Dim s
        On Error GoTo ExecQuery_Err

        lblMsg.Text = ""
        ExecQuery = False
        '檢查目前輸入的查詢條件
        If mvFormMode = "INITMODE" Then
            '沒有查詢條件
            vSQL = mvQuerySQL & " Order By ParamID "
        Else
            vMsg = _T("請輸入查詢條件", "")
            Dim retVal As Object = frmANumKey.ShowInput2(s, vMsg, "")
            If retVal = True Then
                vSQL = mvQuerySQL & " Where ParamID like " & QuotStr("" & s & "%", False)
                vSQL = vSQL & "   OR ParamName like " & QuotStr("%" & s & "%", False)
                vSQL = vSQL & " Order By ParamID "
            Else
                vSQL = mvQuerySQL & " Order By ParamID "
            End If
        End If
        '載入Grid
        FGLoad(fgList, vSQL)
        fgList.AutoSize(0, fgList.Cols - 1)
        ' Row 0 is the header, so Rows > 1 means at least one data row. With none, the mode and
        ' the detail fields are left as they were.
        If fgList.Rows > 1 Then
            fgList.Row = 1
            SetBrowseMode()
            DataDisp()
        End If
        ExecQuery = True
        Exit Function
ExecQuery_Err:
        ErrorProc("ExecQuery")
        Exit Function
        Resume Next
    End Function
    ''' <summary>
    ''' Copies the selected grid row into the detail fields: column 0 goes to txtRNo, column 4 to
    ''' txtRemark, and columns 5 and 6 to the two date boxes. It also shows the position; for
    ''' example, Row 3 with Rows 11 displays 3/10 because the header row is not counted.
    ''' </summary>
    Sub DataDisp()
        On Error GoTo DataDispErr

        lblMsg.Text = ""
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        If fgList.Rows > 1 Then
            Dim idx
            idx = fgList.Row
            txtRNo.Text = fgList(idx, 0)
            txtRemark.Text = fgList(idx, 4)
            txtFileDate.Text = fgList(idx, 5)
            txtUpdDate.Text = fgList(idx, 6)
            lblMsg.Text = _T("第", "") & fgList.Row & "/" & (fgList.Rows - 1) & _T("筆資料", "")
        End If

DataDispExit:
        On Error Resume Next

        Me.Cursor = System.Windows.Forms.Cursors.Default

        Exit Sub
DataDispErr:
        ErrorProc("DataDisp")
        Resume DataDispExit
        Resume Next
    End Sub
    ''' <summary>
    ''' Browse state after a query, save or cancel. Only the pag1 area is locked, all record and
    ''' navigation buttons are on, Exec and Cancel are off, and the grid page (tab index 1) is shown
    ''' with the grid focused.
    ''' </summary>
    Sub SetBrowseMode()
        On Error GoTo setBrowseModeErr

        LockForm(pag1)
        mvFormMode = "BROWSEMODE"
        lblMode.Text = _T("BROWSEMODE", "")
        lblMsg.Text = ""
        '按鈕狀態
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
        '資料區出格設定
        EnableEdit(False)

        TabPage.SelectedIndex = 1
        fgList.Focus()
setBrowseModeExit:
        On Error Resume Next
        Exit Sub
setBrowseModeErr:
        ErrorProc("SetBrowseMode")
        Resume setBrowseModeExit
        Resume Next
    End Sub
    ''' <summary>
    ''' Clears and unlocks the whole form for a new record and disables every button except Exec and
    ''' Cancel, so the user must finish or cancel before doing anything else.
    ''' </summary>
    Sub SetADDNEWMODE()
        On Error GoTo SetAddNewModeErr

        ClearForm(Me)
        UnlockForm(Me)

        mvFormMode = "ADDNEWMODE"
        lblMode.Text = _T("ADDNEWMODE", "")
        lblMsg.Text = ""
        '按鈕狀態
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
SetAddNewModeExit:
        On Error Resume Next
        Exit Sub
SetAddNewModeErr:
        ErrorProc("SetAddNewMode")
        Resume SetAddNewModeExit
        Resume Next
    End Sub
    ''' <summary>
    ''' Unlike add mode, this does not clear the form, so the values DataDisp placed in the detail
    ''' fields stay available for editing; the buttons are set as in add mode.
    ''' </summary>
    Private Sub SetUpdateMode()

        On Error GoTo SetUpdateModeErr

        UnlockForm(Me)

        mvFormMode = "UPDATEMODE"
        lblMode.Text = _T("UPDATEMODE", "")
        lblMsg.Text = ""
        '按鈕狀態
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

SetUpdateModeExit:
        On Error Resume Next
        Exit Sub
SetUpdateModeErr:
        ErrorProc("SetUpdateMode")
        Resume SetUpdateModeExit
        Resume Next
    End Sub
    ''' <summary>
    ''' End stops the whole application at once, without the normal closing of forms.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        End
    End Sub
    Private Sub fmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim s As String
        s = Format(Now(), "HH:mm:ss")
        lblMode.Text = s
    End Sub

    ''' <summary>
    ''' Sets the program-ID tooltip to the creation time of the running executable, found by joining
    ''' the startup folder with the file name of the executing assembly.
    ''' </summary>
    Private Sub lblProgID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblProgID.Click
        On Error GoTo lblProgID_Click_Err

        Dim aFileInfo As System.IO.FileInfo
        Dim aFileFullName As String
        Dim aFileName As String

        aFileFullName = Application.StartupPath
        aFileName = System.Reflection.Assembly.GetExecutingAssembly.Location
        aFileName = System.IO.Path.GetFileName(aFileName)
        aFileInfo = My.Computer.FileSystem.GetFileInfo(aFileFullName & "\" & aFileName)

        Dim result As Object
        result = aFileInfo.CreationTime

        Dim ToolTip1 As ToolTip = moToolTip
        ToolTip1.SetToolTip(Me.lblProgID, result)


lblProgID_Click_Exit:
        On Error Resume Next
        Exit Sub
lblProgID_Click_Err:
        ErrorProc("lblProgID_Click")
        Resume lblProgID_Click_Exit
        Resume Next

    End Sub
    Private Sub cmdExec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub cmdViewLog_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' The grid is set up and queried in the constructor, right after InitializeComponent creates
    ''' the controls, so data is present before the Load event.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        initForm()
    End Sub


#Region "瀏覽資料明細"

    ''' <summary>
    ''' Data rows run from 1 to Rows - 1. If the last one is already selected, only the
    ''' end-of-records message is shown. Setting Row raises AfterRowColChange, which refreshes the
    ''' detail fields.
    ''' </summary>
    Private Sub cmdLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLast.Click

        On Error GoTo cmdLast_Click_Err

        Dim vFilter, vSort As String
        vFilter = ""
        vSort = ""

        lblMsg.Text = ""
        If fgList.Rows > 1 Then
            If fgList.Row = fgList.Rows - 1 Then
                lblMsg.Text = _T("RecEOF", "")
            Else
                fgList.Row = fgList.Rows - 1
            End If
        End If

cmdLast_Click_Exit:
        On Error Resume Next
        Exit Sub
cmdLast_Click_Err:
        ErrorProc("cmdLast_Click")
        Resume cmdLast_Click_Exit
        Resume Next
    End Sub

    ''' <summary>
    ''' Moves to row 1, the first data row, since row 0 holds the headers.
    ''' </summary>
    Private Sub cmdFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFirst.Click

        On Error GoTo cmdFirst_Click_Err

        Dim vFilter, vSort As String
        vFilter = ""
        vSort = ""

        lblMsg.Text = ""
        If fgList.Rows > 1 Then
            If fgList.Row <> 1 Then
                fgList.Row = 1
            End If
        End If
cmdFirst_Click_Exit:
        On Error Resume Next
        Exit Sub
cmdFirst_Click_Err:
        ErrorProc("cmdFirst_Click")
        Resume cmdFirst_Click_Exit
        Resume Next
    End Sub

    ''' <summary>
    ''' Stops at Rows - 1; for example, with Rows = 5 a click while on row 4 does nothing.
    ''' </summary>
    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click

        On Error GoTo cmdNext_Click_Err

        lblMsg.Text = ""
        If fgList.Rows <= 1 Then Exit Sub
        If fgList.Row + 1 >= fgList.Rows Then Exit Sub
        fgList.Row = fgList.Row + 1

        Exit Sub
cmdNext_Click_Err:
        ErrorProc("cmdNext_Click")
        Exit Sub
        Resume Next
    End Sub
    ''' <summary>
    ''' Stops at row 1 so the header row 0 is never selected.
    ''' </summary>
    Private Sub cmdPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click

        On Error GoTo cmdPrevious_Click_Err

        lblMsg.Text = ""
        If fgList.Rows <= 1 Then Exit Sub
        If fgList.Row - 1 <= 0 Then Exit Sub
        fgList.Row = fgList.Row - 1

        Exit Sub
cmdPrevious_Click_Err:
        ErrorProc("cmdPrevious_Click")
        Exit Sub
        Resume Next
    End Sub

    '如果Grid資料重Refresh, 會執行此過程, 因為Grid資料重Refresh時, Row會改變
    Private Sub fgList_RowColChange(ByVal sender As System.Object, ByVal e As System.EventArgs)

        On Error GoTo fgList_RowColChange_Err

        If mvFormMode = "BROWSEMODE" Then
            Static lngRow As Long
            If lngRow = fgList.Row Then Exit Sub
            DataDisp()
            lngRow = fgList.Row
        End If

fgList_RowColChange_Exit:
        On Error Resume Next
        Exit Sub
fgList_RowColChange_Err:
        ErrorProc("fgList_RowColChange")
        Resume fgList_RowColChange_Exit
        Resume Next
    End Sub


#End Region

#Region "Add new record"

    '處理新增資料
    Private Sub cmdAddnew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddnew.Click

        On Error Resume Next

        lblMsg.Text = ""
        SetADDNEWMODE()

    End Sub

    ''' <summary>
    ''' Saves the add or the update according to mvFormMode. The button is disabled during the work
    ''' to block a second click. It is re-enabled only on failure, so the user can correct and
    ''' retry; on success it stays off because SetBrowseMode disables it.
    ''' </summary>
    Private Sub cmdExec_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExec.Click

        On Error GoTo cmdExec_Click_Err

        lblMsg.Text = ""
        'Function Body
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        cmdExec.Enabled = False
        Select Case mvFormMode
            Case "ADDNEWMODE"
                If ExecAddNew() = True Then
                    lblMsg.Text = _T("資料已新增", "")
                    '刷新Browse Grid資料
                    RefreshFGListRow()
                    SetBrowseMode()
                Else
                    lblMsg.Text = _T("資料新增失敗", "")
                    cmdExec.Enabled = True
                End If

            Case "UPDATEMODE"
                If ExecUpdate() = True Then
                    lblMsg.Text = _T("資料已修改", "")
                    RefreshFGListRow()
                    SetBrowseMode()
                Else
                    lblMsg.Text = _T("資料修改失敗", "")
                    cmdExec.Enabled = True
                End If
            Case Else
                cmdExec.Enabled = True
        End Select

cmdExec_Click_Exit:
        On Error Resume Next
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub
cmdExec_Click_Err:
        ErrorProc("cmdExec_Click")
        Resume cmdExec_Click_Exit
        Resume Next
    End Sub



    ''' <summary>
    ''' Returns True only when DataCheck passes; a handled error leaves the False set at the start.
    ''' </summary>
    Private Function ExecAddNew()
        On Error GoTo ExecAddNew_Err

        '回覆值
        ExecAddNew = False

        If DataCheck() = False Then Exit Function


        ExecAddNew = True
ExecAddNew_Exit:
        On Error Resume Next
        Exit Function
ExecAddNew_Err:
        ErrorProc("ExecAddNew")
        Resume ExecAddNew_Exit
        Resume Next
    End Function
    '檢查資料是否合理
    Private Function DataCheck() As Boolean
        On Error GoTo DataCheck_Err

        lblMsg.Text = ""
        DataCheck = False

        DataCheck = True
        Exit Function
DataCheck_Err:
        ErrorProc("DataCheck")
        Exit Function
        Resume Next
    End Function
    '記錄資料更新成功後
    Private Sub RefreshFGListRow()

        On Error GoTo RefreshFGListRow_Err

        Dim vAddItem As String
        Dim idx

        If mvFormMode = "ADDNEWMODE" Then
            '清空所有資料
            vAddItem = "0" & Chr(9) '序號
            vAddItem = vAddItem & Chr(9) '資料日期
            fgList.AddItem(vAddItem)
            fgList.Row = fgList.Rows - 1
        End If

        idx = fgList.Row
        ' Val takes the leading number of the text, so 12 gives RNo = 12 and an empty box gives
        ' RNo = 0.
        vSQL = mvQuerySQL & " Where RNo = " & CLng(Val(txtRNo.Text))
        FGLoadRow(fgList, vSQL, 0)

        lblMsg.Text = _T("第", "") & fgList.Row & "/" & (fgList.Rows - 1) & _T("筆資料", "")

RefreshFGListRow_Exit:
        On Error Resume Next
        Exit Sub
RefreshFGListRow_Err:
        ErrorProc("RefreshFGListRow")
        Resume RefreshFGListRow_Exit
        Resume Next
    End Sub
    Private Function ExecUpdate()
        On Error GoTo ExecUpdate_Err

        ExecUpdate = False

        ExecUpdate = True
ExecUpdate_Exit:
        On Error Resume Next
        Exit Function
ExecUpdate_Err:
        ErrorProc("ExecUpdate")
        Resume ExecUpdate_Exit
        Resume Next
    End Function

#End Region

#Region "Cancel process"

    ''' <summary>
    ''' Undoes an add or update without saving. After an add, ClearForm has emptied the detail
    ''' fields, so DataDisp refills them from the selected grid row; when the grid has no data rows,
    ''' the form returns to its starting state instead. After an update, the fields are refilled,
    ''' the edit lock is released and browse mode resumes. Other modes do nothing.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        On Error GoTo cmdCancel_Click_Err


        Dim vFilter, vSort As String
        vFilter = ""
        vSort = ""

        lblMsg.Text = ""

        Select Case mvFormMode
            Case "ADDNEWMODE" '新增模式
                If fgList.Rows > 1 Then
                    DataDisp()
                    SetBrowseMode()
                Else
                    SetInitMode()
                End If

            Case "UPDATEMODE" '修改模式
                DataDisp()
                ExecLockRelease()
                SetBrowseMode()

            Case Else
        End Select
cmdCancel_Click_Exit:
        On Error Resume Next
        Exit Sub
cmdCancel_Click_Err:
        ErrorProc("cmdCancel_Click")
        Resume cmdCancel_Click_Exit
        Resume Next
    End Sub
    '設定編輯時的記錄及資料列在編輯狀態.
    Private Function ExecLockEdit()
        ' cmdUpdate_Click enters update mode only when this returns True; a handled error returns
        ' False.
        On Error GoTo ExecLockEdit_Err

        ExecLockEdit = False

        ExecLockEdit = True
        Exit Function
ExecLockEdit_Err:
        ErrorProc("ExecLockEdit")
        Exit Function
        Resume Next
    End Function
    '釋放被鎖定的資料列 
    Private Sub ExecLockRelease()
        ' Called from cmdCancel_Click in update mode before browse mode resumes.
        On Error GoTo ExecLockRelease_Err

        Exit Sub
ExecLockRelease_Err:
        ErrorProc("ExecLockRelease")
        Exit Sub
        Resume Next
    End Sub


#End Region

#Region "Query process"
    '查詢資料
    Private Sub cmdQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQuery.Click

        ' Query is disabled during the search to block repeated clicks and re-enabled in the exit
        ' block, which also runs after errors. If ExecQuery returns False, focus goes back to the
        ' Query button.
        On Error GoTo cmdQuery_Click_Err

        Dim vFilter, vSort As String
        vFilter = ""
        vSort = ""

        lblMsg.Text = ""

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        cmdQuery.Enabled = False
        If ExecQuery() = False Then
            cmdQuery.Focus()
        End If

cmdQuery_Click_Exit:
        On Error Resume Next
        Me.Cursor = System.Windows.Forms.Cursors.Default
        cmdQuery.Enabled = True
        Exit Sub
cmdQuery_Click_Err:
        ErrorProc("cmdQuery_Click")
        Resume cmdQuery_Click_Exit
        Resume Next
    End Sub

    '設定資料區為資料修改模式
    Private Sub cmdUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdate.Click

        ' Update mode is entered only if ExecLockEdit succeeds. The detail page, tab index 0, is
        ' then shown, because SetBrowseMode leaves the grid page selected.
        On Error GoTo cmdUpdate_Click_Err

        Dim vFilter, vSort As String
        vFilter = ""
        vSort = ""

        lblMsg.Text = ""

        If ExecLockEdit() = True Then
            SetUpdateMode()
            TabPage.SelectedIndex = 0
        End If

cmdUpdate_Click_Exit:
        On Error Resume Next
        Exit Sub
cmdUpdate_Click_Err:
        ErrorProc("cmdUpdate_Click")
        Resume cmdUpdate_Click_Exit
        Resume Next
    End Sub
#End Region

#Region "Delete record"

    ''' <summary>
    ''' Deletes the xxPARAM record whose RNo is in txtRNo through goFC.DelByRNo and returns True
    ''' only if that call succeeds. An RNo of 0 or less, as from an empty box, returns False without
    ''' making the call.
    ''' </summary>
    Private Function ExecDelete()
        On Error GoTo ExecDelete_Err

        ExecDelete = False

        Dim vTableName
        Dim vRNo As Long
        vTableName = "xxPARAM"

        vRNo = CLng(ValFS(Trim(txtRNo.Text)))

        If vRNo > 0 Then
            If Not goFC.DelByRNo(vTableName, vRNo) Then
                GoTo ExecDelete_Exit
            End If
            ExecDelete = True

        End If

ExecDelete_Exit:
        On Error Resume Next
        Exit Function
ExecDelete_Err:
        ErrorProc("ExecDelete")
        Resume ExecDelete_Exit
        Resume Next
    End Function

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click

        On Error GoTo cmdDelete_Click_Err


        Dim vFilter, vSort As String
        vFilter = ""
        vSort = ""

        Dim vMsg As String

        lblMsg.Text = ""
        cmdDelete.Enabled = False
        '資料錄存在, 是否要刪除資料檔內容
        If fgList.Rows <= 1 Then
            vMsg = _T("沒有資料 ", "")
            lblMsg.Text = vMsg
            GoTo cmdDelete_Click_Exit
        End If
        vMsg = _T("確定要刪除本筆資料嗎", "")
        ' Deletion proceeds only when frmSure.ShowMsg returns True; a refusal leaves through the
        ' exit label, which re-enables the button.
        If Not frmSure.ShowMsg(vMsg, "", True) Then
            GoTo cmdDelete_Click_Exit
        ElseIf ExecDelete() = False Then
            vMsg = _T("刪除資料失敗", "")
            frmMsg.ShowMsg(vMsg, "", False)
            GoTo cmdDelete_Click_Exit
        End If

        '刪除資料區的該筆資料
        Dim vRow
        vRow = fgList.Row

        fgList.RemoveItem(fgList.Row)
        If fgList.Rows <= 1 Then
            ' Exit Sub skips the exit block, so the Delete button stays disabled as SetInitMode
            ' left it.
            SetInitMode()
            Exit Sub
        Else

            ' After removal, the same index holds the next record. If the deleted row was the last
            ' one, the selection moves up; for example, deleting row 3 of Rows = 4 leaves Rows = 3
            ' and selects row 2.
            If vRow > fgList.Rows - 1 Then
                fgList.Row = fgList.Rows - 1
            Else
                fgList.Row = vRow
            End If
            ' DataDisp is called directly because keeping the same row index may not raise a row
            ' change, and the handler's remembered row would match anyway.
            DataDisp()
            fgList.RowSel = fgList.Row
            fgList.Focus()
        End If
cmdDelete_Click_Exit:
        On Error Resume Next
        cmdDelete.Enabled = True

        Exit Sub
cmdDelete_Click_Err:
        ErrorProc("cmdDelete_Click")
        Resume cmdDelete_Click_Exit
        Resume Next
    End Sub

#End Region

#Region "Click fgList"
    '如果Grid資料重Refresh, 會執行此過程, 因為Grid資料重Refresh時, Row會改變
    Private Sub fgList_AfterRowColChange(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles fgList.AfterRowColChange

        On Error GoTo fgList_AfterRowColChange_Err

        ' Remembers the last row shown, so DataDisp runs only when the selection really moves in
        ' browse mode. In other modes it only records the row, so a later event on that same row
        ' does not redisplay it.
        Static lngRow As Integer
        If mvFormMode = "BROWSEMODE" Then
            If lngRow <> fgList.Row Then
                DataDisp()
                lngRow = fgList.Row
            End If
            ' Scrolls the grid so the selected row is visible, for example after the Last button
            ' jumps to the end.
            If Not fgList.RowIsVisible(fgList.Row) Then
                fgList.ShowCell(fgList.Row, 0)
            End If
        Else
            lngRow = fgList.Row
        End If
fgList_AfterRowColChange_Exit:
        On Error Resume Next
        Exit Sub
fgList_AfterRowColChange_Err:
        ErrorProc("fgList_AfterRowColChange")
        Resume fgList_AfterRowColChange_Exit
        Resume Next
    End Sub


    ''' <summary>
    ''' Double-clicking acts like the Browse button, but only while that button is enabled, so it
    ''' has no effect in add or update mode.
    ''' </summary>
    Private Sub fgList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgList.DoubleClick
        On Error Resume Next

        If cmdBrowse.Enabled Then
            cmdBrowse.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Toggles between the detail page (index 0) and the grid page (index 1), moving focus to the
    ''' grid or back to this button.
    ''' </summary>
    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click

        On Error GoTo cmdBrowse_Click_Err

        Dim vFilter, vSort As String
        vFilter = ""
        vSort = ""

        lblMsg.Text = ""
        If TabPage.SelectedIndex = 0 Then
            TabPage.SelectedIndex = 1
            fgList.Focus()
        Else
            TabPage.SelectedIndex = 0
            cmdBrowse.Focus()
        End If

cmdBrowse_Click_Exit:
        On Error Resume Next

        Exit Sub
cmdBrowse_Click_Err:
        ErrorProc("cmdBrowse_Click")
        Resume cmdBrowse_Click_Exit
        Resume Next
    End Sub


    Private Sub fgList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgList.Click
    End Sub

#End Region
End Class
