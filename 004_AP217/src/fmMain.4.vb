' Saves the material order grid for a chosen date into MATORDER, optionally copies it into MATIO
' as inbound rows, and can export and FTP-upload that date's orders as a text file. It also prints
' an order report, either full-page or on a configured receipt printer, and writes the grid to a
' user-chosen CSV file. cmdSaveOrder_Click drives the sequence: it validates, then calls
' SaveMatOrder, then SaveMATOrder2IO when chkAutoIO is checked, then cmdSendBHQ_Click when
' chkDDMOSend is checked. All methods share mvShiftMatRpt ("Y" shift, "M" batch, anything else
' neither), the goFC connection and vSQL. They also share the fgOrder layout: row 0 is the header,
' column 0 number, 1 name, 3 unit price, 5 quantity, 6 remark.
Imports VB = Microsoft.VisualBasic

Partial Public Class fmMain
    Inherits System.Windows.Forms.Form

#Region " Const "

#End Region

#Region " Private Variables "
#End Region

    ''' <summary>
    ''' Each check shows its message and jumps to ExitSub, so nothing is written unless all checks
    ''' pass.
    ''' </summary>
    Private Sub cmdSaveOrder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveOrder.Click
        On Error GoTo ErrHand
        Dim lsDate As String
        Dim lsMsg As String
        Dim liIONo
        Dim llM As String

        lsDate = txtOrderDate.Text
        If lsDate = "" Then
            lsMsg = _T("請輸入本次出訂貨日期", "")
            DisplblMsg(lblMsg, lsMsg, 0)
            GoTo ExitSub
        End If

        ' In shift mode the shift ID becomes the order number and the delete filter, so an empty
        ' one is refused.
        If mvShiftMatRpt = "Y" Then
            If txtShiftID.Text = "" Then
                lsMsg = _T("請指定班別", "")
                frmMsg.ShowMsg(lsMsg, "", False)
                GoTo ExitSub
            End If
        End If

        If mvShiftMatRpt = "Y" Then
            If txtShiftID.Text = "" Then
                lsMsg = _T("請指定班別", "")
                frmMsg.ShowMsg(lsMsg, "", False)
                GoTo ExitSub
            End If
        End If

        ' Rows counts the header row, so a value of 1 or less means the grid holds no material
        ' rows.
        If fgOrder.Rows <= 1 Then
            lsMsg = _T("沒有資料..", "")
            DisplblMsg(lblMsg, lsMsg, 0)
            GoTo ExitSub
        End If

        ' The inbound number is computed once here so the MATIO delete and inserts use the same
        ' value. In "M" mode it is the order date formatted YYMMDD, a hyphen, then the current
        ' time formatted HHmm. With no mode it is empty.
        If mvShiftMatRpt = "Y" Then
            liIONo = txtShiftID.Text
        ElseIf mvShiftMatRpt = "M" Then
            llM = FormatFS(lsDate, "YYMMDD") & "-" & FormatFS(Now(), "HHmm")
            liIONo = llM
        Else
            liIONo = ""
        End If

        ' Hiding the button stops a second click while the save runs; DoEvents repaints before the
        ' long work starts. ExitSub shows it again on every path.
        cmdSaveOrder.Visible = False
        DoEvents()
        ' SaveMatOrder shows its own failure message, so none is added here.
        If SaveMatOrder(fgOrder, lsDate, Trim(txtMatType.Text)) = False Then
            GoTo ExitSub
        End If
        lsMsg = _T("訂貨日期:", "") & lsDate & " " & txtMatType.Text
        If mvShiftMatRpt = "Y" Then
            lsMsg = lsMsg & _T(", 班別:", "") & txtShiftID.Text
        End If

        WriteAPLog(App.EXEName, _T("訂貨檔寫入", ""), lsMsg, Nothing)

        If chkAutoIO.Checked Then
            ' The inbound copy is built from the same grid, date and material type; the time
            ' argument is passed empty.
            If SaveMATOrder2IO(fgOrder, lsDate, Trim(txtMatType.Text), "", liIONo) = False Then
                lsMsg = _T("寫入進貨檔失敗", "")
                frmMsg.ShowMsg(lsMsg, "", False)
                GoTo ExitSub
            End If
            lsMsg = _T("進貨日期:", "") & lsDate & " " & txtMatType.Text
            If mvShiftMatRpt = "Y" Then
                lsMsg = lsMsg & _T(", 班別:", "") & txtShiftID.Text
            ElseIf mvShiftMatRpt = "M" Then
                lsMsg = lsMsg & _T(", 批號:", "") & liIONo
            End If

            WriteAPLog(App.EXEName, _T("進貨檔寫入", ""), lsMsg, Nothing)
        End If

        ' cmdSendBHQ_Click runs the upload before this method continues. The upload exports every
        ' MATORDER row for the date, not only this shift or material type. It runs only when the
        ' order save, and the receiving copy if enabled, both succeeded.
        If chkDDMOSend.Checked Then
            ' Runs the upload synchronously before this method continues.
            cmdSendBHQ_Click(cmdSendBHQ, New System.EventArgs())
        End If

        ' After success the grid is made read-only and tinted to show it was saved. The message
        ' shown is the last one built: the inbound summary if copied, otherwise the order summary.
        fgOrder.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDNone
        fgOrder.BackColor = Color.Ivory
        frmMsg.ShowMsg(lsMsg, "", False)

