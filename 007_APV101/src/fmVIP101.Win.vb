' Customer membership form. The constructor builds the screen through initForm, which sets up the
' status labels, the point, card-log and check grids and the base customer query, then resets the
' form and hides buttons the user has no right to. mvFormMode holds the current mode, such as
' "INITMODE" or "ADDNEWMODE", and EnableEdit reads it to pick which field takes focus. ExecQuery
' adds the condition from fmQuery to mvQuerySQL, loads fgList and, when rows come back, switches
' to browse mode. Errors go to ErrorProc, and Resume Next continues with the statement after the
' one that failed.
Partial Public Class fmVIP101
    Inherits System.Windows.Forms.Form

    Private msVER_ID As String = "U.220929"

    Private mvFormMode As Object 'EditMode,QueryMode..
    Private mvQuerySQL As Object

    Private Sub initForm()

        ' Err_ ends with Resume Next, so a failing step is logged and the rest of the setup still
        ' runs, possibly on a partly built form.
        On Error GoTo Err_

        ' Resizing is off and a wait cursor shows while the grids are built. DoEvents lets the
        ' cursor repaint first, and both are restored near the end.
        Me.C1SizerLight1.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        DoEvents()

        Dim oToolTip As New ToolTip
        oToolTip.SetToolTip(Me.lblProgID, App.UpdateDate)
        Me.Text = ""
        initCaption(Me, False)
        Me.lblDate.Text = Format(DateTime.Now, gCalendar)
        Me.lblMode.Text = gUserID   '顯示使用者代號
        Me.lblMsg.Text = Me.msVER_ID
        WriteLog(System.String.Concat(Me.lblProgID.Text, ": ", Me.msVER_ID))

        Timer1.Interval = 1000
        ' The timer stays off here. While it is enabled, its Tick replaces the user ID in lblMode
        ' with the clock time every second.
        Timer1.Enabled = False
        '----變數初始
        mVIPPoint = New FitsGrid(Me.fgVIPPoint)
        mVCardLog = New FitsGrid(fgVCardLog)
        mVIPCheck = New FitsGrid(fgVIPCheck)

        '檔案默認條件
        mvQuerySQL = " SELECT RNo, CustNO, CustName, CustSName, "
        ' This is the base column list with no condition. ExecQuery appends its WHERE text right
        ' after "From CUST", so that text must start with its own space.
        mvQuerySQL = mvQuerySQL & "  CustSex, IDNo, BirthDate, Tel1,"
        mvQuerySQL = mvQuerySQL & "   Tel2, Mobile, Fax, IsuDate,"
        mvQuerySQL = mvQuerySQL & "   FirstDate, GoodThru, LastDate, TotalAmt,"
        mvQuerySQL = mvQuerySQL & "   Point, TPoint, PointValidDate, BonusAmt,"
        mvQuerySQL = mvQuerySQL & "   TBonusAmt, BonusAmtValidDate, CreditAmt, RecvAmt,"
        mvQuerySQL = mvQuerySQL & "   PreAmt, Zip, BillAddr1, BillAddr2,"
        mvQuerySQL = mvQuerySQL & "   BNo, Contact, Dept, Title,"
        mvQuerySQL = mvQuerySQL & "   Principal, OldCustNO, ReIsuDate, BankID,"
        mvQuerySQL = mvQuerySQL & "   BankName, PayDate, DiscRate, CSales,"
        mvQuerySQL = mvQuerySQL & "   Payee, PayType, PayTermCode, InvType,"
        mvQuerySQL = mvQuerySQL & "   PayAddr1, PayAddr2, InvAddr1, InvAddr2,"
        mvQuerySQL = mvQuerySQL & "   EMail, WWW, FmComID, CustMark,"
        mvQuerySQL = mvQuerySQL & "   Remark1, Remark2, Remark, UserID,"
        mvQuerySQL = mvQuerySQL & "   UpdUserID , FileDate, UpdDate"

        mvQuerySQL = mvQuerySQL & "  From CUST"

        ' There is one header per selected column, 59 on each side in the same order. A column
        ' added to the query needs a header at the same position.
        FGSetHeader(fgList, _T("序號|客戶編號|客戶名稱|客戶簡稱|性別|身份證號|生日|電話|電話|手機號碼|傳真|發卡日期|首次來往日期|有效期限|最近消費日期|累計消費額|本次點數|累積點數|點數有效日期|本次禮金|累積禮金|禮金有效日期|授信額度|應收帳款|預收款|郵遞區號|帳單地址1-縣市鎮|帳單地址2-門牌|統一編號|聯絡人|聯絡單位|職稱|負責人|舊客戶編號|補卡日期|銀行帳號|往來銀行|收款日期|打折額|業務員|收款員|付款方式|付款條件|發票聯式|收款地址1-縣市鎮|收款地址2-門牌|發票地址1-縣市鎮|發票地址2-門牌|EMail信箱|網址|店別來源|注意事項|其它備註1|其它備註2|備註說明2|建檔人員|最後修改人員|建檔日期|修改日期"))

        FGSetHeader(fgCheck, _T("日期|店別|結帳金額|單號|付款別|備註|"))
        FGSetHeader(fgOrderI, _T("桌名|單品項目|數量|金額|口味|點單員"))
        Me.lblCheckTotal.Text = ""

        With mVIPPoint
            Dim i As Integer
            .Cols = 8
            .FormatString = _T("RNO|客戶編號|客戶名稱|交易別|交易日|交易點數|備註說明")
            .ColHidden(0) = True

            ' Every column is first set left-aligned. Then the trade-date column (4) is centred
            ' and the points column (5) is right-aligned, and column 0 (RNO) stays hidden.
            For i = 0 To .Cols - 1
                .FixedColAlign(i) = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                .ColAlign(i) = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            Next
            .ColAlign(4) = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter '置中
            .ColAlign(5) = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter '靠右
            .Rows = 1
            .AutoSize(0, .Cols - 1)
        End With

        ' Clears and locks pag1, cuts fgList down to its header row and leaves only Add New and
        ' Query enabled.
        SetInitMode()

        With mVCardLog
            Dim i As Integer
            .Cols = 8
            .FormatString = _T("RNO|交易日|店別|類別|交易金額|備註說明|參考單號|交易點數")
            .ColHidden(0) = True

            For i = 0 To .Cols - 1
                .FixedColAlign(i) = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                .ColAlign(i) = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            Next
            .ColAlign(1) = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter '置中
            .ColAlign(4) = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter '靠右
            .Rows = 1
            .AutoSize(0, .Cols - 1)
        End With

        With mVIPCheck
            Dim i As Integer
            .Cols = 5
            .FormatString = _T("交易日|帳單號|帳單金額|結帳金額|點數")
            For i = 0 To .Cols - 1
                .FixedColAlign(i) = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                ' Of the five columns, indexes 2 to 4 (amounts and points) align right and indexes
                ' 0 to 1 (date, bill number) align left.
                If i > 1 Then
                    .ColAlign(i) = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter        '靠右
                Else
                    .ColAlign(i) = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter        '靠左
                End If
            Next

            .AutoSize(0, .Cols - 1)
        End With

        Me.TabPage.SelectedIndex = 0
        Me.TabPage.TabPages(3).TabVisible = False
        Me.tabItem.TabPages(0).TabVisible = False

        ' This runs after SetInitMode. That call enables or disables buttons, while this one hides
        ' Add New, Delete and Update outright.
        setProgRight()
        Me.Cursor = Cursors.Default
        DoEvents()
        Me.C1SizerLight1.Enabled = True
        lblMsg.Text = Me.msVER_ID

