' Form for browsing and maintaining rows of the xxCODE table: a grid lists every row, text boxes
' show the selected row, and buttons add, update or delete rows through xxCODE and goFC. The
' constructor calls initForm, which builds the base SELECT in mvQuerySQL, labels the grid, enters
' the initial mode and runs ExecQuery. ExecQuery moves to browse mode when rows come back. The
' string in mvFormMode is the shared state: the Set*Mode methods write it, and cmdExec, cmdCancel,
' RefreshFGListRow and the row-change handlers branch on it. Grid row 0 is the header, so records
' are rows 1 to Rows - 1.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports Microsoft.VisualBasic
Imports System.IO
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports System.Reflection

Public Class fmAPS03
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Version tag written to the log and shown in lblMsg while the form starts up.
    ''' </summary>
    Dim msVER_ID As String = "U.200322"
    ''' <summary>
    ''' One shared ToolTip, so lblProgID_Click replaces the tip initForm set, rather than adding a
    ''' second one.
    ''' </summary>
    Dim moToolTip As New ToolTip
    ''' <summary>
    ''' Holds one of "INITMODE", "BROWSEMODE", "ADDNEWMODE" or "UPDATEMODE"; other methods compare
    ''' against these exact strings.
    ''' </summary>
    Dim mvFormMode As Object
    ''' <summary>
    ''' Base SELECT with no WHERE or ORDER BY, so ExecQuery can append an ordering and
    ''' RefreshFGListRow can append a filter on RNo.
    ''' </summary>
    Dim mvQuerySQL As Object

    Public Sub SetInitMode()

        ' Any error goes to Label1, which reports it through ErrorProc and then jumps to Label0.
        ' Label0 runs under On Error Resume Next, so its cleanup steps cannot raise a second
        ' report.
        On Error GoTo Label1

        ' Clears and locks the whole form. Only Add and Query stay usable, because no record is
        ' shown.
        ClearForm(Me)
        LockForm(Me)

        mvFormMode = "INITMODE"
        Me.lblMode.Text = _T("INITMODE", "")
        lblMsg.Text = ""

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

        EnableEdit(False)

Label0:

        On Error Resume Next
        cmdAddnew.Focus()
        Exit Sub
Label1:
        ErrorProc("SetInitMode")
        GoTo Label0
        Resume Next
    End Sub

    ''' <summary>
    ''' Disables the grid while a record is being edited, so the selected row cannot change under
    ''' the text boxes. Enables it again when editing ends.
    ''' </summary>
    Private Sub EnableEdit(ByVal pbEditMode As Boolean)

        On Error GoTo Label1

        lblMsg.Text = ""

        If pbEditMode = True Then
            fgList.Enabled = False
            If mvFormMode = "AddNewMode" Then

            End If

        Else
            fgList.Enabled = True
        End If

Label0:

        On Error Resume Next
        Exit Sub
Label1:
        ErrorProc("EnableEdit")
        GoTo Label0
        Resume Next

    End Sub

    Private Sub initForm()

        On Error GoTo Label1

        ' The sizer stays off during setup and is turned back on in the cleanup section, even when
        ' setup fails.
        Me.C1SizerLight1.Enabled = False
        Cursor = Cursors.WaitCursor

        DoEvents()

        Dim d As ToolTip = moToolTip
        With d
            d.SetToolTip(lblProgID, App.UpdateDate)
        End With
        Call initCaption(Me, False)
        lblDate.Text = Format(Now, gCalendar)

        lblMode.Text = gUserID
        lblMsg.Text = msVER_ID
        Call WriteLog(lblProgID.Text & ": " & msVER_ID)

        Timer1.Interval = 1000
        Timer1.Enabled = False

        ' The column order here must match both the header text in FGSetHeader and the column
        ' indexes 0 to 7 that DataDisp reads.
        mvQuerySQL = "SELECT RNo, CodeType, Code, ProgCode , Dscp"
        mvQuerySQL = mvQuerySQL & " ,Remark, FileDate, UpdDate  "

        mvQuerySQL = mvQuerySQL & " FROM xxCODE "

        FGSetHeader(fgList, _T("記錄序號|代碼類別|代碼|程式代碼|代碼說明|說明|建檔日期|修改日期", ""))
        fgList.ColAlignment(2) = AlignmentSettings.flexAlignLeftCenter

        ' SetInitMode has to run before ExecQuery, because ExecQuery sets row 1 while the mode is
        ' not yet browse and only then switches to browse mode.
        SetInitMode()
        ExecQuery()

Label0:

        On Error Resume Next
        Cursor = Cursors.Default
        DoEvents()
        Me.C1SizerLight1.Enabled = True
        Exit Sub
Label1:
        ErrorProc("initForm")
        GoTo Label0
        Resume Next
    End Sub

    Private Sub lblDate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDate.DoubleClick
        On Error GoTo Label1
        Dim msMsg As String = ""
        Dim stxt As String = ""
        ' Opens the log file when it exists; otherwise lblMsg shows a not-found message with its
        ' path.
        If FileExists(gLOGFile) = True Then
            OpenTxtFile(gLOGFile)
        Else
            msMsg = _T("沒找到檔案:", "") & gLOGFile
            Call DisplblMsg(lblMsg, msMsg, 0)
        End If
Label0:
        On Error Resume Next
        Exit Sub
Label1:
        ErrorProc("lblDate_DoubleClick")
        GoTo Label0
        Resume Next
    End Sub

    Private Sub lblMode_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMode.DoubleClick
        On Error GoTo Label1
        Dim msMsg As String = ""
        Dim stxt As String = ""
        ' Same as the date label, but for the error file gERRFile.
        If FileExists(gERRFile) = True Then
            OpenTxtFile(gERRFile)
        Else
            msMsg = _T("沒找到檔案:", "") & gERRFile
            Call DisplblMsg(lblMsg, msMsg, 0)
        End If
Label0:
        On Error Resume Next
        Exit Sub
Label1:
        ErrorProc("lblMode_DoubleClick")
        GoTo Label0
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns True once the grid is loaded, even when no rows came back. The error handler exits
    ''' with the False set at the start.
    ''' </summary>
    Private Function ExecQuery()
        On Error GoTo Label0

        lblMsg.Text = ""
        ExecQuery = False

        If mvFormMode = "INITMODE" Then
            vSQL = mvQuerySQL & " Order By CodeType , Code "
        Else
            vSQL = mvQuerySQL & " Order By CodeType , Code "
        End If

        FGLoad(fgList, vSQL)

        ' Sizes columns 0 through the last one to fit the loaded text.
        fgList.AutoSize(0, fgList.Cols - 1)

        If fgList.Rows > 1 Then
            fgList.Row = 1
            ' Row 1 is set while the mode is not yet browse, so the row-change handler only
            ' records the row and does not display it. DataDisp is therefore called explicitly
            ' after the switch to browse mode.
            SetBrowseMode()
            DataDisp()
        End If

        ExecQuery = True

        Exit Function

Label0:

        ErrorProc("ExecQuery")
        Exit Function
        Resume Next
    End Function

    ''' <summary>
    ''' Copies the current grid row into the text boxes by column index, then shows the position as
    ''' row/total. For example, Row = 2 with Rows = 6 gives 2/5, because the header row is not
    ''' counted. With only the header row, nothing changes.
    ''' </summary>
    Public Sub DataDisp()
        On Error GoTo Label1

        lblMsg.Text = ""
        Cursor = Cursors.WaitCursor

        If fgList.Rows > 1 Then

            Dim i As Object
            i = fgList.Row

            Me.txtRNo.Text = fgList(i, 0)
            Me.txtCodeType.Text = fgList(i, 1)
            Me.txtCode.Text = fgList(i, 2)
            Me.txtProgCode.Text = fgList(i, 3)
            Me.txtDscp.Text = fgList(i, 4)
            Me.txtRemark.Text = fgList(i, 5)
            Me.txtFileDate.Text = fgList(i, 6)
            Me.txtUpdDate.Text = fgList(i, 7)

            lblMsg.Text = _T("第", "") & fgList.Row & "/" & (fgList.Rows - 1) & _T("筆資料", "")

        End If