ExitSub:
        On Error Resume Next
        cmdSaveOrder.Visible = True
        DoEvents()
        Exit Sub

' Any runtime error is reported under this method's name and then leaves through ExitSub, so the
' button is restored.
ErrHand:
        ErrorProc("cmdSaveOrder_Click")
        Resume ExitSub

    End Sub

    ''' <summary>
    ''' Replaces the stored order rows for the date with the grid's rows inside one transaction and
    ''' shows the total amount in lblMsg. Returns True only when the commit is reached.
    ''' </summary>
    Private Function SaveMatOrder(ByVal pFG As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal pvDate As String, ByVal pvMatType As String) As Boolean
        On Error GoTo ErrHand
        Dim lsMsg As String
        Dim lrsData As FitsRS
        Dim lvOrder As MATORDER
        Dim llTotalAmount As Decimal
        Dim llUnitPrice As Decimal
        Dim liFG As Integer

        SaveMatOrder = False

        ' An invalid date leaves before any statement runs.
        If IsDate(pvDate) Then
        Else
            GoTo ExitSub
        End If

        ' Delete scope: every row of the date, narrowed to the shift in "Y" mode and to materials
        ' of the given type when one is set. Re-saving therefore replaces rows instead of adding
        ' duplicates. In "M" mode only the date and type narrow it.
        vSQL = "DELETE FROM MatOrder"
        vSQL = vSQL & " WHERE OrderDate = " & goFC.QuotDate(pvDate)
        If mvShiftMatRpt = "Y" Then
            vSQL = vSQL & " And orderno = " & QuotStr(txtShiftID.Text, False)
        End If

        If pvMatType <> "" Then
            vSQL = vSQL + "  AND MatName in "
            vSQL = vSQL + "  ( Select MatName From MatList Where MatType = " & QuotStr(pvMatType, False) & " ) "
        End If

        ' The delete and the inserts are one transaction: a row that fails leaves the stored rows as they were.
        goFC.BeginTrans()
        goFC.Execute(vSQL, 0)
        ' One MATORDER object is reused for every row. Each field it writes is set again on each
        ' pass before AddNew.
        lvOrder = New MATORDER
        llTotalAmount = 0
        For liFG = 1 To pFG.Rows - 1
            pFG.Row = liFG
            lvOrder.OrderDate = pvDate
            lvOrder.MatName = pFG.Item(liFG, 1)
            lvOrder.MatNO = pFG.Item(liFG, 0)
            If mvShiftMatRpt = "Y" Then
                lvOrder.OrderNo = txtShiftID.Text
            Else
                ' Without shift mode the order number is the date formatted yyyyMMdd, so all rows
                ' of a date share it.
                lvOrder.OrderNo = FormatFS(pvDate, "yyyyMMdd")
            End If
            lvOrder.Qty = ValFS(pFG.Item(liFG, 5))
            lvOrder.Remark = pFG.Item(liFG, 6)

            ' A row with zero quantity and an empty remark is neither stored nor counted. A row
            ' with a remark but zero quantity is stored.
            If lvOrder.Qty = 0 And lvOrder.Remark = "" Then
            Else
                If lvOrder.AddNew(goFC) Then
                Else
                    lsMsg = _T("無法存檔", "")
                    frmMsg.ShowMsg(lsMsg, "", False)
                    GoTo ExitSub
                End If

                ' The amount adds quantity times the column 3 price for stored rows only; for
                ' example, 3 at 12.5 adds 37.5.
                llUnitPrice = ValFS(pFG.Item(liFG, 3))
                llTotalAmount = llTotalAmount + lvOrder.Qty * llUnitPrice

            End If
            DoEvents()
        Next liFG

        goFC.CommitTrans()
        SaveMatOrder = True
        lsMsg = _T("訂貨金額: ", "") & CStr(llTotalAmount)
        lblMsg.Text = lsMsg