Exit_:
        On Error Resume Next
        Exit Sub
Err_:
        ErrorProc("initForm")
        Resume Next
    End Sub
    Private Sub setProgRight()

        On Error GoTo Err_

        ' Any flag value other than exactly "Y", empty included, hides the button.
        If gAFlag <> "Y" Then
            Me.cmdAddnew.Visible = False
        End If

        If gDFlag <> "Y" Then
            Me.cmdDelete.Visible = False
        End If

        If gUFlag <> "Y" Then
            Me.cmdUpdate.Visible = False
        End If

Exit_:
        On Error Resume Next
        Exit Sub
Err_:
        ErrorProc("setProgRight")
        Resume Next
    End Sub

    '****************************************************************
    Private Sub lblDate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDate.DoubleClick
        On Error GoTo Err_

        ' Double-clicking the date label opens the log file, or shows its path in lblMsg when the
        ' file is not there.
        Dim sMsg As String = "", vFile As String = ""
        '*顯示次程式的LOG檔

        If FileExists(gLOGFile) Then
            OpenTxtFile(gLOGFile)
        Else
            sMsg = System.String.Concat(_T("沒找到檔案:"), gLOGFile)
            DisplblMsg(Me.lblMsg, sMsg, 0)
        End If
Exit_:
        On Error Resume Next
        Exit Sub
