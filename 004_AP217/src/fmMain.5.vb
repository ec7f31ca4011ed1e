' Lets the user scroll the order grid, search the edit grid, save the edited material movement
' rows for one operation date and print them. cmdAddNew_Click checks input and picks the MatIONo
' key from mvShiftMatRpt ("Y" uses the shift, "M" and "S" use txtMatTime, anything else uses
' none). It then hands the grid to SaveMATIO, which replaces the stored MATIO rows for that date
' inside one transaction. When the saved date is earlier than gOPDate, it also rebuilds that day's
' DD text file and copies it to a backup folder. cmdPrint_Click reads MATIO back with the same
' mvShiftMatRpt filters, into either Print_S or a preview document.
Imports System.IO
Imports ADODB
Imports C1.Win.C1FlexGrid.Classic
Imports VSPrinter8Lib

Partial Public Class fmMain
    Inherits System.Windows.Forms.Form

    Private Sub cmdUP2_Click(sender As Object, e As EventArgs) Handles cmdUP2.Click
        ' Every handler here uses the same pattern: any runtime error goes to ErrorProc with the
        ' procedure name, then resumes at ExitSub.
        On Error GoTo ErrHandle
        ' Only the scroll position of fgOrder changes, not its current row.
        fgOrder.TopRow = fgOrder.TopRow - 1
ExitSub:
        On Error Resume Next
        Exit Sub

ErrHandle:
        Call ErrorProc("cmdUP2_Click")
        Resume ExitSub
    End Sub

    Private Sub cmdDown2_Click(sender As Object, e As EventArgs) Handles cmdDown2.Click
        On Error GoTo ErrHandle
        fgOrder.TopRow = fgOrder.TopRow + 1
ExitSub:
        On Error Resume Next
        Exit Sub

ErrHandle:
        Call ErrorProc("cmdDown2_Click")
        Resume ExitSub
    End Sub

    Private Sub cmdNextS_Click(sender As Object, e As EventArgs) Handles cmdNextS.Click
        Dim vRow As Integer
        Dim vStartPos As Object

        On Error GoTo ErrHandle
        Dim vMatNo As String = txtQryText.Text
        lblMsg.Text = vMatNo
        ' The search starts one row below the current row and wraps to row 0 when the current row
        ' is the last one. For example, with Rows = 10 and Row = 9, it starts at 0.
        If fgEdit.Row < fgEdit.Rows - 1 Then
            vStartPos = fgEdit.Row + 1
        Else
            vStartPos = 0
        End If
        ' A match counts only above row 0, so the header row is never selected. When nothing
        ' matches in any of the three columns, lblMsg still holds the raw search text.
        vRow = fgEdit.FindRow(vMatNo, vStartPos, 0, False, False)
        If vRow > 0 Then
            fgEdit.Row = vRow
            fgEdit.TopRow = vRow
            lblMsg.Text = "MatNo:" & vMatNo & " Row:" & vRow
        Else
            ' The search falls back to column 8 (remarks), which SaveMATIO stores as Remark.
            vRow = fgEdit.FindRow(vMatNo, vStartPos, 8, False, False)
            If vRow > 0 Then
                fgEdit.Row = vRow
                fgEdit.TopRow = vRow
                lblMsg.Text = _T("備註欄:", "") & vMatNo & " Row:" & vRow
            Else
                ' Last it tries column 1, the material name, before resetting to the first data
                ' row.
                vRow = fgEdit.FindRow(vMatNo, vStartPos, 1, False, False)
                If vRow > 0 Then
                    fgEdit.Row = vRow
                    fgEdit.TopRow = vRow
                    lblMsg.Text = _T("品名欄:", "") & vMatNo & " Row:" & vRow
                Else
                    fgEdit.Row = 1
                    fgEdit.TopRow = 1
                End If
            End If
        End If

ExitSub:
        On Error Resume Next
        Exit Sub

