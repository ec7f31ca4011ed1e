' Builds a period inventory summary report and loads stock-count records from MatRPT into an
' editable grid. The print handler checks that the start and count dates exist in MatRPT and that
' the printer is installed. It then writes one table row per material, showing opening quantity,
' summed inflow and outflow, and closing count. The update handler lets the user pick a recent
' date pair, writes it into txtBBDate and txtSCDate, and calls LoadMATRPT to fill fgEdit. The
' print handler later reads those same text boxes. Both handlers build every query in the shared
' vSQL string, so each query overwrites the previous one.
Option Strict Off
Option Explicit On
Partial Public Class fmAP215
	Inherits System.Windows.Forms.Form

    Private Sub cmdPrintRptA_T88_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintRptA_T88.Click
        On Error GoTo ErrHand
        Dim yFrmVSPrinter As frmVSPBlank
        Dim yRs As FitsRS, zRs As FitsRS
        Dim tMsg As String = ""

        Dim tB As String = ""
        tMsg = ""
        fgCheckDate.Rows = 0

        Dim vBBQty, vSCQty
        Dim vMatName
        Dim vInQty, vInSQty, vSOutQty, vScrapQty, vSaleQty, vSOQty, vAdjustQty
        Dim xInQty, xInSQty, xSOutQty, xScrapQty, xSaleQty, xSOQty, xAdjustQty
        Dim vBBDate, vSCDate


        vBBDate = Me.txtBBDate.Text
        vSCDate = Me.txtSCDate.Text

        ' Both dates are required. Every exit, including the error path, goes through EndProc,
        ' which re-enables the form.
        If vBBDate = "" Or vSCDate = "" Then
            tMsg = _T("沒有輸入起訖日期")
            frmMsg.ShowMsg(tMsg)
            GoTo EndProc
        End If
        If vBBDate > vSCDate Then
            tMsg = _T("期初日期不可大於盤點日期")
            frmMsg.ShowMsg(tMsg)
            GoTo EndProc
        End If

        ' 先檢察起始盤點日期是否存在
        vSQL = "Select BBDate "
        vSQL += " From MatRPT "
        vSQL = vSQL & " Where BBDate = " & goFC.QuotDate(vBBDate)
        yRs = goFC.Execute(vSQL)
        If yRs.EOF = True Then
            tMsg = _T("指定的期初日期並無記錄")
            frmMsg.ShowMsg(tMsg)
            GoTo EndProc
        End If
        vSQL = "Select SCDate "
        vSQL += " From MatRPT "
        vSQL = vSQL & " Where SCDate = " & goFC.QuotDate(vSCDate)
        yRs = goFC.Execute(vSQL)
        If yRs.EOF = True Then
            tMsg = _T("指定的期末日期並無盤點記錄")
            frmMsg.ShowMsg(tMsg)
            GoTo EndProc
        End If

        ' 設定印表機
        Dim tPrtName As String

        ' The printer name comes from the saved application setting. If it is blank or not
        ' installed, the handler stops before the form is disabled.
        tPrtName = GetSetting("AP7", "KP", "CPrinter", "")
        yFrmVSPrinter = New frmVSPBlank()
        If yFrmVSPrinter.IsPrinterInstalled(tPrtName) = False Then
            tMsg = _T("帳單印表機未安裝:") & tPrtName
            frmMsg.ShowMsg(tMsg)
            GoTo EndProc
        End If

        tMsg = _T("開始列印，請稍候...")
        Call DisplblMsg(lblMsg, tMsg)
        ' The form stays disabled while the document is built, and EndProc restores it on every
        ' path.
        Me.Enabled = False

        yFrmVSPrinter.vsp.Device = tPrtName
        yFrmVSPrinter.fvHeader = _T("期間進銷存彙總表")
        yFrmVSPrinter.fvProgID = "BK0215A_T88"
        yFrmVSPrinter.ResetPage(5, "")

        With yFrmVSPrinter.vsp
            Dim tTLCols As String
            Dim tTLTitle As String

            Dim tTmp As String, tLine As String


            .StartDoc()
            .TableSep = "|;"
            .CurrentY = .CurrentY + 200
            .TextAlign = 7
            .FontSize = 12
            .Paragraph = _T("期間進銷存彙總表")
            .CurrentY = .CurrentY + 100
            .TextAlign = 0
            .FontSize = 8
            .TextAlign = 7
            tLine = _T("列印期間:") & Me.txtBBDate.Text & " - " & Me.txtSCDate.Text

            .Paragraph = tLine
            Call yFrmVSPrinter.AddFGLine(tLine)
            .CurrentY = .CurrentY + 200
            .TextAlign = 7

            ' The five column specs line up with the five title fields. The TableSep set above
            ' makes "|" separate cells and ";" end a row.
            tTLCols = "<1100|>600|>600|>600|>850;"
            tTLTitle = _T("物料名稱|期初|入庫|出庫|庫存量;")
            tLine = tTLTitle

            .AddTable(tTLCols, "", tLine, "", Color.Yellow, False)
            Call yFrmVSPrinter.AddFGLine(tTLTitle)

            ' This returns one row per material name that has records inside the range. The left
            ' join to matlist is used only to group and sort by material type and number.
            ' Materials with no matlist entry still appear.
            vSQL = "Select  matrpt.MatName , count(*)  from matrpt"
            vSQL += " left join matlist on matrpt.matname = matlist.matname"
            vSQL = vSQL & " where BBDate >= " & goFC.QuotDate(vBBDate)
            vSQL = vSQL & "   AND SCDate <= " & goFC.QuotDate(vSCDate)
            vSQL += " group by Matlist.mattype , matlist.matno,matrpt.matname"
            vSQL += " order by Matlist.mattype , matlist.matno,matrpt.matname"

            yRs = goFC.Execute(vSQL)
            Do While yRs.EOF = False
                vMatName = yRs("MatName") & ""
                ' The opening quantity comes from a record whose BBDate equals the start date
                ' exactly. In shift mode the rows are ordered by scflag and the first one is used.
                ' Otherwise only SCFlag 'D' or empty is accepted, and no match gives 0.
                vSQL = " Select BBQty From MatRpt "
                vSQL = vSQL & " Where BBDate = " & goFC.QuotDate(vBBDate)
                vSQL = vSQL & "   And MatName = " & QuotStr(vMatName)
                If mvShiftMatRpt = "Y" Then
                    vSQL = vSQL & " order by scflag "
                Else
                    vSQL = vSQL & " AND ( SCFlag = 'D' or SCFlag = '' ) "
                End If
                zRs = goFC.Execute(vSQL)
                If zRs.EOF = True Then
                    vBBQty = 0
                Else
                    vBBQty = ValFS(zRs("BBQty") & "")
                End If

                vInSQty = 0
                vInQty = 0
                vSOutQty = 0
                vScrapQty = 0
                vSaleQty = 0
                vAdjustQty = 0
                vSOQty = 0
                ' Movements are summed over every record whose period lies within the range. For
                ' example, two records with InQty 10 and 5 and SInQty 2 and 0 give an inflow of
                ' 17.
                vSQL = "Select InQty , SInQty , SOutQty , ScrapQty , "
                vSQL += " SaleQty , Adjustqty , SOQty From MatRpt "
                vSQL = vSQL & " where BBDate >= " & goFC.QuotDate(vBBDate)
                vSQL = vSQL & "   AND SCDate <= " & goFC.QuotDate(vSCDate)
                vSQL = vSQL & " And MatName = " & QuotStr(vMatName)
                zRs = goFC.Execute(vSQL)
                Do While zRs.EOF = False
                    xInSQty = ValFS(zRs("SInQty") & "")
                    xInQty = ValFS(zRs("InQty") & "")
                    xSOutQty = ValFS(zRs("SOutQty") & "")
                    xAdjustQty = ValFS(zRs("AdjustQty") & "")
                    xSaleQty = ValFS(zRs("SaleQty") & "")
                    xScrapQty = ValFS(zRs("ScrapQty") & "")
                    xSOQty = ValFS(zRs("SOQty") & "")
                    vInSQty = vInSQty + xInSQty
                    vInQty = vInQty + xInQty
                    vSOutQty = vSOutQty + xSOutQty
                    vScrapQty = vScrapQty + xScrapQty
                    vSaleQty = vSaleQty + xSaleQty
                    vSOQty = vSOQty + xSOQty
                    vAdjustQty = vAdjustQty + xAdjustQty
                    zRs.MoveNext()
                Loop

                ' The closing count comes from the record ending exactly on the count date. Shift
                ' mode takes the highest scflag first, the reverse of the opening query.
                vSQL = " Select SCQty From MatRpt "
                vSQL = vSQL & " Where SCDate = " & goFC.QuotDate(vSCDate)
                vSQL = vSQL & "   And MatName = " & QuotStr(vMatName)
                If mvShiftMatRpt = "Y" Then
                    vSQL = vSQL & " order by scflag desc "
                Else
                    vSQL = vSQL & " AND ( SCFlag = 'D' or SCFlag = '' ) "
                End If
                zRs = goFC.Execute(vSQL)
                If zRs.EOF = True Then
                    vSCQty = 0
                Else
                    vSCQty = ValFS(zRs("SCQty") & "")
                End If

                Dim vInT, vOutT

                ' Inflow is purchase plus SInQty. Outflow is scrap plus sale plus SOutQty.
                vInT = vInQty + vInSQty
                vOutT = vScrapQty + vSaleQty + vSOutQty

                tTmp = vMatName & "|"
                tTmp = tTmp & vBBQty & "|"
                tTmp = tTmp & vInT & "|"
                tTmp = tTmp & vOutT & "|"

                ' A nonzero adjustment is shown in parentheses after the count. For example, a
                ' count of 95 with an adjustment of -3 prints "95(-3);".
                If vAdjustQty <> 0 Then
                    tTmp = tTmp & vSCQty & "(" & vAdjustQty & ");"
                Else
                    tTmp = tTmp & vSCQty & ";"
                End If

                .AddTable(tTLCols, tTLTitle, tTmp, "", "", True)

                yRs.MoveNext()
            Loop
            .EndDoc()


        End With

        ' The preview form opens only after EndDoc has finished the whole document.
        yFrmVSPrinter.Show()


