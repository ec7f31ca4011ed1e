Imports System.IO
Imports System.Reflection
Imports AP217
Imports bkLib
Imports C1.Win.C1FlexGrid.Classic
Imports fpsGlobal
Imports Xunit

''' <summary>
''' 004_AP217: ordering and receiving, driven through its four forms as a user does it, on materials
''' of a material type of the test's own (MatList), on a business day of its own far in the past, and
''' with the settings file, logs and report pages in a folder of its own.
''' </summary>
Public Class AP217Tests
    Implements IDisposable

    ''' <summary>
    ''' The folder is unique to each test. It serves as the working folder, holds the settings file,
    ''' the report pages and saved CSV files, and contains the "C:" backup folder.
    ''' </summary>
    Private ReadOnly mvDir As String = Path.Combine(Path.GetTempPath(), TestDb.UniqueTag("ap217_"))
    ''' <summary>
    ''' Every material name is this type followed by a suffix (see Mat), so Dispose can delete all
    ''' of the test's rows with LIKE on the type.
    ''' </summary>
    Private ReadOnly mvType As String = TestDb.UniqueTag("M")
    ''' <summary>
    ''' Next(0, 18000) gives 0 to 17999 days after 1 January 1950, so the business day always falls
    ''' before 2000. It varies from run to run.
    ''' </summary>
    Private ReadOnly mvDay As Date = New Date(1950, 1, 1).AddDays(New Random().Next(0, 18000))
    ''' <summary>
    ''' This maps each parameter name to the value it had before the test first changed it.
    ''' </summary>
    Private ReadOnly mvParams As New Dictionary(Of String, String)
    ''' <summary>
    ''' This maps "app\section\key" to the registry value from before the test, or to Nothing when
    ''' there was none.
    ''' </summary>
    Private ReadOnly mvSettings As New Dictionary(Of String, String)
    ''' <summary>
    ''' The working folder is captured when the field is initialised, which happens before the
    ''' constructor changes it.
    ''' </summary>
    Private ReadOnly mvCurDir As String = Environment.CurrentDirectory

    Public Sub New()
        TestDb.EnsureOpen()
        ' BK35_SD is where the receiving test expects the backup copy of the DD file.
        Directory.CreateDirectory(Path.Combine(mvDir, "C:", "BK35_SD"))
        Directory.CreateDirectory(DatDir)
        Environment.CurrentDirectory = mvDir
        For Each ls As String In {"matio", "matorder"}
            ' Any matio or matorder rows within three days either side of the business day are
            ' cleared. That span covers days -1 to 3, which the tests use. matio is filtered on
            ' opdate and matorder on orderdate.
            goFC.Execute("DELETE FROM " & ls & " WHERE " & If(ls = "matio", "opdate", "orderdate") & " BETWEEN " &
                         goFC.QuotDate(mvDay.AddDays(-3)) & " AND " & goFC.QuotDate(mvDay.AddDays(3)))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = mvCurDir
        ' Only files whose names carry the business day's yyyyMMdd stamp are removed from DAT, for
        ' example the DD file of day 0.
        For Each ls As String In Directory.GetFiles(DatDir, "*" & mvDay.ToString("yyyyMMdd") & "*")
            File.Delete(ls)
        Next
        Try
            Directory.Delete(mvDir, True)
        Catch ex As IOException
        End Try
        ' Parameters are restored only for the names recorded by SetParam, each to its value from
        ' before the test.
        For Each lp In mvParams
            goFC.SetParamValue(lp.Key, lp.Value)
        Next
        For Each lp In mvSettings
            ' Nothing means the setting did not exist, so it is deleted. A failing delete is
            ' ignored, because the key may never have been written.
            If lp.Value Is Nothing Then
                Try
                    ' The key is split on backslashes back into app, section and key. This works
                    ' only while none of the three parts contains a backslash.
                    DeleteSetting(lp.Key.Split("\"c)(0), lp.Key.Split("\"c)(1), lp.Key.Split("\"c)(2))
                Catch ex As Exception
                End Try
            Else
                SaveSetting(lp.Key.Split("\"c)(0), lp.Key.Split("\"c)(1), lp.Key.Split("\"c)(2), lp.Value)
            End If
        Next
        ' The rows that the tests insert, and those the program writes under the test's type or
        ' names, are all removed by the type prefix.
        goFC.Execute("DELETE FROM matlist WHERE mattype = " & QuotStr(mvType))
        ' xxcode is matched on both columns, because the tests add codes that start with the type
        ' as well as descriptions that start with it.
        goFC.Execute("DELETE FROM xxcode WHERE dscp LIKE " & QuotStr(mvType & "%") & " OR code LIKE " & QuotStr(mvType & "%"))
        goFC.Execute("DELETE FROM matio WHERE matname LIKE " & QuotStr(mvType & "%"))
        goFC.Execute("DELETE FROM matorder WHERE matname LIKE " & QuotStr(mvType & "%"))
    End Sub

    ''' <summary>The folder of the order and delivery files: DAT beside the program's folder.</summary>
    Private Shared ReadOnly Property DatDir As String
        Get
            ' GetFullPath resolves the ".." step, so the paths built from DatDir compare and list
            ' cleanly.
            Return Path.GetFullPath(Path.Combine(App.Path, "..", "DAT"))
        End Get
    End Property

    ''' <summary>A parameter (xxPARAM) for this test; the old value comes back after it.</summary>
    Private Sub SetParam(ByVal psName As String, ByVal psValue As String)
        ' Only the first change records the old value. Repeated calls within one test therefore
        ' still restore the value from before the test. A missing parameter is recorded as "".
        If Not mvParams.ContainsKey(psName) Then mvParams(psName) = goFC.Param(psName, "")
        goFC.SetParamValue(psName, psValue)
    End Sub

    ''' <summary>A registry setting for this test; the old value comes back after it.</summary>
    Private Sub SetSetting(ByVal psApp As String, ByVal psSection As String, ByVal psKey As String, ByVal psValue As String)
        Dim lsKey As String = psApp & "\" & psSection & "\" & psKey
        If Not mvSettings.ContainsKey(lsKey) Then
            ' vbNullChar is used as the default so that a missing setting can be told apart from
            ' one that is set to an empty string.
            Dim ls As String = GetSetting(psApp, psSection, psKey, vbNullChar)
            mvSettings(lsKey) = If(ls = vbNullChar, Nothing, ls)
        End If
        SaveSetting(psApp, psSection, psKey, psValue)
    End Sub

    ''' <summary>The start as the program makes it (My.Application's Startup), from the test's folder.</summary>
    Private Sub Start(Optional ByVal psExtra As String = "")
        ' The settings file goes into the working folder with a fixed user and store, S01. psExtra
        ' is added as is, so it must carry its own line breaks, as FtpIni's text does.
        File.WriteAllText(Path.Combine(mvDir, "AP217.ini"), "[PARAM]" & vbCrLf & "GCNT=" & TestDb.CntStr & vbCrLf &
                          "Calendar=yyyy/MM/dd" & vbCrLf & "UserID=U01" & vbCrLf & "StoreID=S01" & vbCrLf & psExtra)
        ' The application object is created through its non-public constructor. Its Startup
        ' handler is then called with null arguments, which runs the program's start-up without
        ' starting a message loop.
        Dim loApp As Object = Activator.CreateInstance(GetType(AP217.My.MyApplication), True)
        loApp.GetType().GetMethod("MyApplication_Startup", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(loApp, {Nothing, Nothing})
    End Sub

    ''' <summary>Starts, sets the business day and the mode, and shows the main form.</summary>
    Private Function OpenMain(Optional ByVal psMode As String = "N", Optional ByVal psExtra As String = "", Optional ByVal psLastOrderTime As String = "") As fmMain
        ' Both parameters are set before the start and before the form is made, so each sees the
        ' test's mode and cut-off time. An empty LastOrderTime is also written.
        SetParam("ShiftMatRpt", psMode)
        SetParam("LastOrderTime", psLastOrderTime)
        Start(psExtra)
        ' The business day is set after Start, so it replaces the one the start left in gOPDate.
        gOPDate = DayText(0)
        ' With this option on, the receiving button fills the main form's grid. The touch-screen
        ' test turns it off to get fmAP217N instead.
        SetSetting("AP7", "AP217", "chkUseBKMatIO", "Y")
        Dim frm As New fmMain
        frm.Show()
        frm.txtMatType.Text = mvType
        frm.txtOPDate.Text = DayText(0)
        Return frm
    End Function

    ''' <summary>The test's business day plus piDays, as the screens show it.</summary>
    Private Function DayText(ByVal piDays As Integer) As String
        ' The yyyy/MM/dd format matches the Calendar line of the settings file, which is how the
        ' screens show dates.
        Return mvDay.AddDays(piDays).ToString("yyyy/MM/dd")
    End Function

    ''' <summary>A material of the test's type: number, name (the test's type and psName), unit, price.</summary>
    Private Function Mat(ByVal psName As String) As String
        ' The material name is the test's type followed by psName. If the type were "Mx", then
        ' Mat("A") would be "MxA".
        Return mvType & psName
    End Function

    Private Sub AddMat(ByVal psNo As String, ByVal psName As String, ByVal psUnit As String, ByVal pnPrice As Decimal, Optional ByVal psRemark As String = "")
        ' A material of the test's type is inserted. The number, unit, price and remark are given,
        ' and the remark drives how units show, as with "*6".
        goFC.Execute("INSERT INTO matlist (mattype, matno, matname, matunit, matprice, remark) VALUES (" & QuotStr(mvType) & ", " &
                     QuotStr(psNo) & ", " & QuotStr(Mat(psName)) & ", " & QuotStr(psUnit) & ", " & pnPrice & ", " & QuotStr(psRemark) & ")")
    End Sub

    Private Sub AddIO(ByVal piDays As Integer, ByVal psNo As String, ByVal psName As String, ByVal pnIn As Decimal, Optional ByVal psIONo As String = "",
                      Optional ByVal psMatType As String = Nothing)
        ' Unit and price are fixed at kg and 10, and the store at S01. psMatType replaces the type
        ' when given, so a row can carry a supplier's name instead, as the mode-S test does with
        ' "廠商1".
        goFC.Execute("INSERT INTO matio (opdate, mationo, matno, matname, mattype, matunit, matprice, inqty, storeid) VALUES (" &
                     goFC.QuotDate(DayText(piDays)) & ", " & QuotStr(psIONo) & ", " & QuotStr(psNo) & ", " & QuotStr(Mat(psName)) & ", " &
                     QuotStr(If(psMatType, mvType)) & ", 'kg', 10, " & pnIn & ", 'S01')")
    End Sub

    ''' <summary>
    ''' Each row's fields are joined with "|", for example "01|MxA|3". An empty field leaves two
    ''' bars side by side.
    ''' </summary>
    Private Function Rows(ByVal psSQL As String) As List(Of String)
        Dim ll As New List(Of String)
        Dim lrs As FitsRS = goFC.Execute(psSQL)
        Do Until lrs.EOF
            Dim ls As New List(Of String)
            For i As Integer = 0 To lrs.FieldCount - 1
                ls.Add(lrs(i))
            Next
            ll.Add(String.Join("|", ls))
            lrs.MoveNext()
        Loop
        Return ll
    End Function

    Private Function GridRow(ByVal poGrid As C1FlexGridClassic, ByVal piCol As Integer, ByVal psText As String) As Integer
        ' Row 0 is skipped as the header. The first data row whose cell matches wins, and -1 means
        ' no row matched.
        For i As Integer = 1 To poGrid.Rows - 1
            If CStr(poGrid(i, piCol)) = psText Then Return i
        Next
        Return -1
    End Function

    ''' <summary>A tap on a grid cell: the mouse pressed and let go on it, then the grid's Click.</summary>
    Private Shared Sub Tap(ByVal poGrid As C1FlexGridClassic, ByVal piRow As Integer, ByVal piCol As Integer)
        ' The row is scrolled to the top first, so that its cell has a display rectangle to press
        ' on.
        poGrid.TopRow = piRow
        Dim dgv As DataGridView = CType(poGrid.Controls(0), DataGridView)
        ' The cell's rectangle in the inner DataGridView gives the point to press, which is its
        ' centre. For example, at X 100 and width 40, the press is at X 120.
        Dim lr As Rectangle = dgv.GetCellDisplayRectangle(piCol, piRow, False)
        Dim le As New MouseEventArgs(MouseButtons.Left, 1, lr.X + lr.Width \ 2, lr.Y + lr.Height \ 2, 0)
        ' OnMouseDown and OnMouseUp are protected, so reflection calls them. The press and release
        ' land on the same cell, as a real tap does.
        For Each ls As String In {"OnMouseDown", "OnMouseUp"}
            GetType(DataGridView).GetMethod(ls, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dgv, {le})
        Next
        ' The Click is raised on the DataGridView after the mouse events, which is the order the
        ' framework uses for a real click.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dgv, {EventArgs.Empty})
    End Sub

    ''' <summary>Ticks or clears an option of the settings tab (kept in the registry); the old setting comes back after the test.</summary>
    Private Sub SetOption(ByVal poChk As CheckBox, ByVal pbOn As Boolean)
        ' The old registry value is recorded before the box is ticked, because the program stores
        ' an option as soon as its box changes. The Pickers test shows this through chkTM88.
        SetSetting("AP7", "AP217", poChk.Name, If(pbOn, "Y", "N"))
        poChk.Checked = pbOn
    End Sub

    ''' <summary>The messages the program showed (frmMsg), each answered with OK.</summary>
    Private ReadOnly mvMsgs As New List(Of String)

    Private Sub Msg(ByVal f As AP217.frmMsg)
        ' The text is recorded before OK is clicked, because the form closes on OK.
        mvMsgs.Add(f.lblText.Text)
        f.cmdOK.PerformClick()
    End Sub

    ''' <summary>The file the save dialog was answered with: its own file name, in the test's folder.</summary>
    Private mvSaved As String = ""

    Private Sub SaveAs(ByVal f As Form)
        ' The file name box is taken to be the first ComboBox whose text ends in ".CSV". The
        ' dialog is answered by name as "DialogForm".
        Dim lo As ComboBox = f.Controls.OfType(Of ComboBox)().First(Function(c) c.Text.EndsWith(".CSV"))
        ' The suggested name is kept but moved into the test's folder, so the export never writes
        ' elsewhere and Dispose removes it.
        mvSaved = Path.Combine(mvDir, lo.Text)
        lo.Text = mvSaved
        CType(f.AcceptButton, Button).PerformClick()
    End Sub

    ''' <summary>Answers the pick list (frmCombo) with the row whose first cell is psText.</summary>
    Private Shared Sub Pick(ByVal f As AP217.frmCombo, ByVal psText As String, Optional ByVal piCol As Integer = 0)
        ' Rows are scanned from 0. First throws when no row matches, so a missing entry fails the
        ' test inside the dialog answer.
        f.fgCode.Row = Enumerable.Range(0, f.fgCode.Rows).First(Function(r) CStr(f.fgCode(r, piCol)) = psText)
        f.cmdOK.PerformClick()
    End Sub

    Private Shared Sub PickDay(ByVal f As AP217.frmDate, ByVal pdDate As Date)
        ' The calendar's selection is set before OK, so the form returns that day.
        f.calDate.SetDate(pdDate)
        f.cmdOK.PerformClick()
    End Sub

    ''' <summary>The touch-screen receiving form, started on the test's day.</summary>
    Private Function OpenN() As fmAP217N
        Start()
        gOPDate = DayText(0)
        ' The touch form gets the business day only through gOPDate. No mode or option is set for
        ' it.
        Dim frm As New fmAP217N
        frm.Show()
        Return frm
    End Function

    ''' <summary>Taps the shown button of a panel that reads psText.</summary>
    Private Shared Sub Press(ByVal poPanel As Panel, ByVal psText As String)
        ' Only visible buttons count, because paging hides buttons instead of removing them. First
        ' throws if no shown button reads psText.
        poPanel.Controls.OfType(Of Button)().First(Function(b) b.Visible AndAlso b.Text = psText).PerformClick()
    End Sub

    Private Shared Function Shown(ByVal poPanel As Panel) As String()
        ' The texts of the buttons currently shown are returned in the panel's control order.
        Return poPanel.Controls.OfType(Of Button)().Where(Function(b) b.Visible).Select(Function(b) b.Text).ToArray()
    End Function

    Private Shared Function GridText(ByVal poGrid As C1FlexGridClassic, ByVal piRow As Integer, ByVal ParamArray piCols() As Integer) As String
        ' The chosen columns of one row are joined with "|". For example, GridText(fg, 1, 3, 4)
        ' gives "不良|4.5".
        Return String.Join("|", piCols.Select(Function(c) CStr(poGrid(piRow, c))))
    End Function

    Private Shared Sub Key(ByVal f As AP217.frmNumKey, ByVal psValue As String)
        f.txtValue.Text = psValue
        f.cmdOK.PerformClick()
    End Sub

    Private Shared Sub DoubleClick(ByVal poCtl As Control)
        ' OnDoubleClick is protected, so reflection raises it to open the picker that a
        ' double-click opens.
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(poCtl, {EventArgs.Empty})
    End Sub

    ''' <summary>The lines of the report last printed (ReportUp.html): a paragraph's text, or a table row's cells joined by "|".</summary>
    Private Function Report() As List(Of String)
        ' The report is read from the working folder, which is where the program writes
        ' ReportUp.html.
        Dim ls As String = File.ReadAllText(Path.Combine(mvDir, "ReportUp.html"))
        ' Each <p> becomes its text. Each <tr> becomes its <td> and <th> cells joined with "|", in
        ' document order, and entities are decoded last. For example,
        ' "<tr><td>01</td><td>A&amp;B</td></tr>" gives "01|A&B".
        Return Text.RegularExpressions.Regex.Matches(ls, "<p[^>]*>(.*?)</p>|<tr>(.*?)</tr>", Text.RegularExpressions.RegexOptions.Singleline).Cast(Of Text.RegularExpressions.Match)().
            Select(Function(m) If(m.Groups(1).Success, m.Groups(1).Value, String.Join("|", Text.RegularExpressions.Regex.Matches(m.Groups(2).Value, "<t[dh][^>]*>(.*?)</t[dh]>").
            Cast(Of Text.RegularExpressions.Match)().Select(Function(c) c.Groups(1).Value)))).Select(Function(x) Net.WebUtility.HtmlDecode(x)).ToList()
    End Function

    <Fact>
    Public Sub Start_OpensTheMainFormOnTheDatabase()
        ' The mode is given in lower case here.
        SetParam("ShiftMatRpt", "n")
        SetParam("LastOrderTime", "17:30")
        Start()
        Using frm As New fmMain
            frm.Show()
            Assert.Equal("進貨入庫作業", frm.lblTitle.Text)
            Assert.Equal("U01", frm.lblMode.Text)
            Assert.Equal("S01", gStoreID)
            Assert.Equal(goFC.Param("OPDate", ""), frm.txtOPDate.Text)
            Assert.Equal("最後訂購時間:17:30", frm.lblLastOrderTime.Text)
            Assert.Equal("17:30", frm.lblLastOrderTime.Tag)
            ' The order date starts at tomorrow by the real calendar, not at the business day.
            Assert.Equal(Today.AddDays(1).ToString("yyyy/MM/dd"), frm.txtOrderDate.Text)
            Assert.False(frm.cmdQuery.Visible)
            Assert.Contains("AP217: U.220929", File.ReadAllText(gLOGFile))
        End Using
    End Sub

    <Fact>
    Public Sub Orders_LoadEditAndSave_AutoReceiveCopiesThemIntoMATIO()
        ' A is priced at 12.5 and B at 20 with remark "*6". C is not loaded, so the grid shows the
        ' header plus two rows.
        AddMat("01", "A", "kg", 12.5D)
        AddMat("02", "B", "box", 20, "*6")
        AddMat("03", "C", "pc", 1, "X")
        ' The one existing order is four of B for day 2. That makes the total 4 × 20 = 80.
        goFC.Execute("INSERT INTO matorder (orderdate, orderno, matno, matname, qty, remark) VALUES (" & goFC.QuotDate(DayText(2)) & ", '1', '02', " & QuotStr(Mat("B")) & ", 4, 'r')")
        ' The FTP server's folder sits inside mvDir. The Using disposes the dialog answers, the
        ' form and the server together.
        Using ftp As TestHost = TestHost.Ftp(Path.Combine(mvDir, "ftp")), frm As fmMain = OpenMain("N", FtpIni(ftp)), dlg As New Dialogs()
            SetOption(frm.chkAutoIO, True)
            SetOption(frm.chkDDMOSend, True)
            frm.txtOrderDate.Text = DayText(2)
            frm.cmdOrder.PerformClick()
            Dim fg As C1FlexGridClassic = frm.fgOrder
            Assert.Equal(3, fg.Rows)
            Dim liRowA As Integer = GridRow(fg, 1, Mat("A"))
            Dim liRowB As Integer = GridRow(fg, 1, Mat("B"))
            ' Column 5 holds the quantity, 6 the order remark, and 4 the unit. B's remark "*6"
            ' shows as "訂貨單位*6box".
            Assert.Equal("4", CStr(fg(liRowB, 5)))
            Assert.Equal("r", CStr(fg(liRowB, 6)))
            Assert.Equal("訂貨單位*6box", CStr(fg(liRowB, 4)))
            Assert.Equal("訂貨金額: 80", frm.lblMsg.Text)
            Assert.Equal(DayText(2), frm.txtOrderDate1.Text)

            ' The answer is queued before the tap, because the tap opens the number pad and waits
            ' on it.
            dlg.Answer(Of AP217.frmNumKey)(Sub(f) Key(f, "3"))
            Tap(fg, liRowA, 5)
            Assert.Equal("3", CStr(fg(liRowA, 5)))
            ' Column 7 is quantity times price: 3 × 12.5 = 37.5.
            Assert.Equal("37.5", CStr(fg(liRowA, 7)))
            ' B is edited in the cell editor instead of the number pad, and its amount becomes 6 ×
            ' 20 = 120.
            Assert.True(fg.StartEditing(liRowB, 5))
            fg.EditText = "6"
            Assert.True(fg.FinishEditing())
            Assert.Equal("120", CStr(fg(liRowB, 7)))

            ' Two message answers are queued because a save with both options on shows two
            ' messages: one for the DDMO file sent and one for the receipt written.
            dlg.Answer(Of AP217.frmMsg)(AddressOf Msg).Answer(Of AP217.frmMsg)(AddressOf Msg)
            frm.cmdSaveOrder.PerformClick()
            Dim lsName As String = "DDMO" & mvDay.AddDays(2).ToString("yyyyMMdd") & "_S01.txt"
            ' The DDMO file name is built from the order date's yyyyMMdd and the store, for
            ' example DDMO19730407_S01.txt.
            Assert.Equal({"傳送訂貨檔完成:" & lsName, "進貨日期:" & DayText(2) & " " & mvType}, mvMsgs.ToArray())
            Assert.Contains("S01," & DayText(2) & "," & mvDay.AddDays(2).ToString("yyyyMMdd") & "," & Mat("B") & ",6,", File.ReadAllText(Path.Combine(ftp.Folder, lsName)))
            ' Saving puts the order date's yyyyMMdd into orderno on every row, including A, which
            ' had no order before.
            Assert.Equal({"01|" & Mat("A") & "|3||" & mvDay.AddDays(2).ToString("yyyyMMdd"), "02|" & Mat("B") & "|6|r|" & mvDay.AddDays(2).ToString("yyyyMMdd")},
                         Rows("SELECT matno, matname, qty, remark, orderno FROM matorder WHERE orderdate = " & goFC.QuotDate(DayText(2)) & " ORDER BY matno").ToArray())
            ' With chkAutoIO on, each order is copied into matio for the order date, with inqty
            ' equal to the quantity and the matlist unit and price.
            Assert.Equal({"01|" & Mat("A") & "|3|" & mvType & "|kg|12.5", "02|" & Mat("B") & "|6|" & mvType & "|box|20"},
                         Rows("SELECT matno, matname, inqty, mattype, matunit, matprice FROM matio WHERE opdate = " & goFC.QuotDate(DayText(2)) & " ORDER BY matno").ToArray())
            ' The grid is made read-only once the save succeeds.
            Assert.Equal(EditableSettings.flexEDNone, fg.Editable)
        End Using
    End Sub

    ''' <summary>The settings of head office's FTP host: the test's server.</summary>
    Private Shared Function FtpIni(ByVal poFtp As TestHost) As String
        Return "AP7Host=127.0.0.1" & vbCrLf & "FTPPort=" & poFtp.Port & vbCrLf & "FTPLoginID=ftpuser" & vbCrLf & "FTPLoginPWD=ftppwd" & vbCrLf & "BKFTPDir=" & vbCrLf
    End Function

    <Fact>
    Public Sub SendToHeadOffice_UploadsTheDaysOrdersAsTheDDMOFile()
        ' Two orders are placed for day 2, each with a remark "r" plus its name.
        For Each ls As String() In {({"A", "3", "01"}), ({"B", "6", "02"})}
            goFC.Execute("INSERT INTO matorder (orderdate, orderno, matno, matname, qty, remark) VALUES (" & goFC.QuotDate(DayText(2)) & ", 'N1', " &
                         QuotStr(ls(2)) & ", " & QuotStr(Mat(ls(0))) & ", " & ls(1) & ", 'r" & ls(0) & "')")
        Next
        Using ftp As TestHost = TestHost.Ftp(Path.Combine(mvDir, "ftp")), frm As fmMain = OpenMain("N", FtpIni(ftp)), dlg As New Dialogs()
            ' chkDDMOmatno adds the matno column as the last field of the DDMO file.
            SetOption(frm.chkDDMOmatno, True)
            frm.txtOrderDate.Text = DayText(2)
            Dim lsName As String = "DDMO" & mvDay.AddDays(2).ToString("yyyyMMdd") & "_S01.txt"
            dlg.Answer(Of AP217.frmMsg)(AddressOf Msg)
            frm.cmdSendBHQ.PerformClick()
            Assert.Equal({"傳送訂貨檔完成:" & lsName}, mvMsgs.ToArray())
            Assert.Equal({"storeid,orderdate,orderno,matname,qty,matno", "S01," & DayText(2) & ",N1," & Mat("A") & ",3,01", "S01," & DayText(2) & ",N1," & Mat("B") & ",6,02"},
                         File.ReadAllLines(Path.Combine(ftp.Folder, lsName)))
            ' The file goes only to the FTP server. No copy stays in DAT.
            Assert.False(File.Exists(Path.Combine(DatDir, lsName)))

            ' A day without orders still sends the file, with its header alone.
            frm.txtOrderDate.Text = DayText(3)
            lsName = "DDMO" & mvDay.AddDays(3).ToString("yyyyMMdd") & "_S01.txt"
            dlg.Answer(Of AP217.frmMsg)(AddressOf Msg)
            frm.cmdSendBHQ.PerformClick()
            Assert.Equal("傳送訂貨檔完成:" & lsName, mvMsgs.Last())
            ' The header of an empty day's file is checked exactly as it is written, with spaces
            ' and capitals that differ from those of the file with rows.
            Assert.Equal({"StoreID,OrderDate, OrderNo, MatName, Qty , MatNo "}, File.ReadAllLines(Path.Combine(ftp.Folder, lsName)))
        End Using
    End Sub

    <Fact>
    Public Sub PrintOrders_A4PreviewAndReceiptPrinter()
        ' A's remark "*6" shows as the last cell of its printed row.
        AddMat("01", "A", "kg", 12.5D, "*6")
        AddMat("02", "B", "box", 20)
        ' C is of no material type; the print, by the screen's type, leaves it out.
        For Each ls As String() In {({"A", "3", "01", "ra"}), ({"B", "0", "02", "rb"}), ({"C", "4", "03", "rc"})}
            ' B, with quantity 0, and C, with no matlist row, are both inserted so that the print
            ' can be seen to leave them out.
            goFC.Execute("INSERT INTO matorder (orderdate, orderno, matno, matname, qty, remark) VALUES (" & goFC.QuotDate(DayText(2)) & ", 'N1', " &
                         QuotStr(ls(2)) & ", " & QuotStr(Mat(ls(0))) & ", " & ls(1) & ", " & QuotStr(ls(3)) & ")")
        Next
        Using frm As fmMain = OpenMain(), dlg As New Dialogs()
            SetOption(frm.chkTM88, False)
            frm.txtOrderDate.Text = DayText(2)
            frm.cmdOrder.PerformClick()
            ' The A4 route shows frmPrint, which is closed straight away, leaving only the page
            ' the program wrote.
            dlg.Answer(Of AP217.frmPrint)(Sub(f) f.cmdClose.PerformClick())
            frm.cmdPrintOrder.PerformClick()
            Dim ls As List(Of String) = Report()
            ' Only A is printed. B's zero order is dropped as well as C.
            Assert.Equal({"  店  別: S01", "  訂貨日: " & DayText(2), "物料名|編號||數量|備註說明|", Mat("A") & "|01|kg|3|ra|*6"}, ls.ToArray())

            ' With the receipt-printer option and the kitchen printer set to PDF, the print shows
            ' frmVSPBlank instead of frmPrint.
            SetSetting("BK3", "KP", "CPrinter", "PDF")
            SetOption(frm.chkTM88, True)
            dlg.Answer(Of AP217.frmVSPBlank)(Sub(f) f.cmdClose.PerformClick())
            frm.cmdPrintOrder.PerformClick()
            ' A Pending of zero shows that the queued frmVSPBlank answer was used, which proves
            ' the receipt route was taken.
            Assert.Equal(0, dlg.Pending)
            Assert.Equal({"店  別: S01", "訂貨日: " & DayText(2), "物料名||數量|備註說明", Mat("A") & "|kg|3|ra"}, Report().ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub Orders_ExportSearchAndScroll()
        ' Thirty materials are enough to scroll. Both branches of the If give an empty remark.
        For i As Integer = 1 To 30
            AddMat(i.ToString("00"), "N" & i, "kg", 2, If(i = 7, "", ""))
        Next
        ' Only N7 has an order: 5 at price 2, so 10.
        goFC.Execute("INSERT INTO matorder (orderdate, orderno, matno, matname, qty, remark) VALUES (" & goFC.QuotDate(DayText(2)) & ", 'N1', '07', " &
                     QuotStr(Mat("N7")) & ", 5, 'find me')")
        Using frm As fmMain = OpenMain(), dlg As New Dialogs()
            frm.txtOrderDate.Text = DayText(2)
            frm.cmdOrder.PerformClick()
            Dim fg As C1FlexGridClassic = frm.fgOrder
            ' The export's save dialog is answered through SaveAs, so the CSV lands in mvDir.
            dlg.Answer("DialogForm", AddressOf SaveAs)
            frm.cmdSaveFGOrder.PerformClick()
            Assert.EndsWith("訂貨記錄_" & mvDay.AddDays(2).ToString("yyyyMMdd") & ".CSV", mvSaved)
            ' The file is read in the system's default code page, the encoding it is expected to
            ' be written in.
            Dim ls As String() = File.ReadAllLines(mvSaved, Text.Encoding.Default)
            Assert.Equal(",,,S01", ls(0))
            Assert.Equal("物料編號,物料名稱,單位,單價,說明,訂貨量,備 註,金 額,異動日期", ls(1))
            Assert.StartsWith("07," & Mat("N7") & ",kg,2,,5,find me,10,", ls(8))
            ' The total line follows the 30 material lines at index 32. It is 5 × 2 = 10.
            Assert.Equal(",訂貨總金額,10,", ls(32))

            ' A double-click on the search box opens the text pad, and the typed text becomes the
            ' search.
            dlg.Answer(Of AP217.frmANumKey)(Sub(f)
                                                f.txtValue.Text = "find"
                                                f.cmdOK.PerformClick()
                                            End Sub)
            DoubleClick(frm.txtQryText2)
            Assert.Equal("find", frm.txtQryText2.Text)
            ' "find" matches N7's remark "find me", so the grid moves to row 7 and the message
            ' names the remark column.
            Assert.Equal(7, fg.Row)
            Assert.Equal("備註欄:find Row:7", frm.lblMsg.Text)
            ' Setting the text searches at once. A material name moves the grid to that row.
            frm.txtQryText2.Text = Mat("N12")
            Assert.Equal(12, fg.Row)
            ' "29" matches the number of row 29, and the message names the MatNo column.
            frm.txtQryText2.Text = "29"
            Assert.Equal("MatNo:29 Row:29", frm.lblMsg.Text)
            Dim dgv As DataGridView = CType(fg.Controls(0), DataGridView)
            ' FirstShown gives the first DataGridView row that has a visible cell. It is compared
            ' with the grid's TopRow after each scroll.
            Dim FirstShown As Func(Of Integer) = Function() Enumerable.Range(0, dgv.RowCount).First(Function(r) dgv.GetCellDisplayRectangle(0, r, False).Height > 0)
            ' A search with no match returns the grid to row 1 and scrolls it back to the top.
            frm.txtQryText2.Text = "nothing like it"
            Assert.Equal(1, fg.Row)
            Assert.Equal(0, FirstShown())
            ' Each 下移 moves the top row by one and each 上移 moves it back by one.
            frm.cmdDown2.PerformClick()
            frm.cmdDown2.PerformClick()
            Assert.Equal(3, fg.TopRow)
            Assert.Equal(3, FirstShown())
            frm.cmdUP2.PerformClick()
            Assert.Equal(2, fg.TopRow)
            Assert.Equal(2, FirstShown())
            ' the mouse wheel scrolls the grid itself: 下移 goes on from the row it shows
            GetType(DataGridView).GetMethod("OnMouseWheel", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dgv, {New MouseEventArgs(MouseButtons.None, 0, 5, 5, -120)})
            ' The mouse wheel scrolls the inner DataGridView without the form's buttons. The next
            ' 下移 must go on from that row, not from the last TopRow the buttons set.
            Dim liShown As Integer = FirstShown()
            Assert.True(liShown > 2)
            frm.cmdDown2.PerformClick()
            ' After the wheel, one 下移 shows exactly one row more.
            Assert.Equal(liShown + 1, FirstShown())
        End Using
    End Sub

    <Fact>
    Public Sub Orders_TheDateMustFollowTheBusinessDay_AfterTheCutOffNotTheNextDay()
        AddMat("01", "A", "kg", 1)
        ' With a cut-off of 00:00 any time of day is past the cut-off. Ordering for the next
        ' business day is therefore refused.
        Using frm As fmMain = OpenMain("N", "", "00:00"), dlg As New Dialogs()
            SetOption(frm.chkCheckType, False)
            ' Day 0 fails because it is not after the business day. Day 1 fails because of the
            ' cut-off. Day 2 passes, so only the first two clicks get a message answer.
            For Each liDay As Integer In {0, 1, 2}
                frm.txtOrderDate.Text = DayText(liDay)
                If liDay < 2 Then dlg.Answer(Of AP217.frmMsg)(AddressOf Msg)
                frm.cmdOrder.PerformClick()
            Next
            Assert.Equal({"訂貨日期要大於營業日", "訂貨時間要不能超過:最後訂購時間:00:00"}, mvMsgs.ToArray())
            Assert.Equal(DayText(2), frm.txtOrderDate1.Text)
            ' Day 2 loads the header plus A, because the type check is off.
            Assert.Equal(2, frm.fgOrder.Rows)

            ' With the type check on and the type cleared, the order is refused before anything is
            ' loaded.
            SetOption(frm.chkCheckType, True)
            frm.TabPage.SelectedIndex = 0
            frm.txtMatType.Text = ""
            dlg.Answer(Of AP217.frmMsg)(AddressOf Msg)
            frm.cmdOrder.PerformClick()
            Assert.Equal("請指定類別", mvMsgs.Last())
        End Using
        ' Mode Y orders by shift, so an empty shift ID is refused and the grid keeps only its
        ' header.
        Using frm As fmMain = OpenMain("Y"), dlg As New Dialogs()
            frm.txtOrderDate.Text = DayText(2)
            frm.txtShiftID.Text = ""
            dlg.Answer(Of AP217.frmMsg)(AddressOf Msg)
            frm.cmdOrder.PerformClick()
            Assert.Equal("請指定班別", mvMsgs.Last())
            Assert.Equal(1, frm.fgOrder.Rows)
        End Using
    End Sub

    <Fact>
    Public Sub Receiving_LoadEditAndSave_RebuildsThePastDaysFileAndBacksItUp()
        ' B's remark "*12" makes its receiving unit show as "入庫單位*12box".
        AddMat("01", "A", "kg", 10)
        AddMat("02", "B", "box", 5, "*12")
        AddIO(0, "01", "A", 2)
        ' A has a receipt of 2 for day 0, with the remark "old".
        goFC.Execute("UPDATE matio SET remark = 'old' WHERE matname = " & QuotStr(Mat("A")))
        For Each ls As String() In {({"A", "3", "01"}), ({"B", "4", "02"})}
            goFC.Execute("INSERT INTO matorder (orderdate, orderno, matno, matname, qty) VALUES (" & goFC.QuotDate(DayText(0)) & ", " &
                         QuotStr(mvDay.ToString("yyyyMMdd")) & ", " & QuotStr(ls(2)) & ", " & QuotStr(Mat(ls(0))) & ", " & ls(1) & ")")
        Next
        Dim lsDD As String = "DD" & mvDay.ToString("yyyyMMdd") & "_S01.TXT"
        Using frm As fmMain = OpenMain(), dlg As New Dialogs()
            SetOption(frm.chkMatIOAdd, True)
            ' gOPDate moves to day 1 while the screen's date stays day 0. The receipts are loaded
            ' and saved for day 0, the past day whose DD file is rebuilt.
            gOPDate = DayText(1)
            frm.cmdExec.PerformClick()
            Dim fg As C1FlexGridClassic = frm.fgEdit
            ' The orders for day 0 are A 3 and B 4. The amounts are 3 × 10 + 4 × 5 = 50 ordered
            ' and 2 × 10 = 20 received.
            Assert.Equal(3, fg.Rows)
            Dim liRowA As Integer = GridRow(fg, 1, Mat("A"))
            Dim liRowB As Integer = GridRow(fg, 1, Mat("B"))
            Assert.Equal({"01", Mat("A"), "kg", "3", "2", "0", "0", "0", "old", "10"}, Enumerable.Range(0, 10).Select(Function(c) CStr(fg(liRowA, c))).ToArray())
            Assert.Equal("入庫單位*12box", CStr(fg(liRowB, 8)))
            Assert.Equal("訂貨金額: 50, 進貨金額: 20", frm.lblMsg.Text)

            ' With chkMatIOAdd on, a keyed quantity is added to the one already in the cell: 2 + 5
            ' = 7.
            dlg.Answer(Of AP217.frmNumKey)(Sub(f) Key(f, "5"))
            Tap(fg, liRowA, 4)
            Assert.Equal("7", CStr(fg(liRowA, 4)))
            ' A second tap adds 1, making 8, which is the inqty stored after the save.
            dlg.Answer(Of AP217.frmNumKey)(Sub(f) Key(f, "1"))
            Tap(fg, liRowA, 4)
            ' Tapping B's column 5 takes a quantity and then a pick from the store list. Picking
            ' S01 writes 1 into sinqty and "本店" as the remark.
            dlg.Answer(Of AP217.frmNumKey)(Sub(f) Key(f, "1"))
            dlg.Answer(Of AP217.frmCombo)(Sub(f)
                                              f.fgCode.Row = GridRow(f.fgCode, 0, "S01")
                                              f.cmdOK.PerformClick()
                                          End Sub)
            Tap(fg, liRowB, 5)
            Assert.Equal("1", CStr(fg(liRowB, 5)))
            Assert.Equal("本店", CStr(fg(liRowB, 8)))
            ' Editing the price column writes the new price into matlist straight away, before any
            ' save.
            Assert.True(fg.StartEditing(liRowA, 9))
            fg.EditText = "11"
            Assert.True(fg.FinishEditing())
            Assert.Equal("11", goFC.Execute("SELECT matprice FROM matlist WHERE matname = " & QuotStr(Mat("A")))(0))

            ' Saving asks nothing: no dialog answer is queued and none is left pending.
            frm.cmdAddNew.PerformClick()
            Assert.Equal(0, dlg.Pending)
            ' Both rows are stored for day 0 with an empty mationo. A has inqty 8 and the new
            ' price 11, and B has sinqty 1 with remark 本店.
            Assert.Equal({"|01|8|0|old|11|" & mvType, "|02|0|1|本店|5|" & mvType},
                         Rows("SELECT mationo, matno, inqty, sinqty, remark, matprice, mattype FROM matio WHERE opdate = " & goFC.QuotDate(DayText(0)) & " ORDER BY matno").ToArray())
            Assert.Equal(EditableSettings.flexEDNone, fg.Editable)
            ' The message names day 0 as the day whose DD file was rebuilt.
            Assert.Equal("重轉DD檔完成: " & DayText(0), frm.lblMsg.Text)
            Dim lsRows As String() = File.ReadAllLines(Path.Combine(DatDir, lsDD), Text.Encoding.Default)
            Assert.Contains("TABLECSV_MATIO", lsRows)
            Assert.Contains(lsRows, Function(l) l.Contains("," & Mat("B") & ","))
            ' The backup under the test's "C:\BK35_SD" must match the DD file in DAT line for
            ' line.
            Assert.Equal(lsRows, File.ReadAllLines(Path.Combine(mvDir, "C:", "BK35_SD", lsDD), Text.Encoding.Default))
        End Using
    End Sub

    <Fact>
    Public Sub Saves_ARowThatCannotBeWritten_LeaveTheStoredRowsAsTheyWere()
        ' A and B each have a receipt for day 0 and orders on days 0 and 2, so both tabs have rows
        ' to overwrite.
        AddMat("01", "A", "kg", 10)
        AddMat("02", "B", "kg", 5)
        AddIO(0, "01", "A", 2)
        AddIO(0, "02", "B", 4)
        For Each liDay As Integer In {0, 2}
            For Each ls As String() In {({"A", "3", "01"}), ({"B", "4", "02"})}
                goFC.Execute("INSERT INTO matorder (orderdate, orderno, matno, matname, qty) VALUES (" & goFC.QuotDate(DayText(liDay)) & ", " &
                             QuotStr(mvDay.ToString("yyyyMMdd")) & ", " & QuotStr(ls(2)) & ", " & QuotStr(Mat(ls(0))) & ", " & ls(1) & ")")
            Next
        Next
        Using frm As fmMain = OpenMain(), dlg As New Dialogs()
            ' Receiving: a quantity too large for the table, so B's row cannot be written.
            SetOption(frm.chkMatIOAdd, True)
            frm.cmdExec.PerformClick()
            Dim fg As C1FlexGridClassic = frm.fgEdit
            fg(GridRow(fg, 1, Mat("A")), 4) = 5
            ' 100000000 is written straight into the cell without the number pad, so only the save
            ' can refuse it.
            fg(GridRow(fg, 1, Mat("B")), 4) = 100000000
            dlg.Answer(Of AP217.frmMsg)(AddressOf Msg)
            ' The refused save also shows a framework message box, which is closed by its form
            ' name.
            dlg.Answer("MessageBoxForm", Sub(f) f.Close())
            frm.cmdAddNew.PerformClick()
            Assert.Equal(0, dlg.Pending)
            Assert.Equal({"無法存檔"}, mvMsgs.ToArray())
            ' A's 5 was not kept either. A failed save leaves every stored row at its old value.
            Assert.Equal({"01|2", "02|4"}, Rows("SELECT matno, inqty FROM matio WHERE opdate = " & goFC.QuotDate(DayText(0)) & " ORDER BY matno").ToArray())

            ' Ordering, the same.
            frm.TabPage.SelectedIndex = 0
            frm.txtOrderDate.Text = DayText(2)
            frm.cmdOrder.PerformClick()
            fg = frm.fgOrder
            fg(GridRow(fg, 1, Mat("A")), 5) = 5
            ' The same oversized quantity is used in the order grid.
            fg(GridRow(fg, 1, Mat("B")), 5) = 100000000
            dlg.Answer(Of AP217.frmMsg)(AddressOf Msg)
            frm.cmdSaveOrder.PerformClick()
            Assert.Equal(0, dlg.Pending)
            ' The first 無法存檔 came from receiving, so the order save adds the second.
            Assert.Equal({"無法存檔", "無法存檔"}, mvMsgs.ToArray())
            ' Both orders keep their old quantities, 3 and 4.
            Assert.Equal({"01|3", "02|4"}, Rows("SELECT matno, qty FROM matorder WHERE orderdate = " & goFC.QuotDate(DayText(2)) & " ORDER BY matno").ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub Receiving_ModeM_PicksABatch_ExistingOneOrANewOne()
        AddMat("01", "A", "kg", 10)
        ' The batch number is the day's yyMMdd, then "-0900".
        Dim lsBatch As String = mvDay.ToString("yyMMdd") & "-0900"
        AddIO(0, "01", "A", 2, lsBatch)
        goFC.Execute("INSERT INTO matorder (orderdate, orderno, matno, matname, qty) VALUES (" & goFC.QuotDate(DayText(0)) & ", " &
                     QuotStr(mvDay.ToString("yyyyMMdd")) & ", '01', " & QuotStr(Mat("A")) & ", 3)")
        Using frm As fmMain = OpenMain("M"), dlg As New Dialogs()
            ' In mode M the receive button first asks for a batch. Picking the existing one loads
            ' its rows.
            dlg.Answer(Of AP217.frmCombo)(Sub(f) Pick(f, lsBatch))
            frm.cmdExec.PerformClick()
            Assert.Equal(0, dlg.Pending)
            Assert.Equal(lsBatch, frm.txtMatTime.Text)
            ' Column 3 holds the ordered quantity and column 4 the received quantity.
            Assert.Equal({"3", "2"}, {CStr(frm.fgEdit(1, 3)), CStr(frm.fgEdit(1, 4))})
            frm.fgEdit(1, 4) = 6
            frm.cmdAddNew.PerformClick()
            ' Saving overwrites the batch's one row, so it ends with 6 instead of a second row.
            Assert.Equal({lsBatch & "|6"}, Rows("SELECT mationo, inqty FROM matio WHERE opdate = " & goFC.QuotDate(DayText(0))).ToArray())

            frm.TabPage.SelectedIndex = 0
            ' The grid is emptied so that the query's reload can be seen.
            frm.fgEdit.Rows = 1
            dlg.Answer(Of AP217.frmCombo)(Sub(f) Pick(f, lsBatch))
            frm.cmdQuery.PerformClick()
            Assert.Equal("6", CStr(frm.fgEdit(1, 4)))

            frm.TabPage.SelectedIndex = 0
            ' "新增批次" starts a new batch. Its number is the day's yyMMdd, a dash and four digits.
            dlg.Answer(Of AP217.frmCombo)(Sub(f) Pick(f, "新增批次"))
            frm.cmdExec.PerformClick()
            ' The new batch has nothing received yet, so the order of 3 shows with 0 received.
            Assert.Matches("^" & mvDay.ToString("yyMMdd") & "-\d{4}$", frm.txtMatTime.Text)
            Assert.Equal({"3", "0"}, {CStr(frm.fgEdit(1, 3)), CStr(frm.fgEdit(1, 4))})
        End Using
    End Sub

    <Fact>
    Public Sub Receiving_ModesYAndS_ShiftOrSupplierBatch_QueryShowsItAgain()
        AddMat("01", "A", "kg", 10)
        ' Three receipts share day 0: A1 under the test's type, S-1 under supplier 廠商1, and S-2
        ' under another supplier.
        AddIO(0, "01", "A", 2, "A1")
        ' In mode S the mattype column holds the supplier's name, and mationo holds the batch.
        AddIO(0, "01", "A", 4, "S-1", "廠商1")
        AddIO(0, "01", "A", 9, "S-2", "other")
        Using frm As fmMain = OpenMain("Y"), dlg As New Dialogs()
            ' In mode Y the shift ID is the batch, so A1's receipt of 2 loads with no picker.
            frm.txtShiftID.Text = "A1"
            frm.cmdExec.PerformClick()
            Assert.Equal("A1", frm.txtMatTime.Text)
            Assert.Equal("2", CStr(frm.fgEdit(1, 4)))
            frm.fgEdit(1, 4) = 3
            frm.cmdAddNew.PerformClick()
            frm.TabPage.SelectedIndex = 0
            frm.fgEdit.Rows = 1
            dlg.Answer(Of AP217.frmCombo)(Sub(f) Pick(f, "A1"))
            frm.cmdQuery.PerformClick()
            Assert.Equal("3", CStr(frm.fgEdit(1, 4)))
        End Using
        Using frm As fmMain = OpenMain("S"), dlg As New Dialogs()
            ' Mode S refuses to receive until a supplier is chosen.
            dlg.Answer(Of AP217.frmMsg)(AddressOf Msg)
            frm.cmdExec.PerformClick()
            Assert.Equal({"需指定廠商代號"}, mvMsgs.ToArray())
            ' Double-clicking the supplier box opens the supplier list. Picking P01 fills in its
            ' name, 廠商1.
            dlg.Answer(Of AP217.frmCombo)(Sub(f) Pick(f, "P01"))
            DoubleClick(frm.txtSuppID)
            Assert.Equal("廠商1", frm.txtSuppID.Text)
            ' The batch list holds only "新增批次" and this supplier's S-1. S-2, which belongs to the
            ' other supplier, is left out.
            dlg.Answer(Of AP217.frmCombo)(Sub(f)
                                              Assert.Equal({"新增批次", "S-1"}, Enumerable.Range(0, f.fgCode.Rows).Select(Function(r) CStr(f.fgCode(r, 0))).ToArray())
                                              Pick(f, "S-1")
                                          End Sub)
            frm.cmdExec.PerformClick()
            Assert.Equal("4", CStr(frm.fgEdit(1, 4)))
            ' The price in column 9 is changed only on the S-1 row.
            frm.fgEdit(1, 9) = 12
            frm.cmdAddNew.PerformClick()
            ' Only S-1's price changed. A1 keeps the quantity saved in mode Y, and S-2 is
            ' untouched.
            Assert.Equal({"A1|3|" & mvType & "|10", "S-1|4|廠商1|12", "S-2|9|other|10"},
                         Rows("SELECT mationo, inqty, mattype, matprice FROM matio WHERE opdate = " & goFC.QuotDate(DayText(0)) & " ORDER BY mationo").ToArray())
            frm.TabPage.SelectedIndex = 0
            frm.fgEdit.Rows = 1
            ' The pick goes by column 1. Querying S-2 also sets the supplier label from that
            ' batch.
            dlg.Answer(Of AP217.frmCombo)(Sub(f) Pick(f, "S-2", 1))
            frm.cmdQuery.PerformClick()
            Assert.Equal("other", frm.lblSuppID.Text)
            Assert.Equal("9", CStr(frm.fgEdit(1, 4)))
        End Using
    End Sub

    <Fact>
    Public Sub Receiving_PrintA4AndReceiptPrinter_ExportAndSearch()
        ' Twenty-five materials are added. Only N3 and N4 get receipts, and N4's receipt is zero.
        For i As Integer = 1 To 25
            AddMat(i.ToString("00"), "N" & i, "kg", 2)
        Next
        AddIO(0, "03", "N3", 5)
        AddIO(0, "04", "N4", 0)
        goFC.Execute("UPDATE matio SET remark = 'note', soutqty = 1 WHERE matname = " & QuotStr(Mat("N3")))
        Using frm As fmMain = OpenMain(), dlg As New Dialogs()
            SetOption(frm.chkTM88, False)
            SetOption(frm.chkCustLabel_3, False)
            frm.cmdExec.PerformClick()
            ' The A4 route prints through frmPrint, which is closed at once.
            dlg.Answer(Of AP217.frmPrint)(Sub(f) f.cmdClose.PerformClick())
            frm.cmdPrint.PerformClick()
            Dim ls As List(Of String) = Report()
            Assert.Equal("  日期: " & DayText(0), ls(0))
            Assert.Equal("編號|品名|類別|進貨|轉入|轉出|損耗|備註說明", ls(1))
            Assert.StartsWith("03|" & Mat("N3") & "|" & mvType & "|5|0|1|0|note", ls(2))
            ' The four lines are the date, the header, N3's row and one more line.
            Assert.Equal(4, ls.Count)

            ' Switching to the receipt printer with idle materials skipped and remarks printed
            ' puts the remark on its own line after N3.
            SetSetting("BK3", "KP", "CPrinter", "PDF")
            SetOption(frm.chkTM88, True)
            SetOption(frm.chkSkipIdleMat, True)
            SetOption(frm.chkT88remark, True)
            dlg.Answer(Of AP217.frmVSPBlank)(Sub(f) f.cmdClose.PerformClick())
            frm.cmdPrint.PerformClick()
            Assert.Equal({"出入庫明細表", "  日期: " & DayText(0), "品名|進貨|轉入|轉出|損耗", Mat("N3") & "|5|0|1|0", "note||||"}, Report().ToArray())

            dlg.Answer("DialogForm", AddressOf SaveAs)
            frm.cmdSaveFGEdit.PerformClick()
            Assert.EndsWith("出入庫記錄_" & mvDay.ToString("yyyyMMdd") & ".CSV", mvSaved)
            ' The CSV is read here with the reader's default encoding.
            Dim lsCsv As String() = File.ReadAllLines(mvSaved)
            ' The file has a header line plus one line for each of the 25 materials.
            Assert.Equal(26, lsCsv.Length)
            Assert.StartsWith("物料編號,物料名稱,單位,訂貨,入庫量,轉入,轉出,損耗,備註,單 價", lsCsv(0))
            Assert.StartsWith("03," & Mat("N3") & ",kg,0,5,0,1,0,note,", lsCsv(3))

            ' The search is by substring. Mat("N2") finds row 2 first, and the next match is N20,
            ' because Mat("N20") contains Mat("N2").
            frm.txtQryText.Text = Mat("N2")
            Assert.Equal(2, frm.fgEdit.Row)
            frm.cmdNextS.PerformClick()
            Assert.Equal(20, frm.fgEdit.Row)
            ' For "note", row 1 is shown first and 下一筆 reaches N3's remark at row 3.
            frm.txtQryText.Text = "note"
            Assert.Equal(1, frm.fgEdit.Row)
            frm.cmdNextS.PerformClick()
            Assert.Equal(3, frm.fgEdit.Row)
            Assert.Equal("備註欄:note Row:3", frm.lblMsg.Text)
            ' Starting from TopRow 5, one 下移 gives 6 and two 上移 give 4.
            frm.fgEdit.TopRow = 5
            frm.cmdDown.PerformClick()
            Assert.Equal(6, frm.fgEdit.TopRow)
            frm.cmdUp.PerformClick()
            frm.cmdUp.PerformClick()
            Assert.Equal(4, frm.fgEdit.TopRow)
        End Using
    End Sub

    ''' <summary>Head office's delivery file MO&lt;date&gt;.txt of the test's day on the test's FTP server: store, date, name, quantity, shift.</summary>
    Private Sub MOFile(ByVal poFtp As TestHost, ByVal ParamArray psLines() As String)
        ' The file goes into the FTP server's folder in the default code page, under MO, the day's
        ' yyyyMMdd and ".txt".
        File.WriteAllLines(Path.Combine(poFtp.Folder, "MO" & mvDay.ToString("yyyyMMdd") & ".txt"), psLines, Text.Encoding.Default)
    End Sub

    <Fact>
    Public Sub DeliveryFile_FetchedByFTP_QuantityFixed_ConfirmedIntoMATIO()
        AddMat("01", "A", "kg", 10)
        AddMat("02", "B", "box", 5)
        Dim lsBatch As String = mvDay.ToString("yyMMdd") & "-0900"
        AddIO(0, "01", "A", 2, lsBatch)
        Using ftp As TestHost = TestHost.Ftp(Path.Combine(mvDir, "ftp")), frm As fmMain = OpenMain("M", FtpIni(ftp)), dlg As New Dialogs()
            ' The quoted "S01" still counts as this store. The S02 line is left out, so the list
            ' shows the header plus A and B.
            MOFile(ftp, """S01""," & DayText(0) & "," & Mat("A") & ",3,", "S02," & DayText(0) & "," & Mat("A") & ",8,",
                                           "S01," & DayText(0) & "," & Mat("B") & ",4,")
            ' The checks and clicks are queued with BeginInvoke, so they run once the list form is
            ' shown and its messages are being handled.
            dlg.Answer(Of AP217.fmOrderList)(Sub(f) f.BeginInvoke(Sub()
                                                                      Assert.Equal(DayText(0), f.txtSendDate.Text)
                                                                      Assert.Equal(DayText(0), f.txtMOInDate.Text)
                                                                      Assert.Equal(3, f.fgList.Rows)
                                                                      Assert.Equal({Mat("B"), "4", "4"}, {CStr(f.fgList(2, 0)), CStr(f.fgList(2, 1)), CStr(f.fgList(2, 2))})
                                                                      f.fgList.Row = 2
                                                                      f.cmdFixQty.PerformClick()
                                                                      f.cmdOK.PerformClick()
                                                                  End Sub))
            ' Fixing B's quantity opens the pad on its delivered 4. The keyed 3.5 replaces it.
            dlg.Answer(Of AP217.frmNumKey)(Sub(f)
                                               Assert.Equal("4", f.txtValue.Text)
                                               Key(f, "3.5")
                                           End Sub)
            dlg.Answer(Of AP217.frmMsg)(AddressOf Msg)
            frm.cmdFTPgetMO.PerformClick()
            Assert.Equal(0, dlg.Pending)
            Assert.Equal({"轉入配送資料完成"}, mvMsgs.ToArray())
            Assert.True(frm.Enabled)
            ' The delivery is saved as a new batch, numbered yyMMdd-001, with the matlist prices.
            ' The existing -0900 batch keeps its 2.
            Assert.Equal({mvDay.ToString("yyMMdd") & "-001|01|3|10|" & mvType, mvDay.ToString("yyMMdd") & "-001|02|3.5|5|" & mvType, lsBatch & "|01|2|10|" & mvType},
                         Rows("SELECT mationo, matno, inqty, matprice, mattype FROM matio WHERE opdate = " & goFC.QuotDate(DayText(0)) & " ORDER BY mationo, matno").ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub DeliveryFile_LinesOfOtherStoresAndOtherShiftsAreLeftOut()
        AddMat("01", "A", "kg", 10)
        ' Shift B2 already has a receipt of 2 for day 0.
        AddIO(0, "01", "A", 2, "B2")
        Using ftp As TestHost = TestHost.Ftp(Path.Combine(mvDir, "ftp")), frm As fmMain = OpenMain("Y", FtpIni(ftp)), dlg As New Dialogs()
            ' A line for another store alone leaves nothing to receive.
            MOFile(ftp, "S02," & DayText(0) & "," & Mat("A") & ",3,SFTA1")
            frm.txtShiftID.Text = "A1"
            dlg.Answer(Of AP217.frmMsg)(AddressOf Msg)
            frm.cmdFTPgetMO.PerformClick()
            Assert.Equal({"本日無配送資料"}, mvMsgs.ToArray())

            ' Only the line tagged SFTA1 matches shift A1. The list shows the header plus that
            ' line, and B2's receipt is not touched.
            MOFile(ftp, "S01," & DayText(0) & "," & Mat("A") & ",3,SFTA1", "S01," & DayText(0) & "," & Mat("A") & ",5,SFTB2")
            dlg.Answer(Of AP217.fmOrderList)(Sub(f) f.BeginInvoke(Sub()
                                                                      Assert.Equal(2, f.fgList.Rows)
                                                                      f.cmdOK.PerformClick()
                                                                  End Sub))
            dlg.Answer(Of AP217.frmMsg)(AddressOf Msg)
            frm.cmdFTPgetMO.PerformClick()
            Assert.Equal(0, dlg.Pending)
            Assert.Equal({"A1|3", "B2|2"}, Rows("SELECT mationo, inqty FROM matio WHERE opdate = " & goFC.QuotDate(DayText(0)) & " ORDER BY mationo").ToArray())

            ' A quantity too large for the table: the shift's receipts stay as they were.
            dlg.Answer(Of AP217.fmOrderList)(Sub(f) f.BeginInvoke(Sub()
                                                                      ' Row 1 is fixed to an oversized quantity. The
                                                                      ' cancel after OK is clicked as well.
                                                                      f.fgList.Row = 1
                                                                      f.cmdFixQty.PerformClick()
                                                                      f.cmdOK.PerformClick()
                                                                      f.cmdCancel.PerformClick()
                                                                  End Sub))
            dlg.Answer(Of AP217.frmNumKey)(Sub(f) Key(f, "100000000"))
            dlg.Answer(Of AP217.frmMsg)(AddressOf Msg)
            frm.cmdFTPgetMO.PerformClick()
            Assert.Equal(0, dlg.Pending)
            ' The failed write shows a message naming uMatIO.AddNew.
            Assert.Equal("uMatIO.AddNew", mvMsgs.Last())
            Assert.Equal({"A1|3", "B2|2"}, Rows("SELECT mationo, inqty FROM matio WHERE opdate = " & goFC.QuotDate(DayText(0)) & " ORDER BY mationo").ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub Pickers_Options_AndLogViewers()
        AddMat("01", "A", "kg", 10)
        ' A shift whose ID is the test's type is added so the shift picker has a known row. The
        ' Finally removes it.
        goFC.Execute("INSERT INTO shift (shiftid, shiftname) VALUES (" & QuotStr(mvType) & ", '晚班')")
        Try
            Using frm As fmMain = OpenMain("Y"), dlg As New Dialogs()
                ' The calendar must open on the business day.
                dlg.Answer(Of AP217.frmDate)(Sub(f)
                                                 Assert.Equal(mvDay, f.calDate.SelectionStart)
                                                 PickDay(f, mvDay.AddDays(3))
                                             End Sub)
                DoubleClick(frm.txtOrderDate)
                Assert.Equal(DayText(3), frm.txtOrderDate.Text)
                dlg.Answer(Of AP217.frmDate)(Sub(f) PickDay(f, mvDay.AddDays(-1)))
                DoubleClick(frm.txtOPDate)
                Assert.Equal(DayText(-1), frm.txtOPDate.Text)
                dlg.Answer(Of AP217.frmCombo)(Sub(f) Pick(f, mvType))
                DoubleClick(frm.txtShiftName)
                Assert.Equal({mvType, "晚班"}, {frm.txtShiftID.Text, frm.txtShiftName.Text})
                ' The saved type is cleared first, so the pick below must store it again.
                SetSetting("AP7", "AP217", "MatType", "")
                frm.txtMatType.Text = ""
                dlg.Answer(Of AP217.frmCombo)(Sub(f) Pick(f, mvType))
                DoubleClick(frm.txtMatType)
                Assert.Equal(mvType, frm.txtMatType.Text)
                Assert.Equal(mvType, GetSetting("AP7", "AP217", "MatType"))

                ' The setting is first recorded as N. Ticking the box afterwards must store Y,
                ' which shows that the form saves an option on change.
                SetOption(frm.chkTM88, False)
                frm.chkTM88.Checked = True
                Assert.Equal("Y", GetSetting("AP7", "AP217", "chkTM88"))

                ' A double-click on the date label opens the log viewer, and one on the mode label
                ' opens the error file.
                DoubleClick(frm.lblDate)
                Dim loView As Form = Application.OpenForms("frmTxtView")
                Assert.Contains("AP217: U.220929", loView.Controls("txtView").Text)
                loView.Close()
                ' Once the error file is deleted, the viewer is not opened and the message names
                ' the missing file.
                File.Delete(gERRFile)
                DoubleClick(frm.lblMode)
                Assert.Equal("沒找到檔案:" & gERRFile, frm.lblMsg.Text)
            End Using
            ' A fresh start and a fresh form must read back the option and the type stored in the
            ' registry.
            Start()
            Using frm As New fmMain
                Assert.True(frm.chkTM88.Checked)
                Assert.Equal(mvType, frm.txtMatType.Text)
            End Using
        Finally
            goFC.Execute("DELETE FROM shift WHERE shiftid = " & QuotStr(mvType))
        End Try
    End Sub

    <Fact>
    Public Sub TouchReceiving_ButtonsAndRowEdits_SaveABatch()
        ' Thirty-two materials fill one page of thirty item buttons plus two more. N2's "*BOX=12"
        ' remark makes it a 12-kilogram box.
        For i As Integer = 1 To 32
            AddMat(i.ToString("00"), "N" & i, "kg", 2, If(i = 2, "*BOX=12", ""))
        Next
        ' The code of the type's place in the sorted list is taken already: the new type gets a code of its own.
        Dim lsCode As String = Format(CInt(goFC.Execute("SELECT count(DISTINCT mattype) FROM matlist WHERE mattype <= " & QuotStr(mvType))(0)), "000")
        ' The count of types up to this one, padded to three digits, gives the code this type
        ' would take by its sorted place. That code is given to another description first.
        goFC.Execute("INSERT INTO xxcode (codetype, code, dscp) VALUES ('MatType', " & QuotStr(lsCode) & ", " & QuotStr(mvType & "old") & ")")
        Using frm As fmAP217N = OpenN(), dlg As New Dialogs()
            ' After the touch form opens, the test's type has a code held by no other type.
            Assert.Equal("1", goFC.Execute("SELECT count(*) FROM xxcode WHERE codetype = 'MatType' AND code = (SELECT code FROM xxcode WHERE codetype = 'MatType' AND dscp = " & QuotStr(mvType) & ")")(0))
            Press(frm.pnlDispType, mvType)
            ' The first page shows 30 materials and the next-page button.
            Assert.Equal(30, Shown(frm.pnlDispItem).Length)
            Assert.True(frm.cmdNextPage.Visible)
            frm.cmdNextPage.PerformClick()
            Assert.Equal({Mat("N31"), Mat("N32")}, Shown(frm.pnlDispItem))
            Assert.False(frm.cmdNextPage.Visible)
            frm.cmdPrevPage.PerformClick()
            Assert.Equal(30, Shown(frm.pnlDispItem).Length)

            Dim fg As C1FlexGridClassic = frm.fgTmp
            Press(frm.pnlDispItem, Mat("N1"))
            Press(frm.pnlDispItem, Mat("N2"))
            ' N2 shows as one BOX with remark BOX=12kg and price 24, which is 12 × 2.
            Assert.Equal("02|" & Mat("N2") & "|入庫|1|BOX|BOX=12kg|24", GridText(fg, 2, 1, 2, 3, 4, 5, 6, 7))
            frm.cmdQtyAdd.PerformClick()
            frm.cmdQtyAdd.PerformClick()
            frm.cmdQtyMinus.PerformClick()
            ' Add, add and minus leave the quantity at 1 + 1 + 1 - 1 = 2.
            Assert.Equal("2", CStr(fg(2, 4)))
            frm.cmdIOType2.PerformClick()
            Assert.Equal("轉入", CStr(fg(2, 3)))
            fg.Row = 1
            ' Row 1, N1, is given quantity 4.5 and price 3. Its remark comes from the text pad,
            ' and type 4 turns it into 不良.
            dlg.Answer(Of AP217.frmNumKey)(Sub(f) Key(f, "4.5"))
            frm.cmdQty.PerformClick()
            dlg.Answer(Of AP217.frmNumKey)(Sub(f) Key(f, "3"))
            frm.cmdSetPrice.PerformClick()
            dlg.Answer(Of AP217.frmANumKey)(Sub(f)
                                                f.txtValue.Text = "破損"
                                                f.cmdOK.PerformClick()
                                            End Sub)
            frm.cmdServType.PerformClick()
            frm.cmdIOType4.PerformClick()
            Assert.Equal("不良|4.5|kg|破損|3", GridText(fg, 1, 3, 4, 5, 6, 7))
            ' The total is 4.5 + 2 = 6.5.
            Assert.Equal("總數量:6.5 ", frm.lblTotal.Text)
            dlg.Answer(Of AP217.frmCombo)(Sub(f) Pick(f, "P01"))
            frm.cmdSuppID.PerformClick()
            Assert.Equal("廠商1", frm.lblSuppID.Text)

            ' OK saves the rows as a new batch under the chosen supplier, keeping the grid and the
            ' batch number.
            frm.CmdOK.PerformClick()
            Dim lsBatch As String = mvDay.ToString("yyMMdd") & "-001"
            Assert.Equal(lsBatch, frm.txtMatIONo.Text)
            Assert.Equal(Mat("N1") & ".", frm.lblMsg.Text)
            ' Each type's quantity goes to its own column: N1's 4.5 to scrapqty and N2's 2 to
            ' sinqty. The supplier goes into mattype.
            Assert.Equal({lsBatch & "|01|0|0|0|4.5|破損|3|kg|廠商1|S01", lsBatch & "|02|0|2|0|0|BOX=12kg|24|BOX|廠商1|S01"},
                         Rows("SELECT mationo, matno, inqty, sinqty, soutqty, scrapqty, remark, matprice, matunit, mattype, storeid FROM matio WHERE opdate = " &
                              goFC.QuotDate(DayText(0)) & " ORDER BY rno").ToArray())
            Assert.Equal("01|不良|4.5", GridText(fg, 1, 1, 3, 4))
            Assert.Equal("02|轉入|2", GridText(fg, 2, 1, 3, 4))

            ' Clear empties the grid. The next OK makes batch -002 and clears the supplier.
            frm.cmdClear.PerformClick()
            Assert.Equal(1, fg.Rows)
            Press(frm.pnlDispItem, Mat("N5"))
            frm.CmdOK.PerformClick()
            Assert.Equal(mvDay.ToString("yyMMdd") & "-002", frm.txtMatIONo.Text)
            Assert.Equal("", frm.lblSuppID.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TouchReceiving_QueryPrintChangeDateDeleteAndReport()
        AddMat("01", "A", "kg", 10)
        ' There is one batch on day 0 and another on day 1, both for 廠商1.
        Dim lsBatch0 As String = mvDay.ToString("yyMMdd") & "-001", lsBatch1 As String = mvDay.AddDays(1).ToString("yyMMdd") & "-001"
        AddIO(0, "01", "A", 3, lsBatch0, "廠商1")
        ' B was taken off the material list after it was received.
        AddIO(0, "02", "B", 2, lsBatch0, "廠商1")
        AddIO(1, "01", "A", 5, lsBatch1, "廠商1")
        SetSetting("AP7", "KP", "CPrinter", "PDF")
        Using frm As fmAP217N = OpenN(), dlg As New Dialogs()
            ' The batch list is picked by column 1. Loading the batch also restores its supplier.
            dlg.Answer(Of AP217.frmCombo)(Sub(f) Pick(f, lsBatch0, 1))
            frm.cmdQuery.PerformClick()
            Assert.Equal(lsBatch0, frm.txtMatIONo.Text)
            Assert.Equal("廠商1", frm.lblSuppID.Text)
            Assert.Equal("01|入庫|3", GridText(frm.fgTmp, 1, 1, 3, 4))
            Assert.Equal("02|入庫|2", GridText(frm.fgTmp, 2, 1, 3, 4))
            dlg.Answer(Of AP217.frmVSPBlank)(Sub(f) f.cmdClose.PerformClick())
            frm.cmdPrintSOut.PerformClick()
            Assert.Equal({"出入庫明細表", "  日期: " & DayText(0), "品名|進貨|轉入|轉出|損耗", Mat("A") & "|3|0|0|0", Mat("B") & "|2|0|0|0"}, Report().ToArray())

            ' Changing the day empties the grid, and the batch list then holds two rows.
            dlg.Answer(Of AP217.frmDate)(Sub(f) PickDay(f, mvDay.AddDays(1)))
            frm.cmdOPDate.PerformClick()
            Assert.Equal("進貨日期:" & vbNewLine & DayText(1), frm.cmdOPDate.Text)
            Assert.Equal(1, frm.fgTmp.Rows)
            dlg.Answer(Of AP217.frmCombo)(Sub(f)
                                              Assert.Equal(2, f.fgCode.Rows)
                                              Pick(f, lsBatch1, 1)
                                          End Sub)
            frm.cmdQuery.PerformClick()
            dlg.Answer(Of AP217.frmVSPBlank)(Sub(f) f.cmdClose.PerformClick())
            frm.cmdPrintSOut.PerformClick()
            Assert.Equal({"出入庫明細表", "  日期: " & DayText(1), "品名|進貨|轉入|轉出|損耗", Mat("A") & "|5|0|0|0"}, Report().ToArray())

            Assert.Equal(lsBatch1, frm.txtMatIONo.Text)
            Assert.Equal(1, frm.fgTmp.Row)
            ' Confirming the return deletes the loaded batch, so A's day-1 row goes and its day-0
            ' row stays.
            dlg.Answer(Of AP217.frmSure)(Sub(f) f.cmdYes.PerformClick())
            frm.cmdReturn.PerformClick()
            Assert.Equal(1, frm.fgTmp.Rows)
            Assert.Equal({lsBatch0}, Rows("SELECT mationo FROM matio WHERE matname = " & QuotStr(Mat("A"))).ToArray())

            ' The report button opens fmReport217, and the test closes it.
            dlg.Answer(Of AP217.fmReport217)(Sub(f) f.cmdExit.PerformClick())
            frm.cmdReport217.PerformClick()
            Assert.Equal(0, dlg.Pending)
        End Using
    End Sub

    <Fact>
    Public Sub Receiving_OpensTheTouchScreen_OnTheDayAndSupplierChosen()
        Using frm As fmMain = OpenMain("S"), dlg As New Dialogs()
            ' With this option off, the receive button opens the touch form instead of filling the
            ' grid.
            SetOption(frm.chkUseBKMatIO, False)
            frm.txtSuppID.Text = "廠商1"
            ' The touch form opens on the business day and the chosen supplier. The main form is
            ' enabled again once it closes.
            dlg.Answer(Of AP217.fmAP217N)(Sub(f)
                                              Assert.Equal("進貨日期:" & vbNewLine & DayText(0), f.cmdOPDate.Text)
                                              Assert.Equal("廠商1", f.lblSuppID.Text)
                                              f.cmdExit.PerformClick()
                                          End Sub)
            frm.cmdExec.PerformClick()
            Assert.Equal(0, dlg.Pending)
            Assert.True(frm.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Report217_SupplierSummaryAndReceivingDetail_WithTheDatePickers()
        AddMat("01", "A", "kg", 10)
        AddIO(0, "01", "A", 3, "b1", "廠商1")
        AddIO(1, "02", "B", 2.5D, "b2", "廠商1")
        AddIO(1, "03", "C", 7, "b3", "other")
        AddIO(3, "01", "A", 1, "b4", "廠商1")
        Start()
        ' Setting the default frmPrint instance to Nothing disposes it, so the prints below use a
        ' new one.
        AP217.My.MyProject.Forms.frmPrint = Nothing
        Using frm As New fmReport217, dlg As New Dialogs()
            frm.Show()
            ' The range starts as the real current month. Each arrow moves both ends by one month.
            Dim ld As Date = New Date(Today.Year, Today.Month, 1)
            Assert.Equal({ld.ToString("yyyy/MM/dd"), ld.AddMonths(1).AddDays(-1).ToString("yyyy/MM/dd")}, {frm.txtDateB.Text, frm.txtDateE.Text})
            frm.cmdLeft.PerformClick()
            Assert.Equal({ld.AddMonths(-1).ToString("yyyy/MM/dd"), ld.AddDays(-1).ToString("yyyy/MM/dd")}, {frm.txtDateB.Text, frm.txtDateE.Text})
            frm.cmdRight.PerformClick()
            frm.cmdRight.PerformClick()
            Assert.Equal({ld.AddMonths(1).ToString("yyyy/MM/dd"), ld.AddMonths(2).AddDays(-1).ToString("yyyy/MM/dd")}, {frm.txtDateB.Text, frm.txtDateE.Text})
            ' The picked range covers days -1 to 2, which leaves out b4 on day 3.
            dlg.Answer(Of AP217.frmDate)(Sub(f) PickDay(f, mvDay.AddDays(-1)))
            DoubleClick(frm.txtDateB)
            dlg.Answer(Of AP217.frmDate)(Sub(f) PickDay(f, mvDay.AddDays(2)))
            DoubleClick(frm.txtDateE)
            Assert.Equal({DayText(-1), DayText(2)}, {frm.txtDateB.Text, frm.txtDateE.Text})

            dlg.Answer(Of AP217.frmPrint)(Sub(f) f.cmdClose.PerformClick())
            frm.cmdPrintSupp.PerformClick()
            Dim ls As List(Of String) = Report()
            Assert.Equal({"店別: S01", "期間: " & DayText(-1) & " - " & DayText(2), "編號|廠商名稱|進貨金額"}, ls.Take(3).ToArray())
            ' P01's total covers only its receipts in range, b1 and b2: 3 × 10 + 2.5 × 10 = 55.
            ' AddIO prices every row at 10.
            Assert.Contains("P01|廠商1|55", ls)

            dlg.Answer(Of AP217.frmCombo)(Sub(f) Pick(f, "P01"))
            DoubleClick(frm.txtSuppID2)
            Assert.Equal("廠商1", frm.txtSuppID2.Text)
            dlg.Answer(Of AP217.frmPrint)(Sub(f) f.cmdClose.PerformClick())
            frm.cmdPrintMatIO.PerformClick()
            ' B is printed in kg because AddIO always writes kg.
            Assert.Equal({"店別: S01", "廠商: 廠商1", "期間: " & DayText(-1) & " - " & DayText(2), "進貨日期|進貨單號|貨品編號|貨品名稱|單位|數量|進價|金 額|備註",
                          DayText(0) & "|b1|01|" & Mat("A") & "|kg|3|10|30|", DayText(1) & "|b2|02|" & Mat("B") & "|kg|2.5|10|25|", "進貨合計: 55"}, Report().ToArray())
            Assert.Equal(0, dlg.Pending)
        End Using
    End Sub

    <Fact>
    Public Sub TouchReceiving_TypeButtonsPageOnWhenTheyAreMoreThanTheButtons()
        ' Forty type codes are added, each beginning with the test's type, and only T39 gets a
        ' material.
        For i As Integer = 1 To 40
            goFC.Execute("INSERT INTO xxcode (codetype, code, dscp) VALUES ('MatType', " & QuotStr(mvType & i.ToString("00")) & ", " & QuotStr(mvType & "T" & i.ToString("00")) & ")")
        Next
        goFC.Execute("INSERT INTO matlist (mattype, matno, matname, matunit, matprice) VALUES (" & QuotStr(mvType & "T39") & ", '01', " & QuotStr(Mat("X")) & ", 'kg', 1)")
        Try
            Using frm As fmAP217N = OpenN()
                Dim lsFirst As String() = Shown(frm.pnlDispType)
                ' A full page shows 35 type buttons and 下一頁.
                Assert.Equal(36, lsFirst.Length)
                Assert.Equal("下一頁", lsFirst.Last())
                Assert.DoesNotContain(mvType & "T39", lsFirst)
                ' Other tests' material types may stand before this test's: page on until its own shows.
                For i As Integer = 1 To 20
                    ' Paging stops at the first page that shows T39, with at most 20 tries.
                    Press(frm.pnlDispType, "下一頁")
                    If Shown(frm.pnlDispType).Contains(mvType & "T39") Then Exit For
                Next
                Assert.Contains(mvType & "T39", Shown(frm.pnlDispType))
                Press(frm.pnlDispType, mvType & "T39")
                Assert.Equal({Mat("X")}, Shown(frm.pnlDispItem))
            End Using
        Finally
            ' T39's material is removed here.
            goFC.Execute("DELETE FROM matlist WHERE mattype = " & QuotStr(mvType & "T39"))
        End Try
    End Sub

End Class
