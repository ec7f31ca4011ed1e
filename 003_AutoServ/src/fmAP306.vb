Option Compare Text

''' <summary>
''' The month and year reports of the suite's report program AP306, with the members AutoServ calls
''' (GenMEML and GenYR, fmMain.7.vb): each writes its report of a period to gWorkDir\psFileName.
''' </summary>
Public Class fmAP306
    Inherits System.Windows.Forms.Form

    ''' <summary>The daily totals (M_CHECK) of psDateB to psDateE, a line a day.</summary>
    Public Sub GenMonthHtml(ByVal psDateB As String, ByVal psDateE As String, ByVal psFileName As String)
        GenSumHtml(psDateB, psDateE, psFileName, False)
    End Sub

    ''' <summary>The daily totals (M_CHECK) of psDateB to psDateE summed by month, a line a month.</summary>
    Public Sub GenYearHtml(ByVal psDateB As String, ByVal psDateE As String, ByVal psFileName As String)
        GenSumHtml(psDateB, psDateE, psFileName, True)
    End Sub

    ''' <summary>
    ''' The covers, sales and sales per cover of the period's days (or months), with the period's
    ''' total, written through the print form to gWorkDir\psFileName.
    ''' </summary>
    Private Sub GenSumHtml(ByVal psDateB As String, ByVal psDateE As String, ByVal psFileName As String, ByVal pbByMonth As Boolean)
        On Error GoTo ErrHand
        Dim loPForm As New frmVSPBlank
        Dim loRs As FitsRS
        Dim ldDateB As Date = CVDate(psDateB).Date
        Dim ldDateE As Date = CVDate(psDateE).Date
        Dim lsFile As String = gWorkDir & "\" & psFileName
        Dim lsTitle As String = If(pbByMonth, _T("年度營業統計"), _T("月營業統計"))
        Dim lsKeys As New List(Of String)
        Dim lnCust As New Dictionary(Of String, Double)
        Dim lnAmt As New Dictionary(Of String, Double)
        Dim lsKey As String
        Dim lsBody As String = ""

        If FileExists(lsFile) Then IO.File.Delete(lsFile)
        loRs = goFC.ExecParams("SELECT OPDate, CustTotal, CheckAmt FROM M_CHECK WHERE OPDate >= @p0 AND OPDate <= @p1 ORDER BY OPDate", ldDateB, ldDateE)
        Do While Not loRs.EOF
            If pbByMonth Then
                lsKey = FormatFS(loRs("OPDate"), "yyyy/MM")
            Else
                lsKey = FormatFS(loRs("OPDate"), gCalendar) & "(" & CWeekDay(loRs("OPDate")) & ")"
            End If
            If Not lnAmt.ContainsKey(lsKey) Then
                lsKeys.Add(lsKey)
                lnCust(lsKey) = 0
                lnAmt(lsKey) = 0
            End If
            lnCust(lsKey) += ValFS(loRs("CustTotal"))
            lnAmt(lsKey) += ValFS(loRs("CheckAmt"))
            loRs.MoveNext()
        Loop
        lsKeys.Add(_T("合計"))
        lnCust(_T("合計")) = lnCust.Values.Sum()
        lnAmt(_T("合計")) = lnAmt.Values.Sum()
        For Each lsKey In lsKeys
            lsBody &= lsKey & "#" & Format(lnCust(lsKey), gAmtFmt) & "#" & Format(lnAmt(lsKey), gAmtFmt) & "#"
            lsBody &= Format(If(lnCust(lsKey) = 0, 0, lnAmt(lsKey) / lnCust(lsKey)), gAmtFmt) & ";"
        Next

        loPForm.fvHeader = lsTitle
        loPForm.ResetPage(10, "")
        loPForm.vsp.ExportFile = lsFile
        With loPForm.vsp
            .StartDoc()
            .FontSize = 14
            .FontBold = True
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taCenterBottom
            .Paragraph = lsTitle
            .FontSize = 10
            .FontBold = False
            .TextAlign = VSPrinter8Lib.TextAlignSettings.taLeftTop
            .Paragraph = _T("店名: ") & gStoreID
            .Paragraph = _T("期間: ") & FormatFS(ldDateB, gCalendar) & " ~ " & FormatFS(ldDateE, gCalendar)
            .AddTable("1800#>1000#>1400#>1000;", If(pbByMonth, _T("月份"), _T("日期")) & _T("#客數#營業額#客單價;"), lsBody)
            .EndDoc()
        End With

ExitSub:
        On Error Resume Next
        loPForm.Dispose()
        Exit Sub
ErrHand:
        ErrorSave("GenSumHtml")
        Resume ExitSub
    End Sub
End Class