Err_:
        ErrorProc("lblDate_DoubleClick")
        Resume Next
    End Sub
    Private Sub lblMode_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMode.DoubleClick

        On Error GoTo Err_

        '*顯示次程式的ERR檔
        Dim sMsg As String = "", vFile As String = ""
        ' The error file is opened the same way the date label opens the log.
        If FileExists(gERRFile) Then
            OpenTxtFile(gERRFile)
        Else
            sMsg = System.String.Concat(_T("沒找到檔案:"), gERRFile)
            DisplblMsg(Me.lblMsg, sMsg, 0)
        End If
Exit_:
        On Error Resume Next
        Exit Sub
Err_:
        ErrorProc("lblMode_DoubleClick")
        Resume Next

    End Sub
    Sub SetInitMode()
        On Error GoTo Err_

        ClearForm(Me.pag1)
        LockForm(Me.pag1)
        Me.fgList.Rows = 1
        Me.mvFormMode = "INITMODE"
        lblMsg.Text = ""
        Me.cmdAddnew.Enabled = True
        Me.cmdQuery.Enabled = True
        Me.cmdUpdate.Enabled = False
        Me.cmdDelete.Enabled = False
        Me.cmdPrint.Enabled = False
        Me.cmdFirst.Enabled = False
        Me.cmdPrevious.Enabled = False
        Me.cmdNext.Enabled = False
        Me.cmdLast.Enabled = False
        Me.cmdExec.Enabled = False
        Me.cmdCancel.Enabled = False
        EnableEdit(False)
Exit_:
        On Error Resume Next
        ' This sits in Exit_, so focus ends on Add New every time the form returns to its initial
        ' mode.
        Me.cmdAddnew.Focus()
        Exit Sub
Err_:
        ErrorProc("SetInitMode")
        Resume Next
    End Sub

    Private Sub EnableEdit(ByVal pbEditMode As Boolean)
        On Error GoTo Err_
        lblMsg.Text = ""
        ' Editing locks the list so the selected row cannot change mid-edit. Add mode offers
        ' cmdAutoNo and focuses the customer number, while an update keeps the number fixed and
        ' focuses the name.
        If pbEditMode Then             '設定可輸入內容之欄位
            Me.fgList.Enabled = False          '不可為新增或修改

            If Me.mvFormMode = "ADDNEWMODE" Then
                Me.cmdAutoNo.Enabled = True
                Me.txtCustNO.Focus()
            Else
                Me.cmdAutoNo.Enabled = False
                Me.txtCustName.Focus()
            End If
        Else                               '設定不可輸入內容之欄位
            Me.fgList.Enabled = True                                             '可瀏覽
            Me.cmdAutoNo.Enabled = False
        End If

Exit_:
        On Error Resume Next
        Exit Sub
Err_:
        ErrorProc("EnableEdit")
        Resume Next

    End Sub

    ''' <summary>
    ''' End stops the whole application at once, not just this form.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        End
    End Sub

    Private Sub fmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    '顯示時間用
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim S As String = ""
        S = Format(Now, "HH:mm:ss")
        Me.lblMode.Text = S

    End Sub
    Public Sub New()

        ' 此為設計工具所需的呼叫。
        InitializeComponent()

        ' 在 InitializeComponent() 呼叫之後加入任何初始設定
        initForm()


    End Sub


    Private Function ExecQuery() As Object

        On Error GoTo Err_
        lblMsg.Text = ""
        ' The result stays False unless the query returns at least one data row.
        ExecQuery = False
        Dim sWhere As String = "", vWC As Integer = 0
        ' When SetQuery returns False the query is dropped and fgList is left as it was.
        If fmQuery.SetQuery("CUST", sWhere, vWC) = False Then Exit Function
        vSQL = mvQuerySQL          '資料SQL
        vSQL = vSQL & sWhere       '條件式
        vSQL = vSQL & " Order By custno "
        FGLoad(fgList, vSQL)
        fgList.AutoSize(0, fgList.Cols - 1)

        ' Row 0 is the header, so two customers give Rows = 3, and row 1 is then selected and
        ' shown by DataDisp. With no rows, the function returns False and the mode is unchanged.
        If Me.fgList.Rows > 1 Then
            fgList.Row = 1
            SetBrowseMode()
            DataDisp()
        Else
            Exit Function
        End If
        ExecQuery = True
        Exit Function
Err_:
        ErrorProc("ExecQuery")
        ' After an error, the function stops here and returns False.
        Exit Function
    End Function
End Class