' The rollback is attempted on every exit, and On Error Resume Next ignores any error it raises.
' On a failed insert it undoes the delete and any rows already added.
ExitSub:
        On Error Resume Next
        goFC.RollbackTrans()
        Exit Function

ErrHand:
        ErrorProc("SaveMatOrder")
        Resume ExitSub

    End Function

    ''' <summary>
    ''' Writes the grid into MATIO for the date and inbound number inside one transaction, looking
    ''' up type, unit and price for each material.
    ''' </summary>
    Private Function SaveMATOrder2IO(ByVal pFG As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal pvDate As String, ByVal pvMatType As String, ByVal pvMatTime As String, ByVal pvMatIONo As String)
        On Error GoTo ErrHand
        Dim lsMsg As String
        Dim lrsData As FitsRS
        Dim lvIO As MATIO
        Dim liFG

        SaveMATOrder2IO = False

        If IsDate(pvDate) Then
        Else
            frmMsg.ShowMsg("Date Error", "", False)
            GoTo ExitSub
        End If

        ' Update MatIO Table
        vSQL = "DELETE FROM MATIO "
        vSQL = vSQL & " WHERE OPDate = " & goFC.QuotDate(pvDate)
        If mvShiftMatRpt = "Y" Or mvShiftMatRpt = "M" Then
            vSQL = vSQL & " And MatIONo = " & QuotStr(pvMatIONo, False)
        End If
        If pvMatType <> "" Then
            vSQL = vSQL + "  AND MatName in "
            vSQL = vSQL + "  ( Select MatName From MatList Where MatType = " & QuotStr(pvMatType, False) & " ) "
        End If

        goFC.BeginTrans()
        goFC.Execute(vSQL, 0)
        lvIO = New MATIO
        ' Unlike SaveMatOrder, every grid row is inserted, including rows with zero quantity.
        For liFG = 1 To pFG.Rows - 1
            pFG.Row = liFG
            lvIO.OPDate = pvDate
            lvIO.MatIONo = pvMatIONo
            lvIO.MatNo = pFG.Item(liFG, 0)
            lvIO.MatName = pFG.Item(liFG, 1)
            lvIO.InQty = ValFS(pFG.Item(liFG, 5))

            ' Each material is looked up by name. With no match, type and unit are blank and price
            ' is 0. Appending "" turns a null field into an empty string.
            vSQL = "Select * From MatList "
            vSQL = vSQL & " Where MatName = " & QuotStr(lvIO.MatName, False)
            lrsData = goFC.Execute(vSQL, 0)
            If lrsData.EOF Then
                lvIO.MatType = ""
                lvIO.MatUnit = ""
                lvIO.MatPrice = 0
            Else
                lvIO.MatType = lrsData.Item("MatType") & ""
                lvIO.MatUnit = lrsData.Item("MatUnit") & ""
                lvIO.MatPrice = ValFS(lrsData.Item("MatPrice") & "")
            End If
            If lvIO.AddNew(goFC) Then
            Else
                lsMsg = _T("無法存檔", "")
                frmMsg.ShowMsg(lsMsg, "", False)
                GoTo ExitSub
            End If
            DoEvents()
        Next liFG

        goFC.CommitTrans()
        SaveMATOrder2IO = True

' Same exit as SaveMatOrder: the rollback runs on every path with its errors ignored.
ExitSub:
        On Error Resume Next
        goFC.RollbackTrans()
        Exit Function

