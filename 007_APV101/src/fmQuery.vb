' Shows a modal filter dialog that turns filled-in boxes and ticked checkboxes into a SQL WHERE
' clause, counts the matching rows in a table the caller names, and passes the clause and count
' back. SetQuery stores the table name, sets a 2000-row warning limit and blocks on ShowDialog.
' cmdOK_Click builds the clause, runs a count query and, when the user accepts, saves the clause
' and count and closes the form with OK. The form's Tag is the shared signal: SetQuery resets it
' to 0, only cmdOK_Click sets it to the row count, and SetQuery treats 0 as a cancel.
Imports ADODB
Imports System.IO
Imports System.Reflection

Public Class fmQuery
    ''' <summary>
    ''' Table name that cmdOK_Click places after From in the count query.
    ''' </summary>
    Dim mvQueryTable As String
    ''' <summary>
    ''' Row count above which the user must confirm before the clause is accepted; SetQuery sets it
    ''' to 2000.
    ''' </summary>
    Dim mvCheckMax As Integer
    ''' <summary>
    ''' Accepted clause, always starting with " Where  1 = 1 ", copied to the caller's pvWhere.
    ''' </summary>
    Dim mvSQLWhere As String
    Dim mvRecCount As Integer
    ''' <summary>
    ''' Returns False and leaves pvWhere and pvRecCount untouched when the dialog closes without
    ''' acceptance; otherwise fills both and returns True.
    ''' </summary>
    Public Function SetQuery(ByVal pvQueryTable As String, ByRef pvWhere As String, ByRef pvRecCount As Integer) As Object
        On Error GoTo ErrorHandler
        SetQuery = False
        ' Clearing Tag first keeps a count left from an earlier showing from being read as a new
        ' acceptance.
        Tag = 0
        mvQueryTable = pvQueryTable
        mvCheckMax = 2000

        Me.ShowDialog()

        ' Tag is still 0 after Cancel, after closing the window, and when the user declines a
        ' large result.
        If Tag = 0 Then
            Exit Function
        End If

        pvWhere = mvSQLWhere
        pvRecCount = mvRecCount

        SetQuery = True
        Exit Function