EndProc:
        On Error Resume Next
        Me.Enabled = True
        Exit Sub
' Errors are reported under the handler name and then routed to EndProc for cleanup.
ErrHand:
        ErrorProc("cmdPrintRptA_T88_Click")
        Resume EndProc
        Resume Next
    End Sub

    ''' <summary>
    ''' Offers every distinct BBDate/SCDate pair whose count date falls in the last 60 days, newest
    ''' first, and opens the chosen pair for editing.
    ''' </summary>
    Private Sub cmdUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdate.Click
        On Error GoTo ErrHand
        Dim tB As String = ""
        Dim tQ As String = ""
        Dim tQB As Object ' 期初盤點日期
        Dim tD As Object
        Dim yRs As FitsRS
        ' The cutoff is today minus 60 days, so older count periods are not listed.
        tD = DateAdd(DateInterval.Day, -60, Date.Today)

        vSQL = "SELECT Distinct BBDate, SCDate "
        vSQL += " FROM MATRPT"
        vSQL = vSQL & " WHERE SCDate >= " & goFC.QuotDate(tD)
        vSQL += " Order By SCDate desc "
        yRs = goFC.Execute(vSQL)

        If yRs.EOF Then
            tB = _T("沒有盤點資料")
            frmMsg.ShowMsg(tB)
            GoTo EndProc
        End If

        ' If the picker returns False, the handler exits without touching the text boxes or the
        ' grid.
        If frmCombo.PickRST(yRs, tQB, tQ, _T("期初日期"), _T("盤點日期")) = False Then
            GoTo EndProc
        End If

        ' These text boxes are what the print handler later validates and prints.
        Me.txtBBDate.Text = tQB
        Me.txtSCDate.Text = tQ

        LoadMATRPT(fgEdit, tQB, tQ)

        ' The FileDate column is revealed and the grid becomes editable by keyboard and mouse. The
        ' third tab is shown and selected.
        fgEdit.ColHidden(FGCOL_FileDate) = False
        '  輸入資料可以Edit

        fgEdit.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        TabPage.TabPages(2).TabVisible = True
        TabPage.SelectedIndex = 2

        tB = _T("期初日:") & tQB & "-" & _T("盤點日:") & tQ
        Me.lblQryDate.Text = tB
        ' The delete button is shown and the list button is hidden while a period is open for
        ' editing.
        cmdDelMatRPT.Visible = True
        cmdList.Visible = False