Label0:
        On Error Resume Next
        Me.Cursor = Cursors.Default
        Exit Sub
Label1:
        ErrorProc("DataDisp")
        GoTo Label0
        Resume Next

    End Sub

    ''' <summary>
    ''' Locks only pag1 and does not clear it, so the values DataDisp shows stay visible. All
    ''' navigation and record actions are enabled; Exec and Cancel are not.
    ''' </summary>
    Public Sub SetBrowseMode()

        On Error GoTo Label1

        LockForm(Me.pag1)

        mvFormMode = "BROWSEMODE"
        Me.lblMode.Text = _T("BROWSEMODE", "")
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

        ' Selects the page that holds the grid, so fgList can take focus on the next line.
        TabPage.SelectedIndex = 1

        fgList.Focus()

Label0:

        On Error Resume Next
        Exit Sub
Label1:
        ErrorProc("SetBrowseMode")
        GoTo Label0
        Resume Next

    End Sub

    Public Sub SetADDNEWMODE()

        On Error GoTo Label1

        ' Starts with empty text boxes. After a successful save, ExecAddNew fills txtRNo with the
        ' RNo that the save returned.
        ClearForm(Me)
        UnlockForm(Me)

        mvFormMode = "ADDNEWMODE"
        Me.lblMode.Text = _T("ADDNEWMODE", "")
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