ErrorHandler:
        ErrorProc("SetQuery")
        ' After ErrorProc reports the error, execution continues at the statement after the one
        ' that failed.
        Resume Next
    End Function
    Private Sub initForm()
        On Error GoTo ErrorHandler
        '語文代換
        C1SizerLight1.Enabled = False
        Cursor = Cursors.WaitCursor
        DoEvents()
        Dim tp As New ToolTip
        initCaption(Me, False)
        Cursor = Cursors.Default
        DoEvents()
        C1SizerLight1.Enabled = True
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("initForm")
        Resume Next
    End Sub
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Dim sStr As String
        sStr = Format(Now, "HH:mm:ss")

        Exit Sub
    End Sub
    Private Sub cmdViewLog_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        '顯示log
        On Error GoTo ErrorHandler
        Dim sFile As String
        sFile = Application.StartupPath
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("cmdViewLog_Click")
        Resume Next
    End Sub
    Private Sub lblProgID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim sFile As String, m_strName As String
        Dim sDir As FileInfo

        On Error GoTo ErrorHandler
        ' Builds the path to the running assembly's file name inside the startup folder, then
        ' reads that file's creation time.
        Dim sPath As String = Application.StartupPath
        m_strName = Assembly.GetExecutingAssembly().Location
        sFile = Path.GetFileName(m_strName)
        sDir = My.Computer.FileSystem.GetFileInfo(sPath & "\" & sFile)
        Dim sDate As Object = sDir.CreationTime
        Dim tp As New ToolTip
        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("lblProgID_Click")
        Resume Next

    End Sub
    Private Sub cmdExec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub cmdViewLog_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Public Sub New()

        ' 此為設計工具所需的呼叫。
        InitializeComponent()

        ' 在 InitializeComponent() 呼叫之後加入任何初始設定。
        initForm()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' The dialog result hides the form and ends ShowDialog with Tag still 0, which SetQuery reads
        ' as a cancel. (A bare Hide leaves the calling form disabled under Mono.)
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        '清除設定
        On Error GoTo ErrorHandler
        Dim sChkField As String = ""
        Dim sChkOperator As String = ""
        ' ClearForm resets the inputs; Tag is not touched, so the dialog stays open and has not
        ' accepted anything.
        ClearForm(Me)

        On Error Resume Next
        Exit Sub
ErrorHandler:
        ErrorProc("fmQuery_cmdClear_Click")
        Resume Next
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        On Error GoTo ErrorHandler
        Dim sMsg As String = ""
        Dim sWhere As String = ""
        Dim rs As FitsRS
        Dim vAgeDate As Object
        Dim vLength As Object
        ' The always-true 1 = 1 lets every filter below start with " And", whichever boxes are
        ' filled. With only CustName set to Lee, the clause becomes " Where  1 = 1  And CustName
        ' Like " followed by QuotStr of "%Lee%".
        sWhere = " Where  1 = 1 "

        ' Trim only decides whether a box counts as filled; equality filters quote the text as
        ' typed, while Like filters trim it before adding the % wildcards.
        If Trim$(txtCustMark.Text) <> "" Then
            sWhere &= " And CustMark = " & QuotStr(txtCustMark.Text, False)
        End If

        If Trim$(txtFileDate.Text) <> "" Then
            sWhere &= " And filedate >= " & goFC.QuotDate(txtFileDate.Text) '建卡資料 建檔日 大於等於
        End If

        If Trim$(txtDept.Text) <> "" Then
            sWhere &= " And Dept Like " & QuotStr("%" & Trim$(txtDept.Text) & "%", False)
        End If

        ' Month and day bounds test parts of BirthDate separately. Months 3 to 5 with days 1 to 10
        ' match only the 1st to the 10th of March, April and May, in any year.
        If Trim$(txtBirthMonthB.Text) <> "" Then
            sWhere &= " And month(BirthDate) >= " & ValFS(txtBirthMonthB.Text)
        End If

        If Trim$(txtBirthMonthE.Text) <> "" Then
            sWhere &= " And month(BirthDate) <= " & ValFS(txtBirthMonthE.Text)
        End If

        If Trim$(txtBirthDayB.Text) <> "" Then
            sWhere &= " And day(BirthDate) >= " & ValFS(txtBirthDayB.Text)
        End If

        If Trim$(txtBirthDayE.Text) <> "" Then
            sWhere &= " And day(BirthDate) <= " & ValFS(txtBirthDayE.Text)
        End If

        ' The CustNo range compares the quoted text, not numbers.
        If Trim$(txtCustNOB.Text) <> "" Then
            sWhere &= " And CustNo >= " & QuotStr(txtCustNOB.Text, False)
        End If
        If Trim$(txtCustNOE.Text) <> "" Then
            sWhere &= " And CustNo <= " & QuotStr(txtCustNOE.Text, False)
        End If


        If Trim$(txtCustName.Text) <> "" Then
            sWhere &= " And CustName Like " & QuotStr("%" & Trim$(txtCustName.Text) & "%", False)
        End If
        If Trim$(txtCustSName.Text) <> "" Then
            sWhere &= " And CustSName Like " & QuotStr("%" & Trim$(txtCustSName.Text) & "%", False)
        End If
        If Trim$(txtIDNo.Text) <> "" Then
            sWhere &= " And IDNo = " & QuotStr(txtIDNo.Text, False)
        End If
        If Trim$(txtCustSex.Text) <> "" Then
            sWhere &= " And CustSex = " & QuotStr(txtCustSex.Text, False)
        End If

        If Trim$(txtTEL1.Text) <> "" Then
            sWhere &= " And TEL1 Like " & QuotStr("%" & Trim$(txtTEL1.Text) & "%", False)
        End If

        If Trim$(txtTEL2.Text) <> "" Then
            sWhere &= " And TEL2 Like " & QuotStr("%" & Trim$(txtTEL2.Text) & "%", False)
        End If

        If Trim$(txtMobile.Text) <> "" Then
            sWhere &= " And Mobile Like " & QuotStr("%" & Trim$(txtMobile.Text) & "%", False)
        End If

        If Trim$(txtEMail.Text) <> "" Then
            ' Builds a starts-with match: typing abc gives Left(EMAIL,3 ) compared with the quoted
            ' text. FAX below works the same way.
            vLength = Len(Trim$(txtEMail.Text))
            sWhere &= " And Left(EMAIL," & vLength & " ) = " & QuotStr(txtEMail.Text, False)
        End If

        If Trim$(txtFax.Text) <> "" Then
            vLength = Len(Trim$(txtFax.Text))
            sWhere &= " And Left(FAX," & vLength & " ) = " & QuotStr(txtFax.Text, False)
        End If


        If Trim$(txtBillAddr1.Text) <> "" Then
            sWhere &= " And BillAddr1 Like " & QuotStr("%" & Trim$(txtBillAddr1.Text) & "%", False)
        End If
        If Trim$(txtBillAddr2.Text) <> "" Then
            sWhere &= " And BillAddr2 Like " & QuotStr("%" & Trim$(txtBillAddr2.Text) & "%", False)
        End If

        If Trim$(txtFmComID.Text) <> "" Then
            sWhere &= " And FmComID = " & QuotStr(txtFmComID.Text, False)
        End If

        If Trim$(txtRemark2.Text) <> "" Then
            sWhere &= " And Remark2 Like " & QuotStr("%" & Trim$(txtRemark2.Text) & "%", False)
        End If
        If Trim$(txtRemark1.Text) <> "" Then
            sWhere &= " And Remark1 Like " & QuotStr("%" & Trim$(txtRemark1.Text) & "%", False)
        End If
        If Trim$(txtRemark.Text) <> "" Then
            sWhere &= " And Remark Like " & QuotStr("%" & Trim$(txtRemark.Text) & "%", False)
        End If


        ' Checks against the operating date gOPDate rather than a typed date. It can be combined
        ' with the GoodThru range further down, and both conditions apply.
        If chkGoodThru.Checked = True Then
            sWhere &= " And GoodThru >= " & goFC.QuotDate(gOPDate) '大於等於系統日期
        End If

        If chkHaveEMail.Checked = True Then
            sWhere &= " And len(EMAIL) > 0   "
        End If

        If chkHaveMobile.Checked = True Then
            sWhere &= " And len(Mobile) > 0   "
        End If

        If chkHaveFAX.Checked = True Then
            sWhere &= " And len(FAX) > 0   "
        End If

        If chkHaveTEL1.Checked = True Then
            sWhere &= " And len(TEL1) > 0   "
        End If

        If chkHaveTEL2.Checked = True Then
            sWhere &= " And len(TEL2) > 0   "
        End If

        If chkHaveBillAddr.Checked = True Then
            ' Either address line being non-empty is enough.
            sWhere &= " And ( len(billaddr1) > 0 or len(billaddr2) > 0 )  "
        End If


        If Trim$(txtAgeB.Text) <> "" Then
            ' txtAgeB is the upper age box (right of txtAgeE on screen) and sets the earliest birth date,
            ' txtAgeE the latest. With ages 20 to 30, birth dates fall between 30 and 20 years before now.
            vAgeDate = DateAdd("yyyy", ValFS(txtAgeB.Text) * -1, System.DateTime.Now)
            sWhere &= " And BirthDate >= " & QuotStr(vAgeDate, False)
        End If

        If Trim$(txtAgeE.Text) <> "" Then
            ' For age 20, the date is exactly 20 years before now. Later birth dates mean younger
            ' people, so this is the upper bound on BirthDate.
            vAgeDate = DateAdd("yyyy", ValFS(txtAgeE.Text) * -1, System.DateTime.Now)
            sWhere &= " And BirthDate <= " & QuotStr(vAgeDate, False)
        End If

        ' Only a lower bound; there is no upper box for the bonus amount.
        If Trim$(txtTBonusAmt.Text) <> "" Then
            sWhere &= " And TBonusAmt >= " & ValFS(txtTBonusAmt.Text)
        End If


        If Trim$(txtTPointB.Text) <> "" Then
            sWhere &= " And TPoint >= " & ValFS(txtTPointB.Text)
        End If


        If Trim$(txtTPointE.Text) <> "" Then
            sWhere &= " And TPoint <= " & ValFS(txtTPointE.Text)
        End If

        If Trim$(txtPointValidDateB.Text) <> "" Then
            ' Each B/E date pair adds inclusive >= and <= bounds, and either bound can be given
            ' alone.
            sWhere &= " And PointValidDate >= " & goFC.QuotDate(txtPointValidDateB.Text)
        End If


        If Trim$(txtPointValidDateE.Text) <> "" Then
            sWhere &= " And PointValidDate <= " & goFC.QuotDate(txtPointValidDateE.Text)
        End If

        If Trim$(txtGoodThruB.Text) <> "" Then
            sWhere &= " And GoodThru >= " & goFC.QuotDate(txtGoodThruB.Text)
        End If


        If Trim$(txtGoodThruE.Text) <> "" Then
            sWhere &= " And GoodThru <= " & goFC.QuotDate(txtGoodThruE.Text)
        End If

        If Trim$(txtIsuDateB.Text) <> "" Then
            sWhere &= " And IsuDate >= " & goFC.QuotDate(txtIsuDateB.Text)
        End If


        If Trim$(txtIsuDateE.Text) <> "" Then
            sWhere &= " And IsuDate <= " & goFC.QuotDate(txtIsuDateE.Text)
        End If

        If Trim$(txtFirstDateB.Text) <> "" Then
            sWhere &= " And FirstDate >= " & goFC.QuotDate(txtFirstDateB.Text)
        End If


        If Trim$(txtFirstDateE.Text) <> "" Then
            sWhere &= " And FirstDate <= " & goFC.QuotDate(txtFirstDateE.Text)
        End If

        '檢查資料是否有超過最多筆數
        vSQL = "Select count(*) as countrec "
        ' The count uses the same WHERE clause the caller receives, so mvRecCount matches what the
        ' caller will fetch.
        vSQL &= "From " & mvQueryTable
        vSQL = vSQL & sWhere

        rs = goFC.Execute(vSQL, 0)

        ' Appending "" turns a null count into an empty string before ValFS converts it.
        mvRecCount = ValFS(rs("countrec") & "")
        ' With no match, only a message is shown; Tag stays 0 and the dialog remains open for new
        ' filters.
        If mvRecCount < 1 Then
            MsgBox(_T("找不到資料", ""))
        Else
            If mvRecCount > mvCheckMax Then
                sMsg = _T("資料筆數大於", "") & mvCheckMax & vbCrLf
                sMsg = sMsg & _T("是否要瀏覽?", "")
                ' DefaultButton2 makes No the default answer. Choosing No exits before anything is
                ' saved, so the dialog stays open.
                If MsgBox(sMsg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If

            ' The clause and Tag must be set before DialogResult ends ShowDialog, because SetQuery
            ' reads them as soon as the dialog returns.
            mvSQLWhere = sWhere

            Me.Tag = mvRecCount

            Me.DialogResult = DialogResult.OK
        End If

        ' Reached after the not-found message and after acceptance, so the cursor is restored
        ' either way.
        Me.Enabled = True
        Me.Cursor = Cursors.Default
        Exit Sub
ErrorHandler:
        ' The tag names this handler in ErrorProc's report; Resume Next then carries on with the
        ' rest of the clause building.
        ErrorProc("cmdOK_Click")
        Resume Next
    End Sub

End Class