ErrHand:
        ErrorProc("SaveMATOrder2IO")
        Resume ExitSub

    End Function

    ''' <summary>
    ''' Exports every MATORDER row of txtOrderDate to a text file in the DAT folder and uploads it.
    ''' Shift and material type are not filtered.
    ''' </summary>
    Private Sub cmdSendBHQ_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSendBHQ.Click
        On Error GoTo ErrHand
        Dim lrsData As FitsRS
        Dim lsMsg As String
        Dim lsPath As String
        Dim lsFName As String
        Dim lsServerFName As String
        Dim lsErr As String
        Dim lsOrderDate As String

        ' The form stays disabled until ExitSub, so no other action starts during export or
        ' upload.
        Me.Enabled = False
        lsPath = App.Path & "\..\DAT"

        Dim lsTitle As String = ""


        lsOrderDate = txtOrderDate.Text
        ' chkDDMOmatno picks whether the last exported column is MatNo or Remark. Every row also
        ' gets gStoreID as a constant StoreID column, and rows keep their RNo order.
        If chkDDMOmatno.Checked Then
            vSQL = "SELECT " & QuotStr(gStoreID, False) & " as StoreID, "
            vSQL = vSQL & " OrderDate, OrderNo, MatName,"
            vSQL = vSQL & " Qty , MatNo "
            vSQL = vSQL & " From MATORDER"
            vSQL = vSQL & " Where OrderDate = " & goFC.QuotDate(lsOrderDate)
            vSQL = vSQL & " ORDER BY RNo"
        Else
            vSQL = "SELECT " & QuotStr(gStoreID, False) & " as StoreID, "
            vSQL = vSQL & " OrderDate, OrderNo, MatName,"
            vSQL = vSQL & " Qty , Remark"
            vSQL = vSQL & " From MATORDER"
            vSQL = vSQL & " Where OrderDate = " & goFC.QuotDate(lsOrderDate)
            vSQL = vSQL & " ORDER BY RNo"
        End If


        lrsData = goFC.Execute(vSQL, 0)

        lsPath = App.Path & "\..\DAT"
        If Not DirExists(lsPath) Then
            lsMsg = _T("資料夾不存在!", "") & vbNewLine
            lsMsg = lsMsg & lsPath
            frmMsg.ShowMsg(lsMsg, "", False)
            GoTo ExitSub
        End If

        ' The file name is "DDMO", the date as yyyyMMdd, "_", the store ID and ".txt". The local
        ' file takes the same name inside DAT. Any old copy is deleted first so stale content
        ' cannot be sent.
        lsServerFName = ("DDMO" & FormatFS(lsOrderDate, "yyyyMMdd") & "_" & gStoreID & ".txt")
        lsFName = lsPath & "\" & lsServerFName
        If FileExists(lsFName) Then
            Kill(lsFName)
        End If

        ' With no orders, a header-only file matching the chosen column set is still written and
        ' uploaded.
        If lrsData.EOF Then
            lsMsg = _T("沒有當日訂貨資料", "")
            DisplblMsg(lblMsg, lsMsg, 0)
            If chkDDMOmatno.Checked Then
                WriteText("StoreID,OrderDate, OrderNo, MatName, Qty , MatNo ", lsFName, Nothing)
            Else
                WriteText("StoreID,OrderDate, OrderNo, MatName,Qty , Remark", lsFName, Nothing)
            End If
        Else
            If SaveRST2CSV(lrsData, lsFName, False) = False Then
                lsMsg = _T("分店訂貨資料檔產生失敗!", "")
                frmMsg.ShowMsg(lsMsg, "", False)
                GoTo ExitSub
            End If
        End If

        If FileExists(lsFName) = False Then
            lsMsg = _T("分店訂貨資料檔不存在!", "") & vbNewLine
            lsMsg = lsMsg & lsServerFName
            frmMsg.ShowMsg(lsMsg, "", False)
            GoTo ExitSub
        End If

        ' On upload failure the error text in lsErr is logged and shown, and the local file stays
        ' in DAT.
        If BKFTPSend(lsFName, lsServerFName, lsErr) = False Then
            lsMsg = lsErr
            WriteAPLog(App.EXEName, _T("上傳訂貨檔", ""), lsMsg, Nothing)
            frmMsg.ShowMsg(lsMsg, "", False)
            GoTo ExitSub
        End If

        ' The local file is removed only after a successful upload.
        Kill(lsFName)
        lsMsg = _T("傳送訂貨檔完成:", "") & lsServerFName
        WriteAPLog(App.EXEName, _T("上傳訂貨檔", ""), lsMsg, Nothing)
        frmMsg.ShowMsg(lsMsg, "", False)

