' Maintenance form for the transaction database, combining a month calendar with bulk data
' operations. Clicking a day button sets the processing date in txtProcDate, and two date fields
' bound a range. SetCalendar redraws the calendar from _currentDate; the month arrows, year
' arrows, Today button and month combo all change that field and then call it. The delete buttons
' run DELETE statements through goFC: unclosed rows, all rows, one day's rows, or rows before a
' date. The range buttons walk the range one day at a time, rewriting per-day DD export files and
' correcting ORDERH header totals from their ORDERI items. Every handler follows the same error
' pattern: On Error GoTo Error_Proc, report through ErrorProc, then jump to an exit label that
' restores the cursor and button state under On Error Resume Next.
Option Strict Off
Option Explicit On

Imports System.Reflection
Imports System.IO
Imports ADODB

Public Class fmAP012
    ''' <summary>
    ''' Version tag that initForm shows in lblMsg and writes to the log at startup.
    ''' </summary>
    Dim msVER_ID As String = "U.200322"

    Private Shared _LastDate As String = ""

    ''' <summary>
    ''' Not bound with Handles; SetCalendar attaches and detaches this handler itself, so it fires
    ''' only on user changes to the combo.
    ''' </summary>
    Private Sub cboMonth_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim lYr As Integer

        ' SetCalendar always leaves index 12 as the shown month, so the index minus 12 is a month
        ' offset: picking index 9 moves back three months, and picking index 15 moves forward
        ' three.
        lYr = cboMonth.SelectedIndex - 12
        _currentDate = DateAdd("M", lYr, _currentDate)
        SetCalendar()
    End Sub

    ''' <summary>
    ''' Rebuilds the calendar for the month of _currentDate. It lays out one button per day in a
    ''' Monday-first grid, refills the month combo with a 25-month window centred on that month, and
    ''' marks the button for _currentDate's day in red. It assumes initForm has already put 31
    ''' buttons in _buttonList.
    ''' </summary>
    Private Sub SetCalendar()
        On Error GoTo Error_Proc
        Dim ldDateBeg As DateTime, ldDateEnd As DateTime
        Dim lnTmp As Integer, lnTmp1 As Integer, lnTmp2 As Integer
        Dim lnIdx As Integer, lnHeight As Integer, lnWidth As Integer
        Dim lsTmp As String = ""
        Dim lsTmp1 As String = ""
        Dim lnYear As Integer, lnMonth As Integer

        txtProcDate.Text = FormatFS(_currentDate, gCalendar)

        ' Detached while the combo items are cleared and SelectedIndex is reset below; otherwise
        ' those changes would call cboMonth_TextChanged, which would shift the month again and
        ' call back into this method.
        RemoveHandler cboMonth.TextChanged, AddressOf cboMonth_TextChanged

        lnYear = DateAndTime.Year(_currentDate)
        lnMonth = DateAndTime.Month(_currentDate)
        ldDateBeg = DateSerial(lnYear, lnMonth, 1)
        ' The last day of the month is the first of the next month minus one day, so month length
        ' and leap years come out right without a table.
        ldDateEnd = DateAdd("d", -1, DateAdd("M", 1, ldDateBeg))

        'set days on calendar
        Dim lnWeekDay As Integer = ldDateBeg.DayOfWeek
        ' DayOfWeek gives Sunday as 0, so Sunday is remapped to 7; Monday then lands in column 1
        ' and Sunday in column 7.
        If lnWeekDay = 0 Then lnWeekDay = 7
        lnTmp = DateDiff("d", ldDateBeg, ldDateEnd) + 1
        ' The first row holds 8 - lnWeekDay days, and the rest fill whole or partial rows. For a
        ' 31-day month starting Wednesday (3), the first row takes 5 days, 26 remain, Int(26/7) =
        ' 3, and 26 Mod 7 = 5 adds one more, giving 5 rows. A 28-day month starting Monday gives
        ' exactly 4 rows.
        lnTmp1 = lnTmp - (7 - lnWeekDay + 1)
        Dim lnPosRow As Integer = 1 + Int(lnTmp1 / 7)
        If lnTmp1 Mod 7 > 0 Then lnPosRow += 1
        lnHeight = pnlCalendar.Height - lblWeekday1.Top - lblWeekday1.Height
        lnWidth = pnlCalendar.Width

        ' A gap of 3 pixels surrounds every cell: there are 8 gaps across 7 columns and lnPosRow +
        ' 1 gaps down. A panel 710 wide gives Int((710 - 24) / 7) = 98 pixels per button, and cell
        ' height shrinks as the row count grows.
        lnTmp = 3
        lnTmp2 = 8 * lnTmp
        lnWidth = Int((lnWidth - lnTmp2) / 7)
        lnTmp2 = (lnPosRow + 1) * lnTmp
        lnHeight = Int((lnHeight - lnTmp2) / lnPosRow)

        Dim ldDay As Integer = 1
        ' All 31 buttons are hidden first, so days 29 to 31 from a longer month do not stay
        ' visible when a shorter month is shown.
        For lnIdx = 0 To 30
            _buttonList(lnIdx).Visible = False
        Next

        For lnIdx = 0 To lnPosRow - 1
            For lnTmp1 = 0 To 6
                ' In the first row, cells to the left of the month's first weekday stay empty;
                ' ldDay does not advance for them.
                If (lnIdx = 0) AndAlso (lnTmp1 < lnWeekDay - 1) Then
                    Continue For
                End If
                With _buttonList(ldDay - 1)
                    .Width = lnWidth
                    .Height = lnHeight
                    .Left = lnTmp + lnTmp1 * (lnTmp + lnWidth)
                    ' Rows start just below the weekday header labels.
                    .Top = lblWeekday1.Top + lblWeekday1.Height + lnTmp + lnIdx * (lnTmp + lnHeight)
                    ' cmdDate_Click reads this Tag back into _currentDate, so each button carries
                    ' its own date rather than relying on its day text.
                    .Tag = DateDisp(DateSerial(lnYear, lnMonth, ldDay), "")
                    .Visible = True
                    ldDay += 1
                    ' Leaves the inner loop after the month's last day; because lnPosRow is exact,
                    ' that day always falls in the final row, so the outer loop ends as well.
                    If ldDay > ldDateEnd.Day Then
                        Exit For
                    End If
                End With
            Next
        Next

        ' Months -12 through +12 around the shown month, giving 25 entries with the shown month at
        ' index 12.
        cboMonth.Items.Clear()
        For lnTmp = 12 To 1 Step -1
            Dim ldTmp As DateTime = DateAdd("M", lnTmp * (-1), ldDateBeg)
            cboMonth.Items.Add(_T(ldTmp.Year & "年" & Format(ldTmp.Month, "00") & "月", ""))
        Next
        cboMonth.Items.Add(_T(ldDateBeg.Year & "年" & Format(ldDateBeg.Month, "00") & "月", ""))
        For lnTmp = 1 To 12
            Dim ldTmp As DateTime = DateAdd("M", lnTmp, ldDateBeg)
            cboMonth.Items.Add(_T(ldTmp.Year & "年" & Format(ldTmp.Month, "00") & "月", ""))
        Next

        ' Runs while the handler is detached, so resetting the selection does not move the
        ' calendar.
        cboMonth.SelectedIndex = 12

        AddHandler cboMonth.TextChanged, AddressOf cboMonth_TextChanged

        ' Only one button stays red: the old one goes back to black, and the button for
        ' _currentDate's day becomes current. This is the same state cmdDate_MouseMove updates.
        If _currentButton IsNot Nothing Then
            _currentButton.ForeColor = Color.Black
        End If
        _currentButton = _buttonList(_currentDate.Day - 1)
        _currentButton.ForeColor = Color.Red

Exit_Sub:
        On Error Resume Next
        Exit Sub
' ErrorProc reports the error, then control goes to Exit_Sub; On Error Resume Next there keeps the
' cleanup from raising a second error.
Error_Proc:
        ErrorProc("SetCalendar")
        GoTo Exit_Sub
        Resume Next

    End Sub

    ''' <summary>
    ''' Called once from the constructor after InitializeComponent. It sets up captions, the header
    ''' labels and the 31 day buttons, then draws the first calendar and fills the default date
    ''' range. The sizer and the wait cursor are restored at Exit_Sub on both the normal and the
    ''' error path.
    ''' </summary>
    Private Sub initForm()
        On Error GoTo Error_Proc
        Dim ldDate As DateTime
        Dim ctlItems As List(Of Label)
        Dim lnTmp As Integer

        ' Layout resizing is off while controls are created and moved, and is turned back on at
        ' Exit_Sub.
        C1SizerLight1.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        DoEvents()

        'Version
        Dim ToolTip1 As New System.Windows.Forms.ToolTip()
        ' This tooltip is replaced by the file creation time once lblProgID_Click runs.
        ToolTip1.SetToolTip(Me.lblProgID, App.UpdateDate)

        Me.Text = ""

        ' The timer is configured but left off here; when enabled, its tick overwrites lblMode,
        ' which is set to the user ID below.
        Timer1.Interval = 1000
        Timer1.Enabled = False

        initCaption(Me, False)

        lblDate.Text = Format(DateTime.Now, gCalendar)
        lblMode.Text = gUserID

        lblMsg.Text = msVER_ID
        WriteLog(lblProgID.Text & ": " & msVER_ID)

        ' The third tab is hidden from this form.
        TabPage.TabPages(2).TabVisible = False

        'Draw calendar
        Dim toTop As Integer = 10
        ' Header labels are centred in seven equal columns of panel width / 7. The day buttons use
        ' the gap-adjusted width from SetCalendar, so the two line up only approximately.
        Dim toLeft As Integer = Int(pnlCalendar.Width / 7)
        ctlItems = New List(Of Label)
        ctlItems.Add(lblWeekday1)
        ctlItems.Add(lblWeekday2)
        ctlItems.Add(lblWeekday3)
        ctlItems.Add(lblWeekday4)
        ctlItems.Add(lblWeekday5)
        ctlItems.Add(lblWeekday6)
        ctlItems.Add(lblWeekday7)
        For lnTmp = 0 To ctlItems.Count - 1
            ctlItems(lnTmp).Text = _T(ctlItems(lnTmp).Text, "")
            ctlItems(lnTmp).Left = lnTmp * toLeft + Int(toLeft / 2) - Int(ctlItems(lnTmp).Width / 2)
            ctlItems(lnTmp).Top = toTop
        Next

        'Populating _buttonList with buttons, then add buttons to calendar panel
        For lnTmp = 1 To 31
            ' Created once and reused for every month; index n holds day n + 1 because its Text is
            ' set to the day number and never changes.
            Dim btn As New Button()
            btn.BackColor = Color.OldLace
            btn.FlatStyle = FlatStyle.Popup
            btn.Text = lnTmp
            btn.ForeColor = Color.Black
            btn.Visible = False
            btn.Font = New Font(btn.Font.FontFamily, 24)
            _buttonList.Add(btn)
            pnlCalendar.Controls.Add(btn)
            AddHandler btn.Click, AddressOf cmdDate_Click
            AddHandler btn.MouseMove, AddressOf cmdDate_MouseMove
        Next

        ' Steps back one month before the first draw, so the form opens on the month before the
        ' current one.
        _currentDate = DateAdd("M", -1, _currentDate)
        SetCalendar()

        '設置營業日期
        ldDate = DateTime.Today
        ' The default range runs from one month before today to yesterday.
        ldDate = DateAdd("d", -1, DateTime.Today)
        txtDateE.Text = FormatFS(ldDate, gCalendar)
        ldDate = DateAdd("m", -1, DateTime.Today)
        txtDateB.Text = FormatFS(ldDate, gCalendar)

Exit_Sub:
        On Error Resume Next
        Me.Cursor = Cursors.Default
        DoEvents()
        C1SizerLight1.Enabled = True
        Exit Sub
Error_Proc:
        ErrorProc("initForm")
        GoTo Exit_Sub
        Resume Next
    End Sub

    Private Sub lblDate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDate.DoubleClick
        On Error GoTo Error_Proc
        Dim lsMsg As String = ""
        Dim lsFile As String = ""

        ' Double-clicking the date label opens the log file, or reports its path when the file is
        ' missing.
        If FileExists(gLOGFile) Then
            OpenTxtFile(gLOGFile)
        Else
            lsMsg = _T("沒找到檔案:", "") & gLOGFile
            DisplblMsg(lblMsg, lsMsg, 0)
        End If

Exit_Sub:
        On Error Resume Next
        Exit Sub
Error_Proc:
        ErrorProc("lblDate_DoubleClick")
        GoTo Exit_Sub
        Resume Next

    End Sub

    Private Sub lblMode_DoubleClick(ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles lblMode.DoubleClick
        On Error GoTo Error_Proc
        Dim lsMsg As String = ""
        Dim lsFile As String = ""

        ' Same as lblDate_DoubleClick, but for the error file.
        If FileExists(gERRFile) Then
            OpenTxtFile(gERRFile)
        Else
            lsMsg = _T("沒找到檔案:", "") & gERRFile
            DisplblMsg(lblMsg, lsMsg, 0)
        End If

Exit_Sub:
        On Error Resume Next
        Exit Sub
Error_Proc:
        ErrorProc("lblMode_DoubleClick")
        GoTo Exit_Sub
        Resume Next
    End Sub

    ''' <summary>
    ''' Only changes the processing date and its text box; the red highlight is moved by MouseMove,
    ''' not by this click.
    ''' </summary>
    Private Sub cmdDate_Click(sender As Object, e As EventArgs)
        _currentDate = (TryCast(sender, Button)).Tag
        txtProcDate.Text = FormatFS(_currentDate, gCalendar)
    End Sub

    ''' <summary>
    ''' Hovering moves the red marker, so the highlighted button follows the mouse and can differ
    ''' from the date in txtProcDate.
    ''' </summary>
    Private Sub cmdDate_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        If _currentButton IsNot Nothing Then
            _currentButton.ForeColor = Color.Black
        End If
        _currentButton = TryCast(sender, Button)
        _currentButton.ForeColor = Color.Red
    End Sub

    ''' <summary>
    ''' The month and year arrow handlers shift _currentDate and redraw. The day of month is kept,
    ''' so SetCalendar highlights that day in the new month.
    ''' </summary>
    Private Sub cmdPrev_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles cmdPrev.Click
        _currentDate = DateAdd("M", -1, _currentDate)
        SetCalendar()
    End Sub

    Private Sub cmdPrevYear_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles cmdPrevYear.Click
        _currentDate = DateAdd("yyyy", -1, _currentDate)
        SetCalendar()
    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles cmdNext.Click
        _currentDate = DateAdd("M", 1, _currentDate)
        SetCalendar()
    End Sub

    Private Sub cmdNextYear_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles cmdNextYear.Click
        _currentDate = DateAdd("yyyy", 1, _currentDate)
        SetCalendar()
    End Sub

    ''' <summary>
    ''' End terminates the application immediately instead of closing the form.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        End
    End Sub

    Private Sub fmMain_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' Only ticks when Timer1 is enabled; it replaces lblMode's text with the current time.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim strSec As String
        strSec = Format(Now, "HH:mm:ss")
        lblMode.Text = strSec
    End Sub

    Private Sub cmdViewLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error GoTo Error_Proc
        Dim lsFolder As String

        lsFolder = Application.StartupPath

Exit_Sub:
        On Error Resume Next
        Exit Sub
Error_Proc:
        ErrorProc("cmdViewLog_Click")
        GoTo Exit_Sub
        Resume Next

    End Sub

    ''' <summary>
    ''' Replaces the lblProgID tooltip with the creation time of the running executable, found under
    ''' the startup folder by the assembly's file name.
    ''' </summary>
    Private Sub lblProgID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblProgID.Click
        On Error GoTo Error_Proc
        Dim lsFolderName As String
        Dim lsAssemblyLocation As String
        Dim lsFileName As String
        Dim progFile As IO.FileInfo
        Dim progDte As Object

        lsFolderName = Application.StartupPath
        lsAssemblyLocation = System.Reflection.Assembly.GetExecutingAssembly().Location
        lsFileName = IO.Path.GetFileName(lsAssemblyLocation)

        progFile = My.Computer.FileSystem.GetFileInfo(lsFolderName & _
            "\" & lsFileName)
        progDte = progFile.CreationTime
        Dim ToolTip1 As New System.Windows.Forms.ToolTip()
        ToolTip1.SetToolTip(Me.lblProgID, CType(progDte, String))

Exit_Sub:
        On Error Resume Next
        Exit Sub
Error_Proc:
        ErrorProc("lblProgID_Click")
        GoTo Exit_Sub
        Resume Next

    End Sub

    ''' <summary>
    ''' Date whose month the calendar shows; it is also the processing date chosen by a day click.
    ''' </summary>
    Private _currentDate As DateTime = Now()
    ''' <summary>
    ''' Filled by initForm with exactly 31 buttons; SetCalendar indexes it from 0 to 30 and by day -
    ''' 1.
    ''' </summary>
    Private _buttonList As New List(Of Button)
    Private _datePicked As String = ""

    ''' <summary>
    ''' initForm must run after InitializeComponent, because it positions designer controls and adds
    ''' buttons to pnlCalendar.
    ''' </summary>
    Sub New()

        ' 此為設計工具所需的呼叫。
        InitializeComponent()

        ' 在 InitializeComponent() 呼叫之後加入任何初始設定。
        initForm()

    End Sub

    ''' <summary>
    ''' The day button currently drawn in red; Nothing until the first SetCalendar.
    ''' </summary>
    Private _currentButton As Button

    ''' <summary>
    ''' Clears unclosed data, meaning rows whose OPDate is NULL, and resets all table status rows. A
    ''' second confirmation then deletes the business day's numbering rows and unclosed e-invoice
    ''' rows. Declining the second prompt jumps straight to Exit_Proc, so the INVE cleanup is
    ''' skipped as well.
    ''' </summary>
    Private Sub cmdDelCurrent_Click(sender As Object, e As EventArgs) Handles cmdDelCurrent.Click
        Dim llRet As Integer
        On Error GoTo Error_Proc
        Dim lsSeq As String = ""
        Dim lscmd As String = ""

        lscmd = _T("本作業會將當日所有交易資料清除!", "")

        lscmd = lscmd & vbCrLf & _T("確定要進行嗎?", "")
        ' Declining here still passes through Exit_Proc, which restores the button and the cursor.
        If frmSure.ShowMsg(lscmd, "", True) = False Then
            GoTo Exit_Proc
        End If

        cmdDelCurrent.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        ' OPDate IS NULL selects rows not yet assigned a business date. The row count shown after
        ' each statement is the value left in llRet by Execute.
        vSQL = "DELETE FROM ORDERH"
        vSQL = vSQL & " WHERE OPDate Is NULL "
        goFC.Execute(vSQL, llRet)
        lscmd = _T("點單記錄檔清除資料筆數:", "") & llRet
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.1)

        vSQL = "DELETE FROM ORDERI"
        vSQL = vSQL & " WHERE OPDate Is NULL "
        goFC.Execute(vSQL, llRet)
        lscmd = _T("點單明細檔清除資料筆數:", "") & llRet
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.1)

        vSQL = "DELETE FROM INVOICE"
        vSQL = vSQL & " WHERE OPDate Is NULL "
        goFC.Execute(vSQL, llRet)
        lscmd = _T("發票檔清除資料筆數:", "") & llRet
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.1)

        vSQL = "DELETE FROM OCHECK"
        vSQL = vSQL & " WHERE OPDate Is NULL "
        goFC.Execute(vSQL, llRet)
        lscmd = _T("帳單檔清除資料筆數:", "") & llRet
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.1)

        ' No WHERE clause: every TBLINFO row gets SeqCount 0 and an empty Status.
        vSQL = "UPDATE TBLINFO SET SeqCount = 0, Status = '' "
        goFC.Execute(vSQL, llRet)
        lscmd = _T("桌號檔資料重設筆數:", "") & llRet
        DisplblMsg(lblMsg, lscmd, 0)

        ' Logged after the first stage, so the log entry exists even if the user declines the
        ' numbering cleanup.
        WriteAPLog(App.EXEName, "DelCurrent", _T("清除未結帳資料", ""), Nothing)

        '清除編號檔
        On Error GoTo Error_Proc
        Dim lvOPDate As Object, lvOPDate1 As Object, lsOPDate As Object

        lscmd = "是否要清除當日編號檔:" & gOPDate
        If frmSure.ShowMsg(lscmd, "", True) = False Then
            GoTo Exit_Proc
        End If
        lvOPDate = gOPDate
        lvOPDate1 = CVDate(lvOPDate)
        ' xxNO rows are keyed by NoBy, so the business date is converted to YYYYMMDD text before
        ' the delete.
        lsOPDate = FormatFS(lvOPDate1, "YYYYMMDD")

        vSQL = "DELETE FROM xxNO "
        vSQL &= " WHERE NoBy = " & QuotStr(lsOPDate, False)
        goFC.Execute(vSQL, llRet)
        lscmd = lsOPDate & _T("當日編號檔清除筆數:", "") & llRet
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.1)


        ' INVE is cleaned only when that table exists in the database.
        If goFC.TableExists("InvE") Then
            vSQL = "DELETE FROM INVE "
            vSQL = vSQL & " WHERE OPDate is NULL "
            goFC.Execute(vSQL, llRet)
            lscmd = _T("電子發票暫存檔清除資料筆數", "") & ":" & llRet & "."
            DisplblMsg(lblMsg, lscmd, 0)
            Pause(0.1)
        End If

Exit_Proc:
        On Error Resume Next
        cmdDelCurrent.Enabled = True
        Me.Cursor = Cursors.Default
        Exit Sub
Error_Proc:
        ErrorProc("cmdDelCurrent_Click")
        GoTo Exit_Proc
        Resume Next
    End Sub

    ''' <summary>
    ''' Jumps the calendar to the current month and highlights today's day.
    ''' </summary>
    Private Sub cmdToday_Click(sender As Object, e As EventArgs) Handles cmdToday.Click
        On Error GoTo Error_Proc
        Dim lsSeq As String = ""
        Dim lscmd As String = ""

        _currentDate = DateAndTime.Now

        SetCalendar()