ErrHandle:
        Call ErrorProc("cmdNextS_Click")
        Resume ExitSub

    End Sub

    Private Sub cmdAddNew_Click(sender As Object, e As EventArgs) Handles cmdAddNew.Click
        Dim vErrMsg As String
        Dim vMatIONo As String
        Dim vTmp As String
        Dim vFileName, vishDD As String
        Dim vBakPath As String

        On Error GoTo ErrHandle

        Dim vOPDate As String = txtOPDate.Text
        Dim vMatType As String = Trim(txtMatType.Text)
        If vOPDate = "" Then
            vErrMsg = _T("請輸入本次出入庫日期", "")
            Call DisplblMsg(lblMsg, vErrMsg, 0)
            GoTo ExitSub
        End If
        If fgEdit.Rows <= 1 Then
            vErrMsg = _T("沒有資料..", "")
            Call DisplblMsg(lblMsg, vErrMsg, 0)
            GoTo ExitSub
        End If
        ' The save and exit buttons stay off until ExitSub turns them back on, on success, on
        ' failure and after an error. DoEvents lets the disabled state paint before the long save.
        cmdAddNew.Enabled = False
        cmdAddNew.Visible = False
        cmdExit.Enabled = False
        DoEvents()
        '============================================
        Dim vEndDate = txtMatTime.Text
        If mvShiftMatRpt = "Y" Then
            vMatIONo = txtShiftID.Text
        ElseIf mvShiftMatRpt = "M" Then
            vMatIONo = txtMatTime.Text
        ElseIf mvShiftMatRpt = "S" Then
            vMatIONo = txtMatTime.Text
        Else
            vMatIONo = ""
        End If
        '===============================================
        If Not SaveMATIO(fgEdit, vOPDate, vMatType, lblSuppID.Text, vMatIONo) Then
            GoTo Exit_Roution
        End If
        '=============================
        'Note:儲存完,清除畫面
        '============================================
        vErrMsg = _T("進貨日期:", "") & vOPDate & " " & txtMatType.Text
        If mvShiftMatRpt = "Y" Then
            vErrMsg = vErrMsg & _T(", 班別:", "") & txtShiftID.Text
        End If
        WriteAPLog(App.EXEName, _T("進貨檔寫入", ""), vErrMsg, Nothing)
        ' After a good save the grid is locked and greyed, so the same rows cannot be saved twice
        ' from this screen without reloading.
        fgEdit.Editable = EditableSettings.flexEDNone
        fgEdit.BackColor = Color.Gray
        '=====================================================
        If vOPDate < gOPDate Then
            vishDD = CVDate(vOPDate)
            vFileName = "DD" & FormatFS(CStr(vishDD), "yyyyMMdd") & "_" & gStoreID & ".TXT"
            vTmp = App.Path & "\..\DAT\" & vFileName
            ' Under a StoreMenu install, the file goes to FTPDir\Log, but only if that folder
            ' exists; otherwise it goes to DAT.
            If InStr(1, App.Path, "StoreMenu", CompareMethod.Text) > 0 Then
                If DirExists(App.Path & "\..\..\FTPDir\Log") Then
                    vTmp = App.Path & "\..\..\FTPDir\Log\" & vFileName
                End If
            End If
            ' Any old file is deleted first, so DailyTXNbackup writes a fresh one.
            If FileExists(vTmp) Then
                Kill(vTmp)
                DoEvents()
            End If
            If Not DailyTXNbackup(vOPDate, vTmp) Then
                vErrMsg = _T("產生日交易資料DD檔失敗: ", "") & vTmp
                Call DisplblMsg(lblMsg, vErrMsg, 0)
                WriteAPLog(App.EXEName, "重轉DD檔", vErrMsg, Nothing)
            Else
                ' When the BakPath parameter cannot be read, a fixed default folder is used. The
                ' copy is made only if the folder exists.
                If Not FitsDB.goFC.GetParamValue("BakPath", vBakPath) Then
                    vBakPath = "C:\BK35_SD"
                End If
                If DirExists(vBakPath) Then
                    FileCopy(vTmp, vBakPath & "\DD" & FormatFS(CStr(vishDD), "YYYYMMDD") & "_" & gStoreID & ".TXT")
                    vErrMsg = _T("產生DD檔: ", "") & vTmp
                    Call DisplblMsg(lblMsg, vErrMsg, 0)
                    WriteAPLog(App.EXEName, _T("重轉DD檔", ""), vErrMsg, Nothing)
                End If
                '===============
                vErrMsg = _T("重轉DD檔完成: ", "") & vOPDate
                Call DisplblMsg(lblMsg, vErrMsg, 0)
                WriteAPLog(App.EXEName, _T("重轉DD檔", ""), vErrMsg, Nothing)
            End If
        End If
        '====================================================
        mvUpdateFlag = False
        DoEvents()