ExitSub:
        On Error Resume Next
        Me.Enabled = True
        Exit Sub

ErrHand:
        ErrorProc("cmdSendBHQ_Click")
        Resume ExitSub

    End Sub

    ''' <summary>
    ''' Prints the saved orders of txtOrderDate1, a date box separate from the save date, optionally
    ''' limited to a material type.
    ''' </summary>
    Private Sub cmdPrintOrder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrintOrder.Click
        On Error GoTo ErrHand
        Dim pfrmPrint As frmPrint
        Dim lsSQL As String
        Dim lrsData As FitsRS
        Dim lsBuffer As String
        Dim lsOPDate As String
        Dim lsShift As String
        Dim liCount As Integer
        Dim lsTitle As String
        Dim lsDef As String
        Dim lsMatType As String

        lsOPDate = txtOrderDate1.Text
        lsMatType = Trim(txtMatType.Text)

        ' With chkTM88 checked, the receipt-printer layout handles printing and this method stops.
        If chkTM88.Checked Then
            PrintOrder_S(lsOPDate, lsMatType)
            GoTo ExitSub
        End If

        pfrmPrint = New frmPrint
        pfrmPrint.ResetPage(FGCOL_FileDate)
        pfrmPrint.fvHeader = _T("訂貨記錄表", "")
        pfrmPrint.fvProgID = "AP217(B) "

        ' The left join keeps orders whose material is missing from MatList, printing a blank unit
        ' and remark. The material type is passed as parameter @p0 to ExecParams. Qty <> 0 drops
        ' rows saved only for their remark.
        lsSQL = " SELECT  o.*,  m.MatUnit , m.Remark as MatRemark "
        lsSQL = lsSQL & " FROM MATOrder o Left Join MatList m "
        lsSQL = lsSQL & "   ON o.MatName = m.MatName  "
        lsSQL = lsSQL & " Where OrderDate = " & goFC.QuotDate(lsOPDate)
        If mvShiftMatRpt = "Y" Then
            lsSQL = lsSQL & " and orderno = " & QuotStr(txtShiftID.Text, False)
        End If
        If lsMatType <> "" Then
            lsSQL = lsSQL & " AND o.MatName in ( Select MatName From MatList Where MatType = @p0 ) "
        End If
        lsSQL = lsSQL & " And Qty <> 0 "
        lsSQL = lsSQL & "  Order By o.RNo "
        WriteLog(lsSQL)
        lrsData = goFC.ExecParams(lsSQL, 0, lsMatType)
        lsBuffer = ""
        With pfrmPrint.vsp
            .StartDoc()
            ' "#" separates columns and ";" ends a row, which is why every buffer joins fields
            ' with "#" and ends with ";".
            .TableSep = "#;"
            .CurrentY = .CurrentY + 100
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taLeftTop
            .Paragraph = _T("  店  別: ", "") & gStoreID
            pfrmPrint.AddFGLine(_T("  店  別: ", "") & gStoreID)
            .CurrentY = .CurrentY + 100
            .Paragraph = _T("  訂貨日: ", "") & lsOPDate
            pfrmPrint.AddFGLine(_T("  訂貨日: ", "") & lsOPDate)
            .CurrentY = .CurrentY + 200
            .FontSize = 10
            .TextAlign = CType(7, VSPrinter8Lib.TextAlignSettings)

            ' Six column definitions, one per field written per row; the title's third column is
            ' empty because it holds the unit.
            lsDef = "<2400#<1800#^600#>800#>1600#2400;"
            lsTitle = _T("物料名#編號##數量#備註說明#;", "")
            lsBuffer = lsTitle
            .AddTable(lsDef, "", lsBuffer, "", System.Drawing.Color.Yellow, False)
            pfrmPrint.AddFGLine(lsBuffer)
            Do While Not lrsData.EOF
                lsBuffer = ""
                lsBuffer = lsBuffer & lrsData.Item("MatName") & "#"
                lsBuffer = lsBuffer & lrsData.Item("MatNo") & "#"
                lsBuffer = lsBuffer & lrsData.Item("MatUnit") & "#"
                lsBuffer = lsBuffer & ValFS(lrsData.Item("Qty") & "") & "#"
                lsBuffer = lsBuffer & lrsData.Item("Remark") & "#"
                lsBuffer = lsBuffer & lrsData.Item("MatRemark") & ";"

                ' Each record is added as its own table using the same column definitions. The
                ' same text also goes to AddFGLine.
                .AddTable(lsDef, lsTitle, lsBuffer, System.Drawing.Color.Yellow, "", True)
                pfrmPrint.AddFGLine(lsBuffer)
                lrsData.MoveNext()
            Loop
            .FontSize = 10
            .EndDoc()
        End With

        ' The dialog opens only after EndDoc has finished the document.
        pfrmPrint.ShowDialog()