Exit_Proc:
        On Error Resume Next
        Exit Sub
Error_Proc:
        ErrorProc("cmdToday_Click")
        GoTo Exit_Proc
        Resume Next
    End Sub

    ''' <summary>
    ''' Writes one DD export file per day from txtDateB to txtDateE, both ends included; a range
    ''' whose ends are three days apart produces four files. The form is disabled for the whole run
    ''' and re-enabled at Exit_Proc on both the normal and the error path.
    ''' </summary>
    Private Sub cmdGenDDfiles_Click(sender As Object, e As EventArgs) Handles cmdGenDDfiles.Click
        On Error GoTo Error_Proc
        Dim lsMsg As String

        Dim lvBDate, lvEDate, lvOPDate As Object
        Dim ldBDate As DateTime
        Dim lsFilePath As String

        lvBDate = CVDate(txtDateB.Text)
        lvEDate = CVDate(txtDateE.Text)
        ' The range is rejected with a message and no file is written when the end date is before
        ' the start date.
        If lvEDate < lvBDate Then
            lsMsg = _T("結束日期比開始日期大", "")
            DisplblMsg(lblMsg, lsMsg, 0)
            GoTo Exit_Proc
        End If
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        ldBDate = lvBDate
        ' The loop adds one day per pass until past the end date; a failed day is reported and the
        ' loop goes on to the next one.
        While ldBDate <= lvEDate
            lvOPDate = FormatFS(ldBDate, gCalendar)

            '使用自動命名的檔案
            lsFilePath = "DD" & FormatFS(ldBDate, "YYYYMMDD") & "_" _
                & gStoreID & ".TXT"
            ' Files go to a DAT folder beside the application folder, named by day and store, so
            ' re-running a day overwrites the same file.
            lsFilePath = App.Path & "\..\DAT\" & lsFilePath

            ' Any old file is deleted first, so DailyTXNbackup writes a fresh file.
            If FileExists(lsFilePath) Then
                File.Delete(lsFilePath)
            End If
            If DailyTXNbackup(lvOPDate, lsFilePath) Then
                lsMsg = _T("檔名", "") & ":" & lsFilePath
                DisplblMsg(lblMsg, lsMsg, 0)
                DoEvents()
            Else
                lsMsg = _T("轉檔失敗", "") & ":" & lsFilePath
                DisplblMsg(lblMsg, lsMsg, 0)
                DoEvents()
            End If

            ldBDate = DateAdd("d", 1, ldBDate)
        End While

Exit_Proc:
        On Error Resume Next
        Me.Enabled = True
        Me.Cursor = Cursors.Default
        Exit Sub
Error_Proc:
        ErrorProc("cmdGenDDfiles_Click")
        GoTo Exit_Proc
        Resume Next

    End Sub

    ''' <summary>
    ''' After one confirmation, deletes every row of the transaction, material, production,
    ''' purchase, stored-value and log tables with no date filter, then resets TBLINFO. INVE is
    ''' included only when it exists.
    ''' </summary>
    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        On Error GoTo Error_Proc
        Dim lsSeq As String = ""
        Dim lscmd As String = ""
        Dim lsApp As String

        lscmd = _T("確定要清除所有交易資料嗎?", "")
        If frmSure.ShowMsg(lscmd, "", True) = False Then
            GoTo Exit_Proc
        End If
        cmdDelete.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        lsApp = "ORDERH"
        vSQL = "DELETE FROM " & lsApp
        ' Each Execute stores its affected row count in vRecAffected, and that value is shown
        ' right after each statement.
        goFC.Execute(vSQL, vRecAffected)
        lscmd = lsApp & _T("資料刪除筆數:", "") & vRecAffected
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.1)

        lsApp = "ORDERI"
        vSQL = "DELETE FROM " & lsApp
        goFC.Execute(vSQL, vRecAffected)
        lscmd = lsApp & _T("資料刪除筆數:", "") & vRecAffected
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.1)

        lsApp = "INVOICE"
        vSQL = "DELETE FROM " & lsApp
        goFC.Execute(vSQL, vRecAffected)
        lscmd = lsApp & _T("資料刪除筆數:", "") & vRecAffected
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.1)

        ''將電子發票上傳記錄一併清除
        If goFC.TableExists("InvE") Then
            lsApp = "INVE"
            vSQL = "DELETE FROM " & lsApp
            goFC.Execute(vSQL, vRecAffected)
            lscmd = lsApp & _T("資料刪除筆數:", "") & vRecAffected
            DisplblMsg(lblMsg, lscmd, 0)
            Pause(0.1)
        End If

        lsApp = "OCHECK"
        vSQL = "DELETE FROM " & lsApp
        goFC.Execute(vSQL, vRecAffected)
        lscmd = lsApp & _T("資料刪除筆數:", "") & vRecAffected
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.1)

        '客戶內用點數明細檔
        lsApp = "M_CHECK"
        vSQL = "DELETE FROM " & lsApp
        goFC.Execute(vSQL, vRecAffected)
        lscmd = lsApp & _T("資料刪除筆數:", "") & vRecAffected
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.1)

        lsApp = "M_SLIP"
        vSQL = "DELETE FROM " & lsApp
        goFC.Execute(vSQL, vRecAffected)
        lscmd = lsApp & _T("資料刪除筆數:", "") & vRecAffected
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.1)

        lsApp = "MATRPT"
        vSQL = "DELETE FROM " & lsApp
        goFC.Execute(vSQL, vRecAffected)
        lscmd = lsApp & _T("資料刪除筆數:", "") & vRecAffected
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.1)

        lsApp = "MATORDER"
        vSQL = "DELETE FROM " & lsApp
        goFC.Execute(vSQL, vRecAffected)
        lscmd = lsApp & _T("資料刪除筆數:", "") & vRecAffected
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.1)

        lsApp = "MATIO"
        vSQL = "DELETE FROM " & lsApp
        goFC.Execute(vSQL, vRecAffected)
        lscmd = lsApp & _T("資料刪除筆數:", "") & vRecAffected
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.1)

        lsApp = "PRODRPT"
        vSQL = "DELETE FROM " & lsApp
        goFC.Execute(vSQL, vRecAffected)
        lscmd = lsApp & _T("資料刪除筆數:", "") & vRecAffected
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.1)

        lsApp = "PRODH"
        vSQL = "DELETE FROM " & lsApp
        goFC.Execute(vSQL, vRecAffected)
        lscmd = lsApp & _T("資料刪除筆數:", "") & vRecAffected
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.1)

        lsApp = "PRODI"
        vSQL = "DELETE FROM " & lsApp
        goFC.Execute(vSQL, vRecAffected)
        lscmd = lsApp & _T("資料刪除筆數:", "") & vRecAffected
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.1)

        lsApp = "PO_H"
        vSQL = "DELETE FROM " & lsApp
        goFC.Execute(vSQL, vRecAffected)
        lscmd = lsApp & _T("資料刪除筆數:", "") & vRecAffected
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.1)

        lsApp = "PO_I"
        vSQL = "DELETE FROM " & lsApp
        goFC.Execute(vSQL, vRecAffected)
        lscmd = lsApp & _T("資料刪除筆數:", "") & vRecAffected
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.1)

        lsApp = "VCardLog"
        vSQL = "DELETE FROM " & lsApp
        goFC.Execute(vSQL, vRecAffected)
        lscmd = lsApp & _T("資料刪除筆數:", "") & vRecAffected
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.1)

        lsApp = "xxNO"
        vSQL = "DELETE FROM " & lsApp
        goFC.Execute(vSQL, vRecAffected)
        lscmd = lsApp & _T("資料刪除筆數:", "") & vRecAffected
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.1)

        ' xxAPLog is emptied before WriteAPLog below, so the entry for this run is the only one
        ' left afterwards.
        lsApp = "xxAPLog"
        vSQL = "DELETE FROM " & lsApp
        goFC.Execute(vSQL, vRecAffected)
        lscmd = lsApp & _T("資料刪除筆數:", "") & vRecAffected
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.1)

        ' Runs last, so vRecAffected afterwards holds the TBLINFO count that the final message
        ' shows.
        vSQL = "UPDATE TBLINFO SET SeqCount = 0, Status = '' "
        goFC.Execute(vSQL, vRecAffected)

        WriteAPLog(App.EXEName, _T("清除所有異動資料", ""), "OK", Nothing)

        '桌號檔資料重設筆數統一顯示，其他只顯示其資料刪除筆數
        lscmd = _T("桌次檔資料重設筆數:", "") & vRecAffected
        DisplblMsg(lblMsg, lscmd, 0)