Label0:

        On Error Resume Next
        Exit Sub
Label1:
        ErrorProc("SetAddNewMode")
        GoTo Label0
        Resume Next
    End Sub

    Private Sub SetUpdateMode()

        On Error GoTo Label1

        ' Unlike add mode, the form is not cleared, so editing starts from the values DataDisp
        ' last showed.
        UnlockForm(Me)

        mvFormMode = "UPDATEMODE"
        Me.lblMode.Text = _T("UPDATEMODE", "")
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

Label0:

        On Error Resume Next
        Exit Sub
Label1:
        ErrorProc("SetUpdateMode")
        GoTo Label0
        Resume Next
    End Sub

    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click


        End


    End Sub

    Private Sub fmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        ' Replaces the mode label with the current time on every tick, which initForm set to one
        ' second.
        Dim s As String = Format(Now(), "HH:mm:ss")
        lblMode.Text = s
    End Sub

    Private Sub lblProgID_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblProgID.Click

        On Error GoTo Label1

        Dim oFileInfo As System.IO.FileInfo
        Dim _sPath As String
        Dim _sFilename As String
        Dim _FOJ As Object

        ' The path is built from the startup folder and the running assembly's file name. The
        ' tooltip then shows that file's creation time.
        _sPath = Application.StartupPath
        _sFilename = System.IO.Path.GetFileName(System.Reflection.Assembly.GetExecutingAssembly.Location)

        oFileInfo = My.Computer.FileSystem.GetFileInfo(_sPath & "\" & _sFilename)

        _FOJ = oFileInfo.CreationTime

        Dim d As ToolTip = moToolTip
        With d
            d.SetToolTip(lblProgID, _FOJ)
        End With

Label0:

        On Error Resume Next
        Exit Sub
Label1:
        ErrorProc("lblProgID_Click")
        GoTo Label0
        Resume Next
    End Sub

    Private Sub cmdExec_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

    End Sub

    Private Sub cmdViewLog_Click_1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

    End Sub

    Public Sub New()
        MyBase.New()


        InitializeComponent()
        ' initForm runs after InitializeComponent because it sets up controls that
        ' InitializeComponent creates.
        initForm()


    End Sub

    Private Sub cmdLast_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLast.Click

        On Error GoTo Label1
        Dim msMsg As String = ""
        Dim stxt As String = ""

        lblMsg.Text = ""
        If fgList.Rows > 1 Then
            ' Already on the last record: shows the end-of-records message instead of moving.
            If fgList.Row = fgList.Rows - 1 Then
                lblMsg.Text = _T("RecEOF", "")
            Else
                fgList.Row = fgList.Rows - 1
            End If
        End If

Label0:

        On Error Resume Next
        Exit Sub
Label1:
        ErrorProc("cmdLast_Click")
        GoTo Label0
        Resume Next


    End Sub

    Private Sub cmdFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFirst.Click

        On Error GoTo Label1
        Dim msMsg As String = ""
        Dim stxt As String = ""

        lblMsg.Text = ""
        If fgList.Rows > 1 Then
            If fgList.Row <> 1 Then
                fgList.Row = 1
            End If
        End If

Label0:

        On Error Resume Next
        Exit Sub
Label1:
        ErrorProc("cmdFirst_Click")
        GoTo Label0
        Resume Next


    End Sub

    Private Sub cmdNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNext.Click

        On Error GoTo Label0

        lblMsg.Text = ""
        ' With Rows = 5 and Row = 4, 4 + 1 is not less than 5, so the last record stays selected
        ' and no message is shown.
        If fgList.Rows <= 1 Then Exit Sub
        If fgList.Row + 1 < fgList.Rows Then
            fgList.Row = fgList.Row + 1
        Else
            Exit Sub
        End If

        Exit Sub
Label0:
        ErrorProc("cmdNext_Click")
        Exit Sub
        Resume Next

    End Sub

    Private Sub cmdPrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click
        On Error GoTo Label0

        lblMsg.Text = ""
        If fgList.Rows <= 1 Then Exit Sub
        ' Row - 1 must stay above 0, so the header row can never be selected.
        If fgList.Row - 1 > 0 Then
            fgList.Row = fgList.Row - 1
        Else
            Exit Sub
        End If

        Exit Sub
Label0:
        ErrorProc("cmdPrevious_Click")
        Exit Sub
        Resume Next
    End Sub

    Private Sub cmdAddnew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddnew.Click

        On Error Resume Next

        lblMsg.Text = ""
        SetADDNEWMODE()


    End Sub

    Private Sub cmdExec_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExec.Click


        On Error GoTo Label1


        lblMsg.Text = ""
        Cursor = Cursors.WaitCursor

        ' Disabled while saving so a second click cannot submit twice. It is enabled again only
        ' when the save fails or the mode is neither add nor update; on success, SetBrowseMode
        ' leaves it disabled.
        cmdExec.Enabled = False

        Select Case mvFormMode

            Case "ADDNEWMODE"

                If ExecAddNew() = True Then
                    lblMsg.Text = _T("資料已新增", "")
                    ' Must run before SetBrowseMode, because RefreshFGListRow checks for add mode
                    ' to decide whether to append a new grid row.
                    Me.RefreshFGListRow()
                    Call SetBrowseMode()
                Else
                    lblMsg.Text = _T("資料新增失敗", "")
                    cmdExec.Enabled = True
                End If

            Case "UPDATEMODE"

                If ExecUpdate() = True Then
                    lblMsg.Text = _T("資料已修改", "")
                    RefreshFGListRow()
                    Call SetBrowseMode()
                Else
                    lblMsg.Text = _T("資料修改失敗", "")
                    cmdExec.Enabled = True
                End If
            Case Else
                cmdExec.Enabled = True

        End Select


Label0:
        On Error Resume Next
        Cursor = Cursors.Default
        Exit Sub
Label1:
        ErrorProc("cmdExec_Click")
        GoTo Label0
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns True only if DataCheck passes and xxCODE.AddNew succeeds. FileDate and UpdDate are
    ''' not copied from the form.
    ''' </summary>
    Private Function ExecAddNew()

        On Error GoTo Label1
        ExecAddNew = False

        Dim RSO As New xxCODE

        If DataCheck() = False Then
            Exit Function
        End If


        RSO.RNo = ValFS(txtRNo.Text)
        RSO.CodeType = txtCodeType.Text
        RSO.Code = txtCode.Text
        RSO.ProgCode = txtProgCode.Text
        RSO.Dscp = txtDscp.Text
        RSO.Remark = txtRemark.Text


        If RSO.AddNew(goFC) = False Then
            Exit Function
        Else
            ' Writes the RNo that AddNew left on the object back to the form, so that
            ' RefreshFGListRow can read the saved row by that number.
            txtRNo.Text = CStr(RSO.RNo)
        End If

        ExecAddNew = True

Label0:

        On Error Resume Next
        Exit Function
Label1:
        ErrorProc("ExecAddNew")
        GoTo Label0
        Resume Next


    End Function

    ''' <summary>
    ''' Returns False when an error is raised before the end, because the result is set to False
    ''' first. Both save paths stop on False.
    ''' </summary>
    Private Function DataCheck() As Boolean

        On Error GoTo Label0
        lblMsg.Text = ""

        DataCheck = False


        DataCheck = True

        Exit Function

Label0:
        ErrorProc("DataCheck")
        Exit Function
        Resume Next

    End Function

    Private Sub RefreshFGListRow()

        On Error GoTo Label1
        Dim tmp As String
        ' In add mode, appends a row whose first cell is 0 and the next one empty, then selects
        ' it. The reload below then fills that row, instead of overwriting the row that was
        ' selected before.
        If mvFormMode = "ADDNEWMODE" Then
            tmp = "0" & vbTab
            tmp = tmp & vbTab
            fgList.AddItem(tmp)
            fgList.Row = fgList.Rows - 1
        End If

        Dim i
        i = fgList.Row

        ' Fetches the single saved row by the RNo in txtRNo and loads it into the current grid
        ' row, so the grid shows stored values without running the full query again.
        vSQL = mvQuerySQL & " Where RNo = " & CLng(ValFS(txtRNo.Text))
        FGLoadRow(fgList, vSQL, 0)

        lblMsg.Text = _T("第", "") & fgList.Row & "/" & (fgList.Rows - 1) & _T("筆資料", "")

Label0:

        On Error Resume Next
        Exit Sub
Label1:
        ErrorProc("RefreshFGListRow")
        GoTo Label0
        Resume Next
    End Sub

    ''' <summary>
    ''' Sends all the editable text boxes, including the RNo that DataDisp copied from grid column
    ''' 0, through xxCODE.Update. Returns True only if that call succeeds.
    ''' </summary>
    Private Function ExecUpdate()

        On Error GoTo Label1
        ExecUpdate = False


        Dim RSO As New xxCODE

        If DataCheck() = False Then
            Exit Function
        End If

        RSO.RNo = ValFS(txtRNo.Text)
        RSO.CodeType = txtCodeType.Text
        RSO.Code = txtCode.Text
        RSO.ProgCode = txtProgCode.Text
        RSO.Dscp = txtDscp.Text
        RSO.Remark = txtRemark.Text


        If RSO.Update(goFC) = False Then
            Exit Function
        End If

        ExecUpdate = True

Label0:

        On Error Resume Next
        Exit Function
Label1:
        ErrorProc("ExecUpdate")
        GoTo Label0
        Resume Next


    End Function

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        On Error GoTo Label1
        Dim msMsg As String = ""
        Dim stxt As String = ""

        lblMsg.Text = ""

        Select Case mvFormMode

            Case "ADDNEWMODE"
                ' Add mode cleared the text boxes, so they are refilled from the current grid row.
                ' If the grid has no records, the form goes back to the initial mode instead.
                If fgList.Rows > 1 Then
                    Call DataDisp()
                    SetBrowseMode()
                Else
                    Call SetInitMode()
                End If

            Case "UPDATEMODE"

                ' Throws away edits by showing the grid's stored values again, then releases the
                ' edit lock before returning to browse mode.
                Call DataDisp()
                ExecLockRelease()
                SetBrowseMode()

        End Select

Label0:
        On Error Resume Next
        Exit Sub
Label1:
        ErrorProc("cmdCancel_Click")
        GoTo Label0
        Resume Next

    End Sub

    ''' <summary>
    ''' Gate for entering update mode: cmdUpdate_Click switches modes only when this returns True.
    ''' An error leaves it False.
    ''' </summary>
    Private Function ExecLockEdit()

        On Error GoTo Label0

        ExecLockEdit = False


        ExecLockEdit = True

        Exit Function

Label0:
        ErrorProc("ExecLockEdit")
        Exit Function
        Resume Next

    End Function

    Private Sub ExecLockRelease()

        On Error GoTo Label0


        Exit Sub

Label0:
        ErrorProc("ExecLockRelease")
        Exit Sub
        Resume Next

    End Sub

    Private Sub cmdQuery_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQuery.Click

        On Error GoTo Label1
        Dim msMsg As String = ""
        Dim stxt As String = ""

        lblMsg.Text = ""

        Cursor = Cursors.WaitCursor
        ' The button is disabled for the whole query and enabled again in the cleanup section,
        ' which runs whether or not an error occurred.
        cmdQuery.Enabled = False
        If ExecQuery() = False Then cmdQuery.Focus()

Label0:
        On Error Resume Next


        Me.Cursor = Cursors.Default
        cmdQuery.Enabled = True
        Exit Sub
Label1:
        ErrorProc("cmdQuery_Click")
        GoTo Label0
        Resume Next
    End Sub

    Private Sub cmdUpdate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUpdate.Click

        On Error GoTo Label1
        Dim msMsg As String = ""
        Dim stxt As String = ""


        lblMsg.Text = ""
        If ExecLockEdit() = True Then
            SetUpdateMode()
        End If

Label0:

        On Error Resume Next
        Exit Sub
Label1:
        ErrorProc("cmdUpdate_Click")
        GoTo Label0
        Resume Next
    End Sub

    ''' <summary>
    ''' Deletes by RNo only when that number is above zero. Otherwise it returns False without
    ''' calling goFC.
    ''' </summary>
    Private Function ExecDelete()

        On Error GoTo Label1

        ExecDelete = False
        Dim mvRNo As Long
        Dim msTab As Object

        msTab = "xxCode"
        mvRNo = ValFS(Trim(Me.txtRNo.Text))

        If mvRNo > 0 Then

            If goFC.DelByRNo(msTab, mvRNo) = False Then
                Exit Function
            End If
        Else
            Exit Function
        End If

        ExecDelete = True

Label0:

        On Error Resume Next
        Exit Function
Label1:
        ErrorProc("ExecDelete")
        GoTo Label0
        Resume Next


    End Function

    Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click

        On Error GoTo Label1
        Dim msMsg As String = ""
        Dim stxt As String = ""
        Dim k As Object

        lblMsg.Text = ""

        cmdDelete.Enabled = False

        If fgList.Rows <= 1 Then
            'No record to delete
            msMsg = _T("沒有資料 ", "")
            lblMsg.Text = msMsg
            Exit Sub
        End If

        msMsg = _T("確定要刪除本筆資料嗎", "")
        ' Nothing is deleted unless the user confirms. The cleanup section then enables the Delete
        ' button again.
        If Not frmSure.ShowMsg(msMsg, "", True) Then
            GoTo Label0
        End If

        'delete record
        If ExecDelete() = False Then
            msMsg = _T("刪除資料失敗", "")
            frmMsg.ShowMsg(msMsg, "", False)
        Else
            ' After the row is removed, the same position stays selected, or the new last row if
            ' the removed row was last. For example, with three records (Rows = 4), deleting row 3
            ' leaves Rows = 3; k = 3 is greater than 2, so row 2 is selected.
            k = fgList.Row
            fgList.RemoveItem(fgList.Row)

            ' The last record is gone, so the form goes back to the initial mode. Exit Sub skips
            ' the cleanup section, and SetInitMode has already disabled Delete.
            If fgList.Rows <= 1 Then
                'No record left
                Call SetInitMode()
                Exit Sub
            Else
                If k > fgList.Rows - 1 Then
                    fgList.Row = fgList.Rows - 1
                Else
                    fgList.Row = k
                End If

                DataDisp()
                fgList.RowSel = fgList.Row

                fgList.Focus()
            End If
        End If

Label0:

        On Error Resume Next
        cmdDelete.Enabled = True
        Exit Sub
Label1:
        ErrorProc("cmdDelete_Click")
        GoTo Label0
        Resume Next

    End Sub

    ''' <summary>
    ''' Shows the newly selected row only in browse mode, and only when it differs from the last row
    ''' this handler showed. It also scrolls the grid so that row is visible.
    ''' </summary>
    Private Sub fgList_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs)

        On Error GoTo Label1
        ' Static, so the last shown row is kept between calls. Re-selecting the same row does not
        ' trigger DataDisp again.
        Static RowTmp As Integer

        If mvFormMode <> "BROWSEMODE" Then Exit Sub

        If RowTmp <> fgList.Row Then
            Call DataDisp()
            RowTmp = fgList.Row
        End If
        If fgList.RowIsVisible(fgList.Row) = False Then
            fgList.ShowCell(fgList.Row, 0)
        End If

