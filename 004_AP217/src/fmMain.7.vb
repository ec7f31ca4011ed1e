' Loads the material list for one operation date into the fgEdit grid, fetches the head-office
' distribution file over FTP, and saves the setting of one checkbox. The query handler works in
' two stages. First it picks a MatIO batch number into txtMatTime, in a way chosen by
' mvShiftMatRpt. Then it builds one grid row per MATLIST material, using that batch's MATIO
' figures where they exist. The FTP handler passes mvShiftMatRpt and txtShiftID to fmOrderList,
' together with the downloaded file.
Imports System.Windows
Imports C1.Win.C1FlexGrid
Imports bmADODB


Partial Public Class fmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs in order: date check, batch pick, material master load, per-material MATIO lookup, then
    ''' grid setup. Any failure or cancel jumps to ExitSub.
    ''' </summary>
    Private Sub cmdQuery_Click(sender As Object, e As EventArgs) Handles cmdQuery.Click
        On Error GoTo ErrHand
        Dim vMsg As String
        Dim iRows As Integer

        Dim RsTmp As FitsRS
        Dim rsMatList As FitsRS

        Dim vOPDate As String = txtOPDate.Text
        ' An empty date stops the handler before any query runs, so txtMatTime and the grid keep
        ' their earlier contents.
        If vOPDate = "" Then
            vMsg = _T("請指定檢查日期")
            Call frmMsg.ShowMsg(vMsg)
            GoTo ExitSub
        End If

        Dim TmpStr As String
        Dim vMatNo As String
        Dim vMatName As String
        Dim vMatUnit As String
        Dim vMatRmk As String
        Dim vMatPrice As Decimal
        Dim iRow, I As Integer
        Dim vInQty As Decimal
        Dim vSInQty As Decimal
        Dim vSOutQty As Decimal
        Dim vScrapQty As Decimal
        Dim sKey As String
        Dim sFileDate As String
        Dim vMatIONo As String
        Dim vMatType As String = Trim(txtMatType.Text)
        Dim vSuppID As String
        ' Shows the supplier filter text, if any. In mode "S" the batch pick below replaces this
        ' label with the picked value.
        If txtSuppID.Text <> "" Then
            lblSuppID.Text = txtSuppID.Text
            lblSuppID.Visible = True
        Else
            lblSuppID.Text = ""
            lblSuppID.Visible = False
        End If

        ' The mode decides how the batch number is chosen. For any other value, txtMatTime keeps
        ' its previous text, and the MATIO lookup below filters only by name and date.
        Select Case mvShiftMatRpt
            Case "Y" '每日基準
                txtMatTime.Text = ""

                vSQL = "SELECT Distinct MatIONo  "
                vSQL = vSQL & " FROM MatIO "
                vSQL = vSQL & " WHERE OPDate = " & goFC.QuotDate(vOPDate)
                vSQL = vSQL & " Order By MatIONo desc "

                RsTmp = goFC.Execute(vSQL)
                ' The query first checks that the date has batches at all. The same SQL then feeds
                ' the picker, newest batch number first because of the descending order.
                If RsTmp.EOF Then
                    vMsg = _T("找不到指定日期內的進貨記錄(MatIO)")
                    Call frmMsg.ShowMsg(vMsg)
                    GoTo ExitSub
                Else
                    If Not frmCombo.PickSQL(vSQL, vMatIONo, , _T("進貨批次")) Then GoTo ExitSub
                    txtMatTime.Text = vMatIONo
                End If
            Case "M" '每月基準
                ' Clears the picker's rows, then fills them one batch number per recordset row
                ' before PickList shows them.
                frmCombo.fgCode.Rows = 0

                vSQL = "Select distinct mationo  from matio "
                vSQL = vSQL & " where opdate = " & goFC.QuotDate(vOPDate)

                RsTmp = goFC.Execute(vSQL)
                Do While Not RsTmp.EOF
                    vMatIONo = RsTmp("MatIONo") & ""
                    frmCombo.fgCode.AddItem(vMatIONo)
                    RsTmp.MoveNext()
                Loop

                If Not frmCombo.PickList(vMatIONo, , "", "") Then GoTo ExitSub
                txtMatTime.Text = vMatIONo
            Case "S" '每小時基準
                vSQL = "Select Distinct MatType, Mationo From matio "
                vSQL = vSQL & " where opdate = " & goFC.QuotDate(vOPDate)
                vSQL = vSQL & " order by mationo "

                ' Both variables receive the picked choice. vSuppID is then shown in lblSuppID,
                ' overriding the text set from txtSuppID.
                If Not frmCombo.PickSQL(vSQL, vSuppID, vMatIONo, "", "") Then GoTo ExitSub
                txtMatTime.Text = vMatIONo
                lblSuppID.Text = vSuppID
                lblSuppID.Visible = True
        End Select

        ' Hides the button and shows a wait cursor during the load so it cannot be clicked again.
        ' ExitSub restores both.
        cmdQuery.Visible = False
        Me.Cursor = Cursors.WaitCursor
        DoEvents()

        vSQL = "SELECT * "
        vSQL = vSQL & " FROM MATLIST "
        ' Product-type materials are always left out. The typed MatType, when given, narrows the
        ' list further.
        vSQL = vSQL & " WHERE MatType <> " & QuotStr(cvPRODMATTYPE)

        If vMatType <> "" Then
            vSQL = vSQL & "  AND MatType = " & QuotStr(vMatType)
        End If
        vSQL = vSQL & " ORDER BY MatType, MatNo "

        rsMatList = goFC.Execute(vSQL)

        ' Without any master rows there is nothing to list, so the handler stops before touching
        ' the grid.
        If rsMatList.EOF Then
            vMsg = _T("沒有設定物料主檔(MATLIST)") & vbCrLf
            vMsg = vMsg & _T("無法作業!")
            Call frmMsg.ShowMsg(vMsg)
            GoTo ExitSub
        End If

        ' Keeps only the header row, so each query replaces the previous rows instead of adding to
        ' them.
        fgEdit.Rows = 1
        iRow = 0

        ' Each master material becomes one grid row. Unit, remark and price start from MATLIST,
        ' and quantities start at zero.
        Do While Not rsMatList.EOF
            iRow = iRow + 1
            vMatNo = rsMatList("MatNo") & ""
            vMatName = rsMatList("MatName") & ""
            vMatUnit = rsMatList("MatUnit") & ""
            vMatRmk = rsMatList("Remark") & ""
            vMatPrice = ValFS(rsMatList("MatPrice") & "")

            vInQty = 0
            vSInQty = 0
            vSOutQty = 0
            vScrapQty = 0
            sFileDate = ""
            vMatIONo = ""

            vSQL = "SELECT * "
            vSQL = vSQL & " FROM MATIO "
            vSQL = vSQL & " WHERE MatName = " & QuotStr(vMatName)
            Select Case mvShiftMatRpt
                Case "Y", "M", "S"
                    vSQL = vSQL & "   And MatIONo = " & QuotStr(txtMatTime.Text)
            End Select
            vSQL = vSQL & "  AND OPDate = " & goFC.QuotDate(vOPDate)
            ' Only the first matching MATIO row is read. When one exists, its quantities, remark,
            ' unit, price and file date replace the master defaults.
            RsTmp = goFC.Execute(vSQL)

            If Not RsTmp.EOF Then
                vInQty = ValFS(RsTmp("InQty") & "")
                vSInQty = ValFS(RsTmp("SInQty") & "")
                vSOutQty = ValFS(RsTmp("SOutQty") & "")
                vScrapQty = ValFS(RsTmp("ScrapQty") & "")
                vMatRmk = RsTmp("Remark") & ""
                sFileDate = RsTmp("FileDate") & ""
                vMatUnit = RsTmp("MatUnit") & ""
                vMatPrice = ValFS(RsTmp("MatPrice") & "")
            End If

            ' Tab-separated columns: 0 MatNo, 1 MatName, 2 MatUnit, 3 left blank, 4 InQty, 5
            ' SInQty, 6 SOutQty, 7 ScrapQty, 8 Remark, 9 MatPrice, 10 FileDate.
            TmpStr = ""
            TmpStr = TmpStr & vMatNo & vbTab
            TmpStr = TmpStr & vMatName & vbTab
            TmpStr = TmpStr & vMatUnit & vbTab
            TmpStr = TmpStr & vbTab
            TmpStr = TmpStr & vInQty & vbTab
            TmpStr = TmpStr & vSInQty & vbTab
            TmpStr = TmpStr & vSOutQty & vbTab
            TmpStr = TmpStr & vScrapQty & vbTab
            TmpStr = TmpStr & vMatRmk & vbTab
            TmpStr = TmpStr & vMatPrice & vbTab
            TmpStr = TmpStr & FormatFS(sFileDate, "yyyy/MM/dd hh:mm") & vbTab

            fgEdit.AddItem(TmpStr)

            rsMatList.MoveNext()
        Loop
        ' The grid setup runs only when at least one data row was added.
        If fgEdit.Rows > 1 Then
            '單層
            Select Case mvShiftMatRpt
                ' In hourly mode, MATIO rows of the batch that are not already listed are appended
                ' in RNo order.
                Case "S"
                    vSQL = "SELECT * "
                    vSQL = vSQL & " FROM MATIO "
                    vSQL = vSQL & " WHERE OPDate = " & goFC.QuotDate(vOPDate)
                    vSQL = vSQL & "   And MatIONo = " & QuotStr(txtMatTime.Text)
                    vSQL = vSQL & " Order By RNo "
                    RsTmp = goFC.Execute(vSQL)

                    Do While Not RsTmp.EOF
                        vMatNo = RsTmp("MatNo") & ""
                        vMatName = RsTmp("MatName") & ""

                        ' Searches column 1 (name) from row 1. A row is skipped only when the
                        ' first row with that name also has the same MatNo in column 0. For
                        ' example, a MATIO row named like a listed material but with a different
                        ' MatNo is still appended.
                        iRows = fgEdit.FindRow(vMatName, 1, 1)
                        If iRows > 0 Then
                            If vMatNo = fgEdit(iRows, 0) Then
                                GoTo NextInX
                            End If
                        End If

                        TmpStr = ""
                        TmpStr = TmpStr & vMatNo & vbTab
                        TmpStr = TmpStr & vMatName & vbTab
                        TmpStr = TmpStr & RsTmp("MatUnit") & vbTab
                        TmpStr = TmpStr & vbTab
                        TmpStr = TmpStr & RsTmp("InQty") & vbTab
                        TmpStr = TmpStr & RsTmp("SInQty") & vbTab
                        TmpStr = TmpStr & RsTmp("SOutQty") & vbTab
                        TmpStr = TmpStr & RsTmp("ScrapQty") & vbTab
                        TmpStr = TmpStr & RsTmp("Remark") & vbTab
                        TmpStr = TmpStr & RsTmp("MatPrice") & vbTab
                        TmpStr = TmpStr & FormatFS(RsTmp("FileDate"), "yyyy/MM/dd hh:mm") & vbTab

                        fgEdit.AddItem(TmpStr)