Exit_Proc:
        On Error Resume Next
        cmdDelete.Enabled = True
        Me.Cursor = Cursors.Default
        Exit Sub
Error_Proc:
        ErrorProc("cmdDelete_Click")
        GoTo Exit_Proc
        Resume Next
    End Sub

    ''' <summary>
    ''' Deletes one day's rows, the date in txtProcDate, from the order, invoice, check and
    ''' production tables. Each table is matched on its own date column: SCDate, OrderDate, ProdDate
    ''' or OPDate. INVE, M_SLIP, MATIO, PO_H, PO_I, VCardLog and xxNO are not touched here.
    ''' </summary>
    Private Sub cmdDelDate_Click(sender As Object, e As EventArgs) Handles cmdDelDate.Click
        On Error GoTo Error_Proc
        Dim lsSeq As String = ""
        Dim lscmd As String = ""
        Dim lvCheckDate As Object

        ' The button is disabled before the prompt; declining jumps to L0, which re-enables it.
        cmdDelDate.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        Dim lvOPDate As Object, lvOPDate1 As Object, lvOPDate2 As Object

        ' The text box value goes straight to QuotDate, so the statements match whatever date
        ' string txtProcDate holds.
        lvOPDate = (txtProcDate.Text)
        lvOPDate1 = CVDate(lvOPDate)
        lscmd = _T("確定清除當日交易資料嗎", "") & ":" & lvOPDate & "?"
        If frmSure.ShowMsg(lscmd, "", True) = False Then
            GoTo L0
        End If
        vSQL = "DELETE FROM ORDERH"
        vSQL = vSQL & " WHERE OPDate = " & goFC.QuotDate(lvOPDate)
        goFC.Execute(vSQL, vRecAffected)
        lscmd = _T("點單記錄檔清除資料筆數", "") & ":" & vRecAffected
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.5)

        vSQL = "DELETE FROM ORDERI"
        vSQL = vSQL & " WHERE OPDate = " & goFC.QuotDate(lvOPDate)
        goFC.Execute(vSQL, vRecAffected)
        lscmd = _T("點單明細檔清除資料筆數", "") & ":" & vRecAffected
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.5)

        vSQL = "DELETE FROM INVOICE"
        vSQL = vSQL & " WHERE OPDate = " & goFC.QuotDate(lvOPDate)
        goFC.Execute(vSQL, vRecAffected)
        lscmd = _T("發票檔清除資料筆數", "") & ":" & vRecAffected & _
                "."
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.5)

        vSQL = "DELETE FROM OCHECK"
        vSQL = vSQL & " WHERE OPDate = " & goFC.QuotDate(lvOPDate)
        goFC.Execute(vSQL, vRecAffected)
        lscmd = _T("帳單檔清除資料筆數", "") & ":" & vRecAffected & _
                "."
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.5)

        vSQL = "DELETE FROM M_CHECK "
        vSQL = vSQL & " WHERE OPDate = " & goFC.QuotDate(lvOPDate)
        goFC.Execute(vSQL, vRecAffected)
        lscmd = _T("日結檔清除資料筆數", "") & ":" & vRecAffected & _
                "."
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.5)

        vSQL = "DELETE FROM MATRPT"
        vSQL = vSQL & " WHERE SCDate = " & goFC.QuotDate(lvOPDate)
        goFC.Execute(vSQL, vRecAffected)
        lscmd = _T("庫存檢查檔清除資料筆數", "") & ":" & vRecAffected & _
                "."
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.5)

        ' lvCheckDate holds a table name here, not a date.
        lvCheckDate = "MATORDER"
        vSQL = "DELETE FROM " & lvCheckDate
        vSQL = vSQL & " WHERE OrderDate = " & goFC.QuotDate(lvOPDate)
        goFC.Execute(vSQL, vRecAffected)
        lscmd = _T("分店訂貨檔清除資料筆數", "") & ":" & vRecAffected & _
                "."
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.5)

        lvCheckDate = "PRODRPT"
        vSQL = "DELETE FROM " & lvCheckDate
        vSQL = vSQL & " WHERE ProdDate = " & goFC.QuotDate(lvOPDate)
        goFC.Execute(vSQL, vRecAffected)
        lscmd = lvCheckDate & _T("清除資料筆數", "") & _
                ":" & vRecAffected & _
                "."
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.5)

        lvCheckDate = "PRODH"
        vSQL = "DELETE FROM " & lvCheckDate
        vSQL = vSQL & " WHERE OPDate = " & goFC.QuotDate(lvOPDate)
        goFC.Execute(vSQL, vRecAffected)
        lscmd = lvCheckDate & _T("清除資料筆數", "") & _
                ":" & vRecAffected & _
                "."
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.5)

        lvCheckDate = "PRODI"
        vSQL = "DELETE FROM " & lvCheckDate
        vSQL = vSQL & " WHERE OPDate = " & goFC.QuotDate(lvOPDate)
        goFC.Execute(vSQL, vRecAffected)
        lscmd = lvCheckDate & _T("清除資料筆數", "") & ":" & vRecAffected & _
                "."
        DisplblMsg(lblMsg, lscmd, 0)
        Pause(0.5)

        WriteAPLog(App.EXEName, "cmdDelDate", _T("清除指定日期資料", "") & ":" & lvOPDate, Nothing)


L0:
        On Error Resume Next
        cmdDelDate.Enabled = True
        Me.Cursor = Cursors.Default
        Exit Sub
Error_Proc:
        ErrorProc("cmdDelDate_Click")
        GoTo L0
        Resume Next
    End Sub

    ''' <summary>
    ''' Purges rows dated strictly before txtProcDate from all transaction, material, production and
    ''' purchase tables, so the chosen day itself is kept. A date less than 30 days back needs
    ''' confirmation, and VCardLog is purged only after its own prompt.
    ''' </summary>
    Private Sub cmdEXEC_Click(sender As Object, e As EventArgs) Handles cmdEXEC.Click
        On Error GoTo Error_Proc
        Dim llRecs As Integer
        Dim lR1 As FitsRS
        Dim lsSeq As String = ""
        Dim lscmd As String = ""
        Dim lvOPDate As Object, lvOPDate1 As Object, lvOPDate2 As Object

        lvOPDate = txtProcDate.Text
        lvOPDate1 = CVDate(lvOPDate)
        lscmd = "" & DateDiff(DateInterval.Day, lvOPDate1, DateAndTime.Now)
        Console.WriteLine(lscmd)
        ' DateDiff counts days from the chosen date to now: 10 days back gives 10 and asks for
        ' confirmation, while 45 days back gives 45 and proceeds silently. A future date gives a
        ' negative number and also asks.
        If DateDiff(DateInterval.Day, lvOPDate1, DateAndTime.Now) < 30 Then
            lsSeq = _T("指定日期在1個月內, 你確定嗎", "") & _
            "?"
            If frmSure.ShowMsg(lsSeq, "", True) = False Then
                GoTo L0
            End If
        End If
        cmdEXEC.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        ' Each statement uses "<" against the quoted date; purchase rows use ShipDate, M_SLIP uses
        ' SlipDate and MATRPT uses SCDate.
        vSQL = "DELETE FROM ORDERH"
        vSQL = vSQL & " WHERE OPDate < " & goFC.QuotDate(lvOPDate)
        goFC.Execute(vSQL, vRecAffected)
        lsSeq = _T("點單記錄檔清除資料筆數", "") & ":" & vRecAffected
        DisplblMsg(lblMsg, lsSeq, 0)
        Pause(0.1)

        vSQL = "DELETE FROM ORDERI"
        vSQL = vSQL & " WHERE OPDate < " & goFC.QuotDate(lvOPDate)
        goFC.Execute(vSQL, vRecAffected)
        lsSeq = _T("點單明細檔清除資料筆數", "") & ":" & vRecAffected
        DisplblMsg(lblMsg, lsSeq, 0)
        Pause(0.1)

        vSQL = "DELETE FROM INVOICE"
        vSQL = vSQL & " WHERE OPDate < " & goFC.QuotDate(lvOPDate)
        goFC.Execute(vSQL, vRecAffected)
        lsSeq = _T("發票檔清除資料筆數", "") & ":" & vRecAffected & _
                "."
        DisplblMsg(lblMsg, lsSeq, 0)
        Pause(0.1)

        ''將電子發票上傳記錄一併清除
        If goFC.TableExists("InvE") Then
            vSQL = "DELETE FROM INVE "
            vSQL = vSQL & " WHERE OPDate < " & goFC.QuotDate(lvOPDate)
            goFC.Execute(vSQL, vRecAffected)
            lsSeq = _T("電子發票暫存檔清除資料筆數", "") & ":" & vRecAffected & "."
            DisplblMsg(lblMsg, lsSeq, 0)
            Pause(0.1)
        End If

        vSQL = "DELETE FROM OCHECK"
        vSQL = vSQL & " WHERE OPDate < " & goFC.QuotDate(lvOPDate)
        goFC.Execute(vSQL, vRecAffected)
        lsSeq = _T("帳單檔清除資料筆數", "") & ":" & vRecAffected & _
                "."
        DisplblMsg(lblMsg, lsSeq, 0)
        Pause(0.1)

        vSQL = "DELETE FROM M_CHECK "
        vSQL = vSQL & " WHERE OPDate < " & goFC.QuotDate(lvOPDate)
        goFC.Execute(vSQL, vRecAffected)
        lsSeq = _T("日結檔清除資料筆數", "") & ":" & vRecAffected & _
                "."
        DisplblMsg(lblMsg, lsSeq, 0)
        Pause(0.1)

        vSQL = "DELETE FROM M_SLIP "
        vSQL = vSQL & " WHERE SlipDate < " & goFC.QuotDate(lvOPDate)
        goFC.Execute(vSQL, vRecAffected)
        lsSeq = _T("其它收支檔清除資料筆數", "") & ":" & vRecAffected & _
                "."
        DisplblMsg(lblMsg, lsSeq, 0)
        Pause(0.1)

        vSQL = "DELETE FROM MATRPT"
        vSQL = vSQL & " WHERE SCDate < " & goFC.QuotDate(lvOPDate)
        goFC.Execute(vSQL, vRecAffected)
        lsSeq = _T("庫存檢查檔清除資料筆數", "") & ":" & vRecAffected & _
                "."
        DisplblMsg(lblMsg, lsSeq, 0)
        Pause(0.1)

        Dim lvCheckDate As Object

        lvCheckDate = "MATIO"
        vSQL = "DELETE FROM " & lvCheckDate
        vSQL = vSQL & " WHERE OPDate < " & goFC.QuotDate(lvOPDate)
        goFC.Execute(vSQL, vRecAffected)

        lsSeq = _T("MATIO檔清除資料筆數", "") & ":" & vRecAffected & _
                "."
        DisplblMsg(lblMsg, lsSeq, 0)
        Pause(0.1)

        lvCheckDate = "MATORDER"
        vSQL = "DELETE FROM " & lvCheckDate
        vSQL = vSQL & " WHERE OrderDate < " & goFC.QuotDate(lvOPDate)
        goFC.Execute(vSQL, vRecAffected)
        lsSeq = _T("分店訂貨檔清除資料筆數", "") & ":" & vRecAffected & _
                "."
        DisplblMsg(lblMsg, lsSeq, 0)
        Pause(0.1)

        lvCheckDate = "PRODRPT"
        vSQL = "DELETE FROM " & lvCheckDate
        vSQL = vSQL & " WHERE ProdDate < " & goFC.QuotDate(lvOPDate)
        goFC.Execute(vSQL, vRecAffected)
        lsSeq = lvCheckDate & _T("清除資料筆數", "") & _
                ":" & vRecAffected & _
                "."
        DisplblMsg(lblMsg, lsSeq, 0)
        Pause(0.1)


        lvCheckDate = "PRODH"
        vSQL = "DELETE FROM " & lvCheckDate
        vSQL = vSQL & " WHERE OPDate < " & goFC.QuotDate(lvOPDate)
        goFC.Execute(vSQL, vRecAffected)
        lsSeq = lvCheckDate & _T("清除資料筆數", "") & _
                ":" & vRecAffected & _
                "."
        DisplblMsg(lblMsg, lsSeq, 0)
        Pause(0.1)

        lvCheckDate = "PRODI"
        vSQL = "DELETE FROM " & lvCheckDate
        vSQL = vSQL & " WHERE OPDate < " & goFC.QuotDate(lvOPDate)
        goFC.Execute(vSQL, vRecAffected)
        lsSeq = lvCheckDate & _T("清除資料筆數", "") & ":" & vRecAffected _
                & _
                "."
        DisplblMsg(lblMsg, lsSeq, 0)
        Pause(0.1)

        lvCheckDate = "PO_H"
        vSQL = "DELETE FROM " & lvCheckDate
        vSQL = vSQL & " WHERE ShipDate < " & goFC.QuotDate(lvOPDate)
        goFC.Execute(vSQL, vRecAffected)
        lsSeq = lvCheckDate & _T("清除資料筆數", "") & _
                ":" & vRecAffected & _
                "."
        DisplblMsg(lblMsg, lsSeq, 0)
        Pause(0.1)

        lvCheckDate = "PO_I"
        vSQL = "DELETE FROM " & lvCheckDate
        vSQL = vSQL & " WHERE ShipDate < " & goFC.QuotDate(lvOPDate)
        goFC.Execute(vSQL, vRecAffected)
        lsSeq = lvCheckDate & _T("清除資料筆數", "") & _
                ":" & vRecAffected & _
                "."
        DisplblMsg(lblMsg, lsSeq, 0)
        Pause(0.1)

        lvCheckDate = "VCardLog"
        ' Rows are counted first, so the VCardLog prompt appears only when there is something
        ' older than the date to delete.
        vSQL = "Select Count(*) as CC From " & lvCheckDate
        vSQL = vSQL & " WHERE TxnDate < " & goFC.QuotDate(lvOPDate)
        lR1 = goFC.Execute(vSQL, 0)
        llRecs = ValFS(lR1(0) & "")

        If llRecs > 0 Then
            lsSeq = _T("是否要清除儲值交易記錄檔(VCardLog)", "") & "?"
            If frmSure.ShowMsg(lsSeq, "", True) Then
                vSQL = "DELETE FROM " & lvCheckDate
                vSQL = vSQL & " WHERE TxnDate < " & goFC.QuotDate(lvOPDate)
                goFC.Execute(vSQL, vRecAffected)
                lsSeq = lvCheckDate & _T("清除資料筆數", "") & _
                        ":" & vRecAffected & _
                        "."
                DisplblMsg(lblMsg, lsSeq, 0)
                Pause(0.1)
            End If
        End If

        lsSeq = _T("是否要清除作業記錄檔", "") & "(xxAPLog)?"
        lvCheckDate = "xxAPLog"
        vSQL = "DELETE FROM " & lvCheckDate
        vSQL = vSQL & " WHERE FileDate < " & goFC.QuotDate(lvOPDate)
        goFC.Execute(vSQL, vRecAffected)
        lsSeq = lvCheckDate & _T("清除資料筆數", "") & _
                ":" & vRecAffected & _
                "."
        DisplblMsg(lblMsg, lsSeq, 0)
        Pause(0.1)

        ' Logged after the xxAPLog purge, so this run's entry is kept.
        WriteAPLog(App.EXEName, _T("清除指定日期前的資料", ""), lvOPDate, Nothing)

        lsSeq = _T("清檔作業完成", "") & "."
        DisplblMsg(lblMsg, lsSeq, 0)
