Imports VB = Microsoft.VisualBasic

''' <summary>
''' A full-screen form for entering goods movements as batches. Type buttons at the top pick a
''' material category, and item buttons below add a row to the fgTmp grid. Side buttons change the
''' quantity, price, remark and movement type of the selected row. CmdOK_Click writes the grid to
''' MatIO as one batch, keyed by working date and batch number.
''' </summary>
Public Class fmAP217N
    '---------------------------------------------------------------------------------------
    ' Procedure : ShowForm
    ' Purpose   : 按下查詢結果, 點入進入主資料輸入畫面
    '---------------------------------------------------------------------------------------
    '
    Public Function ShowForm(ByVal psOPDate As String, ByVal psSuppID As String) As Boolean
        On Error GoTo ErrHandler
        ' False stays the result when any step before ShowDialog raises an error, because
        ' ErrHandler logs it and jumps to ExitProc without reaching the True assignment.
        ShowForm = False
        ' The working date, and the supplier chosen on the main form, must be set before
        ' ShowDialog. The function returns True only after the dialog closes.
        mvMatIO_OPDate = psOPDate
        ' The button caption shows the label and the date on two lines. cmdOPDate_Click and
        ' initForm build the same text, so all three must stay in the same form.
        Me.cmdOPDate.Text = _T("進貨日期", "") & ":" & vbNewLine & mvMatIO_OPDate
        ' An empty supplier ID leaves lblSuppID as it is, so a supplier already shown stays when
        ' the dialog opens again.
        If psSuppID <> "" Then lblSuppID.Text = psSuppID

        '-----
        Me.ShowDialog()
        ShowForm = True
ExitProc:
        On Error Resume Next
        Exit Function
ErrHandler:
        ErrorProc("fmAP217N_ShowForm")
        ' Resume ExitProc clears the error and leaves through the normal exit path, so the Resume
        ' Next after it does not run; every method in this form follows this pattern.
        Resume ExitProc
        Resume Next
    End Function

    '---------------------------------------------------------------------------------------
    ' Procedure : DispMatIO
    ' Purpose   : 顯示主檔資料.
    '---------------------------------------------------------------------------------------
    '
    Private Sub DispMatIO(ByVal psOPDate As String, ByVal psMatIONo As String)
        On Error GoTo ErrHandler
        ' liQty receives whichever of the four stored quantity columns is non-zero, checked in the
        ' order InQty, SInQty, SOutQty, ScrapQty.
        Dim liQty As Decimal
        Dim liIOQty As Decimal
        Dim liSInQty As Decimal
        Dim liSOutQty As Decimal
        Dim liScrapQty As Decimal
        Dim lrs As FitsRS
        Dim lrs1 As FitsRS
        Dim psMatNo As String
        Dim psItemName As String
        Dim lsVal As String
        Dim lsRow As String
        Dim lsMsg1 As String = ""
        Dim lsMsg As String = ""

        '-----依進貨批次號, 顯示明細資料
        vSQL = "SELECT * From MatIO "
        ' Rows are matched on both working date and batch number, because CmdOK_Click numbers
        ' batches separately for each date.
        vSQL = vSQL & " WHERE OPDate = " & goFC.QuotDate(psOPDate)
        vSQL = vSQL & " and MatIONo = " & QuotStr(psMatIONo, False)
        vSQL &= " Order By RNo "
        lrs = goFC.Execute(vSQL)
        ' An unknown batch leaves the grid and the labels as they were and only shows a message.
        If lrs.EOF Then
            lsMsg = _T("查不到資料!", "") & " " & _T("進貨批次:", "") & psMatIONo
            frmSure.ShowMsg(lsMsg, "", True)
        Else
            ' Only the header row is kept before refilling from the batch.
            fgTmp.Rows = 1
            ' MatIO.MatType holds the supplier written by CmdOK_Click, not a material category.
            lblSuppID.Text = lrs("MatType")
            ' Setting txtMatIONo marks the grid as a loaded batch, so a later CmdOK_Click replaces
            ' this batch under the same number instead of creating a new one.
            txtMatIONo.Text = psMatIONo
            lsVal = ""
            Do While Not lrs.EOF
                psMatNo = lrs("MatNo") & ""
                psItemName = lrs("MatName") & ""
                liIOQty = ValFS(lrs("InQty"))
                liSInQty = ValFS(lrs("SInQty"))
                liSOutQty = ValFS(lrs("SOutQty"))
                liScrapQty = ValFS(lrs("ScrapQty"))
                '
                If liIOQty <> 0 Then
                    liQty = liIOQty
                    lsVal = Me.cmdIOType1.Text
                Else
                    If liSInQty <> 0 Then
                        liQty = liSInQty
                        lsVal = Me.cmdIOType2.Text
                    ElseIf liSOutQty <> 0 Then
                        liQty = liSOutQty
                        lsVal = Me.cmdIOType3.Text
                    ElseIf liScrapQty <> 0 Then
                        liQty = liScrapQty
                        lsVal = Me.cmdIOType4.Text
                    Else
                        ' A row whose four quantities are all zero comes back with quantity 0 and
                        ' the first type. This happens, for example, when it was saved with a type
                        ' text that matched no Case in CmdOK_Click.
                        liQty = 0
                        lsVal = Me.cmdIOType1.Text
                    End If
                End If

                '-----
                vSQL = "Select * From MatList Where MatNo = " & QuotStr(psMatNo, False)
                vSQL = vSQL & " And MatName = " & QuotStr(psItemName, False)
                lrs1 = FitsDB.goFC.Execute(vSQL)

                '
                lsRow = fgTmp.Rows
                lsRow &= vbTab & psMatNo
                lsRow &= vbTab & psItemName
                lsRow &= vbTab & lsVal
                lsRow &= vbTab & liQty
                ' Unit, remark and price come from the stored batch row, not from MatList, so a
                ' saved price or remark survives later MatList changes.
                lsRow &= vbTab & lrs("MatUnit")
                lsRow &= vbTab & lrs("Remark")
                lsRow &= vbTab & lrs("Matprice")
                ' A material taken off MatList since keeps its row, with its type and list remark blank.
                If lrs1.EOF Then
                    lsRow &= vbTab & vbTab
                Else
                    lsRow &= vbTab & lrs1("MatType")
                    lsRow &= vbTab & lrs1("Remark")
                End If
                ' Rows arrive ordered by RNo, and the stored value is kept in the hidden FGTMP_RNo
                ' column.
                lsRow &= vbTab & lrs("RNo")
                ' AddItem spreads the tab-separated string across the columns in order, matching
                ' the FGTMP_ constants 0 to 10.
                fgTmp.AddItem(lsRow)
                lrs.MoveNext()

            Loop ' lrs.EOF
            '
            If fgTmp.Rows > 1 Then
                ' The cursor goes to the first row of the batch, as the grid puts it there after a fill.
                fgTmp.Row = 1
                lsVal = fgTmp(fgTmp.Row, 3)
            Else

                lsVal = Me.cmdIOType1.Text
            End If
        End If ' lrs.EOF
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("DispMatIO")
        Resume ExitProc
        Resume Next
    End Sub

    ''' <summary>
    ''' Lets the user pick a store from the xxCODE entries of type StoreID and returns the pick
    ''' through psStoreID.
    ''' </summary>
    Private Function GetStoreID(ByRef psStoreID As String) As Boolean
        On Error GoTo ErrHandler
        Dim lrs As FitsRS
        Dim lsMsg As String = ""
        Dim lsMsg1 As String = ""

        GetStoreID = False
        vSQL = _
            "SELECT Code, Dscp" & _
            " FROM xxCODE"
        vSQL = vSQL & _
            " WHERE CodeType = 'StoreID'"
        vSQL = vSQL & _
            " ORDER By Code"
        lrs = FitsDB.goFC.Execute(vSQL)
        If lrs.EOF Then
            psStoreID = ""
        Else
            Dim Id1 As String = ""
            Dim Id2 As String = ""
            ' Only a True result from PickRST counts as a choice; Id2 from the chosen row is then
            ' taken as the store ID.
            If frmCombo.PickRST(lrs, Id1, Id2, _T("序號", ""), _T("分店別", "")) = False Then
                psStoreID = ""
            Else
                ' The second picked value is returned. An empty code list or a cancelled pick
                ' returns False with an empty psStoreID.
                psStoreID = Id2
                GetStoreID = True
            End If
        End If
ExitProc:
        On Error Resume Next
        Exit Function
