' Three button handlers on the stock-count form. Two of them print reports for the period between
' the opening date in txtBBDate and the count date in txtSCDate. One builds a per-material stock
' movement summary from MatRpt rows; the other sums receipts from MATIO. Both check the dates,
' disable the form, and fill a frmPrint preview by adding each row to its printer table and,
' through AddFGLine, to its grid, then show it. The third saves the edited grid through SaveMATRPT
' and records the count date and a log entry; when the count date is before gOPDate, it also
' regenerates that day's DD file and copies it to a backup folder.
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports PrjFunc2
Imports FITSToolKit

Partial Public Class fmAP215
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Needs a MatRpt row whose BBDate equals the opening date and one whose SCDate equals the
    ''' count date. Otherwise it stops with a message before any preview is created. Each material
    ''' then gets one row of opening, summed movement, counted and order quantities.
    ''' </summary>
    Private Sub cmdPrintRptA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintRptA.Click
        '700 盤點期間進銷存彙總表
        '列印盤點期間之進銷存彙總表.
        On Error GoTo ErrHand
        Dim vvP As frmPrint, rs As FitsRS, rs2 As FitsRS
        Dim vMsg As String = "", vTitleBord As String = ""
        Dim vTitleLine, vTitleAlign
        Dim vBBDate, vSCDate, vLine, vRcd, vMatName
        Dim vBBQty, vRcvQty, vRcvAdjustQty, vRcvScrapQty, vSaleQty, vSCQty, vSOutQty, vSInQty, vSOQty
        Dim vQtyIn, vQtySIn, vQtySOut, vQtyAdjust, vQtySale, vQtyScrap, vQtySO

        vBBDate = txtBBDate.Text : vSCDate = txtSCDate.Text
        If vBBDate = "" Or vSCDate = "" Then
            vMsg = _T("沒有輸入起訖日期")
            frmMsg.ShowMsg(vMsg)
            GoTo ExitSub
        End If
        ' Compares the date text as strings, so the check holds only when both fields use the same
        ' fixed-width date format.
        If vBBDate > vSCDate Then
            vMsg = _T("期初日期不可大於盤點日期")
            frmMsg.ShowMsg(vMsg)
            GoTo ExitSub
        End If
        'Check Date exist
        vSQL = "Select BBDate "
        vSQL = vSQL & " From MatRPT "
        vSQL = vSQL & " Where BBDate = " & goFC.QuotDate(vBBDate)
        rs = goFC.Execute(vSQL)
        If rs.EOF() Then
            vMsg = _T("指定的期初日期並無記錄")
            frmMsg.ShowMsg(vMsg)
            GoTo ExitSub
        End If

        vSQL = "Select SCDate "
        vSQL = vSQL & " From MatRPT "
        vSQL = vSQL & " Where SCDate = " & goFC.QuotDate(vSCDate)
        rs = goFC.Execute(vSQL)
        If rs.EOF() Then
            vMsg = _T("指定的期末日期並無盤點記錄")
            frmMsg.ShowMsg(vMsg)
            GoTo ExitSub
        End If

        vvP = New frmPrint
        vMsg = _T("開始列印，請稍候...")
        DisplblMsg(lblMsg, vMsg)
        ' ExitSub re-enables the form on every path, including errors.
        Me.Enabled = False

        vvP.ResetPage(FGCOL_SCQty)
        ' In every title and record string passed to AddTable, '#' separates columns and ';' ends
        ' a row.
        vvP.vsp.TableSep = "#;"
        vTitleLine = _T("期間進銷存彙總表")
        vvP.fvHeader = vTitleLine
        vvP.AddFGLine(vTitleLine)
        vvP.fvProgID = App.EXEName & "(A)"
        vTitleLine = _T("物料名稱#期初量#入庫#轉入#轉出#損耗#銷售#庫存量#盤盈虧#訂貨;")
        ' One spec per title column, in the same '#' and ';' layout, so both strings must keep ten
        ' entries.
        vTitleAlign = "<2000#>900#>900#>900#>900#>900#>900#>900#>900#>900;"

        With vvP.vsp
            .Orientation = VSPrinter8Lib.OrientationSettings.orPortrait
            .StartDoc()
            .FontSize = 12
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taCenterBottom
            vLine = _T("列印期間:") & txtBBDate.Text & " - " & txtSCDate.Text
            .Paragraph = vLine
            vvP.AddFGLine(vLine)
            .CurrentY = .CurrentY + 200     '跳行
            .FontSize = 9
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taJustBottom
            .AddTable(vTitleAlign, "", vTitleLine, "", Color.Yellow, True)
            vvP.AddFGLine(vTitleLine)
            ' Yields each material that has MatRpt rows inside the period, ordered by MatList type
            ' and number. The left join keeps materials missing from MatList; their type and
            ' number come back null.
            vSQL = "Select  matrpt.MatName , count(*)  from matrpt"
            vSQL = vSQL & " left join matlist on matrpt.matname = matlist.matname"
            vSQL = vSQL & " where BBDate >= " & goFC.QuotDate(vBBDate)
            vSQL = vSQL & "   AND SCDate <= " & goFC.QuotDate(vSCDate)
            vSQL = vSQL & " group by Matlist.mattype , matlist.matno, matrpt.matname "
            vSQL = vSQL & " order by Matlist.mattype , matlist.matno, matrpt.matname "
            rs = goFC.Execute(vSQL)
            Do While Not rs.EOF()
                vMatName = rs("MatName") & ""
                '期初量 BBQty
                vSQL = " Select BBQty From MatRpt "
                vSQL = vSQL & " Where BBDate = " & goFC.QuotDate(vBBDate)
                vSQL = vSQL & "   And MatName = " & QuotStr(vMatName)
                ' With mvShiftMatRpt = "Y", every SCFlag row is kept and sorted ascending, and
                ' only the first row returned is read. Otherwise only rows flagged 'D' or blank
                ' qualify.
                If mvShiftMatRpt = "Y" Then
                    vSQL = vSQL & "   order by scflag  "
                Else
                    vSQL = vSQL & "   AND ( SCFlag = 'D' or SCFlag = '' ) "
                End If
                rs2 = goFC.Execute(vSQL)
                ' A material with no opening row gets 0 rather than an error.
                If rs2.EOF Then vBBQty = 0 Else vBBQty = ValFS(rs2("BBQty") & "")

                '累計 SInQty ,InQty
                vSInQty = 0 : vRcvQty = 0 : vSOutQty = 0
                vRcvScrapQty = 0 : vSaleQty = 0 : vRcvAdjustQty = 0 : vSOQty = 0
                ' Movement columns are summed over every MatRpt row of this material between the
                ' two dates, so a period spanning several counts adds all of them together.
                vSQL = "Select InQty , SInQty , SOutQty , ScrapQty , "
                vSQL = vSQL & " SaleQty , Adjustqty , SOQty From MatRpt "
                vSQL = vSQL & " where BBDate >= " & goFC.QuotDate(vBBDate)
                vSQL = vSQL & "   AND SCDate <= " & goFC.QuotDate(vSCDate)
                vSQL = vSQL & " And MatName = " & QuotStr(vMatName)
                rs2 = goFC.Execute(vSQL)
                Do While Not rs2.EOF()
                    vQtySIn = ValFS(rs2("SInQty") & "")
                    vQtyIn = ValFS(rs2("InQty") & "")
                    vQtySOut = ValFS(rs2("SOutQty") & "")
                    vQtyAdjust = ValFS(rs2("AdjustQty") & "")
                    vQtySale = ValFS(rs2("SaleQty") & "")
                    vQtyScrap = ValFS(rs2("ScrapQty") & "")
                    vQtySO = ValFS(rs2("SOQty") & "")

                    vSInQty = vSInQty + vQtySIn
                    vRcvQty = vRcvQty + vQtyIn
                    vSOutQty = vSOutQty + vQtySOut
                    vRcvScrapQty = vRcvScrapQty + vQtyScrap
                    vSaleQty = vSaleQty + vQtySale
                    vSOQty = vSOQty + vQtySO
                    vRcvAdjustQty = vRcvAdjustQty + vQtyAdjust
                    rs2.MoveNext()
                Loop

                '盤點量 SCQty
                vSQL = " Select SCQty From MatRpt "
                vSQL = vSQL & " Where SCDate = " & goFC.QuotDate(vSCDate)
                vSQL = vSQL & "   And MatName = " & QuotStr(vMatName)
                If mvShiftMatRpt = "Y" Then
                    ' Descending here, against the ascending order used for the opening row, so a
                    ' different SCFlag row is taken first when several exist.
                    vSQL = vSQL & "   order by scflag desc "
                Else
                    vSQL = vSQL & "   AND ( SCFlag = 'D' or SCFlag = '' ) "
                End If
                rs2 = goFC.Execute(vSQL)
                If rs2.EOF Then vSCQty = 0 Else vSCQty = ValFS(rs2("SCQty") & "")

                ' Column order must match the title line. Example: opening 10, received 5, in 0,
                ' out 2, scrap 1, sale 3, counted 9, adjust 0, order 4 gives
                ' "name#10#5#0#2#1#3#9#0#4;".
                vRcd = vMatName & "#"
                vRcd = vRcd & vBBQty & "#"
                vRcd = vRcd & vRcvQty & "#"
                vRcd = vRcd & vSInQty & "#"
                vRcd = vRcd & vSOutQty & "#"
                vRcd = vRcd & vRcvScrapQty & "#"
                vRcd = vRcd & vSaleQty & "#"
                vRcd = vRcd & vSCQty & "#"
                vRcd = vRcd & vRcvAdjustQty & "#"
                vRcd = vRcd & vSOQty & ";"
                .AddTable(vTitleAlign, vTitleLine, vRcd, "", "", True)
                vvP.AddFGLine(vRcd)
                rs.MoveNext()
            Loop

            .EndDoc()
        End With

        vvP.Show()

ExitSub:
        On Error Resume Next
        Me.Enabled = True
        Exit Sub

' Reports through ErrorProc under this handler's name, then resumes at ExitSub so the form is
' re-enabled.
ErrHand:
        ErrorProc("cmdPrintRptA_Click")
        Resume ExitSub
        Resume Next
    End Sub

    ''' <summary>
    ''' Unlike the A report, this reads MATIO directly, needs no MatRpt row on either date, and
    ''' passes the dates as query parameters rather than quoted text.
    ''' </summary>
    Private Sub cmdPrintRptD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintRptD.Click
        '期間進貨彙總表(D)
        '列印期間內各物料之進貨(MATIO)彙總.
        On Error GoTo ErrHand
        Dim vvP As frmPrint, rs As FitsRS
        Dim vMsg As String = ""
        Dim vTitleLine, vTitleAlign
        Dim vBBDate, vSCDate, vLine, vRcd, vMatRemark, vInQty, vSInQty

        vBBDate = txtBBDate.Text : vSCDate = txtSCDate.Text
        If vBBDate = "" Or vSCDate = "" Then
            vMsg = _T("沒有輸入起訖日期")
            frmMsg.ShowMsg(vMsg)
            GoTo ExitSub
        End If
        If vBBDate > vSCDate Then
            vMsg = _T("期初日期不可大於盤點日期")
            frmMsg.ShowMsg(vMsg)
            GoTo ExitSub
        End If

        ' One row per material received in the period, in MatList's order.
        vSQL = "Select MATIO.MatName, Max(MatList.MatUnit) as MatUnit, Max(MatList.Remark) as Remark"
        vSQL = vSQL & " , Sum(MATIO.InQty) as InQty, Sum(MATIO.SInQty) as SInQty"
        vSQL = vSQL & " From MATIO left join MatList on MATIO.MatName = MatList.MatName"
        vSQL = vSQL & " Where MATIO.OPDate >= @p0 And MATIO.OPDate <= @p1"
        vSQL = vSQL & " Group By MatList.MatType, MatList.MatNo, MATIO.MatName"
        vSQL = vSQL & " Order By MatList.MatType, MatList.MatNo, MATIO.MatName"
        ' The dates bind to @p0 and @p1 in that order. An empty result stops before the preview
        ' form is created.
        rs = goFC.ExecParams(vSQL, CVDate(vBBDate), CVDate(vSCDate))
        If rs.EOF Then
            vMsg = _T("無進貨入庫的資料")
            frmMsg.ShowMsg(vMsg)
            GoTo ExitSub
        End If

        vvP = New frmPrint
        vMsg = _T("開始列印，請稍候...")
        DisplblMsg(lblMsg, vMsg)
        Me.Enabled = False

        vvP.ResetPage(FGCOL_SCQty)
        vvP.vsp.TableSep = "#;"
        vTitleLine = _T("期間進貨彙總表")
        vvP.fvHeader = vTitleLine
        vvP.AddFGLine(vTitleLine)
        vvP.fvProgID = App.EXEName & "(D)"
        vTitleLine = _T("物料名稱#單位#進貨#轉入;")
        vTitleAlign = "<2000#^600#>900#>900;"

        With vvP.vsp
            .Orientation = VSPrinter8Lib.OrientationSettings.orPortrait
            .StartDoc()
            .FontSize = 12
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taCenterBottom
            vLine = _T("列印期間:") & txtBBDate.Text & " - " & txtSCDate.Text
            .Paragraph = vLine
            vvP.AddFGLine(vLine)
            .CurrentY = .CurrentY + 200     '跳行
            .FontSize = 9
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taJustBottom
            .AddTable(vTitleAlign, "", vTitleLine, "", Color.Yellow, True)
            vvP.AddFGLine(vTitleLine)
            Do While Not rs.EOF()
                vInQty = ValFS(rs("InQty") & "")
                vSInQty = ValFS(rs("SInQty") & "")
                ' Received in another unit ("*X=12"): converted as the stock calculation does.
                vMatRemark = rs("Remark") & ""
                ' Conversion is applied to the summed totals, not to each MATIO row.
                If LeftFS(vMatRemark, 1) = "*" Then
                    vInQty = ConvMatUnitQty(vInQty, vMatRemark)
                    vSInQty = ConvMatUnitQty(vSInQty, vMatRemark)
                End If
                ' Materials whose converted totals are both zero are left out of the printout.
                If vInQty <> 0 Or vSInQty <> 0 Then
                    vRcd = rs("MatName") & "#" & rs("MatUnit") & "#" & vInQty & "#" & vSInQty & ";"
                    .AddTable(vTitleAlign, vTitleLine, vRcd, "", "", True)
                    vvP.AddFGLine(vRcd)
                End If
                rs.MoveNext()
            Loop
            .EndDoc()
        End With

        vvP.Show()

ExitSub:
        On Error Resume Next
        Me.Enabled = True
        Exit Sub

ErrHand:
        ErrorProc("cmdPrintRptD_Click")
        Resume ExitSub
        Resume Next
    End Sub

    ''' <summary>
    ''' Saves the edited count grid for the period. For a count date earlier than gOPDate, it then
    ''' rebuilds that day's DD file.
    ''' </summary>
    Private Sub cmdAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddNew.Click
        Dim vBakPath
        On Error GoTo ErrHand
        Dim vMsg As String = "", vRcd As String = "", vBBDate As String, vSCDate As String
        '--Save Matrpt--
        vBBDate = txtBBDate.Text : vSCDate = txtSCDate.Text
        ' An empty opening date is allowed. An empty count date sorts before any filled opening
        ' date, so a blank txtSCDate with a filled txtBBDate takes this first branch and shows
        ' this message rather than the next one.
        If (txtSCDate.Text < txtBBDate.Text And txtBBDate.Text <> "") Then
            vMsg = _T("本次庫存結算日期應該比上次結算日大ㄚ?")
            DisplblMsg(lblMsg, vMsg)
            GoTo ExitSub
        ElseIf vSCDate = "" Then
            vMsg = _T("請輸入本次庫存結算日期")
            DisplblMsg(lblMsg, vMsg)
            GoTo ExitSub
        ElseIf fgEdit.Rows <= 1 Then
            vMsg = _T("沒有資料..")
            DisplblMsg(lblMsg, vMsg)
            GoTo ExitSub
        End If

        ' The button is hidden and the form disabled to block a second click while saving;
        ' DoEvents lets the screen repaint first.
        cmdAddNew.Visible = False
        Me.Enabled = False
        DoEvents()

        ' A failed save exits without storing the date or writing the log, and mvUpdateFlag keeps
        ' its value.
        If SaveMATRPT(fgEdit, vBBDate, vSCDate) = False Then
            GoTo ExitSub
        End If

        'Set History
        SetParamValue("SCDate", vSCDate)
        vMsg = _T("盤點日期:") & vSCDate & _T(",類別:") & txtMatType.Text
        WriteAPLog(App.EXEName, _T("庫存盤點寫入"), vMsg)

        cmdAddNew.Visible = False
        ' Only a count date earlier than gOPDate triggers the DD rebuild. A count on gOPDate or
        ' later goes straight to clearing mvUpdateFlag.
        If vSCDate < gOPDate Then
            '產生DD檔
            Dim vDate As Object = CVDate(vSCDate)
            ' The name is DD, the count date as YYYYMMDD, an underscore, gStoreID and .TXT; for
            ' store S01 that is DD<yyyymmdd>_S01.TXT.
            Dim vFile As Object = "DD" & FormatFS(vDate, "YYYYMMDD") & "_" & gStoreID & ".TXT"
            Dim vDDFile As Object = App.Path & "\..\DAT\" & vFile
            ' Under a StoreMenu path, the file goes to FTPDir\Log two levels up when that folder
            ' exists. Otherwise it stays in the DAT folder beside the program folder.
            If InStr(1, App.Path, "StoreMenu", CompareMethod.Text) > 0 Then
                If DirExists(App.Path & "\..\..\FTPDir\Log") Then
                    vDDFile = App.Path & "\..\..\FTPDir\Log\" & vFile
                End If
            End If

            ' Any existing file is deleted first, so DailyTXNbackup starts from no file.
            If FileExists(vDDFile) Then
                Kill(vDDFile)
                DoEvents()
            End If
            If Not DailyTXNbackup(vSCDate, vDDFile) Then
                vMsg = _T("產生日交易資料DD檔失敗: ") & vDDFile
                DisplblMsg(lblMsg, vMsg)
                WriteAPLog(App.EXEName, _T("重轉DD檔"), vMsg)
            Else
                ' The BakPath parameter falls back to a fixed folder when unset. The copy and its
                ' message are skipped without notice if that folder does not exist.
                If Not GetParamValue("BakPath", vBakPath) Then vBakPath = "C:\BK35_SD"
                If DirExists(vBakPath) Then
                    FileCopy(vDDFile, vBakPath & "\DD" & FormatFS(vDate, "YYYYMMDD") & "_" & gStoreID & ".TXT")
                    vMsg = _T("產生DD檔: ") & vDDFile
                    DisplblMsg(lblMsg, vMsg)
                    WriteAPLog(App.EXEName, _T("重轉DD檔"), vMsg)
                End If
            End If

            ' This completion message is shown and logged even after a failed generation, so it
            ' replaces the failure text on lblMsg.
            vMsg = _T("重轉DD檔完成: ") & vSCDate
            DisplblMsg(lblMsg, vMsg)
            WriteAPLog(App.EXEName, _T("重轉DD檔"), vMsg)
        End If
        ' Reached only after a successful save; an error or early exit leaves it unchanged.
        mvUpdateFlag = False

ExitSub:
        ' Resume Next here keeps a failing restore step from re-entering ErrHand, so the button
        ' and form always come back.
        On Error Resume Next
        cmdAddNew.Visible = True
        Me.Enabled = True
        DoEvents()
        Exit Sub

ErrHand:
        ErrorProc("cmdAddNew_Click")
        Resume ExitSub
        Resume Next
    End Sub

End Class