ExitSub:
        On Error Resume Next
        Exit Sub

ErrHand:
        ErrorProc("cmdPrintOrder_Click")
        Resume ExitSub

    End Sub

    ''' <summary>
    ''' Prints a narrower four-column order list on the printer named in the registry setting
    ''' BK3/KP/CPrinter.
    ''' </summary>
    Private Sub PrintOrder_S(ByVal pvOPDate As String, ByVal pvMatType As String)
        On Error GoTo ErrHand
        Dim lsSQL As String
        Dim lsBuffer As String
        Dim liCount As Integer
        Dim lsTitle As String
        Dim lsDef As String
        Dim lrsData As FitsRS
        Dim lsMsg As String
        Dim lsPrinter As String
        Dim pfrmPrint As frmVSPBlank

        lsPrinter = GetSetting("BK3", "KP", "CPrinter", "")
        pfrmPrint = New frmVSPBlank
        ' An empty or uninstalled printer name stops here, before any query runs.
        If pfrmPrint.IsPrinterInstalled(lsPrinter) Then
        Else
            lsMsg = _T("帳單印表機未安裝:", "") & lsPrinter
            MsgBox(lsMsg, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Nothing)
            GoTo ExitSub
        End If
        pfrmPrint.vsp.Device = lsPrinter

        pfrmPrint.fvHeader = _T("訂貨記錄表", "")
        pfrmPrint.fvProgID = "AP217(B)"

        ' Same filters as the full report, but without the material number and material remark
        ' columns.
        vSQL = " SELECT  o.*,  m.MatUnit "
        vSQL = vSQL & " FROM MATOrder o Left Join MatList m "
        vSQL = vSQL & "   ON o.MatName = m.MatName  "
        vSQL = vSQL & " Where OrderDate = " & goFC.QuotDate(pvOPDate)
        If mvShiftMatRpt = "Y" Then
            vSQL = vSQL & " and orderno = " & QuotStr(txtShiftID.Text, False)
        End If
        If pvMatType <> "" Then
            vSQL = vSQL & " AND o.MatName in ( Select MatName From MatList Where MatType = @p0 ) "
        End If
        vSQL = vSQL & " And Qty <> 0 "
        vSQL = vSQL & "  Order By o.RNo "

        lrsData = goFC.ExecParams(vSQL, 0, pvMatType)
        lsBuffer = ""

        With pfrmPrint.vsp
            .TableSep = "#;"
            .StartDoc()
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taLeftTop

            .FontSize = 10
            .Paragraph = _T("店  別: ", "") & gStoreID
            .CurrentY = .CurrentY + 100

            .Paragraph = _T("訂貨日: ", "") & pvOPDate
            ' In shift mode the shift ID is printed under the order date.
            If mvShiftMatRpt = "Y" Then
                .Paragraph = _T("訂貨班次: ", "") & txtShiftID.Text
            End If
            .CurrentY = .CurrentY + 200
            .LineSpacing = 120
            .SpaceBefore = 50

            .TextAlign = CType(7, VSPrinter8Lib.TextAlignSettings)
            .FontSize = 10


            .TextAlign = CType(7, VSPrinter8Lib.TextAlignSettings)

            ' Four columns: name, unit, quantity and order remark, in that order, matching the row
            ' buffer below.
            lsDef = "<1800#400#>700#>900;"
            lsTitle = "物料名##數量#備註說明;"
            lsBuffer = lsTitle
            .AddTable(lsDef, "", lsBuffer, "", System.Drawing.Color.Yellow, False)

            Do While Not lrsData.EOF
                lsBuffer = ""
                lsBuffer = lsBuffer & lrsData.Item("MatName") & "#"
                lsBuffer = lsBuffer & lrsData.Item("MatUnit") & "#"
                lsBuffer = lsBuffer & ValFS(lrsData.Item("Qty") & "") & "#"
                lsBuffer = lsBuffer & lrsData.Item("Remark") & ";"

                .AddTable(lsDef, lsTitle, lsBuffer, System.Drawing.Color.Yellow, "", True)
                lrsData.MoveNext()
            Loop

            .EndDoc()
        End With

        pfrmPrint.ShowDialog()