ErrHandler:
        ErrorProc("GetStoreID")
        Resume ExitProc
        Resume Next
    End Function
    '---------------------------------------------------------------------------------------
    ' Procedure : ClearWorkData
    ' Purpose   : clear work data
    '---------------------------------------------------------------------------------------
    '
    Private Sub ClearWorkData()
        On Error GoTo ErrHandler
        Dim lsMsg As String = ""
        Dim lsMsg1 As String = ""

        '-----初始化
        fgTmp.Rows = 1
        ' Clearing the batch number makes the next CmdOK_Click allocate a new number instead of
        ' replacing a stored batch.
        txtMatIONo.Text = ""
        ' The supplier label is cleared too, so a new batch starts without a supplier until
        ' cmdSuppID is used.
        lblSuppID.Text = ""
        ' With only the header row left, CalcTotal blanks the total label.
        CalcTotal()
        ' The clock is stopped by cmdMenuItem_Click and restarted here.
        Timer1.Enabled = True
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("ClearWorkData")
        Resume ExitProc
        Resume Next
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : fmAP217_AddFgTmp
    ' Purpose   : add item to fgTmp.
    '---------------------------------------------------------------------------------------
    '
    Private Sub AddFgTmp(ByVal psMatNo As String, ByVal psItemName As String)
        On Error GoTo ErrHandler
        Dim lrs As FitsRS
        Dim lsVal As String
        Dim lsMsg As String = ""
        Dim lsMsg1 As String = ""
        ' lo only holds the MatList values while the pack-unit conversion runs; it is not saved
        ' here.
        Dim lo As New MATIO
        Dim lsRow As String

        '-----
        vSQL = "SELECT * From MatList "
        ' The item must match both number and name, which is the pair carried on the item button's
        ' Tag and Text.
        vSQL = vSQL & " WHERE MatNo = " & QuotStr(psMatNo, False)
        vSQL = vSQL & " and MatName = " & QuotStr(psItemName, False)
        lrs = goFC.Execute(vSQL)
        ' If the item has left MatList since the buttons were drawn, a message appears and no row
        ' is added.
        If lrs.EOF Then
            lsMsg = _T("本品項已經被刪除了!", "")
            frmSure.ShowMsg(lsMsg, "", True)
        Else

            lo.MatNo = lrs("MatNo")
            lo.MatName = lrs("MatName")
            lo.MatUnit = lrs("MatUnit")
            lo.MatPrice = lrs("MatPrice")
            lo.Remark = lrs("Remark")
            ' This MatType is the MatList category, and it goes to hidden column 8; it is not the
            ' supplier that MatIO.MatType holds.
            lo.MatType = lrs("MatType")
            ' A MatList remark of the form "*<unit>=<factor>" makes the item enter in a larger
            ' pack unit. Example: remark "*BOX=12", unit "PC" and price 5 give unit "BOX", price
            ' 60 and remark "BOX=12PC".
            If LeftFS(lo.Remark, 1) = "*" And InStr(lo.Remark, "=") > 1 Then
                ' lvspt(0) is "*<unit>" and lvspt(1) is the factor. With more than one "=",
                ' anything after the second "=" is ignored.
                Dim lvspt() As String = Split(lo.Remark, "=")
                ' The remark must be rebuilt before MatUnit is overwritten, because it appends the
                ' original base unit.
                lo.Remark = Mid(lo.Remark, 2) & lo.MatUnit
                ' Mid from position 2 drops the leading "*", leaving the pack unit name.
                lo.MatUnit = Mid(lvspt(0), 2)
                lo.MatPrice = ValFS(lvspt(1)) * lo.MatPrice
            End If
            '
            If fgTmp.Rows > 1 Then
                ' A new row takes the movement type of the selected row, so several items of one
                ' type can be added after setting it once. An empty grid starts with cmdIOType1's
                ' text.
                lsVal = fgTmp(fgTmp.Row, 3)
            Else

                lsVal = Me.cmdIOType1.Text
            End If
            '
            lsRow = fgTmp.Rows
            lsRow &= vbTab & lo.MatNo
            lsRow &= vbTab & lo.MatName
            lsRow &= vbTab & lsVal
            ' New rows start at quantity 1. cmdQtyAdd, cmdQtyMinus and cmdQty change it
            ' afterwards.
            lsRow &= vbTab & 1
            lsRow &= vbTab & lo.MatUnit
            lsRow &= vbTab & lo.Remark
            lsRow &= vbTab & lo.MatPrice
            lsRow &= vbTab & lo.MatType
            ' Column 9 keeps the raw MatList remark, unlike column 6, which holds the converted
            ' one.
            lsRow &= vbTab & lrs("Remark")
            ' RNo stays empty for new rows; CmdOK_Click does not read column 10 when saving.
            lsRow &= vbTab 'RNo
            '
            fgTmp.AddItem(lsRow)
            ' Selecting the new row makes the quantity, price and type buttons act on it.
            fgTmp.Row = fgTmp.Rows - 1
            '
        End If
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("AddFgTmp")
        Resume ExitProc
        Resume Next
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : SetTypeRow
    ' Purpose   : 安排菜單種類要分幾列顯示
    '             依種類數量: 0到18種 = 3列, 19到24種 = 4列, 25到30種 = 5列, 31以上 = 6列
    '---------------------------------------------------------------------------------------
    '
    Private Function SetTypeRow() As Integer
        On Error GoTo ErrHandler
        ' 5 is returned only when the count query gives no row or fails; otherwise the result is 3
        ' to 6.
        Dim liR As Integer = 5
        Dim lrs As FitsRS
        Dim liCnt As Integer
        Dim lsSQL As String = ""

        '-----取資料行數量
        If goFC.Dscp = DBType.Postgres Then
            ' On PostgreSQL the code type is compared in upper case, so any letter case of MatType
            ' is counted. Other databases compare with 'MatType' as written.
            lsSQL = "Select Count(*) as TypeCount" & _
                   " From xxCode" & _
                   " Where upper(CodeType) = 'MATTYPE' "
        Else
            lsSQL = "Select Count(*) as TypeCount" & _
               " From xxCode" & _
               " Where CodeType = 'MatType' "
        End If

        lrs = goFC.Execute(lsSQL)
        If lrs.EOF Then
        Else
            liCnt = lrs("TypeCount")
            ' With six buttons per row, 3 rows hold 18 buttons, 4 rows 24, 5 rows 30 and 6 rows
            ' 36. When there are more types than buttons, DispMatType turns the last button into a
            ' page button.
            If liCnt > 30 Then
                liR = 6
            ElseIf liCnt > 24 Then
                liR = 5
            ElseIf liCnt > 18 Then
                liR = 4
            Else
                liR = 3
            End If
        End If
ExitProc:
        On Error Resume Next
        ' The result is assigned in ExitProc, so the default 5 is still returned after an error.
        SetTypeRow = liR
        Exit Function