NextInX:
                        RsTmp.MoveNext()
                    Loop
            End Select

            ' Makes the grid editable by keyboard and mouse, colours it yellow, and sizes columns
            ' 0 to 4. It then reveals and switches to the second tab and clears mbAddNew.
            fgEdit.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
            fgEdit.BackColor = Color.Yellow
            fgEdit.AutoSize(0, 4)
            TabPage.TabPages(1).TabVisible = True
            TabPage.SelectedIndex = 1
            mbAddNew = False
        End If

' On Error Resume Next here lets the cleanup run even if restoring the controls fails.
ExitSub:
        On Error Resume Next
        cmdQuery.Visible = True
        Me.Cursor = Cursors.Default
        Exit Sub
' ErrorProc receives the handler name, then control resumes at ExitSub so the button and cursor
' are always restored.
ErrHand:
        ErrorProc("cmdQuery_Click")
        Resume ExitSub
        Resume Next
    End Sub

    ''' <summary>
    ''' Downloads the distribution file for the date into the DAT folder beside the application,
    ''' then opens it in fmOrderList.
    ''' </summary>
    Private Sub cmdFTPgetMO_Click(sender As Object, e As EventArgs) Handles cmdFTPgetMO.Click
        On Error GoTo ErrHand
        Dim sMsg As String
        Dim vFTPFolder As String = ""
        Dim sDir As String
        Dim sOutFile As String

        ' With no date there is no file name to build, so the handler returns silently.
        If Trim(txtOPDate.Text) = "" Then
            GoTo ExitSub
        End If
        sMsg = _T("使用FTP接收總部配送檔, 請稍候..")
        DisplblMsg(lblMsg, sMsg)
        ' The form is disabled during the transfer and re-enabled both after it and in ExitSub.
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        DoEvents()

        sDir = App.Path & "\..\DAT"
        Dim sFile As String = ""
        Dim sOPDate As String = txtOPDate.Text
        ' The local name is "MO", then the date formatted by FormatFS, then ".txt".
        sOutFile = "MO" & FormatFS(sOPDate, "YYYYMMDD") & ".txt"
        Dim sFullFile As String
        sFullFile = App.Path & "\..\DAT\" & sOutFile
        ' Deletes any earlier copy first, so the existence check after the transfer reflects only
        ' this download.
        If FileExists(sFullFile) Then
            Kill(sFullFile)
            DoEvents()
        End If
        ' The result of BKFTPGet only changes the message. Whether to continue is decided by
        ' whether the file now exists.
        If BKFTPGet(sDir, sOutFile, "MO", sFile, vFTPFolder) Then
            sMsg = _T("收到配送檔:") & sFile
            lblMsg.Text = sMsg
        Else
            sMsg = _T("無法接收配送檔:") & sFile
            DisplblMsg(lblMsg, sMsg)
        End If
        DoEvents()
        Me.Enabled = True
        If Not FileExists(sFullFile) Then
            sMsg = "檔案不存在: " & sFullFile
            DisplblMsg(lblMsg, sMsg)
            GoTo ExitSub
        End If

        Me.Cursor = Cursors.Default
        DoEvents()
        '2020/4/13調整Validate the content of data
        fmOrderList.mvShiftMatRpt = mvShiftMatRpt
        fmOrderList.ShowForm(sFullFile, txtShiftID.Text)

ExitSub:
        On Error Resume Next
        Me.Enabled = True
        Me.Cursor = Cursors.Default
        Exit Sub
ErrHand:
        ErrorProc("fmBK0217_cmdFTPgetMO_Click")
        Resume ExitSub
        Resume Next
    End Sub
    ''' <summary>
    ''' Passes the checkbox and the "AP217" key to SetChkSetting whenever its checked state changes.
    ''' </summary>
    Private Sub chkUseBKMatIO_CheckedChanged(sender As Object, e As EventArgs) Handles chkUseBKMatIO.CheckedChanged
        SetChkSetting(sender, "AP217")
    End Sub

End Class
