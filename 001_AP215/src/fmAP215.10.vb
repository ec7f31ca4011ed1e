' Handlers for three buttons on this stock form: one writes the grid fgEdit to a dated CSV file,
' and two look up the material in the selected grid row and list its order lines or its stock
' movements in frmSelect. Both lookups read the material name from column 1 of the current row and
' use txtBBDate to txtSCDate as an inclusive date range. Each handler sends errors to ErrorProc
' and then jumps to a shared exit label that only cleans up.
Imports ADODB
Imports System.Drawing.Color
Imports C1.Win.C1FlexGrid

Partial Public Class fmAP215
    Inherits System.Windows.Forms.Form

    Private Sub cmdSaveFGEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveFGEdit.Click
        On Error GoTo ErrPart

        Dim vMsg, vRsPX As String
        Dim vDate As Object

        vMsg = ""
        vRsPX = ""
        ' The end date, reformatted as yyyyMMdd, becomes the suffix of the CSV file name.
        vDate = FormatFS(txtSCDate.Text, "yyyyMMdd")

        lblMsg.Text = ""
        ' Lets the cleared message repaint before the save blocks the form.
        DoEvents()
        With fgEdit
            ' The fixed row is cleared only for the save and must go back to 1, because the lookup
            ' handlers treat row 0 as the header.
            .FixedRows = 0
            .SaveGrid(App.Path & _T("\..\DAT\庫存表_") & vDate & ".CSV", FileFormatEnum.TextComma, CType(-1, FileFlags))
            .FixedRows = 1
        End With
        vMsg = _T("存入DAT目錄下庫存表_") & vDate & ".csv"
        DisplblMsg(lblMsg, vMsg)

DoneErr:
        On Error Resume Next
        ' Restored here as well, so a failing SaveGrid cannot leave the grid without its header
        ' row.
        fgEdit.FixedRows = 1
        Exit Sub

ErrPart:
        ErrorProc("cmdSaveFGEdit_Click")
        Resume DoneErr
        Resume Next
    End Sub

    Private Sub cmdQrySales_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQrySales.Click
        On Error GoTo ErrPart

        Dim vMsg, vRsPX As String
        Dim vBBDate, vSCDate As Object

        vMsg = ""
        vRsPX = ""

        ' A grid holding only its header row has no material to look up.
        If fgEdit.Rows <> 1 Then
            Dim vMatName, vFldName, vCaption As Object
            Dim vR, vBBTime As Object

            vR = fgEdit.Row
            ' Only rows 1 to Rows-1 hold materials, so the header row and values below 1 are
            ' rejected.
            If vR < 1 Or vR >= fgEdit.Rows Then
                vMsg = _T("請選擇一個物料")
                DisplblMsg(lblMsg, vMsg)
                GoTo DoneErr
            End If
            vMatName = fgEdit.Item(vR, 1)
            If txtBBDate.Text = "" Then
                ' With no start date, the range opens at a fixed early date so all older records
                ' are included.
                vBBDate = "2000/01/01"
            Else
                vBBDate = txtBBDate.Text
            End If
            ' A blank end date ends the handler with no query and no message.
            If txtSCDate.Text = "" Then
            Else
                vSCDate = txtSCDate.Text
                vBBTime = Trim(txtBBTime.Text)

                vSQL = "SELECT i.refcheckno , i.orderpid , i.ItemName,  i.PriceType , "
                vSQL = vSQL & " i.Qty "
                ' Orders reach the material through MATUSAGE, so an order line appears once for
                ' each usage row that links its dish to this material.
                vSQL = vSQL & " FROM MATUSAGE m Inner Join ORDERI i"
                vSQL = vSQL & " ON m.ItemName = i.ItemName"
                vSQL = vSQL & " Where  m.MatName = " & QuotStr(vMatName)
                vSQL = vSQL & "   And OrderDate >= " & goFC.QuotDate(vBBDate)
                vSQL = vSQL & "   And OrderDate <= " & goFC.QuotDate(vSCDate)
                vSQL = vSQL & " Order by  i.Refcheckno , i.orderpid , i.ItemName, i.PriceType"

                Dim vRs As FitsRS = goFC.Execute(vSQL)

                If vRs.EOF Then
                    vMsg = _T("無銷售記錄")
                    DisplblMsg(lblMsg, vMsg)
                    GoTo DoneErr
                End If
                ' Captions are pipe-separated and follow the selected fields in order; the blank
                ' caption covers PriceType.
                vCaption = _T("帳單號碼|桌次|菜式| |數量")
                vFldName = vMatName & _T(" - 點單記錄")

                frmSelect.PickRST(vRs, vCaption, vFldName)
            End If
        End If