ErrHandler:
        ErrorProc("SetTypeRow")
        Resume ExitProc
        Resume Next
    End Function

    '---------------------------------------------------------------------------------------
    ' Procedure : AddButtonToPanel
    ' Purpose   : 設定物料種類按鈕, 此畫面最上的6個鈕
    '             行/高, 列/寬 ... Button 的多列排列的處理方法
    '---------------------------------------------------------------------------------------
    '
    Private Sub AddButtonToPanel(ByRef pPanel As Panel, _
        ByVal piRows As Integer, ByVal piCols As Integer, _
        ByRef pList As List(Of Button))
        On Error GoTo ErrHandler
        ' liMargin is the gap in pixels between buttons, and between the outer buttons and the
        ' panel edge.
        Dim liMargin As Integer = 3
        Dim liHeight As Integer
        Dim liWidth As Integer
        Dim liSpace As Integer = 0
        Dim lR As Integer '列
        Dim lC As Integer    '行
        Dim lobtn As Button

        ' A row count of 0 or less adds no buttons and leaves the panel's existing controls in
        ' place.
        If piRows > 0 Then
            ' Clearing removes the designer placeholder buttons, so only the generated buttons
            ' stay in the panel.
            pPanel.Controls.Clear()
            ' Each button's size is the panel size less the margins, divided by the count, with a
            ' margin around every cell. Example: panel height 165 with 3 rows gives (165 - 12) / 3
            ' = 51; width 576 with 6 columns gives (576 - 21) / 6 = 92, so buttons sit 95 apart
            ' starting at 3.
            liSpace = (piRows + 1) * liMargin
            ' Int truncates, so leftover pixels at the bottom or right edge stay empty instead of
            ' stretching the last button.
            liHeight = CInt(Int((pPanel.Height - liSpace) / CDbl(piRows)))
            liSpace = (piCols + 1) * liMargin
            liWidth = CInt(Int((pPanel.Width - liSpace) / piCols))
            '
            For lR = 0 To piRows - 1
                For lC = 0 To piCols - 1
                    lobtn = New Button
                    lobtn.Width = liWidth
                    lobtn.Height = liHeight
                    ' Example with margin 3 and width 92: column 0 starts at 3, column 1 at 98,
                    ' and column 5 at 3 + 5 * 95 = 478.
                    lobtn.Left = liMargin + _
                        (lC * (liMargin + liWidth))
                    lobtn.Top = liMargin + _
                        (lR * (liMargin + liHeight))
                    lobtn.FlatStyle = FlatStyle.Standard
                    pPanel.Controls.Add(lobtn)
                    ' The panel name decides the click handler, so renaming pnlDispType would
                    ' route its buttons to cmdMenuItem_Click.
                    If pPanel.Name = "pnlDispType" Then
                        ' Type buttons use the font size checked in initForm, so the font sizes
                        ' must be set before this method runs.
                        lobtn.Font = New Drawing.Font("", mvMenuTypeFontSize)
                        lobtn.BackColor = Drawing.Color.Yellow
                        AddHandler lobtn.Click, AddressOf cmdMenuType_Click
                    Else
                        ' Item buttons use the item font size, which initForm sets separately from
                        ' the type size.
                        lobtn.Font = New Drawing.Font("", mvMenuItemFontSize)
                        lobtn.BackColor = Drawing.Color.Ivory
                        AddHandler lobtn.Click, AddressOf cmdMenuItem_Click
                    End If
                    ' pList is appended to and not cleared here. DispMatType and DispMatList index
                    ' buttons by their position in it.
                    pList.Add(lobtn)
                Next
            Next
        End If
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("AddButtonToPanel")
        Resume ExitProc
        Resume Next

    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : cmdMenuType_Click
    ' Purpose   : 1.菜單種類, 2. 種類點選後要顯示對應的Item清單
    '
    '---------------------------------------------------------------------------------------
    '
    Private Sub cmdMenuType_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdMenuType.Click
        On Error GoTo ErrHandler
        ' TryCast gives Nothing for a sender that is not a Button; reading its Text then raises an
        ' error, which ErrorProc reports.
        Dim lo As Button = TryCast(sender, Button)
        Dim lsType As String = lo.Text
        ' The button text is the type description, which is what DispMatList matches
        ' MatList.MatType against; the Code is only in Tag.
        msMatType = lo.Text

        ' A "下一頁" button carries the starting Code in Tag instead of a type.
        If lo.Text = _T("下一頁", "") Then
            msMatType = lo.Tag
            ' Paging the types only redraws the type buttons from that Code onwards. The item
            ' buttons and the paging Tags keep their current values.
            DispMatType(msMatType)     '顯示類別
        Else
            ' Choosing a type always restarts the item list at page 1.
            DispMatList(msMatType, "", 1)   '顯示項目
            ' cmdPrevPage.Tag keeps the current type and cmdNextPage.Tag the current page number;
            ' both paging handlers read them from there.
            cmdPrevPage.Tag = msMatType
            cmdNextPage.Tag = 1
            ' Page 1 has no previous page, so the back button stays hidden until cmdNextPage_Click
            ' shows it.
            cmdPrevPage.Visible = False
            fgTmp.Focus()
        End If
        '
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("cmdMenuType_Click")
        Resume ExitProc
        Resume Next
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : cmdMenuItem_Click
    ' Purpose   : 物料列表
    '---------------------------------------------------------------------------------------
    '
    Private Sub cmdMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdMenuItem.Click
        On Error GoTo ErrHandler
        Dim lo As Button = TryCast(sender, Button)

        '
        Timer1.Enabled = False
        If miTypeNo >= 0 Then
            ' Tag holds MatNo and Text holds MatName; AddFgTmp needs both to find the MatList row.
            AddFgTmp(lo.Tag, lo.Text)
            ' The total and the list numbers are refreshed after each added item.
            CalcTotal()
        End If
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("cmdMenuItem_Click")
        Resume ExitProc
        Resume Next
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : cmdNextPage_Click
    '
    '---------------------------------------------------------------------------------------
    '
    Private Sub cmdNextPage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNextPage.Click
        On Error GoTo ErrHandler
        Dim lsClass As String = cmdPrevPage.Tag
        Dim liPage As Integer
        ' Val of the Tag gives the current page. For example, Tag 2 makes this show page 3.
        liPage = Val(cmdNextPage.Tag)
        liPage += 1
        ' DispMatList sets cmdNextPage's visibility for the page it shows, so the forward button
        ' follows the new page.
        DispMatList(lsClass, "", liPage)
        cmdNextPage.Tag = liPage
        cmdPrevPage.Visible = True
        '
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("cmdNextPage_Click")
        Resume ExitProc
        Resume Next
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : cmdPrevPage_Click
    '
    '---------------------------------------------------------------------------------------
    '
    Private Sub cmdPrevPage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPrevPage.Click
        On Error GoTo ErrHandler
        Dim lsClass As String = cmdPrevPage.Tag
        Dim liPage As Integer
        ' Stepping back from page 3 shows page 2. A page always follows the one shown now, so
        ' cmdNextPage is made visible again below.
        liPage = Val(cmdNextPage.Tag)
        liPage -= 1
        DispMatList(lsClass, "", liPage)
        cmdNextPage.Tag = liPage
        cmdNextPage.Visible = True
        ' Page 1 has no previous page.
        If liPage = 1 Then
            cmdPrevPage.Visible = False
        Else

            cmdPrevPage.Visible = True
        End If
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("cmdPrevPage_Click")
        Resume ExitProc
        Resume Next
    End Sub


    '---------------------------------------------------------------------------------------
    ' Procedure : fmAP217_CheckMatTypeCode
    ' Purpose   : 檢查是否有Matlist內有, 但是未設到xxCode內的MatType 清單
    '
    '---------------------------------------------------------------------------------------
    '
    Private Sub CheckMatTypeCode()
        On Error GoTo ErrHandler
        Dim lrs As FitsRS
        Dim lrs1 As FitsRS
        Dim lsMatTypeDscp As String
        Dim lsMsg As String = ""
        Dim lsMsg1 As String = ""
        Dim lo As xxCODE
        Dim liC As Integer

        '---取matlist與xxCode差異的種類設定至xxCode
        goFC.SQL = "select distinct mattype from matlist " & _
                    " order by mattype "
        ' The query is stored in goFC.SQL and then run by the Execute call without an argument.
        lrs = FitsDB.goFC.Execute()
        ' With an empty MatList nothing is added.
        If lrs.EOF Then
        Else
            liC = 0
            ' One xxCODE object is reused for every insert.
            lo = New xxCODE
            Do While Not lrs.EOF

                ' The counter advances for every distinct type, including ones already in xxCode.
                ' A new type's Code is therefore its position in the sorted list; for example, the
                ' third type gets "003", or the next number that no stored type holds.
                liC += 1
                ' The MatList type text becomes the new code's Dscp, which is the text DispMatList
                ' later matches against MatList.MatType.
                lsMatTypeDscp = lrs("MatType")
                '---chk 是否已存在
                lsMsg = "Select * From xxCode Where CodeType = 'MatType' "
                lsMsg = lsMsg & " and Dscp = " & QuotStr(lsMatTypeDscp, False)
                lrs1 = goFC.Execute(lsMsg)
                ' A type whose description already exists under MatType is skipped, so running
                ' this at every start adds each missing type only once.
                If Not lrs1.EOF Then
                    GoTo Skip
                End If
                '
                lo.CodeType = "MatType"
                ' ExecParams passes the three-digit candidate as @p0. The loop stops at the first
                ' free value, and liC keeps that value for the types that follow.
                Do While Not goFC.ExecParams("Select Code From xxCode Where CodeType = 'MatType' And Code = @p0", FormatFS(liC, "000")).EOF
                    liC += 1
                Loop
                lo.Code = FormatFS(liC, "000")
                lo.Dscp = lsMatTypeDscp
                lo.Remark = ""
                '
                If lo.AddNew(FitsDB.goFC) = False Then
                    ' A failed insert is only logged, and the loop goes on with the next type.
                    WriteAPLog("CheckMatTypeCode", "AddMatType", _T("新增失敗", ""))
                End If
                '