Exit_Roution:
ExitSub:
        On Error Resume Next
        cmdAddNew.Enabled = True
        cmdAddNew.Visible = True
        cmdExit.Enabled = True
        Exit Sub
ErrHandle:
        Call ErrorProc("cmdAddNew_Click")
        Resume ExitSub
    End Sub

    Private Function SaveMATIO(pFG As C1FlexGridClassic, pvDate As String, pvMatType As String, pvSuppID As String, pvMatIONo As String) As Boolean
        Dim vRows As Integer
        Dim oRs As FitsRS
        Dim vErrMsg As String

        Dim mMATIO As MATIO
        Dim vTotAmt As Decimal
        Dim vRecCnt As Integer
        On Error GoTo ErrHandle

        SaveMATIO = False
        ' Returns False without touching the database unless pvDate parses as a date.
        If Not IsDate(pvDate) Then
            Exit Function
        End If


        '=== 清除新增時算完的資料 =================
        Select Case mvShiftMatRpt
            ' Mode "S" deletes everything for the date and MatIONo, whatever the material type.
            Case "S"
                vSQL = "DELETE FROM MATIO "
                vSQL = vSQL & " WHERE OPDate = " & goFC.QuotDate(pvDate)
                vSQL = vSQL & " And MatIONo = " & QuotStr(pvMatIONo, False)
            Case "Y", "M"
                vSQL = "DELETE FROM MATIO "
                vSQL = vSQL & " WHERE OPDate = " & goFC.QuotDate(pvDate)
                vSQL = vSQL & " And MatIONo = " & QuotStr(pvMatIONo, False)
                '2012/10/12
                If pvMatType <> "" Then
                    vSQL = vSQL & "  AND MatName in "
                    vSQL = vSQL & "  ( Select MatName From MatList Where MatType = " & QuotStr(pvMatType, False) & " ) "
                End If
            ' With no shift mode, the delete is keyed on the date alone, optionally narrowed by
            ' type.
            Case Else
                vSQL = "DELETE FROM MATIO "
                vSQL = vSQL & " WHERE OPDate = " & goFC.QuotDate(pvDate)
                '2012/10/12
                If pvMatType <> "" Then
                    vSQL = vSQL & "  AND MatName in "
                    vSQL = vSQL & "  ( Select MatName From MatList Where MatType = " & QuotStr(pvMatType, False) & " ) "
                End If
        End Select
        vErrMsg = _T("清除進貨檔", "")
        DisplblMsg(lblMsg, vErrMsg, 0)
        ' The delete and the inserts are one transaction: a row that fails leaves the stored rows as they were.
        goFC.BeginTrans()
        ' vRecCnt first receives the number of rows deleted, for the log line, and is reset below
        ' to count inserts.
        goFC.Execute(vSQL, vRecCnt)
        WriteAPLog(App.EXEName, _T("清除進貨檔", ""), _T("清除筆數:", "") & CStr(vRecCnt), Nothing)
        DoEvents()

        ' A single MATIO object is reused for every row. Each field is reassigned in every
        ' iteration, so no value carries over from the previous row.
        mMATIO = New MATIO

        vTotAmt = 0
        vRecCnt = 0
        ' Grid columns map as follows: 0 MatNo, 1 MatName, 4 InQty, 5 SInQty, 6 SOutQty, 7
        ' ScrapQty, 8 Remark. In mode "S", 2 is the unit and 9 is the price.
        For vRows = 1 To pFG.Rows - 1
            pFG.Row = vRows
            mMATIO.OPDate = pvDate
            mMATIO.MatIONo = pvMatIONo
            mMATIO.MatNo = pFG.Item(vRows, 0)
            mMATIO.MatName = pFG.Item(vRows, 1)
            '＊進貨
            mMATIO.InQty = ValFS(pFG.Item(vRows, 4))
            '*轉入數量
            mMATIO.SInQty = ValFS(pFG.Item(vRows, 5))
            '*轉出數量
            mMATIO.SOutQty = ValFS(pFG.Item(vRows, 6))
            '＊損耗數量
            mMATIO.ScrapQty = ValFS(pFG.Item(vRows, 7))
            '*備註
            mMATIO.Remark = pFG.Item(vRows, 8)
            ' Rows with all four quantities zero are not stored. Because the delete above already
            ' removed the old rows, zeroing a row in the grid removes it from MATIO.
            If mMATIO.InQty = 0 And mMATIO.SInQty = 0 And mMATIO.SOutQty = 0 And mMATIO.ScrapQty = 0 Then
                GoTo Next_Row
            End If

            '==============================
            Select Case mvShiftMatRpt
                ' In mode "S", unit and price come from the grid, and MatType stores the supplier
                ' ID from lblSuppID, not a material type.
                Case "S"
                    mMATIO.MatUnit = CStr(pFG.Item(vRows, 2))
                    mMATIO.MatPrice = ValFS(pFG.Item(vRows, 9))
                    mMATIO.MatType = pvSuppID
                Case Else
                    ' Other modes look up type, unit and price in MatList by material name only.
                    ' An unknown name is saved with a blank type and unit and a price of 0.
                    vSQL = "Select * From MatList "
                    '======20080311依原料名稱來抓對應的類別========
                    vSQL = vSQL & " Where MatName = " & QuotStr(mMATIO.MatName, False)
                    oRs = goFC.Execute(vSQL, 0)
                    If oRs.EOF Then
                        mMATIO.MatType = ""
                        mMATIO.MatUnit = ""
                        mMATIO.MatPrice = 0
                    Else
                        mMATIO.MatType = oRs("MatType") & ""
                        mMATIO.MatUnit = oRs("MatUnit") & ""
                        mMATIO.MatPrice = ValFS(oRs("MatPrice") & "")
                    End If
            End Select
            '============================================
            If Not mMATIO.AddNew(goFC) Then
                goFC.RollbackTrans()
                vErrMsg = _T("無法存檔", "")
                frmMsg.ShowMsg(vErrMsg, "", False)
                MsgBox(vErrMsg, vbCritical)
                WriteAPLog(App.EXEName, _T("進貨作業", ""), (vErrMsg & mMATIO.MatName & ":" & CStr(mMATIO.InQty)), Nothing)
                GoTo Exit_Roution
            End If
            DoEvents()
            vRecCnt = vRecCnt + 1
            ' The total counts only incoming quantity times price. For example, InQty 3 at price
            ' 12.5 adds 37.5; transfers and scrap add nothing.
            vTotAmt = vTotAmt + (mMATIO.InQty * mMATIO.MatPrice)