DoneErr:
        On Error Resume Next
        Exit Sub

ErrPart:
        ErrorProc("cmdQrySales_Click")
        Resume DoneErr
        Resume Next
    End Sub

    Private Sub cmdQryMatIO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQryMatIO.Click
        On Error GoTo ErrPart

        Dim vMsg, vRsPX As String
        Dim vBBDate, vSCDate As Object

        vMsg = ""
        vRsPX = ""

        If fgEdit.Rows <> 1 Then
            Dim vR, vBBTime, vTime As Object
            Dim vMatName, vFldName, vCaption As Object
            Dim vCode, vDscp, vRemark As Object
            Dim vMatNameRS As FitsRS
            Dim vMatRS As FitsRS
            Dim vBOMC As Object
            Dim vMatListRS As FitsRS
            Dim vMatRemark As Object

            vR = fgEdit.Row
            If vR < 1 Or vR >= fgEdit.Rows Then
                vMsg = _T("請選擇一個物料")
                DisplblMsg(lblMsg, vMsg)
                GoTo DoneErr
            End If
            vMatName = fgEdit.Item(vR, 1)
            If txtBBDate.Text = "" Then
                vBBDate = "2000/01/01"
            Else
                vBBDate = txtBBDate.Text
            End If
            If txtSCDate.Text = "" Then
            Else
                vSCDate = txtSCDate.Text
                vBBTime = Trim(txtBBTime.Text)

                ' BOMC rows whose Code matches this material supply further names in Dscp, and
                ' these names are added to the MATIO filter.
                vSQL = "Select * From xxCode "
                vSQL = vSQL & " Where upper(CodeType) = 'BOMC' "
                vSQL = vSQL & "   and Code = " & QuotStr(vMatName)
                vMatNameRS = goFC.Execute(vSQL)

                Do While vMatNameRS.EOF = False
                    vDscp = QuotStr(vMatNameRS("Dscp") & "")
                    vRemark = ValFS(vMatNameRS("Remark") & "")
                    ' Builds a comma-separated list of quoted names for the IN clause, e.g. two
                    ' BOMC rows give two quoted Dscp values joined by one comma.
                    If vBOMC = "" Then
                        vBOMC = vDscp
                    Else
                        vBOMC = vBOMC & "," & vDscp
                    End If
                    vMatNameRS.MoveNext()
                Loop

                vSQL = "SELECT OPDate , MatIONo , MatName, MatUnit, InQty , SInQty, SOutQty,ScrapQty"
                vSQL = vSQL & " From MATIO"
                vSQL = vSQL & " Where ( MatName = " & QuotStr(vMatName)
                ' With no BOMC rows the IN clause is left out, because an empty IN () list is
                ' invalid SQL.
                If vBOMC <> "" Then
                    vSQL = vSQL & "    or MatName in ( " & vBOMC & " ) "
                End If
                ' The parentheses group the OR, so the date limits apply to every matched name.
                vSQL = vSQL & " ) "
                vSQL = vSQL & "   and OPDate >= " & goFC.QuotDate(vBBDate)
                vSQL = vSQL & "   and OPDate <=  " & goFC.QuotDate(vSCDate)
                vSQL = vSQL & " Order by OPDate , MatIONo "
                Console.WriteLine(vSQL)

                Dim vRs As FitsRS = goFC.Execute(vSQL)

                If vRs.EOF Then
                    vMsg = _T("無進貨入庫的資料")
                    DisplblMsg(lblMsg, vMsg)
                    GoTo DoneErr
                End If
                vCaption = _T("營業日|批次|品名     | |進貨|轉入|下架|耗損")
                vSQL = "Select * From MatList Where MatName = " & QuotStr(vMatName)
                vMatListRS = goFC.Execute(vSQL)
                If vMatListRS.EOF = False Then
                    vMatRemark = vMatListRS("Remark") & ""
                End If
                ' A MatList remark that starts with * is put into the window title. With no
                ' MatList row the remark stays empty and the plain title is used.
                If LeftFS(vMatRemark, 1) = "*" Then
                    vFldName = vMatName & _T(" - 進貨入庫單位 - ") & vMatRemark & ")"
                Else
                    vFldName = vMatName & _T(" - 進貨入庫記錄")
                End If

                frmSelect.PickRST(vRs, vCaption, vFldName)
            End If
        End If

DoneErr:
        On Error Resume Next
        Exit Sub

ErrPart:
        ErrorProc("cmdQryMatIO_Click")
        ' ErrorProc reports the failure under this handler's name before control moves to the
        ' shared exit.
        Resume DoneErr
        Resume Next
    End Sub
End Class
