' Maintains customer (CUST) records on a form whose command buttons act on the string mvFormMode,
' which is one of add-new, update, print-config or browse. The Exec and Cancel buttons either
' commit or back out of the current mode and then return through SetBrowseMode or SetInitMode. In
' browse mode the fgList grid drives the detail fields: moving its row calls DataDisp. The
' navigation buttons only move fgList.Row, so that same event does the display work. The remaining
' handlers import and export CUST text files, save the grid as CSV and generate customer numbers.
' They also validate the date and point text boxes and fill the sub-tab grids (checks, order
' items, card log, points), building SQL in the shared vSQL string.
Option Explicit On
Option Strict Off

Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1FlexGrid

Partial Public Class fmVIP101
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Row of fgList whose record DataDisp last showed; fgList_AfterRowColChange compares it with
    ''' the current row so that re-entering the same row does not reload the detail fields.
    ''' </summary>
    Dim mvCurrRow As Integer

    ''' <summary>
    ''' Toggles TabPage between page 0 and page 1, focusing the grid when it goes to page 1 and this
    ''' button when it returns to page 0; a double-click on fgList reaches this handler through
    ''' PerformClick.
    ''' </summary>
    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        On Error GoTo LocalError

        Dim lvRemark As String = ""
        Dim lvCheck As String = ""
        Dim lvSQL As String
        lblMsg.Text = ""

        If TabPage.SelectedIndex = 0 Then
            TabPage.SelectedIndex = 1
            fgList.Focus()
        Else
            TabPage.SelectedIndex = 0
            cmdBrowse.Focus()
        End If
ExitSub:
        On Error Resume Next
        Exit Sub
LocalError:
        ErrorProc("cmdBrowse_Click")
        Resume ExitSub
    End Sub

    ''' <summary>
    ''' Commits according to mvFormMode; Exec is disabled first so a second click cannot start
    ''' another save while this one runs. It is re-enabled only on failure or in an unlisted mode,
    ''' and the cursor is restored in ExitSub on both the normal and the error path.
    ''' </summary>
    Private Sub cmdExec_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExec.Click
        On Error GoTo LocalError

        lblMsg.Text = ""
        Cursor = Cursors.WaitCursor
        cmdExec.Enabled = False

        Select Case mvFormMode
            Case Is = "ADDNEWMODE"
                ' On success RefreshFGListRow runs before SetBrowseMode so the grid row reflects
                ' the saved record before browsing resumes; on failure the form stays in add-new
                ' mode with Exec usable for a retry.
                If ExecAddNew() = True Then
                    lblMsg.Text = _T("資料已新增", "")
                    RefreshFGListRow()
                    SetBrowseMode()
                Else
                    lblMsg.Text = _T("資料新增失敗", "")
                    cmdExec.Enabled = True
                End If

            Case Is = "UPDATEMODE"
                ' Same pattern as add-new: refresh the grid row, then browse on success, or stay
                ' in update mode with Exec re-enabled on failure.
                If ExecUpdate() = True Then
                    lblMsg.Text = _T("資料已修改", "")
                    RefreshFGListRow()
                    SetBrowseMode()
                Else
                    lblMsg.Text = _T("資料修改失敗", "")
                    cmdExec.Enabled = True
                End If

            ' Print-config mode only changes the grid's sort and selection settings, so confirming
            ' simply returns to browse mode.
            Case Is = "PRINTCFGMODE"
                SetBrowseMode()
            ' In any other mode nothing is saved and Exec is simply turned back on.
            Case Else
                cmdExec.Enabled = True
        End Select
ExitSub:
        On Error Resume Next
        Cursor = Cursors.Default
        Exit Sub
LocalError:
        ErrorProc("cmdExec_Click")
        Resume ExitSub
    End Sub

    ''' <summary>
    ''' Backs out of the current mode without saving; in every case DataDisp or SetInitMode replaces
    ''' the edited field values.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        On Error GoTo LocalError

        Dim lvRemark As String = ""
        Dim lvCheck As String = ""

        lblMsg.Text = ""
        Select Case mvFormMode
            Case Is = "ADDNEWMODE"

                ' Row 0 is the header, so Rows > 1 means at least one customer is listed and the
                ' current row's record can be redisplayed; with an empty list there is nothing to
                ' show and the form goes back to its initial mode.
                If fgList.Rows > 1 Then
                    DataDisp()
                    SetBrowseMode()
                Else
                    SetInitMode()
                End If

            Case Is = "UPDATEMODE"
                ' DataDisp reloads the stored values over the user's edits, then ExecLockRelease
                ' is called before the form leaves update mode.
                DataDisp()
                ExecLockRelease()
                SetBrowseMode()

            Case Is = "PRINTCFGMODE"
                SetBrowseMode()
        End Select
ExitSub:
        On Error Resume Next
        Exit Sub
LocalError:
        ErrorProc("cmdCancel_Click")
        Resume ExitSub
    End Sub

    ''' <summary>
    ''' Returns True only when a customer number has been entered; otherwise it shows a message,
    ''' focuses txtCustNO and returns False. The error path also returns False because the result is
    ''' set to False first.
    ''' </summary>
    Private Function DataCheck() As Boolean
        On Error GoTo LocalError

        lblMsg.Text = ""
        DataCheck = False

        If txtCustNO.Text = "" Then
            vMsg = _T("需輸入客戶編號", "")
            frmMsg.ShowMsg(vMsg, "", False)
            txtCustNO.Focus()
            Exit Function
        End If

        DataCheck = True
        Exit Function