Next_Row:
        Next vRows
        WriteAPLog(App.EXEName, "進貨作業", "寫入資料:" & CStr(vRecCnt), Nothing)
        goFC.CommitTrans()
        vErrMsg = _T("進貨金額: ", "") & CStr(vTotAmt)
        lblMsg.Text = vErrMsg
        SaveMATIO = True
Exit_Roution:
ExitSub:
        On Error Resume Next
        goFC.RollbackTrans()
        Exit Function
ErrHandle:
        Call ErrorProc("SaveMATIO")
        Resume ExitSub
        Exit Function
    End Function

    Private Sub cmdPrint_Click(sender As Object, e As EventArgs) Handles cmdPrint.Click
        Dim vFormat As String
        Dim vNoPrintZeroFlag As Boolean
        Dim oRs, oRs2 As FitsRS
        Dim vMatNo, vMatName, vMatType As String
        Dim vHeader As String
        Dim vDetail As String
        Dim vOPDate As Object
        On Error GoTo ErrHandle
        vOPDate = txtOPDate.Text

        vMatType = Trim(txtMatType.Text)

        ' With chkTM88 checked, printing goes entirely through Print_S, and the table preview
        ' below is skipped.
        If chkTM88.Checked Then
            Print_S(vOPDate, vMatType)
        Else
            '=====================
            Dim frmPrint As New frmPrint
            frmPrint.fvHeader = _T("進貨入庫明細表", "")
            frmPrint.fvProgID = "AP217"

            vSQL = " SELECT  *  "
            vSQL = vSQL & " FROM MATIO "
            vSQL = vSQL & " Where OPDate = " & goFC.QuotDate(vOPDate)
            ' These filters follow the same MatIONo choice as cmdAddNew_Click, so the print shows
            ' the rows that screen saved. The type filter here matches MATIO.MatType directly
            ' rather than through MatList.
            Select Case mvShiftMatRpt
                Case "Y"
                    vSQL = vSQL & "   and MatIONo = " & QuotStr(txtShiftID.Text, False)
                    '2012/10/12 當有輸入類別時,才顯示符合的資料
                    If vMatType <> "" Then
                        vSQL = vSQL & "  AND MatType = " & QuotStr(vMatType, False)
                    End If
                Case "M"
                    vSQL = vSQL & "   and MatIONo = " & QuotStr(txtMatTime.Text, False)
                    If vMatType <> "" Then
                        vSQL = vSQL & "  AND MatType = " & QuotStr(vMatType, False)
                    End If
                Case "S"
                    vSQL = vSQL & "   and MatIONo = " & QuotStr(txtMatTime.Text, False)
                Case Else
                    '2012/10/12 當有輸入類別時,才顯示符合的資料
                    If vMatType <> "" Then
                        vSQL = vSQL & "  AND MatType = " & QuotStr(vMatType, False)
                    End If
            End Select
            vSQL = vSQL & "  Order By RNo "
            oRs = goFC.Execute(vSQL, 0)
            vDetail = ""
            With frmPrint.vsp
                .StartDoc()
                .CurrentY = .CurrentY + 200
                .TextAlign = TextAlignSettings.taLeftTop
                .Paragraph = _T("  日期: ", "") & vOPDate
                .CurrentY = .CurrentY + 200
                .TextAlign = TextAlignSettings.taJustMiddle
                ' Each column is written as an alignment mark (< left, ^ centre, > right) plus a
                ' width, separated by "#". The eight widths match the eight header labels.
                vFormat = "<900#<2100#^1200#>700#>700#>700#>700#^1500;"
                ' The sixth column is labelled "下架" instead of "轉出" when chkCustLabel_3 is
                ' checked; the data printed under it is SOutQty either way.
                If chkCustLabel_3.Checked Then
                    vHeader = _T("編號#品名#類別#進貨#轉入#下架#損耗#備註說明;", "")
                Else
                    vHeader = _T("編號#品名#類別#進貨#轉入#轉出#損耗#備註說明;", "")
                End If
                vDetail = vHeader
                .AddTable(vFormat, "", vDetail, "", Color.Yellow, False)
                Do While Not oRs.EOF
                    vNoPrintZeroFlag = False
                    If ValFS(oRs("InQty") & "") <> 0 Then
                        vNoPrintZeroFlag = True
                    End If

                    If ValFS(oRs("SInQty") & "") <> 0 Then
                        vNoPrintZeroFlag = True
                    End If

                    If ValFS(oRs("SOutQty") & "") <> 0 Then
                        vNoPrintZeroFlag = True
                    End If

                    If ValFS(oRs("ScrapQty") & "") <> 0 Then
                        vNoPrintZeroFlag = True
                    End If
                    If vDetail = "" Then
                        .Paragraph = _T("  異動日期: ", "") & vOPDate
                        .CurrentY = .CurrentY + 200
                    End If
                    vMatNo = oRs("MatNo") & ""
                    vMatName = oRs("MatName") & ""

                    '20080311依原料名稱來抓對應的類別
                    vSQL = "Select * from MatList Where MatName = " & QuotStr(vMatName, False)
                    vSQL = vSQL & " And MatNo = " & QuotStr(vMatNo, False)
                    oRs2 = goFC.Execute(vSQL, 0)
                    If Not oRs2.EOF Then
                        vMatType = oRs2("MatType") & ""
                    Else
                        vMatType = ""
                    End If
                    vDetail = ""
                    vDetail = vDetail & vMatNo & "#"
                    vDetail = vDetail & vMatName & "#"
                    vDetail = vDetail & vMatType & "#"
                    vDetail = vDetail & CStr(ValFS(oRs("InQty") & "")) & "#"
                    vDetail = vDetail & CStr(ValFS(oRs("SInQty") & "")) & "#"
                    vDetail = vDetail & CStr(ValFS(oRs("SOutQty") & "")) & "#"
                    vDetail = vDetail & CStr(ValFS(oRs("ScrapQty") & "")) & "#"
                    vDetail = vDetail & oRs("Remark") & "#"
                    vDetail = vDetail & FormatFS(oRs("FileDate") & "", "YYYY/MM/DD hh:mm") & "#"
                    ' Each record is added as its own table call with the same format string, so
                    ' the columns line up with the header table above.
                    .AddTable(vFormat, vHeader, vDetail, Color.Yellow, "", True)
                    oRs.MoveNext()
                Loop
                .FontSize = 10.0!
                .EndDoc()
            End With
            frmPrint.ShowDialog()
        End If
ExitSub:
        On Error Resume Next
        Exit Sub
ErrHandle:
        Call ErrorProc("cmdPrint_Click")
        Resume ExitSub
    End Sub
End Class