L0:
        On Error Resume Next
        cmdEXEC.Enabled = True
        Me.Cursor = Cursors.Default
        Exit Sub
Error_Proc:
        ErrorProc("cmdEXEC_Click")
        GoTo L0
        Resume Next
    End Sub

    ''' <summary>
    ''' Walks the date range one day at a time and calls OrderHAmtFixed for each day. Days with no
    ''' mismatch just show OK. For a day with corrections, the count is shown in a dialog and that
    ''' day's DD export file is rebuilt, so the file reflects the corrected header amounts.
    ''' </summary>
    Private Sub cmdUpdOrderHAmt_Click(sender As Object, _
    e As EventArgs) Handles cmdUpdOrderHAmt.Click
        On Error GoTo Error_Proc
        Dim ldBDate As DateTime, ldEDate As DateTime, ldDay As DateTime
        Dim lsDate As String

        Dim lsMsg As String = ""
        Dim lsFilePath As String = ""
        Dim lvOPDate As Object
        Dim lnRecs As Integer

        ldBDate = CVDate(txtDateB.Text)
        ldEDate = CVDate(txtDateE.Text)
        If ldEDate < ldBDate Then
            lsMsg = _T("結束日期比開始日期大", "")
            DisplblMsg(lblMsg, lsMsg, 0)
            GoTo Exit_Proc
        End If

        Me.Cursor = Cursors.WaitCursor
        DoEvents()
        ldDay = ldBDate
        While ldDay <= ldEDate
            lsDate = FormatFS(ldDay, gCalendar)
            ' OrderHAmtFixed returns 0 both when nothing needed fixing and when it hit an error,
            ' so both cases show OK here.
            lnRecs = OrderHAmtFixed(lsDate)
            If lnRecs < 1 Then
                lsMsg = lsDate & "=>OK"
                DisplblMsg(lblMsg, lsMsg, 0)
            Else
                lsMsg = lsDate & _T("修正資料筆數:", "") & lnRecs
                ' frmMsg is shown for every corrected day, so a long range with many corrections
                ' shows one dialog per such day.
                frmMsg.ShowMsg(lsMsg, "", False)

                '使用自動命名的檔案
                lsFilePath = "DD" & FormatFS(ldDay, "YYYYMMDD") & "_" _
                    & gStoreID & ".TXT"
                ' Same file naming and overwrite steps as cmdGenDDfiles_Click, limited to the days
                ' that were corrected.
                lsFilePath = App.Path & "\..\DAT\" & lsFilePath

                If FileExists(lsFilePath) Then
                    File.Delete(lsFilePath)
                End If
                If DailyTXNbackup(lsDate, lsFilePath) Then
                    lsMsg = _T("檔名", "") & ":" & lsFilePath
                    DisplblMsg(lblMsg, lsMsg, 0)
                    DoEvents()
                Else
                    lsMsg = _T("轉檔失敗", "") & ":" & lsFilePath
                    DisplblMsg(lblMsg, lsMsg, 0)
                    DoEvents()
                End If

            End If
            ldDay = DateAdd("d", 1, ldDay)
        End While

Exit_Proc:
        On Error Resume Next
        Me.Cursor = Cursors.Default
        Exit Sub
Error_Proc:
        ErrorProc("cmdUpdOrderHAmt_Click")
        GoTo Exit_Proc
        Resume Next

    End Sub

    ''' <summary>
    ''' Finds order headers whose OrderAmt differs from the sum of their item amounts on a given
    ''' business date, and sets each header to that sum. It returns how many mismatched groups were
    ''' found, or 0 when there were none or an error occurred, because the return value is assigned
    ''' only after the loop.
    ''' </summary>
    Function OrderHAmtFixed(psOPDate As Object) As Integer
        On Error GoTo Error_Proc
        Dim lcOrderAmt As Decimal
        Dim lcOrderIAmt As Decimal
        Dim lsPid As String
        Dim laSQL As New List(Of String)
        Dim lsSQL As String

        ' Items are linked to headers through RefCheckNo = CheckNo and grouped per OrderPID and
        ' header amount. Under the LEFT JOIN, an item with no matching header gets a NULL
        ' OrderAmt, and the HAVING test then does not pass it.
        vSQL = "SELECT orderi.OrderPID, orderh.orderamt, sum(orderi.amt) as sumOrderI "
        vSQL &= " from orderi left join orderh on orderi.refcheckno = orderh.checkno"
        ' For the current business day, rows with a NULL OPDate are included as well, because
        ' unclosed orders carry no OPDate yet. The header UPDATE below repeats the same filter so
        ' it reaches the same rows.
        If psOPDate = gOPDate Then
            vSQL &= "  Where ( ORDERI.OPDate = " & goFC.QuotDate(psOPDate)
            vSQL &= "          OR OrderI.OPDate is NULL )"
        Else
            vSQL &= "  Where ORDERI.OPDate = " & goFC.QuotDate(psOPDate)
        End If
        ' Items with an empty RefCheckNo are left out of the totals.
        vSQL &= "  And ORDERI.RefCheckNo <> '' "
        vSQL &= " group by orderi.OrderPID, orderh.orderamt"
        ' Keeps only groups where the header total differs. Example: a header of 300 with items of
        ' 120 and 150 sums to 270, so that group is returned and the header is set to 270.
        vSQL &= " Having ORDERH.OrderAmt <> Sum(ORDERI.Amt)"

        Dim lR1 As FitsRS = goFC.Execute(vSQL, 0)
        If lR1.EOF Then
            GoTo Exit_Function
        End If

        Dim lnCheckCount As Integer = 0

        While Not lR1.EOF
            lnCheckCount += 1
            lsPid = lR1("OrderPID") & ""
            lcOrderAmt = ValFS(lR1("OrderAmt") & "")
            lcOrderIAmt = ValFS(lR1("sumOrderI") & "")
            ' The header amount is overwritten with the item sum; the old value read into
            ' lcOrderAmt is not used in the update.
            lsSQL = "Update OrderH set orderamt = " & lcOrderIAmt
            If psOPDate = gOPDate Then
                lsSQL &= "  Where ( OPDate = " & goFC.QuotDate(psOPDate)
                lsSQL &= "        OR OPDate is NULL )"
            Else
                lsSQL &= "  Where OPDate = " & goFC.QuotDate(psOPDate)
            End If
            ' The update targets the group's OrderPID within the same date filter, so headers of
            ' other days are not changed.
            lsSQL &= " And OrderPID = " & QuotStr(lsPid, False)
            goFC.Execute(lsSQL, 0)
            lR1.MoveNext()
        End While
        ' Counts mismatched groups, not rows changed by the UPDATE.
        OrderHAmtFixed = lnCheckCount

Exit_Function:
        On Error Resume Next
        Exit Function
Error_Proc:
        ErrorProc("OrderHAmtFixed")
        GoTo Exit_Function
        Resume Next
    End Function

    ''' <summary>
    ''' On double-click, the start date is taken from frmDate's picker; if the picker returns False,
    ''' the field is left unchanged.
    ''' </summary>
    Private Sub txtDateB_DoubleClick(sender As Object, e As EventArgs) Handles txtDateB.DoubleClick
        On Error GoTo Error_Proc
        If frmDate.PickDate("", "") = False Then
            GoTo Exit_Sub
        End If
        txtDateB.Text = frmDate.DatePicked

Exit_Sub:
        On Error Resume Next
        Exit Sub
Error_Proc:
        ErrorProc("txtDateB_DoubleClick")
        GoTo Exit_Sub
        Resume Next
    End Sub

    ''' <summary>
    ''' Same as txtDateB_DoubleClick, for the end date.
    ''' </summary>
    Private Sub txtDateE_DoubleClick(sender As Object, e As EventArgs) Handles txtDateE.DoubleClick
        On Error GoTo Error_Proc
        If frmDate.PickDate("", "") = False Then
            GoTo Exit_Sub
        End If
        txtDateE.Text = frmDate.DatePicked

Exit_Sub:
        On Error Resume Next
        Exit Sub
Error_Proc:
        ErrorProc("txtDateE_DoubleClick")
        GoTo Exit_Sub
        Resume Next
    End Sub

End Class