Skip:
                lrs.MoveNext()
                '
            Loop ' lrs.EOF
        End If ' lrs.EOF
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("CheckMatTypeCode")
        Resume ExitProc
        Resume Next
    End Sub


    ''' <summary>
    ''' Builds the whole screen once, from the constructor. It first adds missing types to xxCode,
    ''' then reads the font sizes and sizes and fills both button panels. Finally it sets up the
    ''' grid columns and the type texts and starts an empty batch on bmBK3.gOPDate.
    ''' </summary>
    Private Sub initForm()
        On Error GoTo ErrHandler
        Dim liTypeRows As Integer

        '
        Me.Text = ""
        Me.ControlBox = False
        Me.Top = 0
        Me.Left = 0
        ' The wait cursor is reset in ExitProc, so it is restored after an error too.
        Me.Cursor = Cursors.WaitCursor
        ' This runs before SetTypeRow, so types found only in MatList already count toward the
        ' number of button rows.
        CheckMatTypeCode()
        '
        pnlMenu.Top = 1
        pnlMenu.Left = 1
        Dim oToolTip As New ToolTip()
        oToolTip.SetToolTip(lblProgID, App.UpdateDate)
        Call initCaption(Me, False)
        ' lblDate shows today's date in gCalendar format; double-clicking it opens the log file.
        lblDate.Text = VB.Format(Now, gCalendar)
        ' lblMode starts with the user ID, and double-clicking it opens the error file.
        lblMode.Text = gUserID
        lblMsg.Text = msVER_ID
        WriteLog(lblProgID.Text & ": " & msVER_ID)
        ' One tick per second drives the clock that Timer1_Tick writes into lblMode.
        Timer1.Interval = 1000
        Timer1.Enabled = True

        '-----設定主選單及菜單的字體大小
        If GetParamValue("MenuTypeFontSize", mvMenuTypeFontSize, Nothing) = False Then
            mvMenuTypeFontSize = 12
        Else
            mvMenuTypeFontSize = Val(mvMenuTypeFontSize)
        End If
        ' Sizes outside 7 to 18 fall back to the default. For example, a stored 24 becomes 12, and
        ' so does a non-numeric value, which Val reads as 0.
        If mvMenuTypeFontSize > 18 Or mvMenuTypeFontSize < 7 Then
            mvMenuTypeFontSize = 12
        End If
        If GetParamValue("MenuItemFontSize", mvMenuItemFontSize, Nothing) = False Then
            mvMenuItemFontSize = 11
        Else
            mvMenuItemFontSize = Val(mvMenuItemFontSize)
        End If
        ' The same range check applies to item buttons, but with a default of 11.
        If mvMenuItemFontSize > 18 Or mvMenuItemFontSize < 7 Then
            mvMenuItemFontSize = 11
        End If

        ' Panel heights must be set before AddButtonToPanel, which sizes buttons from them: 3 rows
        ' give 165, 4 give 200, 5 give 225 and 6 give 270.
        liTypeRows = SetTypeRow()
        '----
        If liTypeRows < 4 Then
            pnlDispType.Height = liTypeRows * 55
        ElseIf liTypeRows < 5 Then
            pnlDispType.Height = liTypeRows * 50
        Else
            pnlDispType.Height = liTypeRows * 45
        End If
        ' The function panel sits 3 pixels below the type panel and the item panel 3 pixels below
        ' that, so all three shift with the number of type rows.
        pnlFunc.Top = pnlDispType.Height + 3
        pnlDispItem.Top = pnlFunc.Top + pnlFunc.Height + 3
        pnlDispItem.Left = pnlFunc.Left
        ' The item panel takes the remaining height; for example, with 3 type rows it is 670 - 165
        ' - 95 = 410.
        pnlDispItem.Height = (670 - pnlDispType.Height) - 95
        ' Both panels use six columns. The type panel gets rows times 6 buttons, and the item
        ' panel 5 times 6 = 30, which is also the page size DispMatList uses.
        AddButtonToPanel(pnlDispType, liTypeRows, 6, mTypeButtonList)
        AddButtonToPanel(pnlDispItem, 5, 6, mItemButtonList)
        ' This needs mTypeButtonList filled by the call above.
        DispMatType("")     '顯示類別

        '設定grid-----
        '
        GridFunc.FGSetHeader(fgTmp, _T("序|編號|物料名稱| |數量|單位|備註|單價|類別|物料說明|RNo", ""))
        With fgTmp
            .FontSize = 13
            .ColWidth(FGTMP_ListNo) = 24
            .ColWidth(FGTMP_MatName) = 180
            .ColWidth(FGTMP_MatNo) = 80
            .ColWidth(FGTMP_Qty) = 45
            .ColWidth(FGTMP_IOType) = 50
            .ColWidth(FGTMP_MatUnit) = 40
            ' Type, raw remark and RNo columns are hidden but still kept in each row.
            .ColHidden(8) = True   'MatType
            .ColHidden(FGTMP_RNo) = True   'RNo
            .ColHidden(9) = True   'Notes
        End With
        '
        cmdIOType1.Text = _T("入庫", "")
        cmdIOType2.Text = _T("轉入", "")
        cmdIOType3.Text = _T("轉出", "")
        cmdIOType4.Text = _T("不良", "")
        ' ClearWorkData runs after the header setup, because it cuts the grid back to the header
        ' row and starts the clock.
        ClearWorkData()
        mvMatIO_OPDate = bmBK3.gOPDate
        Me.cmdOPDate.Text = _T("進貨日期", "") & ":" & vbNewLine & mvMatIO_OPDate
        C1SizerLight1.Enabled = True
        Me.WindowState = FormWindowState.Maximized
        ' KeyPreview lets the form receive key events before the focused control does.
        KeyPreview = True
ExitProc:
        On Error Resume Next
        Cursor = Cursors.Default
        Exit Sub
ErrHandler:
        ErrorProc("InitForm")
        Resume ExitProc
        Resume Next
    End Sub

    Private Sub lblDate_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lblDate.DoubleClick
        On Error GoTo ErrHandler
        Dim lsMsg As String = ""
        Dim lsMsg1 As String = ""

        ' A missing log file only shows a message in lblMsg.
        If FileExists(gLOGFile) Then
            OpenTxtFile(gLOGFile)
        Else
            lsMsg = _T("沒找到檔案:", "") & gLOGFile
            DisplblMsg(lblMsg, lsMsg, 0)
        End If
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("lblDate_DoubleClick")
        Resume ExitProc
        Resume Next
    End Sub

    Private Sub lblMode_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lblMode.DoubleClick
        On Error GoTo ErrHandler
        Dim lsMsg As String = ""
        Dim lsMsg1 As String = ""

        ' This works like lblDate_DoubleClick, but for the error file gERRFile.
        If FileExists(gERRFile) Then
            OpenTxtFile(gERRFile)
        Else
            lsMsg = _T("沒找到檔案:", "") & gERRFile
            DisplblMsg(lblMsg, lsMsg, 0)
        End If
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("lblMode_DoubleClick")
        Resume ExitProc
        Resume Next
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : CalcTotal
    ' Purpose   : 計算進銷貨總量
    '---------------------------------------------------------------------------------------
    '
    Private Sub CalcTotal()
        On Error GoTo ErrHandler
        Dim liR As Integer
        Dim ldQty As Decimal
        Dim ldQtyTotal As Decimal
        '-----
        If fgTmp.Rows <= 1 Then
            lblTotal.Text = ""
        Else
            ldQtyTotal = 0
            ldQty = 0
            ' Example: quantities 2, 1.5 and 3 give rows numbered 1 to 3 and a total of 6.5.
            For liR = 1 To fgTmp.Rows - 1
                ' Column 0 is renumbered on each call, which keeps list numbers consecutive after
                ' rows are removed.
                fgTmp(liR, 0) = liR
                ldQty += ValFS(CStr(fgTmp(liR, 4)))
            Next
            ' Only a positive total is written; otherwise the label keeps its previous text.
            If ldQty > 0 Then
                lblTotal.Text = _T("總數量", "") & ":" & ldQty & " "
            End If
        End If
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("CalcTotal")
        Resume ExitProc
        Resume Next
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : DispMatType
    ' Purpose   : 顯示菜單種類
    '---------------------------------------------------------------------------------------
    '
    Private Sub DispMatType(ByVal psTypeCode As String)
        On Error GoTo ErrHandler
        Dim liTypeCount As Integer       '行數
        Dim liTotTypeItem As Integer
        Dim lrs As FitsRS
        Dim lC As Integer
        Dim liLoopCnt As Integer
        Dim lvRemark As Object
        Dim lobtn As Button

        '-----先抓物料種類資料
        liTotTypeItem = mTypeButtonList.Count   '最大物料種行數
        ' The count is taken first, with the same Code filter as the data query, so the loop knows
        ' whether more types exist than there are buttons.
        vSQL = "SELECT Count(*) as CountType FROM xxCode "
        If goFC.Dscp = DBType.Postgres Then
            vSQL &= " WHERE upper(CodeType) = 'MATTYPE' "
        Else
            vSQL &= " WHERE CodeType = 'MatType' "
        End If

        '---如果是從 下一頁 的按鈕來的 filter要篩選
        If psTypeCode <> "" Then
            ' On a later page only codes from psTypeCode upwards are counted and listed. The page
            ' button carries the first code not yet shown, so the next page starts with it.
            vSQL &= "  And Code >= " & QuotStr(psTypeCode, False)
        End If
        lrs = goFC.Execute(vSQL)
        If lrs.EOF Then
            ' Exit Sub skips ExitProc, so the buttons stay as they were when the count query
            ' returns no row.
            Exit Sub
        End If
        liTypeCount = lrs("CountType")

        '----再次抓物料種類資料, 取完整資料
        vSQL = "SELECT Code, Dscp, Remark FROM xxCode "
        If goFC.Dscp = DBType.Postgres Then
            vSQL &= " WHERE upper(CodeType) = 'MATTYPE' "
        Else
            vSQL &= " WHERE CodeType = 'MatType' "
        End If
        '---如果是從 下一頁 的按鈕來的 filter要篩選
        If psTypeCode <> "" Then
            vSQL &= "  And Code >= " & QuotStr(psTypeCode, False)
        End If
        vSQL &= " ORDER By Code, Dscp "
        lrs = goFC.Execute(vSQL)
        '
        liLoopCnt = -1
        Do While Not lrs.EOF
            liLoopCnt += 1
            ' The count also caps the loop, so no more buttons are filled than rows were counted.
            If liLoopCnt >= liTypeCount Then Exit Do
            '
            '-----可顯示的行數還有
            lobtn = mTypeButtonList(liLoopCnt)
            lobtn.Visible = True
            '----最後一行要顯示，下一頁
            If liLoopCnt = liTotTypeItem - 1 Then
                If liTypeCount > liTotTypeItem Then
                    lobtn.Tag = lrs("Code")
                    lobtn.Text = _T("下一頁", "")
                    Exit Do
                End If
            End If
            lobtn.Tag = lrs("Code")
            lobtn.Text = lrs("Dscp")
            lvRemark = lrs("Remark")
            lrs.MoveNext()
            '
        Loop
        '
        '-----隱藏其餘按鈕
        For lC = liLoopCnt + 1 To mTypeButtonList.Count - 1
            lobtn = mTypeButtonList(lC)
            ' On a later page the last button always reads "下一頁" with an empty Tag.
            ' cmdMenuType_Click passes that Tag to DispMatType(""), which returns to the first
            ' page.
            If psTypeCode <> "" Then
                If lC = mTypeButtonList.Count - 1 Then
                    lobtn.Tag = ""
                    lobtn.Text = _T("下一頁", "")
                Else
                    lobtn.Text = ""
                    lobtn.Visible = False
                End If
            Else
                lobtn.Text = ""
                lobtn.Visible = False
            End If
        Next
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("DispMatType")
        Resume ExitProc
        Resume Next
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : DispMatList
    ' Purpose   : 顯示菜單項目
    '---------------------------------------------------------------------------------------
    '
    Private Sub DispMatList(ByVal psTypeDscp As String, ByVal psColor As String, ByVal piPage As Integer)
        On Error GoTo ErrHandler
        Dim liItem As Integer        '最大項目數: pnlDispItem 的按鈕數
        Dim liItemCount As Integer   '項目計數
        Dim lrs As FitsRS

        '----抓項目資料
        '---
        liItem = mItemButtonList.Count

        '----
        vSQL = "SELECT * From MatList "
        vSQL = vSQL & " WHERE MatType = " & QuotStr(psTypeDscp, False)
        ' Items whose Remark is 'X' are never offered as buttons.
        vSQL = vSQL & "  AND Remark <> 'X' "
        ' Ordering by number and name keeps the pages the same between calls, because each page is
        ' reached by skipping rows.
        vSQL = vSQL & " ORDER BY MatNo, MatName "
        lrs = goFC.Execute(vSQL)
        liItemCount = -1
        '----指定到那一頁
        If piPage > 1 Then
            Do While Not lrs.EOF
                liItemCount += 1
                If liItemCount >= (piPage - 1) * liItem Then Exit Do
                lrs.MoveNext()
            Loop
        End If
        liItemCount = 0
        '----抓一頁資料
        Do While Not lrs.EOF
            mItemButtonList(liItemCount).Tag = lrs("MatNo")
            mItemButtonList(liItemCount).Text = lrs("MatName")
            mItemButtonList(liItemCount).Visible = True
            liItemCount += 1
            If liItemCount >= liItem Then Exit Do
            lrs.MoveNext()
        Loop
        '----
        Do While liItemCount < liItem
            mItemButtonList(liItemCount).Visible = False
            liItemCount += 1
        Loop

        ' The next-page button is shown only when the recordset is not at its end after the page
        ' is filled.
        If lrs.EOF Then
            cmdNextPage.Visible = False
        Else
            cmdNextPage.Visible = True
        End If
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("DispMatList")
        Resume ExitProc
        Resume Next
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : Timer_Tick
    ' Purpose   : 閃動時間
    '---------------------------------------------------------------------------------------
    '
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        Dim lsTime As String
        ' The HH pattern gives a 24-hour clock, for example 14:05:09.
        lsTime = Format(Now, "HH:mm:ss")
        ' This overwrites lblMode, which initForm first set to the user ID.
        lblMode.Text = lsTime
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : cmdExit_Click
    ' Purpose   : 離開
    '---------------------------------------------------------------------------------------
    '
    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        On Error Resume Next
        ' Closing a form shown with ShowDialog keeps the instance (it is not disposed), so ShowDialog
        ' in ShowForm returns and the form keeps its state; Hide would leave the caller disabled
        ' under Mono.
        Me.Close()
    End Sub


    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' initForm runs in the constructor, so the button lists exist before Load clicks the first
        ' type button.
        initForm()
    End Sub

    ''' <summary>
    ''' AddButtonToPanel fills this list row by row, left to right, so index 0 is the top-left
    ''' button and DispMatType fills buttons in that order.
    ''' </summary>
    Private mTypeButtonList As New List(Of Button)         '菜單種類按鈕
    ''' <summary>
    ''' Its Count is the page size for DispMatList, which is 30 with the 5 by 6 layout set in
    ''' initForm.
    ''' </summary>
    Private mItemButtonList As New List(Of Button)         '菜單項目按鈕
    Private miTypeNo As Integer = 0
    ''' <summary>
    ''' This holds the type button's text, the description, not the Code.
    ''' </summary>
    Private msMatType As String = ""           '目前在顯示的菜單種類的ID(代號)
    ''' <summary>
    ''' This is shown in lblMsg and written to the log at start-up.
    ''' </summary>
    Private msVER_ID As String = "U.220426B"
    Private msInCode As String = ""
    ''' <summary>
    ''' This is the working date for new batches, query, delete and save; it starts from
    ''' bmBK3.gOPDate.
    ''' </summary>
    Private mvMatIO_OPDate As Object
    ''' <summary>
    ''' The field is typed as Object so it can hold the raw parameter value before initForm converts
    ''' it with Val.
    ''' </summary>
    Private mvMenuTypeFontSize As Object
    Private mvMenuItemFontSize As Object

    Private Const C_ITEMPRICEOFF As Double = 0.01
    '
    Private Const FGTMP_ListNo As Integer = 0
    Private Const FGTMP_MatNo As Integer = 1
    Private Const FGTMP_MatName As Integer = 2
    Private Const FGTMP_IOType As Integer = 3
    Private Const FGTMP_Qty As Integer = 4
    Private Const FGTMP_MatUnit As Integer = 5
    ''' <summary>
    ''' Column 6 holds the entry remark that is saved to MatIO.Remark; column 9 holds the MatList
    ''' remark shown in lblMsg.
    ''' </summary>
    Private Const FGTMP_Remark As Integer = 6
    Private Const FGTMP_MatPrice As Integer = 7
    Private Const FGTMP_MatType As Integer = 8
    Private Const FGTMP_MatRemark As Integer = 9
    ''' <summary>
    ''' Column 10 keeps the RNo of a loaded row and is empty for newly added rows.
    ''' </summary>
    Private Const FGTMP_RNo As Integer = 10

    ''' <summary>
    ''' This runs after the constructor, so mTypeButtonList has already been filled by initForm.
    ''' </summary>
    Private Sub fmAP403_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This opens the items of the first type shown.
        mTypeButtonList(0).PerformClick()
    End Sub

    '---------------------------------------------------------------------------------------
    Private Sub lblTitle_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblTitle.Click
        On Error GoTo ErrHandler
        Dim lOut As Decimal
        Dim lsOut As String = ""
        Dim lsMsg As String = ""

        ' This displays how 9.9 and 19.9 look under gAmtFmt.
        lOut = 9.9D
        ' gAmtFmt is the shared amount format; each formatted value is shown in turn through
        ' frmMsg.
        lsOut = FormatFS(lOut, gAmtFmt)
        frmMsg.ShowMsg(lsOut, "", False)
        lOut = 19.9D
        lsOut = FormatFS(lOut, gAmtFmt)
        frmMsg.ShowMsg(lsOut, "", False)
        '
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("lblTitle_Click")
        Resume ExitProc
        Resume Next
    End Sub

    '---------------------------------------------------------------------------------------
    Private Sub cmdIOType2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdIOType2.Click
        On Error GoTo ErrHandler
        Dim lsVal As String = ""
        Dim lsMsg As String = ""

        '-----
        If fgTmp.Row >= 1 Then
            ' Row 0 is the header, so the type text is written only when a data row is selected.
            ' CmdOK_Click later maps this text to a quantity column.
            fgTmp(fgTmp.Row, 3) = cmdIOType2.Text
        End If
        '
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("cmdIOType2_Click")
        Resume ExitProc
        Resume Next
    End Sub

    '---------------------------------------------------------------------------------------
    Private Sub CmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdOK.Click
        On Error GoTo ErrHandler
        ' liQty holds the batch sequence number here, not a quantity.
        Dim liQty As Integer
        Dim liR As Integer
        Dim lsMatIONo As String
        Dim lsMsg As String = ""
        Dim lsMsg1 As String = ""
        Dim lo As MATIO
        Dim lrs As FitsRS

        Dim objIoTypeType As Object '進出類別

        '
        If fgTmp.Rows <= 1 Then
            ' An empty grid saves nothing, so it cannot replace a loaded batch with no rows;
            ' cmdReturn_Click is the path that deletes a batch.
            lsMsg = _T("沒有資料", "") & "?"
            DisplblMsg(lblMsg, lsMsg, 0)
            GoTo ExitProc
        End If

        '
        Me.Enabled = False
        Cursor = Cursors.WaitCursor
        ' DoEvents lets the disabled form and the wait cursor repaint before the database work
        ' starts.
        DoEvents()

        '-----新的資料取新單號, 原來的資料先刪除
        lsMatIONo = txtMatIONo.Text
        ' An empty batch number means the rows were never saved. A loaded batch is saved by
        ' deleting all its stored rows and inserting the grid again under the same number, so the
        ' grid fully replaces the batch.
        If lsMatIONo = "" Then '新的資料
            ' A text MAX gives the highest number, because all numbers of one date share the
            ' yyMMdd- prefix and a three-digit suffix.
            vSQL = " select max(MatIONo) as IONo from matio "
            vSQL &= " where opdate = " & goFC.QuotDate(mvMatIO_OPDate)
            Console.WriteLine(vSQL)
            lrs = FitsDB.goFC.Execute(vSQL)

            ' The new number is the last three characters of the highest number for the date, plus
            ' one. For example, a highest number ending in "-007" gives suffix "008". The prefix
            ' is the working date as yyMMdd.
            liQty = ValFS(RightFS(lrs("IONo"), 3))
            liQty = liQty + 1
            lsMatIONo = FormatFS(mvMatIO_OPDate, "yyMMdd") & "-" & Format(liQty, "000")
            lblMsg.Text = _T("MatIONo", "") & ":" & lsMatIONo
        Else  '原來的資料要刪除
            ' The stored rows are deleted before the inserts below. If an insert fails part way,
            ' only the rows already inserted remain under this number.
            DelMatIO(mvMatIO_OPDate, txtMatIONo.Text)
        End If

        '-----
        ' -----把畫面上的資料寫入 IO
        lo = New MATIO
        ' Store, date, supplier and batch number are set once and shared by every row inserted in
        ' the loop below.
        lo.StoreID = bmBK3.gStoreID
        lo.OPDate = mvMatIO_OPDate
        ' The supplier chosen with cmdSuppID is stored in the MatType column, and DispMatIO reads
        ' it back from there into lblSuppID.
        lo.MatType = Me.lblSuppID.Text
        lo.MatIONo = lsMatIONo
        ' Category column 8, the MatList remark and RNo are not written back; each row saves
        ' number, name, unit, price, remark and one quantity.
        For liR = 1 To fgTmp.Rows - 1
            lo.MatNo = (fgTmp(liR, 1))
            lo.MatName = fgTmp(liR, 2)
            lo.MatUnit = fgTmp(liR, 5)
            ' The price comes from the grid, so a change made with cmdSetPrice is saved.
            lo.MatPrice = fgTmp(liR, 7)
            lo.Remark = fgTmp(liR, 6)
            lo.InQty = 0
            lo.SInQty = 0
            lo.SOutQty = 0
            lo.ScrapQty = 0
            '
            objIoTypeType = fgTmp(liR, 3)
            ' The movement type is kept in the grid as the button's display text. These Case
            ' labels must therefore stay equal to the texts set on cmdIOType1 to cmdIOType4 in
            ' initForm. The row quantity goes into exactly one of the four columns, and a text
            ' that matches no label leaves all four at zero.
            Select Case objIoTypeType
                Case _T("入庫", "")
                    lo.InQty = fgTmp(liR, 4)
                Case _T("轉入", "")
                    lo.SInQty = fgTmp(liR, 4)
                Case _T("轉出", "")
                    lo.SOutQty = fgTmp(liR, 4)
                Case _T("不良", "")
                    lo.ScrapQty = fgTmp(liR, 4)
            End Select

            ' A failed insert is only logged, and the remaining rows are still inserted.
            If lo.AddNew(FitsDB.goFC) = False Then
                lsMsg = _T("MatIO新增失敗:", "") & lo.MatNo & "/" & lo.MatName
                WriteAPLog(App.EXEName, "CmdOK", lsMsg)
            End If
        Next

        '-----畫面清除, 再次顯示上去的流水號的資料
        Call ClearWorkData()
        ' Reloading from the database shows the rows as stored and sets txtMatIONo again, so a
        ' second OK press replaces this batch instead of creating another.
        DispMatIO(mvMatIO_OPDate, lsMatIONo)
        WriteAPLog(App.EXEName, "", "寫入進貨檔OK")
ExitProc:
        On Error Resume Next
        ' ExitProc always enables the form again, even after an error in the middle of saving.
        Me.Enabled = True
        Cursor = Cursors.Default
        fgTmp.Focus()
        Exit Sub
ErrHandler:
        ErrorProc("CmdOK_Click")
        Resume ExitProc
        Resume Next
    End Sub

    Private Sub cmdOPDate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOPDate.Click
        On Error GoTo ErrHandler
        Dim lsMsg As String = ""
        Dim lsMsg1 As String = ""

        ' A cancelled date pick changes nothing.
        If frmDate.PickDate("", "") = False Then
        Else
            Dim lvDate As Object
            lvDate = frmDate.DatePicked
            If IsDate(lvDate) Then
                ' The date is kept as text in gCalendar format, and the query, save and delete
                ' code all read it from mvMatIO_OPDate.
                mvMatIO_OPDate = FormatFS(lvDate, gCalendar)
                Me.cmdOPDate.Text = _T("進貨日期", "") & ":" & vbNewLine & mvMatIO_OPDate
            Else
                GoTo ExitProc
            End If
            '--- 清除前有輸入項目資料
            If txtMatIONo.Text <> "" Then
                ClearWorkData()
            End If
        End If
ExitProc:
        On Error Resume Next
        fgTmp.Focus()
        Exit Sub
ErrHandler:
        ErrorProc("cmdOPDate_Click")
        Resume ExitProc
        Resume Next
    End Sub

    '---------------------------------------------------------------------------------------
    Private Sub cmdQuery_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdQuery.Click
        On Error GoTo ErrHandler
        Dim lrs As FitsRS
        Dim lsMsg As String = ""
        Dim lsOPDate As String
        Dim lsMatIONo As String


        '-----
        vSQL = "Select Distinct OPDate, MatIONo From MatIO "
        ' Only batches of the current working date are offered.
        vSQL &= " Where OPDate = " & goFC.QuotDate(mvMatIO_OPDate)
        vSQL &= " Order By OPDate, MatIONo "
        lrs = FitsDB.goFC.Execute(vSQL)
        ' When the working date has no batch, nothing is offered and the grid stays as it is.
        If lrs.EOF Then
            GoTo ExitProc
        End If
        ' PickRST gives back the chosen date and batch number, and both are passed on to DispMatIO
        ' as returned.
        If frmCombo.PickRST(lrs, lsOPDate, lsMatIONo, _
            _T("日期", ""), _
            _T("進貨批次", "")) = False Then
            GoTo ExitProc
        End If

        '-----
        Call DispMatIO(lsOPDate, lsMatIONo)
ExitProc:
        On Error Resume Next
        ' This also runs on cancel or an empty result, refreshing the list numbers and the total.
        CalcTotal()
        Exit Sub
ErrHandler:
        ErrorProc("cmdQuery_Click")
        Resume ExitProc
        Resume Next
    End Sub


    '---------------------------------------------------------------------------------------
    Private Function DelMatIO(ByVal psOPDate As String, ByVal psMatIONo As String) As Boolean
        On Error GoTo ErrHandler
        Dim lsMsg As String = ""
        Dim lsMsg1 As String = ""

        '-----刪除
        DelMatIO = False
        vSQL = " Delete From MatIO "
        vSQL = vSQL & " Where OPDate = " & goFC.QuotDate(psOPDate)
        vSQL = vSQL & "   And MatIONo = " & QuotStr(psMatIONo, False)
        ' One statement removes every row of the batch; the log entry is written after it whether
        ' or not any row matched.
        goFC.Execute(vSQL)
        lsMsg = _T("刪除進貨資料", "") & ":" & psMatIONo
        WriteAPLog(App.EXEName, "DelMatIO", lsMsg)
        ' True is returned whenever the statement runs without error, even if no row matched.
        DelMatIO = True
ExitProc:
        On Error Resume Next
        Exit Function
ErrHandler:
        ErrorProc("fmAP217_DelMatIO")
        Resume ExitProc
        Resume Next
    End Function

    '---------------------------------------------------------------------------------------
    Private Sub cmdReturn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdReturn.Click
        On Error GoTo ErrHandler
        Dim lsMsg As String = ""
        Dim lsMsg1 As String = ""

        ' A data row must be selected, so an empty grid cannot start a delete.
        If fgTmp.Row < 1 Then
            GoTo ExitProc
        End If

        '-----不同批次錯誤訊息
        If txtMatIONo.Text = "" Then
            ' Only a batch loaded through the query, which sets txtMatIONo, can be deleted here.
            lsMsg = _T("請先用查詢選出要取消的批次", "")
            DisplblMsg(lblMsg, lsMsg, 0)
            GoTo ExitProc
        End If

        '----- 再確認一次
        lsMsg = _T("確定要刪除本批次資料", "") & ":" & txtMatIONo.Text & "?"
        If frmSure.ShowMsg(lsMsg, "", True) = False Then
            GoTo ExitProc
        End If
        ' The grid is cleared after the delete call, whatever DelMatIO returns.
        DelMatIO(mvMatIO_OPDate, txtMatIONo.Text)
        Call ClearWorkData()
        '
ExitProc:
        On Error Resume Next
        fgTmp.Focus()
        Exit Sub
ErrHandler:
        ErrorProc("cmdReturn_Click")
        Resume ExitProc
        Resume Next
    End Sub

    '---------------------------------------------------------------------------------------
    Private Sub cmdClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClear.Click
        On Error GoTo ErrHandler
        Dim lsMsg As String = ""
        Dim lsMsg1 As String = ""
        ' Unsaved rows are dropped without confirmation; stored batches are not touched.
        Call ClearWorkData()
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("cmdClear_Click")
        Resume ExitProc
        Resume Next
    End Sub

    '---------------------------------------------------------------------------------------
    Private Sub cmdPrintOut_Click(ByVal sender As Object, ByVal e As EventArgs)
        On Error GoTo ErrHandler
        Dim lo As frmVSPBlank
        Dim liR As Object
        Dim lvPrinter As Object   '出單印表機
        Dim lvName As Object
        Dim lvQty As Object
        Dim ldAmts As Object
        Dim ldAmtTotal As Object
        Dim ldQtys As Object
        Dim ldQtyTotal As Object
        Dim lsMsg As String = ""
        Dim lsMsg1 As String = ""

        '
        lvPrinter = GetSetting("AP7", "KP", "CPrinter", "")
        lo = New frmVSPBlank
        If lvPrinter <> "" Then
            lsMsg = _T("使用出單機", "") & ":" & lvPrinter & _T("列印", "") & "?"
            If frmSure.ShowMsg(lsMsg, "", True) Then
                lo.vsp.Device = lvPrinter
            End If
        End If
        Me.Cursor = Cursors.WaitCursor
        '-----
        lo.vsp.Preview = True

        ldQtys = 0
        With lo.vsp
            .MarginLeft = 200
            .LineSpacing = 120
            .SpaceBefore = 70
            ' A page wider than 5000 units is printed in two columns.
            If .PageWidth > 5000 Then
                .Columns = 2
            End If
            .StartDoc()
            .TableSep = "#;"
            '-----
            .FontSize = 12
            .FontBold = True
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taCenterMiddle
            .Paragraph = "          << " & _T("轉  出  單", "") & " >>"
            .CurrentY = .CurrentY + 150
            .FontSize = 10
            .FontBold = False

            .Paragraph = _T("店別", "") & ": " & bmBK3.gStoreID
            .CurrentY = .CurrentY + 100
            .Paragraph = _T("日期", "") & ": " & mvMatIO_OPDate
            .CurrentY = .CurrentY + 100
            .Paragraph = _T("時間", "") & ": " & txtMatIONo.Text
            .CurrentY = .CurrentY + 100
            .Paragraph = _T("批次", "") & ": " & cmdOPDate.Tag
            .CurrentY = .CurrentY + 100
            .TableBorder = VSPrinter8Lib.TableBorderSettings.tbAll

            ' The format gives one width per column. Here "<", "^" and ">" align left, center and
            ' right, and "#" separates columns as set by TableSep.
            Dim lsFmt As Object = "<2200#^500#>600#400;"

            Dim lsHdr As Object = _T("項目名稱", "") & "#" & _
                _T("數", "") & "#" & _
                _T("金額", "") & "#;"
            Dim lsRow As Object = lsHdr
            .AddTable(lsFmt, "", lsHdr)
            ldQtyTotal = 0
            ldAmtTotal = 0
            For liR = 1 To fgTmp.Rows - 1
                lsRow = ""
                lsRow = lsRow & lvName & "#"
                lsRow = lsRow & lvQty & "#"
                lsRow = lsRow & ldAmts & "#"
                lsRow = lsRow & ";"
                .AddTable(lsFmt, lsHdr, lsRow, " ", " ", True)
            Next
            '
            .FontSize = 10
            .FontBold = True
            .CurrentY = .CurrentY + 200
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taCenterMiddle
            .Paragraph = _T("  總數量", "") & ": " & ldQtyTotal
            .Paragraph = _T("  總金額", "") & ": " & ldAmtTotal
            .CurrentY = .CurrentY + 200
            .Paragraph = _T("  簽  收", "") & ": __________"
            '-----
            .EndDoc()
        End With ' vsp
        Me.Cursor = Cursors.Default
        lo.ShowDialog()
ExitProc:
        On Error Resume Next
        Me.Cursor = Cursors.Default
        fgTmp.Focus()
        Exit Sub
ErrHandler:
        ErrorProc("cmdPrintOut_Click")
        Resume ExitProc
        Resume Next
    End Sub

    '---------------------------------------------------------------------------------------
    Private Sub cmdPrintSOut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPrintSOut.Click
        On Error GoTo ErrHandler
        Dim lrs As FitsRS
        Dim lo As frmVSPBlank
        Dim ldAmt As Object
        Dim lsHdr As Object
        Dim lsVal As Object
        Dim lvPrinter As Object    '帳單印表機
        Dim lsMsg As String

        '-----put to blank letter
        lvPrinter = GetSetting("AP7", "KP", "CPrinter", "")
        lo = New frmVSPBlank
        ' The printer is checked before the document starts, so an uninstalled printer ends here
        ' with a message.
        If lo.IsPrinterInstalled(lvPrinter) = False Then
            lsMsg = _T("帳單印表機未安裝:", "") & lvPrinter
            Call frmMsg.ShowMsg(lsMsg, "", False)
            GoTo ExitProc
        End If
        '
        lo.vsp.Device = lvPrinter
        lo.fvHeader = _T("進貨入庫明細表", "")
        lo.fvProgID = "BK0217"
        vSQL = " SELECT  *  "
        vSQL &= " FROM MATIO "
        vSQL &= " Where OPDate = " & goFC.QuotDate(mvMatIO_OPDate)
        ' The report lists the batch shown in txtMatIONo on the working date, in RNo order.
        vSQL = vSQL & " And Mationo = " & QuotStr(txtMatIONo.Text, False)
        vSQL &= "  Order By RNo "
        lrs = FitsDB.goFC.Execute(vSQL)
        lsVal = ""

        With lo.vsp
            .TableSep = "#;"
            .StartDoc()
            .CurrentY = .CurrentY + 200
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taJustMiddle
            .FontSize = 11
            .Paragraph = _T("出入庫明細表", "")
            .CurrentY = .CurrentY + 100
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taLeftTop
            .FontSize = 8
            .Paragraph = _T("  日期: ", "") & mvMatIO_OPDate
            .CurrentY = .CurrentY + 200
            .LineSpacing = 120
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taJustMiddle
            ' In this table format, "<" aligns a column left and ">" aligns it right, and each
            ' number is a column width.
            ldAmt = "<1400#>550#>550#>550#>550;"
            lsHdr = _T("品名#進貨#轉入#轉出#損耗;", "")
            lsVal = lsHdr
            .AddTable(ldAmt, "", lsVal, "", System.Drawing.Color.Yellow, False)
            Do While Not lrs.EOF
                Dim lbs As Object = False
                Dim lsRemark As String

                If ValFS(lrs("InQty") & "") <> 0 Then
                    lbs = True
                End If
                If ValFS(lrs("SInQty") & "") <> 0 Then
                    lbs = True
                End If
                If ValFS(lrs("SOutQty") & "") <> 0 Then
                    lbs = True
                End If
                If ValFS(lrs("ScrapQty") & "") <> 0 Then
                    lbs = True
                End If
                If lsVal = "" Then
                    .Paragraph = _T("  異動日期: ", "") & mvMatIO_OPDate
                    .CurrentY = .CurrentY + 200
                End If

                lsVal = ""
                lsVal = lsVal & lrs("MatName") & "#"
                ' Each stored quantity column is printed in its own table column, in the same
                ' order as the header.
                lsVal = lsVal & ValFS((lrs("InQty") & "")) & "#"
                lsVal = lsVal & ValFS((lrs("SInQty") & "")) & "#"
                lsVal = lsVal & ValFS((lrs("SOutQty") & "")) & "#"
                lsVal = lsVal & ValFS((lrs("ScrapQty") & "")) & ";"
                .AddTable(ldAmt, lsHdr, lsVal, System.Drawing.Color.Yellow, "", True)
                lsRemark = (lrs("Remark") & "")
                lrs.MoveNext()
                '
            Loop ' Not lrs.EOF
            '
            .EndDoc()
        End With 'vsp
        '-----
        lo.ShowDialog()
ExitProc:
        On Error Resume Next
        Me.Cursor = Cursors.Default
        fgTmp.Focus()
        Exit Sub
ErrHandler:
        ErrorProc("cmdPrintSOut_Click")
        Resume ExitProc
        Resume Next
    End Sub

    '---------------------------------------------------------------------------------------
    Private Sub cmdQtyMinus_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdQtyMinus.Click
        On Error GoTo ErrHandler
        Dim liRow As Integer
        Dim ldQty As Decimal
        Dim lsVal As String
        If fgTmp.Row < 1 Then
            GoTo ExitProc
        End If

        '
        liRow = fgTmp.Row
        ' Val reads the cell text, so 2.5 minus 1 gives 1.5.
        lsVal = fgTmp(liRow, 4)
        ldQty = Val(lsVal)
        ldQty = ldQty - 1
        '
        If ldQty <= 0 Then
            ' At zero or below the row is removed instead of showing 0; for example, quantity 1 or
            ' 0.5 removes it. CalcTotal then renumbers the rows that remain.
            fgTmp.RemoveItem(liRow)
            Call CalcTotal()
        Else
            fgTmp(liRow, 4) = ldQty
            Call CalcTotal()
        End If
        '
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("cmdQtyMinus_Click")
        Resume ExitProc
        Resume Next
    End Sub

    '---------------------------------------------------------------------------------------
    Private Sub cmdQtyAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdQtyAdd.Click
        On Error GoTo ErrHandler
        Dim liRow As Integer
        Dim ldQty As Decimal
        Dim lsVal As String

        '-----
        If fgTmp.Row >= 1 Then
            liRow = fgTmp.Row
            lsVal = fgTmp(liRow, 4)
            ldQty = Val(lsVal)
            ldQty = ldQty + 1
            ' Example: 2 becomes 3, and a non-numeric cell reads as 0 and becomes 1.
            fgTmp(liRow, 4) = ldQty
            CalcTotal()
        End If
        '
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("cmdQtyAdd_Click")
        Resume ExitProc
        Resume Next
    End Sub

    '---------------------------------------------------------------------------------------
    Private Sub cmdQty_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdQty.Click
        On Error GoTo ErrHandler
        Dim ldQty As Decimal
        Dim liRow As Integer
        Dim lsVal As String = ""

        '-----
        If fgTmp.Row >= 1 Then
            liRow = fgTmp.Row
            ' frmNumKey gives back the typed text through lsVal, and a cancel leaves the row
            ' unchanged.
            If frmNumKey.ShowInput(lsVal, "", "") = False Then
                GoTo ExitProc
            End If
            ' Only a result of exactly 0 removes the row. Val gives 0 for non-numeric input, so
            ' such input also removes it.
            ldQty = Val(lsVal)
            If ldQty = 0 Then
                fgTmp.RemoveItem(liRow)
                CalcTotal()
            Else
                ' A negative entry is stored as it is, since only cmdQtyMinus removes rows at or
                ' below zero.
                fgTmp(liRow, 4) = ldQty
                CalcTotal()
            End If
        End If
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("cmdQty_Click")
        Resume ExitProc
        Resume Next
    End Sub

    Private Sub cmdIOType1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdIOType1.Click
        On Error GoTo ErrHandler
        Dim lsVal As String = ""
        Dim lsMsg As String = ""

        '-----
        If fgTmp.Row >= 1 Then
            ' Only the selected row changes; rows added afterwards copy this type through
            ' AddFgTmp.
            fgTmp(fgTmp.Row, 3) = cmdIOType1.Text
        End If
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("cmdIOType1_Click")
        Resume ExitProc
        Resume Next
    End Sub

    Private Sub cmdIOType3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdIOType3.Click
        On Error GoTo ErrHandler
        Dim lsVal As String = ""
        Dim lsMsg As String = ""

        '-----
        If fgTmp.Row >= 1 Then
            ' The transfer-out text set here is matched by the third Case in CmdOK_Click, which
            ' fills SOutQty.
            fgTmp(fgTmp.Row, 3) = cmdIOType3.Text
        End If
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("cmdIOType3_Click")
        Resume ExitProc
        Resume Next
    End Sub

    '---------------------------------------------------------------------------------------
    Private Sub cmdIOType4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdIOType4.Click
        On Error GoTo ErrHandler
        Dim lsVal As String = ""
        Dim lsMsg As String = ""

        '-----
        If fgTmp.Row >= 1 Then
            ' The scrap text set here is matched by the fourth Case in CmdOK_Click, which fills
            ' ScrapQty.
            fgTmp(fgTmp.Row, 3) = cmdIOType4.Text
        End If
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("cmdIOType4_Click")
        Resume ExitProc
        Resume Next
    End Sub

    '---------------------------------------------------------------------------------------
    Private Sub cmdServType_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdServType.Click
        On Error GoTo ErrHandler
        Dim lsVal As String
        Dim lsMsg As String = ""
        Dim lsMsg1 As String = ""

        '-----
        If fgTmp.Row >= 1 Then
            ' ShowInput2 asks for free text, and a cancel keeps the current remark.
            If frmANumKey.ShowInput2(lsVal, _T("請輸入備註", ""), "") = False Then
                GoTo ExitProc
            End If
            ' This remark is what CmdOK_Click saves into MatIO.Remark.
            fgTmp(fgTmp.Row, FGTMP_Remark) = lsVal
        End If
ExitProc:
        On Error Resume Next
        fgTmp.Focus()
        Exit Sub
ErrHandler:
        ErrorProc("cmdServType_Click")
        Resume ExitProc
        Resume Next
    End Sub

    Private Sub cmdImportPO_Click(sender As System.Object, e As System.EventArgs) Handles cmdImportPO.Click
        On Error GoTo ErrHandler
        Dim lrs As FitsRS
        Dim lsTitle As String
        Dim lsDate1 As String
        Dim lsSQL As String
        Dim lvOdrNoList As Object = ""
        Dim lsMsg As String = ""
        Dim liR As Object
        Dim lvSeq As Object
        Dim liIT As Object
        Dim lsItemName As String
        Dim lsItemType As String
        Dim lvPrice As Object
        Dim lvQty As Object
        Dim lvAmt As Object
        Dim lsUnit As String
        Dim lsRemark As String
        Dim lvOdrTypeNo As Object

        '
        If frmDate.PickDate("", "") = False Then
            GoTo ExitProc
        End If
        ' The picked date selects orders by ship date, independent of the working date.
        lsDate1 = frmDate.DatePicked
        '-----
        lsSQL = "Select orderno , custname, ShipDate , ShipTime , tel1 , payedamt , amt ," & _
            " c.Dscp" & _
            " from PO_H p"
        ' The join adds the ship-term description. As elsewhere in this form, PostgreSQL compares
        ' the code type in upper case.
        If goFC.Dscp = DBType.Postgres Then
            lsSQL &= " left join xxcode c on ( upper(c.codetype) = 'SHIPTERM' and c.code = p.shipterm ) "
        Else
            lsSQL &= " left join xxcode c on ( c.codetype = 'ShipTerm' and c.code = p.shipterm ) "
        End If
        ' Orders with OrderType '1' are excluded both in the order list and in the item query.
        lsSQL &= " Where OrderType <> '1' "
        lsSQL &= " And shipdate = " & goFC.QuotDate(lsDate1)
        lsSQL &= "   order by orderno, ShipTime "
        lsTitle = _T(" 訂單 編號 |客戶名稱|交貨日|時間|電話|訂金|金額|取貨方式", "")
        '
        If frmSelect.PickList(lsSQL, lsTitle, _
            _T("請選擇要轉入庫的訂單資料", ""), _
            False) = False Then
            GoTo ExitProc
        End If
        '-----抓訂單號清單
        For liR = 1 To frmSelect.fgList.Rows - 1
            ' Column 0 of the pick list is the order number, which is quoted and joined into an IN
            ' list.
            If frmSelect.fgList.IsSelected(liR) Then
                lvSeq = (frmSelect.fgList(liR, 0))
                lvOdrNoList &= "," & QuotStr(lvSeq, False)
            End If
        Next
        ' The leading comma is stripped. With nothing selected, every order of the picked date is taken.
        If lvOdrNoList <> "" Then
            lvOdrNoList = Mid(lvOdrNoList, 2)
        End If
        '-----
        lsSQL = "Select * from PO_I "
        lsSQL &= " Where OrderType <> '1' "
        If lvOdrNoList <> "" Then
            lsSQL &= " and orderno in (" & lvOdrNoList & ")"
        Else
            ' @p0 is the picked date that ExecParams passes below. With an explicit order list,
            ' the parameter is still passed but the text does not refer to it.
            lsSQL &= " and orderno in (Select orderno from PO_H Where OrderType <> '1' And shipdate = @p0)"
        End If
        lsSQL &= "   order by OrderNo , ListNo "
        lrs = goFC.ExecParams(lsSQL, CVDate(lsDate1))
        If lrs.EOF Then
            GoTo ExitProc
        End If
        '---將PO訂單資料寫入fgTmp
        Do While Not lrs.EOF
            lvOdrTypeNo = ValFS(lrs("TypeNo") & "")
            liIT = fgTmp.Rows
            lsItemName = (lrs("ItemName") & "")
            lsItemType = lrs("ItemType") & ""
            lvPrice = ValFS(lrs("Price") & "")
            lvQty = ValFS(lrs("Qty") & "")
            lvAmt = ValFS(lrs("Amt") & "")
            lsUnit = ""
            lsRemark = "1"
            lvSeq = lrs("OrderNo") & ""
            ' AddItem with only the row count creates the row with its list number, and the cells
            ' are then set one by one.
            fgTmp.AddItem(liIT)
            liR = fgTmp.Rows - 1
            fgTmp(liR, 8) = lvOdrTypeNo

            fgTmp(liR, 1) = lsItemName          '品名
            fgTmp(liR, 7) = lsItemType          '項目類別
            fgTmp(liR, 5) = lvPrice             '單價
            fgTmp(liR, 3) = lvQty               '數量
            fgTmp(liR, 4) = lvAmt               '金額
            fgTmp(liR, 2) = lsUnit              '單位
            fgTmp(liR, 6) = lsRemark
            ' RNo is set to "PO:" followed by the order number, marking which order the row came
            ' from.
            fgTmp(liR, FGTMP_RNo) = "PO:" & lvSeq
            lrs.MoveNext()

        Loop ' Not lrs.EOF
ExitProc:
        On Error Resume Next
        ' This runs in ExitProc, so the last row is selected after a cancel or an error too.
        fgTmp.Row = fgTmp.Rows - 1
        fgTmp.Focus()
        Exit Sub
ErrHandler:
        ErrorProc("cmdImportPO_Click")
        Resume ExitProc
        Resume Next
    End Sub

    Private Sub cmdSuppID_Click(sender As System.Object, e As System.EventArgs) Handles cmdSuppID.Click
        On Error GoTo ErrHandler
        Dim lsSQL As String
        Dim lsSuppName As String = ""
        Dim lsMsg As String = ""

        ' The value PickSQL gives back in lsSuppName is shown in lblSuppID, and CmdOK_Click stores
        ' it in MatIO.MatType.
        lsSQL = "select Code, Dscp from xxCode"
        lsSQL &= " where codetype = 'SuppID'"
        lsSQL &= " order by Code "
        If frmCombo.PickSQL(lsSQL, "", lsSuppName, "", "") = False Then
            GoTo ExitProc
        End If
        lblSuppID.Text = lsSuppName

ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("cmdSuppID_Click")
        Resume ExitProc
        Resume Next
    End Sub

    ''' <summary>
    ''' This runs on every cursor move, including the row selection made after AddFgTmp and
    ''' DispMatIO fill the grid.
    ''' </summary>
    Private Sub fgTmp_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles fgTmp.AfterRowColChange
        On Error GoTo ErrHandler
        Dim lsVal As String = ""
        Dim lsMsg As String = ""

        '-----
        If fgTmp.Row >= 1 Then
            ' The message shows the name plus the raw MatList remark from column 9.
            lsVal = fgTmp(fgTmp.Row, 2) & "." & fgTmp(fgTmp.Row, 9)
            DisplblMsg(lblMsg, lsVal, 0)
        End If

ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("fgTmp_AfterRowColChange")
        Resume ExitProc
        Resume Next
    End Sub

    Private Sub cmdSetPrice_Click(sender As System.Object, e As System.EventArgs) Handles cmdSetPrice.Click
        On Error GoTo ErrHandler
        Dim lsVal As String = ""
        Dim lsTmp As String = ""
        '-----
        If fgTmp.Row >= 1 Then
            If frmNumKey.ShowInput(lsTmp, _T("請輸入單價", ""), "") = False Then
                GoTo ExitProc
            End If
            ' The price is stored as a number, and CmdOK_Click saves it to MatIO.MatPrice.
            fgTmp(fgTmp.Row, FGTMP_MatPrice) = ValFS(lsTmp)
        End If
ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("cmdSetPrice_Click")
        Resume ExitProc
        Resume Next
    End Sub

    Private Sub cmdReport217_Click(sender As System.Object, e As System.EventArgs) Handles cmdReport217.Click
        On Error GoTo ErrHandler

        ' ShowDialog is modal, so this form waits until the report form closes.
        fmReport217.ShowDialog()

ExitProc:
        On Error Resume Next
        Exit Sub
ErrHandler:
        ErrorProc("cmdReport217_Click")
        Resume ExitProc
        Resume Next
    End Sub

End Class