ExitSub:
        On Error Resume Next
        Exit Sub

ErrHand:
        ErrorProc("PrintOrder_S")
        Resume ExitSub

    End Sub

    ''' <summary>
    ''' Writes every grid row, header included, to a CSV file chosen by the user and appends a total
    ''' order amount line.
    ''' </summary>
    Private Sub cmdSaveFGOrder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveFGOrder.Click
        On Error GoTo ErrHand
        Dim lsSQL As String
        Dim lsBuffer As String
        Dim liCount As Integer
        Dim lsPath As String
        Dim lsFileName As String
        Dim lsMsg As String
        Dim lsOPDate As String
        Dim lrsData As FitsRS
        Dim lsFName As String
        Dim llAmount As Decimal
        Dim llUnitPrice As Decimal
        Dim llQty As Decimal
        Dim liFG As Integer

        Dim pfrmPrint As frmPrint
        Dim lsDef As String

        lsOPDate = FormatFS(txtOrderDate.Text, "yyyyMMdd")
        Dim pfSaveFileDialog1 As New SaveFileDialog
        Dim FileStream As System.IO.StreamWriter
        With pfSaveFileDialog1
            .InitialDirectory = App.Path & "\..\DAT"
            .FileName = _T("訂貨記錄_", "") & lsOPDate & ".CSV"
            .RestoreDirectory = True
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                lsFileName = .FileName
                ' The second argument True appends, so choosing an existing file adds to it rather
                ' than replacing it. Encoding.Default uses the system code page.
                FileStream = New System.IO.StreamWriter(lsFileName, True, System.Text.Encoding.Default)
                ' The first line places the store ID in the fourth column.
                lsBuffer = ",,," & gStoreID
                FileStream.WriteLine(lsBuffer)

                llAmount = 0
                ' Starting at 0 writes the grid's header row first, followed by columns 0 to 8 of
                ' each material row.
                For liFG = 0 To fgOrder.Rows - 1
                    lsBuffer = ""
                    lsBuffer = lsBuffer & fgOrder.Item(liFG, 0) & ","
                    lsBuffer = lsBuffer & fgOrder.Item(liFG, 1) & ","
                    lsBuffer = lsBuffer & fgOrder.Item(liFG, 2) & ","
                    lsBuffer = lsBuffer & fgOrder.Item(liFG, 3) & ","
                    lsBuffer = lsBuffer & fgOrder.Item(liFG, 4) & ","
                    lsBuffer = lsBuffer & fgOrder.Item(liFG, 5) & ","
                    lsBuffer = lsBuffer & fgOrder.Item(liFG, 6) & ","
                    lsBuffer = lsBuffer & fgOrder.Item(liFG, 7) & ","
                    lsBuffer = lsBuffer & fgOrder.Item(liFG, 8) & ""
                    llUnitPrice = ValFS(fgOrder.Item(liFG, 3))
                    llQty = ValFS(fgOrder.Item(liFG, 5))
                    llAmount = llAmount + llQty * llUnitPrice
                    FileStream.WriteLine(lsBuffer)
                Next liFG

                ' The closing line holds a label and the summed quantity times price in the third
                ' column.
                lsBuffer = ""
                lsBuffer = lsBuffer & ","
                lsBuffer = lsBuffer & "訂貨總金額,"
                lsBuffer = lsBuffer & llAmount & ","
                FileStream.WriteLine(lsBuffer)

                lsMsg = "存入: " & lsFileName & " - EXCEL資料檔"
                DisplblMsg(lblMsg, lsMsg, 0)
            End If
        End With

' If the dialog was cancelled FileStream is Nothing; the error from Close is ignored by On Error
' Resume Next.
ExitSub:
        On Error Resume Next
        FileStream.Close()
        Exit Sub

ErrHand:
        ErrorProc("cmdSaveFGOrder_Click")
        Resume ExitSub

    End Sub

End Class