Label0:

        On Error Resume Next
        Exit Sub
Label1:
        ErrorProc("fgList_AfterRowColChange")
        GoTo Label0
        Resume Next

    End Sub

    Private Sub fgList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)

        On Error Resume Next


        ' Only acts when Browse is enabled, which is never true in add or update mode.
        If cmdBrowse.Enabled = True Then
            cmdBrowse.PerformClick()
        End If

    End Sub

    Private Sub cmdBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowse.Click

        On Error GoTo Label1
        Dim msMsg As String = ""
        Dim stxt As String = ""

        lblMsg.Text = ""

        ' Switches between the detail page (index 0) and the grid page (index 1), moving focus to
        ' match.
        If TabPage.SelectedIndex = 0 Then
            TabPage.SelectedIndex = 1
            fgList.Focus()
        Else
            TabPage.SelectedIndex = 0
            cmdBrowse.Focus()
        End If

Label0:

        On Error Resume Next
        Exit Sub
Label1:
        ErrorProc("cmdBrowse_Click")
        GoTo Label0
        Resume Next
    End Sub

    Private Sub fgList_RowColChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fgList.RowColChange

        On Error GoTo Label1
        ' Static, so it keeps the last row seen between row-change events. DataDisp runs only when
        ' the row number really changes.
        Static RowTmp As Long
        ' Outside browse mode, row changes must not overwrite the text boxes being edited; the row
        ' is still noted, so that moving back to the row shown before shows it again.
        If mvFormMode <> "BROWSEMODE" Then RowTmp = fgList.Row : Exit Sub

        If RowTmp <> fgList.Row Then
            Call DataDisp()
            RowTmp = fgList.Row
        End If

Label0:

        On Error Resume Next
        Exit Sub
Label1:
        ErrorProc("fgList_RowColChange")
        GoTo Label0
        Resume Next

    End Sub
End Class