LocalError:
        ErrorProc("DataCheck")
        Exit Function
    End Function

    ''' <summary>
    ''' Only stores the chosen path in txtFile; nothing is written here. The dialog starts in the
    ''' DAT folder beside the application folder with Cust.txt as the suggested name.
    ''' </summary>
    Private Sub cmdFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFile.Click
        On Error GoTo LocalError

        Dim saveFileDialog1 As New SaveFileDialog
        Dim lvTemp As String = ""
        Dim lvRes As String = ""

        saveFileDialog1.InitialDirectory = App.Path & "\..\DAT"
        saveFileDialog1.FileName = "Cust.txt"
        saveFileDialog1.RestoreDirectory = True

        If saveFileDialog1.ShowDialog() = DialogResult.OK Then
            txtFile.Text = saveFileDialog1.FileName
        End If

ExitSub:
        On Error Resume Next
        Exit Sub
LocalError:
        ErrorProc("cmdSelectPODir_Click")
        Resume ExitSub
    End Sub

    ''' <summary>
    ''' Lists the PO*.txt files of pvDir in pFG, one row per file, with the file name in column 0.
    ''' The grid is cut back to its header row first, so a missing directory leaves it empty rather
    ''' than stale.
    ''' </summary>
    Private Sub ListDirPOfiles(ByVal pvDir As String, ByVal pFG As C1FlexGridClassic)
        On Error GoTo LocalError

        Dim strItem As String
        Dim lvdir As IO.DirectoryInfo
        Dim lvfilenfNameList As IO.FileInfo()
        Dim lvfilename As IO.FileInfo
        Dim Index As Integer

        pFG.Rows = 1

        If DirExists(pvDir) = False Then
            Exit Sub
        End If

        lvdir = New IO.DirectoryInfo(pvDir)
        lvfilenfNameList = lvdir.GetFiles("PO*.txt")
        For Index = 0 To lvfilenfNameList.Length - 1
            lvfilename = lvfilenfNameList(Index)
            strItem = ""
            strItem = strItem & lvfilename.Name & vbTab
            strItem = strItem & ""
            pFG.AddItem(strItem)
            ' AddItem appends at the end, so Rows - 1 is the row just added; the full path is kept
            ' in RowData so a caller can open the file without rebuilding the path from the
            ' displayed name.
            pFG.RowData(pFG.Rows - 1) = lvfilename.FullName
        Next

ExitSub:
        On Error Resume Next
        Exit Sub
LocalError:
        ErrorProc("fmBK0218_ListDirDDfiles")
        Resume ExitSub
    End Sub

    ''' <summary>
    ''' Opens the file named in txtFile through StartDoc; with no file chosen it only shows a
    ''' message.
    ''' </summary>
    Private Sub cmdViewFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdViewFile.Click
        On Error GoTo LocalError

        If txtFile.Text = "" Then
            lblMsg.Text = _T("未選取檔案,無法瀏覽", "")
            Exit Sub
        End If

        StartDoc(txtFile.Text, 1)

ExitSub:
        On Error Resume Next
        Exit Sub
LocalError:
        ErrorProc("cmdViewFile_Click")
        Resume ExitSub
    End Sub

    ''' <summary>
    ''' Imports a text file into the CUST table after the user picks a file and confirms. The form
    ''' is disabled during the load, and ExitSub re-enables it on every path, including cancel and
    ''' error.
    ''' </summary>
    Private Sub cmdImport_A_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImport_A.Click
        On Error GoTo LocalError

        Dim OpenFileDialog1 As New OpenFileDialog
        Dim vFile
        Dim lvTemp As String = ""
        Dim lvRes As String = ""
        Dim lvRecCnt As Integer
        Dim lvRows As Integer

        OpenFileDialog1.InitialDirectory = App.Path & "\..\DAT"
        OpenFileDialog1.Filter = "txtFile(.)|*.txt|All files (.)|*.*"
        OpenFileDialog1.RestoreDirectory = True

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            vFile = OpenFileDialog1.FileName
        Else
            GoTo ExitSub
        End If

        If MsgBox(_T("確定要執行?", ""), MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            GoTo ExitSub
        End If

        Enabled = False
        Cursor = Cursors.WaitCursor
        ' DoEvents lets the disabled form and the wait cursor repaint before LoadText blocks the
        ' UI thread.
        DoEvents()

        ' LoadText reports the number of records loaded through lvRecCnt, which is then shown in
        ' the completion message.
        goFC.LoadText(CStr(vFile), "CUST", lvRecCnt, lvRows, Nothing)
        lblMsg.Text = _T("轉入完成, 轉入筆數:", "") & lvRecCnt

ExitSub:
        On Error Resume Next
        Cursor = Cursors.Default
        Enabled = True
        Exit Sub
LocalError:
        ErrorProc("cmdImport_A_Click")
        Resume ExitSub
    End Sub

    ''' <summary>
    ''' Exports CUST rows to a text file chosen by the user, filtered by the condition that
    ''' fmQuery.SetQuery builds. If either the file dialog or the query form is cancelled, nothing
    ''' is queried.
    ''' </summary>
    Private Sub cmdExport_A_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExport_A.Click
        On Error GoTo LocalError

        Dim saveFileDialog1 As New SaveFileDialog
        Dim vFile
        Dim lvTemp As String = ""
        Dim lvRes As String = ""

        Dim lvRS As FitsRS
        Dim lvWhereCmd As String
        Dim lvRecCnt As Integer

        saveFileDialog1.InitialDirectory = App.Path & "\..\DAT"
        saveFileDialog1.FileName = "Cust.txt"
        saveFileDialog1.RestoreDirectory = True

        If saveFileDialog1.ShowDialog() = DialogResult.OK Then
            vFile = saveFileDialog1.FileName
        Else
            GoTo ExitSub
        End If

        lvWhereCmd = ""
        lvRecCnt = 0
        ' SetQuery fills lvWhereCmd with the condition text appended after FROM CUST; a False
        ' result means the user abandoned the query.
        If fmQuery.SetQuery("CUST", lvWhereCmd, lvRecCnt) = False Then
            GoTo ExitSub
        End If

        Enabled = False
        Cursor = Cursors.WaitCursor
        DoEvents()

        vSQL = " SELECT CustNO, CustName , CustSName, CustSex, IDNo, BirthDate, "
        vSQL &= "   Tel1, Tel2, Mobile, Fax, IsuDate,"
        vSQL &= "   FirstDate, GoodThru,  Contact,"
        vSQL &= "   PreAmt, TBonusAmt, Remark, CustMark,"
        vSQL &= "   Zip, BillAddr1, BillAddr2,"
        vSQL &= "   EMail, Dept, Title , BNo, "
        vSQL &= "   DiscRate, Remark1, OldCustNO , FmComID , TotalAmt , Point , Tpoint , PointValidDate "
        vSQL &= "  From CUST "

        If lvWhereCmd <> "" Then
            vSQL &= lvWhereCmd
        End If

        ' When the store box is ticked and gStoreID is not blank, an extra AND condition limits
        ' the export to rows whose FmComID equals the current store.
        If chkFmComID.Checked And Not gStoreID = "" Then
            vSQL &= "  AND FmComID = " & QuotStr(gStoreID, False)
        End If

        vSQL &= "  Order By CustNo "
        lvRS = goFC.Execute(vSQL)

        ' No matching rows: a critical message box is shown and no file is written.
        If lvRS.EOF Then
            lvRes = _T("資料庫內無客戶資料", "")
            MsgBox(lvRes, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical)
            GoTo ExitSub
        Else
            Cursor = Cursors.WaitCursor
            DoEvents()

            ' WriteToCSV writes the recordset to the chosen path, and its Boolean result selects
            ' the failure message or the message naming the output file.
            If lvRS.WriteToCSV(CStr(vFile), "", False) = False Then
                lvRes = _T("客戶資料轉出失敗", "")
                DisplblMsg(lblMsg, lvRes, 0)
            Else
                Cursor = Cursors.Default
                lvRes = _T("轉出檔案:", "") & vFile
                DisplblMsg(lblMsg, lvRes, 0)
            End If
        End If

ExitSub:
        On Error Resume Next
        Enabled = True
        Cursor = Cursors.Default
        Exit Sub

LocalError:
        ErrorProc("cmdExport_A_Click")
        Resume ExitSub
    End Sub

    Private Function LoadCustData(ByVal pvSQL, ByVal pvFile) As Boolean
        On Error GoTo LocalError

        LoadCustData = False

        LoadCustData = True
ExitSub:
        On Error Resume Next
        Exit Function
LocalError:
        ErrorProc("fmVIP101_LoadData")
        Resume ExitSub
    End Function

    ''' <summary>
    ''' Saves the whole fgList grid as a comma-separated file named with today's date in yyyyMMdd
    ''' form in the DAT folder. FixedRows is set to 0 so that the header row is written as an
    ''' ordinary first line.
    ''' </summary>
    Private Sub cmdSaveCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveCSV.Click
        On Error GoTo LocalError
        '存出Excel檔

        Dim vFile
        Dim lvRes As String = ""
        Dim lvDate As String = ""

        lvDate = FormatFS(Date.Today, "yyyyMMdd")
        vFile = App.Path & _T("\..\DAT\客戶資料_", "") & lvDate & ".CSV"
        fgList.FixedRows = 0
        fgList.SaveGrid(CStr(vFile), FileFormatEnum.TextComma)
        fgList.FixedRows = 1

        lvRes = _T("存入DAT目錄下Excel檔: 客戶資料_", "") & lvDate & ".csv"
        DisplblMsg(lblMsg, lvRes, 0)
ExitSub:
        On Error Resume Next
        ' Restores the header row even when SaveGrid fails, because an error jumps straight here
        ' and skips the normal reset above.
        fgList.FixedRows = 1
        Exit Sub
LocalError:
        ErrorProc("cmdSaveCSV_Click")
        Resume ExitSub
    End Sub

    ''' <summary>
    ''' Switches the form into print-config mode; printing itself does not happen in this handler.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        On Error GoTo LocalError

        Dim lvRemark As String = ""
        Dim lvCheck As String = ""

        lblMsg.Text = ""
        Cursor = Cursors.WaitCursor

        SetPrintCfgMode()

        lvRemark = _T("是否要選擇列印欄位?", "")

ExitSub:
        Cursor = Cursors.Default
        Exit Sub
LocalError:
        ErrorProc("cmdPrint_Click")
        Resume ExitSub
    End Sub

    ''' <summary>
    ''' Sets print-config mode: clicking a header sorts the grid and selection works by whole
    ''' columns. Every command except Exec and Cancel is disabled and editing is turned off, so the
    ''' only way out is through those two buttons, and both return to browse mode.
    ''' </summary>
    Private Sub SetPrintCfgMode()
        On Error GoTo LocalError

        Dim i As Integer

        lblMsg.Text = ""
        mvFormMode = "PRINTCFGMODE"

        lblMsg.Text = ""

        fgList.ExplorerBar = ExplorerBarSettings.flexExSort
        fgList.SelectionMode = SelModeSettings.flexSelectionByColumn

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

        EnableEdit(False)

ExitSub:
        On Error Resume Next
        cmdExec.Focus()
        Exit Sub
LocalError:
        ErrorProc("SetPrintCfgMode")
        Resume ExitSub
    End Sub

    ''' <summary>
    ''' Fills txtCustNO with the first unused customer number. The prefix comes from parameter
    ''' CustNoHead and defaults to "CU" when it is missing or blank.
    ''' </summary>
    Private Sub cmdAutoNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAutoNo.Click
        On Error GoTo LocalError

        Dim vRS As FitsRS
        Dim vCmdText As String = ""
        Dim lvNo As Integer
        Dim lvDept As String
        Dim lvDate As String = ""
        Dim lvRes As String = ""
        Dim lvHead As String = ""

        If Not GetParamValue("CustNoHead", lvHead, Nothing) Then
            lvHead = ""
        End If

        If lvHead = "" Then lvHead = "CU"

        lvRes = _T("設定建置碼設定參數(CustNoHead): ", "") & lvHead
        DisplblMsg(lblMsg, lvRes, 0)

ReDo:

        ' GetNextXXNo hands out the next sequence number for CUST; if it fails, an error message
        ' is shown and the field is left unchanged.
        If goFC.GetNextXXNo("CUST", lvHead, lvNo, lvDate) = False Then
            lvRes = _T("自動編號作業錯誤!", "")
            frmMsg.ShowMsg(lvRes, "", "N")
        Else
            ' The number is padded to five digits after the prefix, e.g. head "CU" with lvNo 42
            ' gives "CU00042".
            lvDept = lvHead & FormatFS(lvNo, "00000")

            vSQL = "Select CustNo "
            vSQL &= " From Cust"
            vSQL &= " Where CustNo = " & QuotStr(lvDept, False)
            vRS = goFC.Execute(vSQL)

            ' If the candidate already exists in Cust, control jumps back to ReDo for the next
            ' sequence number, so the loop ends only at a free number or when GetNextXXNo fails.
            If vRS.EOF Then
                txtCustNO.Text = lvDept
                Exit Sub
            Else
                GoTo ReDo
            End If
        End If

ExitSub:
        On Error Resume Next
        Exit Sub

LocalError:
        ErrorProc("cmdAutoNo_Click")
        Resume ExitSub
    End Sub


    ''' <summary>
    ''' Acts only in browse mode, so row moves during editing or print-config cannot overwrite the
    ''' fields being edited.
    ''' </summary>
    Private Sub fgList_AfterRowColChange(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles fgList.AfterRowColChange
        On Error GoTo LocalError

        If mvFormMode <> "BROWSEMODE" Then
            GoTo ExitSub
        End If

        If mvCurrRow <> fgList.Row Then
            DataDisp()
            mvCurrRow = fgList.Row
        End If

        ' Scrolls the grid so that a row reached by the navigation buttons is on screen.
        If fgList.RowIsVisible(fgList.Row) = False Then
            fgList.ShowCell(fgList.Row, 0)
        End If

ExitSub:
        On Error Resume Next
        Exit Sub
LocalError:
        ErrorProc("fgList_AfterRowColChange")
        Resume ExitSub
    End Sub

    ''' <summary>
    ''' Double-clicking the list acts like the Browse button, but only while that button is enabled.
    ''' </summary>
    Private Sub fgList_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fgList.DoubleClick
        If cmdBrowse.Enabled Then cmdBrowse.PerformClick()
    End Sub

    Private Sub fgList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fgList.Click
    End Sub

    ''' <summary>
    ''' Jumps to the last data row; when already there it shows the end-of-records message instead.
    ''' Setting fgList.Row fires AfterRowColChange, which does the display.
    ''' </summary>
    Private Sub cmdLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLast.Click
        On Error GoTo LocalError

        Dim lvRemark As String = ""
        Dim lvCheck As String = ""

        lblMsg.Text = ""
        If fgList.Rows > 1 Then
            If fgList.Row = fgList.Rows - 1 Then
                lblMsg.Text = _T("RecEOF", "")
            Else
                fgList.Row = fgList.Rows - 1
            End If
        End If

ExitSub:
        On Error Resume Next
        Exit Sub
LocalError:
        ErrorProc("cmdLast_Click")
        Resume ExitSub
    End Sub

    ''' <summary>
    ''' Row 1 is the first data row because row 0 is the header.
    ''' </summary>
    Private Sub cmdFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFirst.Click
        On Error GoTo LocalError

        Dim lvRemark As String = ""
        Dim lvCheck As String = ""
        lblMsg.Text = ""

        If fgList.Rows > 1 Then
            If fgList.Row <> 1 Then
                fgList.Row = 1
            End If
        End If

ExitSub:
        On Error Resume Next
        Exit Sub
LocalError:
        ErrorProc("cmdFirst_Click")
        Resume ExitSub
    End Sub

    ''' <summary>
    ''' Moves one row down and stops silently at the end; e.g. Rows = 5 and Row = 4 gives 4 + 1
    ''' &gt;= 5, so nothing changes.
    ''' </summary>
    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        On Error GoTo LocalError

        lblMsg.Text = ""

        If fgList.Rows <= 1 Then
            Exit Sub
        End If

        If fgList.Row + 1 >= fgList.Rows Then
            Exit Sub
        End If

        fgList.Row = fgList.Row + 1

        Exit Sub
LocalError:
        ErrorProc("cmdNext_Click")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Moves one row up but never onto the header: from Row 1, the test 1 - 1 &lt;= 0 exits.
    ''' </summary>
    Private Sub cmdPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click
        On Error GoTo LocalError

        lblMsg.Text = ""

        If fgList.Rows <= 1 Then
            Exit Sub
        End If

        If fgList.Row - 1 <= 0 Then
            Exit Sub
        End If

        fgList.Row = fgList.Row - 1

        Exit Sub
LocalError:
        ErrorProc("cmdPrevious_Click")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Opens the date picker and writes the picked date into the text box that raised the event,
    ''' but only when PickDate returns True. The sender is cast so that the same body serves each
    ''' date field.
    ''' </summary>
    Private Sub txtBirthDate_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBirthDate.DoubleClick
        On Error GoTo LocalError

        Dim lvRemark As String = ""
        Dim lvCheck As String = ""
        Dim lvTextBox As TextBox

        lvTextBox = TryCast(sender, TextBox)

        If frmDate.PickDate("", "") = True Then
            lvTextBox.Text = frmDate.DatePicked
        End If

ExitSub:
        On Error Resume Next
        Exit Sub
LocalError:
        ErrorProc(lvTextBox.Name & "_DoubleClick")
        Resume ExitSub
    End Sub

    Private Sub txtBirthDate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBirthDate.TextChanged

    End Sub

    ''' <summary>
    ''' Trims the text and accepts a blank value. Text that IsDate rejects sets e.Cancel, which
    ''' keeps focus in the box with its text selected and shows the format message.
    ''' </summary>
    Private Sub txtBirthDate_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtBirthDate.Validating
        On Error GoTo LocalError

        Dim lvRemark As String = ""
        Dim lvCheck As String = ""
        Dim lvTextBox As TextBox

        lvTextBox = TryCast(sender, TextBox)
        lvTextBox.Text = TrimFS(lvTextBox.Text)

        If lvTextBox.Text = "" Then
            Exit Sub
        End If

        If IsDate(lvTextBox.Text) = False Then
            e.Cancel = True
            lvTextBox.SelectAll()
            lvRemark = _T("資料格式錯誤", "")
            DisplblMsg(lblMsg, lvRemark, 0)
        End If

ExitSub:
        On Error Resume Next
        Exit Sub
LocalError:
        ErrorProc(lvTextBox.Name & "_Validating")
        Resume ExitSub
    End Sub

    ''' <summary>
    ''' Same picker behaviour as the birth-date box, applied to the issue date.
    ''' </summary>
    Private Sub txtIsuDate_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIsuDate.DoubleClick
        On Error GoTo LocalError

        Dim lvRemark As String = ""
        Dim lvCheck As String = ""
        Dim lvTextBox As TextBox

        lvTextBox = TryCast(sender, TextBox)

        If frmDate.PickDate("", "") = True Then
            lvTextBox.Text = frmDate.DatePicked
        End If

ExitSub:
        On Error Resume Next
        Exit Sub
LocalError:
        ErrorProc(lvTextBox.Name & "_DoubleClick")
        Resume ExitSub
    End Sub

    Private Sub txtIsuDate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIsuDate.TextChanged

    End Sub

    ''' <summary>
    ''' Same picker behaviour, applied to the first date.
    ''' </summary>
    Private Sub txtFirstDate_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFirstDate.DoubleClick
        On Error GoTo LocalError

        Dim lvRemark As String = ""
        Dim lvCheck As String = ""
        Dim lvTextBox As TextBox

        lvTextBox = TryCast(sender, TextBox)

        If frmDate.PickDate("", "") = True Then
            lvTextBox.Text = frmDate.DatePicked
        End If

ExitSub:
        On Error Resume Next
        Exit Sub
LocalError:
        ErrorProc(lvTextBox.Name & "_DoubleClick")
        Resume ExitSub
    End Sub

    Private Sub txtFirstDate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFirstDate.TextChanged

    End Sub

    ''' <summary>
    ''' Same picker behaviour, applied to the good-thru date.
    ''' </summary>
    Private Sub txtGoodThru_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGoodThru.DoubleClick
        On Error GoTo LocalError

        Dim lvRemark As String = ""
        Dim lvCheck As String = ""
        Dim lvTextBox As TextBox

        lvTextBox = TryCast(sender, TextBox)

        If frmDate.PickDate("", "") = True Then
            lvTextBox.Text = frmDate.DatePicked
        End If

ExitSub:
        On Error Resume Next
        Exit Sub
LocalError:
        ErrorProc(lvTextBox.Name & "_DoubleClick")
        Resume ExitSub
    End Sub

    Private Sub txtGoodThru_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGoodThru.TextChanged

    End Sub

    ''' <summary>
    ''' Same blank-or-valid-date rule as the birth-date box; a bad value keeps focus here.
    ''' </summary>
    Private Sub txtIsuDate_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtIsuDate.Validating
        On Error GoTo LocalError

        Dim lvRemark As String = ""
        Dim lvCheck As String = ""
        Dim lvTextBox As TextBox

        lvTextBox = TryCast(sender, TextBox)
        lvTextBox.Text = TrimFS(lvTextBox.Text)

        If lvTextBox.Text = "" Then
            Exit Sub
        End If

        If IsDate(lvTextBox.Text) = False Then
            e.Cancel = True
            lvTextBox.SelectAll()
            lvRemark = _T("資料格式錯誤", "")
            DisplblMsg(lblMsg, lvRemark, 0)
        End If

ExitSub:
        On Error Resume Next
        Exit Sub
LocalError:
        ErrorProc(lvTextBox.Name & "_Validating")
        Resume ExitSub
    End Sub

    ''' <summary>
    ''' Same blank-or-valid-date rule, for the first date.
    ''' </summary>
    Private Sub txtFirstDate_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtFirstDate.Validating
        On Error GoTo LocalError

        Dim lvRemark As String = ""
        Dim lvCheck As String = ""
        Dim lvTextBox As TextBox

        lvTextBox = TryCast(sender, TextBox)
        lvTextBox.Text = TrimFS(lvTextBox.Text)

        If lvTextBox.Text = "" Then
            Exit Sub
        End If

        If IsDate(lvTextBox.Text) = False Then
            e.Cancel = True
            lvTextBox.SelectAll()
            lvRemark = _T("資料格式錯誤", "")
            DisplblMsg(lblMsg, lvRemark, 0)
        End If

ExitSub:
        On Error Resume Next
        Exit Sub
LocalError:
        ErrorProc(lvTextBox.Name & "_Validating")
        Resume ExitSub
    End Sub


    ''' <summary>
    ''' Same blank-or-valid-date rule, for the good-thru date.
    ''' </summary>
    Private Sub txtGoodThru_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtGoodThru.Validating
        On Error GoTo LocalError

        Dim lvRemark As String = ""
        Dim lvCheck As String = ""
        Dim lvTextBox As TextBox

        lvTextBox = TryCast(sender, TextBox)
        lvTextBox.Text = TrimFS(lvTextBox.Text)

        If lvTextBox.Text = "" Then
            Exit Sub
        End If

        If IsDate(lvTextBox.Text) = False Then
            e.Cancel = True
            lvTextBox.SelectAll()
            lvRemark = _T("資料格式錯誤", "")
            DisplblMsg(lblMsg, lvRemark, 0)
        End If

ExitSub:
        On Error Resume Next
        Exit Sub
LocalError:
        ErrorProc(lvTextBox.Name & "_Validating")
        Resume ExitSub
    End Sub


    Private Sub txtTPoint_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTPoint.TextChanged

    End Sub

    ''' <summary>
    ''' A blank value is accepted. Int64.TryParse with its default style allows a sign and
    ''' surrounding spaces but no decimal point or thousands separator, so "12.5" or "1,000" keeps
    ''' focus in the box.
    ''' </summary>
    Private Sub txtTPoint_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtTPoint.Validating
        On Error GoTo LocalError

        Dim lvRemark As String = ""
        Dim lvPoint As Int64
        Dim lvTextBox As TextBox

        lvTextBox = TryCast(sender, TextBox)
        lvTextBox.Text = TrimFS(lvTextBox.Text)

        If lvTextBox.Text = "" Then
            Exit Sub
        End If

        ' The points are saved as a whole number (MoveData), so only a whole number is accepted.
        If Int64.TryParse(lvTextBox.Text, lvPoint) = False Then
            e.Cancel = True
            lvTextBox.SelectAll()
            lvRemark = _T("資料格式錯誤", "")
            DisplblMsg(lblMsg, lvRemark, 0)
        End If

ExitSub:
        On Error Resume Next
        Exit Sub
LocalError:
        ErrorProc(lvTextBox.Name & "_Validating")
        Resume ExitSub
    End Sub

    Private Sub pagItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pagItem4.Click

    End Sub

    ''' <summary>
    ''' Loads an inner tab's grid each time it is selected, using the current customer number. A
    ''' blank number clears that tab's grids instead of querying.
    ''' </summary>
    Private Sub tabItem_SelectedTabChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabItem.SelectedTabChanged
        On Error GoTo LocalError

        Dim lvRemark As String = ""
        Dim lvTotalAmt As String = ""

        Select Case tabItem.SelectedIndex
            Case Is = 3   '消費記錄
                If txtCustNO.Text = "" Then
                    fgCheck.Rows = 1
                    fgOrderI.Rows = 1
                Else
                    ' Index 3 lists the customer's checks from OCHECK, matched on VIPNo and
                    ' ordered by date.
                    vSQL = "SELECT CheckDate,StoreID , CheckAmt, CheckNo, PayType, Remark, CustNo "
                    vSQL &= " FROM OCHECK "
                    vSQL &= " WHERE VIPNo = " & QuotStr(txtCustNO.Text, False)
                    vSQL &= " ORDER BY CheckDate "
                    FGLoad(fgCheck, vSQL)

                    If fgCheck.Rows > 1 Then
                        ' Sums column 2 (CheckAmt) from row 1 to the last row, skipping the
                        ' header; e.g. checks of 100 and 250 give 350, which is shown both on the
                        ' tab and in lblMsg.
                        lvTotalAmt = fgCheck.Aggregate(AggregateEnum.Sum, 1, 2, fgCheck.Rows - 1, 2)
                        lvRemark = _T("累計消費金額:", "") & FormatFS(lvTotalAmt, gAmtFmt)
                        lblCheckTotal.Text = lvRemark
                        DisplblMsg(lblMsg, lvRemark, 0)
                        fgCheck.AutoSize(0, fgCheck.Cols - 1)
                    Else
                        lblCheckTotal.Text = ""
                    End If
                End If
            Case Is = 4
                If txtCustNO.Text = "" Then
                    fgVCardLog.Rows = 1
                    textTBonusAmt.Text = "0"
                Else
                    ' Index 4 lists the VCardLog rows whose card number equals the customer
                    ' number, ordered by date and then department.
                    vSQL = "Select RNo , TxnDate ,TxnDept , TxnType , TxnAmt , Remark , RefCheckNo, TxnPoint From VCardLog "
                    vSQL &= " Where cardNo = " & QuotStr(txtCustNO.Text, False)
                    vSQL &= " Order by TxnDate , TxnDept "
                    FGLoad(fgVCardLog, vSQL)
                    fgVCardLog.AutoSize(0, fgVCardLog.Cols - 1)
                End If
        End Select

ExitSub:
        On Error Resume Next
        Exit Sub
LocalError:
        ErrorProc("tabItem_SelectedTabChanged")
        Resume ExitSub
    End Sub

    Private Sub TabPage_SelectedTabChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage.SelectedTabChanged
        On Error GoTo LocalError

        ' 客戶點數處裡: the customer's point rows are loaded when the page is shown. DataDisp cuts the
        ' grid back to its header for each customer, so rows added or deleted here stay until saved.
        If TabPage.SelectedIndex = 4 And fgVIPPoint.Rows = 1 And (mvFormMode = "BROWSEMODE" Or mvFormMode = "UPDATEMODE") Then
            vSQL = "Select RNo, VIPNo, VIPName, ItemType, TransDate, Point, Remark From VIPPointI "
            vSQL &= " Where VIPNo = @p0 "
            vSQL &= " Order By TransDate, RNo "
            ' The third argument supplies the value for @p0, so this query passes textCustNo.Text
            ' as a parameter rather than splicing it into the SQL. DispCalcVipPoint runs after the
            ' rows are loaded.
            FGLoad(fgVIPPoint, vSQL, textCustNo.Text)
            fgVIPPoint.AutoSize(0, fgVIPPoint.Cols - 1)
            DispCalcVipPoint()
        End If

ExitSub:
        On Error Resume Next
        Exit Sub
LocalError:
        ErrorProc("TabPage_SelectedTabChanged")
        Resume ExitSub
    End Sub

    ''' <summary>
    ''' Shows the order items of the check selected in fgCheck. The header row and rows whose
    ''' CheckNo column (3) is empty are skipped, and in those cases fgOrderI keeps its previous
    ''' contents.
    ''' </summary>
    Private Sub fgCheck_AfterRowColChange(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles fgCheck.AfterRowColChange
        On Error GoTo LocalError

        Dim vRow As Integer
        Dim lvRemark As String = ""
        Dim lvCheck As String = ""

        Dim lvCustNo As Object
        Dim lvRefCheckNo As String

        vRow = fgCheck.Row

        If vRow < 1 Then
            Exit Sub
        End If

        lvRefCheckNo = CStr(fgCheck.Item(vRow, 3))
        If lvRefCheckNo = "" Then
            Exit Sub
        End If

        lvCustNo = fgCheck.Item(vRow, 1)

        vSQL = "Select TblName, ItemName, Qty,  "
        vSQL &= " Amt , Remark, OrderUserID"
        vSQL &= " FROM OrderI"
        ' OrderI rows are linked to the check through RefCheckNO and listed in order time, then
        ' list number.
        vSQL &= " WHERE RefCheckNO = " & QuotStr(lvRefCheckNo, False)
        vSQL &= " ORDER BY OrderTime, ListNo "
        FGLoad(fgOrderI, vSQL)
        fgOrderI.AutoSize(0, fgOrderI.Cols - 1)

ExitSub:
        On Error Resume Next
        Exit Sub
LocalError:
        ErrorProc("fgCheck_AfterRowColChange")
        Resume ExitSub
    End Sub

End Class