EndProc:
        On Error Resume Next
        Exit Sub

ErrHand:
        ErrorProc("cmdUpdate_Click")
        Resume EndProc
        Resume Next
    End Sub

	''' <summary>
	''' Fills pFG with the records of one exact BBDate/SCDate pair, ordered by material type, number
	''' and RNo. It is optionally filtered by txtMatType.
	''' </summary>
	Private Sub LoadMATRPT(ByVal pFG As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal pvBBDate As String, ByVal pvDate As String)
        On Error GoTo ErrHand
        Dim yRs As FitsRS
        Dim tStr As String, vBBDate, vDate As Object

        vBBDate = pvBBDate
        vDate = pvDate

        '  Ini Form & Field 
        pFG.Rows = 1


        vSQL = "SELECT MatList.MatNo, MATRPT.MatName, MatList.MatUnit, price "
        vSQL += " , BBQty , InQty, SInQty, SOutQty, ScrapQty, SaleQty, SCQty"
        vSQL += " , AdjustQty, MATRPT.Remark, MATRPT.FileDate , BBDate "
        vSQL += " From MATRPT LEFT JOIN MATLIST ON MATRPT.MATNAME = MATLIST.MATNAME "
        vSQL = vSQL & " WHERE SCDate = " & goFC.QuotDate(vDate)

        ' 期初盤點日期
        tStr = goFC.QuotDate(vBBDate)
        ' When QuotDate yields the text NULL, "IS NULL" is used instead, because "= NULL" matches
        ' no row in SQL.
        If tStr = "NULL" Then
            vSQL = vSQL & "   AND BBDate is " & tStr
        Else
            vSQL = vSQL & "   AND BBDate = " & tStr
        End If

        ' MATTYPE comes from the left-joined MATLIST, so a non-blank type filter drops records
        ' that have no MATLIST entry.
        If Trim(Me.txtMatType.Text) <> "" Then
            vSQL = vSQL & " AND MATTYPE = " & QuotStr(Me.txtMatType.Text)
        End If
        vSQL += " Order BY MATLIST.MatType, MATLIST.MatNo, MATRPT.RNo "
        yRs = goFC.Execute(vSQL)

        ' The query is run once only to test for rows. The same SQL text is then handed to FGLoad.
        If yRs.EOF Then
            GoTo EndProc
        End If

        FGLoad(pFG, vSQL)

EndProc:
        On Error Resume Next
        Exit Sub

' Errors are reported under the name fmBK0215_LoadMATRPT, and the grid keeps whatever rows it has
' at that point.
ErrHand:
        ErrorProc("fmBK0215_LoadMATRPT")
        Resume EndProc
        Resume Next
    End Sub
End Class
