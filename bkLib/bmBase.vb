Imports System.Globalization
Imports System.IO
Imports System.Text

Namespace bkLib

    ''' <summary>
    ''' The programs' common globals and helpers: settings file, logs, text, numbers and dates in
    ''' the forms of the old VB6 programs, form helpers, files, FTP, mail and HTTP.
    ''' </summary>
    Public Module bmBase

#Region " Globals "
        ''' <summary>The program's settings file (&lt;EXEName&gt;.ini), its run log and its error log.</summary>
        Public gINIFile As String = ""
        Public gLOGFile As String = ""
        Public gERRFile As String = ""
        ''' <summary>The folder work files (ReportUp.html ...) are written to.</summary>
        Public gWorkDir As String = ""
        ''' <summary>The .NET date pattern dates are shown in, and its separator.</summary>
        Public gCalendar As String = "yyyy/MM/dd"
        Public gDateSep As String = "/"
        ''' <summary>The number pattern amounts are shown in.</summary>
        Public gAmtFmt As String = "#,##0"
        ''' <summary>The user, and "Y" where the user may add, delete and update.</summary>
        Public gUserID As String = ""
        Public gAFlag As String = ""
        Public gDFlag As String = ""
        Public gUFlag As String = ""
        ''' <summary>The connection string of the menu database.</summary>
        Public gIDMENUCNTSTR As String = ""
        ''' <summary>The amount that earns one member point.</summary>
        Public gdVIPPointRate As Decimal = 100
        ''' <summary>The SQL expression for "now" of the database kind.</summary>
        Public gGetDate As String = "now()"
        ''' <summary>Scratch message text.</summary>
        Public vMsg As String = ""
#End Region

#Region " Settings and logs "
        ''' <summary>
        ''' Reads the settings file psIniName in folder psDir, section [PARAM], into the globals and
        ''' names the log files beside it (&lt;name&gt;.LOG, &lt;name&gt;.ERR).
        ''' </summary>
        Public Sub InitGlobal(ByVal psIniName As String, ByVal psDir As String)
            Dim lsDir As String = Path.GetFullPath(If(psDir = "", ".", psDir))
            Dim lsName As String = Path.GetFileNameWithoutExtension(psIniName)
            gINIFile = Path.Combine(lsDir, psIniName)
            gLOGFile = Path.Combine(lsDir, lsName & ".LOG")
            gERRFile = Path.Combine(lsDir, lsName & ".ERR")
            gWorkDir = lsDir
            gCntStr = getIni("GCNT")
            gIDMENUCNTSTR = getIni("GCNTMENU")
            gCalendar = getIni("Calendar")
            If gCalendar = "" Then gCalendar = "yyyy/MM/dd"
            gDateSep = getIni("DateSep")
            If gDateSep = "" Then gDateSep = If(InStr(gCalendar, "-") > 0, "-", "/")
            gAmtFmt = getIni("AmtFmt")
            If gAmtFmt = "" Then gAmtFmt = "#,##0"
            gUserID = getIni("UserID")
            gAFlag = getIni("AFlag")
            gDFlag = getIni("DFlag")
            gUFlag = getIni("UFlag")
            gdVIPPointRate = CDec(ValFS(getIni("VIPPointRate")))
            If gdVIPPointRate <= 0 Then gdVIPPointRate = 100
            gGetDate = If(InStr(gCntStr, "SQLOLEDB", CompareMethod.Text) > 0, "GETDATE()", "now()")
        End Sub

        ''' <summary>The value of psKey in section psSection of the settings file psFile; "" when missing.</summary>
        Public Function getIni(ByVal psFile As String, ByVal psSection As String, ByVal psKey As String) As String
            If Not FileExists(psFile) Then Return ""
            Dim lbIn As Boolean = False
            For Each ls As String In File.ReadAllLines(psFile)
                ls = ls.Trim()
                If ls.StartsWith("[") Then
                    lbIn = String.Equals(ls.Trim("["c, "]"c).Trim(), psSection, StringComparison.OrdinalIgnoreCase)
                ElseIf lbIn AndAlso ls.IndexOf("="c) > 0 Then
                    If String.Equals(ls.Substring(0, ls.IndexOf("="c)).Trim(), psKey, StringComparison.OrdinalIgnoreCase) Then
                        Return ls.Substring(ls.IndexOf("="c) + 1).Trim()
                    End If
                End If
            Next
            Return ""
        End Function

        ''' <summary>The value of psKey in section [PARAM] of the program's settings file.</summary>
        Public Function getIni(ByVal psKey As String) As String
            Return getIni(gINIFile, "PARAM", psKey)
        End Function

        ''' <summary>Writes psKey in section [PARAM] of the program's settings file.</summary>
        Public Sub putIni(ByVal psKey As String, ByVal psValue As String)
            Dim llLines As New List(Of String)
            If File.Exists(gINIFile) Then llLines.AddRange(File.ReadAllLines(gINIFile))
            Dim liSec As Integer = -1, liEnd As Integer = llLines.Count
            For i As Integer = 0 To llLines.Count - 1
                Dim ls As String = llLines(i).Trim()
                If ls.StartsWith("[") Then
                    If liSec >= 0 Then liEnd = i : Exit For
                    If String.Equals(ls.Trim("["c, "]"c).Trim(), "PARAM", StringComparison.OrdinalIgnoreCase) Then liSec = i
                ElseIf liSec >= 0 AndAlso ls.IndexOf("="c) > 0 Then
                    If String.Equals(ls.Substring(0, ls.IndexOf("="c)).Trim(), psKey, StringComparison.OrdinalIgnoreCase) Then
                        llLines(i) = psKey & "=" & psValue
                        File.WriteAllLines(gINIFile, llLines)
                        Exit Sub
                    End If
                End If
            Next
            If liSec < 0 Then
                llLines.Add("[PARAM]")
                liEnd = llLines.Count
            End If
            Do While liEnd - 1 > liSec AndAlso llLines(liEnd - 1).Trim() = ""
                liEnd -= 1
            Loop
            llLines.Insert(liEnd, psKey & "=" & psValue)
            File.WriteAllLines(gINIFile, llLines)
        End Sub

        ''' <summary>Adds a time-stamped line to the run log.</summary>
        Public Sub WriteLog(ByVal psMsg As String)
            SaveLine(gLOGFile, psMsg)
        End Sub

        ''' <summary>
        ''' For an On Error handler: writes the error (Err) with the routine's name to the error log
        ''' and shows it in the status label (lblMsg) of the newest open form that has one. Never
        ''' raises and never waits for the user.
        ''' </summary>
        Public Sub ErrorProc(ByVal psProcName As String)
            Dim lsMsg As String = ErrText(psProcName, "")
            SaveLine(gERRFile, lsMsg)
            Try
                For i As Integer = Application.OpenForms.Count - 1 To 0 Step -1
                    Dim lo As Control() = Application.OpenForms(i).Controls.Find("lblMsg", True)
                    If lo.Length > 0 Then
                        DisplblMsg(CType(lo(0), Label), _T("錯誤", "") & ": " & lsMsg, 0)
                        Exit For
                    End If
                Next
            Catch ex As Exception
                Debug.Print(lsMsg)
            End Try
        End Sub

        ''' <summary>As ErrorProc, but only writes the error log.</summary>
        Public Sub ErrorSave(ByVal psProcName As String, Optional ByVal psExtra As String = "")
            SaveLine(gERRFile, ErrText(psProcName, psExtra))
        End Sub

        Private Function ErrText(ByVal psProcName As String, ByVal psExtra As String) As String
            Dim ls As String = psProcName & " Err " & Err.Number & ": " & Err.Description
            If psExtra <> "" Then ls &= " " & psExtra
            Return ls
        End Function

        Private Sub SaveLine(ByVal psFile As String, ByVal psLine As String)
            If psFile = "" Then Exit Sub
            Try
                File.AppendAllText(psFile, Now.ToString("yyyy/MM/dd HH:mm:ss", CultureInfo.InvariantCulture) & " " & psLine & vbCrLf)
            Catch ex As Exception
                Debug.Print(psLine)
            End Try
        End Sub

        ''' <summary>Shows psFile in a plain text viewer (a window of its own, not waited for).</summary>
        Public Sub OpenTxtFile(ByVal psFile As String)
            Dim loForm As New Form With {.Name = "frmTxtView", .Text = psFile, .Width = 800, .Height = 600}
            Dim loText As New TextBox With {.Name = "txtView", .Multiline = True, .ReadOnly = True, .WordWrap = False,
                .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill, .Font = New Font(FontFamily.GenericMonospace, 10)}
            Using lr As New StreamReader(New FileStream(psFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                loText.Text = lr.ReadToEnd()
            End Using
            loForm.Controls.Add(loText)
            loForm.Show()
        End Sub
#End Region

#Region " Text, numbers and dates "
        ''' <summary>The screen text for psText; there is no translation table, so psText itself.</summary>
        Public Function _T(ByVal psText As String, Optional ByVal psKey As String = "") As String
            Return psText
        End Function

        ''' <summary>The number in a value: 0 for Nothing, NULL, blank or text that starts with no number; "1,234" is 1234.</summary>
        Public Function ValFS(ByVal pvValue As Object) As Double
            If pvValue Is Nothing OrElse TypeOf pvValue Is DBNull OrElse TypeOf pvValue Is Date Then Return 0
            If TypeOf pvValue Is String OrElse TypeOf pvValue Is Char Then Return Val(CStr(pvValue).Replace(",", ""))
            If TypeOf pvValue Is Boolean Then Return If(CBool(pvValue), -1, 0)
            Return CDbl(pvValue)
        End Function

        ''' <summary>The SQL string literal of a value: quoted, inner quotes doubled; a Date as yyyy/MM/dd [HH:mm:ss].</summary>
        Public Function QuotStr(ByVal pvValue As Object, Optional ByVal pbFlag As Boolean = False) As String
            Dim ls As String = ""
            If TypeOf pvValue Is Date Then
                Dim ld As Date = CDate(pvValue)
                ls = ld.ToString(If(ld.TimeOfDay = TimeSpan.Zero, FitsRS.DateFormat, FitsRS.DateTimeFormat), CultureInfo.InvariantCulture)
            ElseIf pvValue IsNot Nothing AndAlso Not TypeOf pvValue Is DBNull Then
                ls = CStr(pvValue)
            End If
            Return "'" & ls.Replace("'", "''") & "'"
        End Function

        ''' <summary>The JSON string literal of a value.</summary>
        Public Function QuotDStr(ByVal pvValue As Object) As String
            Dim lb As New StringBuilder("""")
            For Each c As Char In NzStr(pvValue)
                Select Case c
                    Case """"c, "\"c : lb.Append("\"c).Append(c)
                    Case vbCr(0) : lb.Append("\r")
                    Case vbLf(0) : lb.Append("\n")
                    Case vbTab(0) : lb.Append("\t")
                    Case Else
                        If AscW(c) < 32 Then lb.Append("\u" & AscW(c).ToString("x4")) Else lb.Append(c)
                End Select
            Next
            Return lb.Append("""").ToString()
        End Function

        ''' <summary>A CSV field without its surrounding double quotes (doubled quotes made single).</summary>
        Public Function UnQuot(ByVal psValue As String) As String
            Dim ls As String = If(psValue, "").Trim()
            If ls.Length >= 2 AndAlso ls.StartsWith("""") AndAlso ls.EndsWith("""") Then ls = ls.Substring(1, ls.Length - 2).Replace("""""", """")
            Return ls
        End Function

        ''' <summary>The first / last piLen characters of a value (Nothing and NULL are "").</summary>
        Public Function LeftFS(ByVal pvValue As Object, ByVal piLen As Integer) As String
            Return Left(NzStr(pvValue), piLen)
        End Function

        Public Function RightFS(ByVal pvValue As Object, ByVal piLen As Integer) As String
            Return Right(NzStr(pvValue), piLen)
        End Function

        ''' <summary>The trimmed text of a value (Nothing and NULL are "").</summary>
        Public Function TrimFS(ByVal pvValue As Object) As String
            Return Trim(NzStr(pvValue))
        End Function

        Private Function NzStr(ByVal pvValue As Object) As String
            If pvValue Is Nothing OrElse TypeOf pvValue Is DBNull Then Return ""
            Return CStr(pvValue)
        End Function

        ''' <summary>The text right-aligned in piWidth columns, a character beyond Latin-1 taking two (receipt layout).</summary>
        Public Function FixLenRight(ByVal pvValue As Object, ByVal piWidth As Integer) As String
            Dim ls As String = NzStr(pvValue)
            Dim liWidth As Integer = 0
            For Each c As Char In ls
                liWidth += If(AscW(c) > 255, 2, 1)
            Next
            If liWidth >= piWidth Then Return ls
            Return Space(piWidth - liWidth) & ls
        End Function

        ''' <summary>
        ''' VB6's CVDate: the Date of a Date, a number (day serial) or date text (year first with "/",
        ''' "-" or ".", yyyyMMdd, ROC year, or the local form; a time may follow). Raises on anything else.
        ''' </summary>
        Public Function CVDate(ByVal pvValue As Object) As Date
            If pvValue IsNot Nothing AndAlso Not TypeOf pvValue Is String AndAlso Not TypeOf pvValue Is Date AndAlso IsNumeric(pvValue) Then
                Return Date.FromOADate(CDbl(pvValue))
            End If
            Dim ld As Date? = FitsConnection.ToDate(pvValue)
            If Not ld.HasValue Then Throw New InvalidCastException("Conversion from """" to type 'Date' is not valid.")
            Return ld.Value
        End Function

        ''' <summary>
        ''' VB6's Format: a blank value gives "". A pattern of 0 # , . formats a number. Otherwise it is
        ''' a date pattern whose y, d, m, h, n and s are read without regard to case: m or mm after an
        ''' hour token is minutes, else the month; h is the 24-hour clock unless AM/PM is given; n is
        ''' minutes. Date text is read as CVDate reads it; text that is no date is given back as is.
        ''' </summary>
        Public Function FormatFS(ByVal pvValue As Object, ByVal psFormat As String) As String
            If pvValue Is Nothing OrElse TypeOf pvValue Is DBNull Then Return ""
            If TypeOf pvValue Is String AndAlso Trim(CStr(pvValue)) = "" Then Return ""
            If psFormat = "" Then Return CStr(pvValue)
            If IsNumberFormat(psFormat) Then
                If TypeOf pvValue Is String Then
                    If Not IsNumeric(pvValue) Then Return CStr(pvValue)
                    pvValue = CDec(ValFS(pvValue))
                End If
                Return Format(pvValue, psFormat)
            End If
            Dim ld As Date
            If TypeOf pvValue Is Date Then
                ld = CDate(pvValue)
            ElseIf Not TypeOf pvValue Is String AndAlso IsNumeric(pvValue) Then
                ld = Date.FromOADate(CDbl(pvValue))
            Else
                Try
                    ld = CVDate(pvValue)
                Catch ex As InvalidCastException
                    Return CStr(pvValue)
                End Try
            End If
            Return FormatDate(ld, psFormat)
        End Function

        Private Function IsNumberFormat(ByVal psFormat As String) As Boolean
            Return psFormat.IndexOfAny("0#".ToCharArray()) >= 0 AndAlso psFormat.ToLowerInvariant().IndexOfAny("ydmhns".ToCharArray()) < 0
        End Function

        Private Function FormatDate(ByVal pd As Date, ByVal psFormat As String) As String
            Dim lb As New StringBuilder()
            Dim lbAmPm As Boolean = psFormat.IndexOf("AM/PM", StringComparison.OrdinalIgnoreCase) >= 0 OrElse
                                    psFormat.IndexOf("A/P", StringComparison.OrdinalIgnoreCase) >= 0
            Dim lcLast As Char = " "c
            Dim i As Integer = 0
            Do While i < psFormat.Length
                Dim c As Char = psFormat(i)
                Dim lc As Char = Char.ToLowerInvariant(c)
                If String.Compare(psFormat, i, "AM/PM", 0, 5, StringComparison.OrdinalIgnoreCase) = 0 Then
                    Dim ls As String = If(pd.Hour < 12, "AM", "PM")
                    lb.Append(If(Char.IsLower(c), ls.ToLowerInvariant(), ls)) : i += 5 : Continue Do
                End If
                If String.Compare(psFormat, i, "A/P", 0, 3, StringComparison.OrdinalIgnoreCase) = 0 Then
                    Dim ls As String = If(pd.Hour < 12, "A", "P")
                    lb.Append(If(Char.IsLower(c), ls.ToLowerInvariant(), ls)) : i += 3 : Continue Do
                End If
                If c = """"c Then
                    Dim liEnd As Integer = psFormat.IndexOf(""""c, i + 1)
                    If liEnd < 0 Then liEnd = psFormat.Length
                    lb.Append(psFormat, i + 1, liEnd - i - 1) : i = liEnd + 1 : Continue Do
                End If
                If c = "\"c AndAlso i + 1 < psFormat.Length Then
                    lb.Append(psFormat(i + 1)) : i += 2 : Continue Do
                End If
                If "ydmhns".IndexOf(lc) < 0 Then
                    lb.Append(c) : i += 1 : Continue Do
                End If
                Dim n As Integer = 1
                Do While i + n < psFormat.Length AndAlso Char.ToLowerInvariant(psFormat(i + n)) = lc
                    n += 1
                Loop
                Select Case lc
                    Case "y"c
                        lb.Append(If(n = 1, pd.DayOfYear.ToString(), If(n < 4, pd.ToString("yy"), pd.ToString("yyyy"))))
                    Case "d"c
                        lb.Append(If(n = 1, pd.Day.ToString(), If(n = 2, pd.ToString("dd"), If(n = 3, pd.ToString("ddd"), pd.ToString("dddd")))))
                    Case "m"c
                        If lcLast = "h"c Then
                            lb.Append(If(n = 1, pd.Minute.ToString(), pd.ToString("mm")))
                        Else
                            lb.Append(If(n = 1, pd.Month.ToString(), If(n = 2, pd.ToString("MM"), If(n = 3, pd.ToString("MMM"), pd.ToString("MMMM")))))
                        End If
                    Case "n"c
                        lb.Append(If(n = 1, pd.Minute.ToString(), pd.ToString("mm")))
                    Case "h"c
                        Dim liHour As Integer = If(lbAmPm, (pd.Hour + 11) Mod 12 + 1, pd.Hour)
                        lb.Append(If(n = 1, liHour.ToString(), liHour.ToString("00")))
                    Case "s"c
                        lb.Append(If(n = 1, pd.Second.ToString(), pd.ToString("ss")))
                End Select
                lcLast = lc
                i += n
            Loop
            Return lb.ToString()
        End Function

        ''' <summary>A date as the screens show it: in psFmt, else in gCalendar.</summary>
        Public Function DateDisp(ByVal pdDate As Date, Optional ByVal psFmt As String = "") As String
            Return Format(pdDate, If(psFmt = "", gCalendar, psFmt))
        End Function

        ''' <summary>A shown date in the form it is stored in (yyyy/MM/dd); blank stays blank, other text as is.</summary>
        Public Function DateSave(ByVal psDate As String) As String
            Return FormatFS(psDate, FitsRS.DateFormat)
        End Function

        ''' <summary>yyyyMMdd with gDateSep between year, month and day; other text as is.</summary>
        Public Function DateAddSep(ByVal psYYYYMMDD As String) As String
            Dim ls As String = If(psYYYYMMDD, "").Trim()
            If ls.Length <> 8 OrElse Not IsNumeric(ls) Then Return ls
            Return ls.Substring(0, 4) & gDateSep & ls.Substring(4, 2) & gDateSep & ls.Substring(6, 2)
        End Function

        ''' <summary>The weekday of a date as its Chinese numeral (日, 一 ... 六).</summary>
        Public Function CWeekDay(ByVal pvDate As Object) As String
            Return "日一二三四五六".Substring(CVDate(pvDate).DayOfWeek, 1)
        End Function

        ''' <summary>A date in English text, e.g. "Mar 15, 2024".</summary>
        Public Function GetEDate(ByVal pvDate As Object) As String
            Return CVDate(pvDate).ToString("MMM d, yyyy", CultureInfo.GetCultureInfo("en-US"))
        End Function
#End Region

#Region " Forms "
        ''' <summary>Lets the screen catch up.</summary>
        Public Sub DoEvents()
            Application.DoEvents()
        End Sub

        ''' <summary>Waits pdSeconds while the screen keeps painting.</summary>
        Public Sub Pause(ByVal pdSeconds As Double)
            Dim ld As Date = Now.AddSeconds(pdSeconds)
            Do While Now < ld
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop
        End Sub

        ''' <summary>Shows a message in the status label.</summary>
        Public Sub DisplblMsg(ByVal poLabel As Label, ByVal psMsg As String, Optional ByVal piX As Integer = 0)
            poLabel.Text = psMsg
            poLabel.Refresh()
        End Sub

        ''' <summary>Gives a form with no caption the title of its program.</summary>
        Public Sub initCaption(ByVal poCtl As Control, Optional ByVal pbFlag As Boolean = False)
            Dim loForm As Form = If(TryCast(poCtl, Form), poCtl.FindForm())
            If loForm Is Nothing OrElse loForm.Text <> "" Then Exit Sub
            Dim loAsm As Reflection.Assembly = loForm.GetType().Assembly
            Dim lo As Object() = loAsm.GetCustomAttributes(GetType(Reflection.AssemblyTitleAttribute), False)
            loForm.Text = _T(If(lo.Length > 0, CType(lo(0), Reflection.AssemblyTitleAttribute).Title, loAsm.GetName().Name), "")
        End Sub

        ''' <summary>Centres the form on the screen.</summary>
        Public Sub CCenterForm(ByVal poForm As Form)
            Dim lr As Rectangle = Screen.PrimaryScreen.WorkingArea
            poForm.StartPosition = FormStartPosition.Manual
            poForm.Location = New Point(lr.Left + (lr.Width - poForm.Width) \ 2, lr.Top + (lr.Height - poForm.Height) \ 2)
        End Sub

        ''' <summary>Empties the text boxes, combo boxes and check boxes inside poCtl.</summary>
        Public Sub ClearForm(ByVal poCtl As Control)
            For Each lo As Control In InnerControls(poCtl)
                If TypeOf lo Is TextBoxBase OrElse TypeOf lo Is ComboBox Then
                    lo.Text = ""
                ElseIf TypeOf lo Is CheckBox Then
                    CType(lo, CheckBox).Checked = False
                End If
                ClearForm(lo)
            Next
        End Sub

        ''' <summary>Makes the inputs inside poCtl read-only.</summary>
        Public Sub LockForm(ByVal poCtl As Control)
            SetLock(poCtl, True)
        End Sub

        ''' <summary>Makes the inputs inside poCtl editable again; a text box out of the tab order (a key such as RNo) stays read-only.</summary>
        Public Sub UnlockForm(ByVal poCtl As Control)
            SetLock(poCtl, False)
        End Sub

        Private Sub SetLock(ByVal poCtl As Control, ByVal pbLock As Boolean)
            For Each lo As Control In InnerControls(poCtl)
                If TypeOf lo Is TextBoxBase Then
                    CType(lo, TextBoxBase).ReadOnly = pbLock OrElse Not lo.TabStop
                ElseIf TypeOf lo Is ComboBox OrElse TypeOf lo Is CheckBox OrElse TypeOf lo Is DateTimePicker Then
                    lo.Enabled = Not pbLock
                End If
                SetLock(lo, pbLock)
            Next
        End Sub

        ''' <summary>Ticks the check boxes inside poPanel as saved under AP7\psSection (see SetChkSetting).</summary>
        Public Sub initRegistryPanel(ByVal poPanel As Control, ByVal psSection As String)
            For Each lo As Control In poPanel.Controls
                If TypeOf lo Is CheckBox Then CType(lo, CheckBox).Checked = (GetSetting("AP7", psSection, lo.Name, "") = "Y")
                initRegistryPanel(lo, psSection)
            Next
        End Sub

        ''' <summary>Saves a check box's state as "Y"/"N" under AP7\psSection\&lt;its name&gt;.</summary>
        Public Sub SetChkSetting(ByVal poSender As Object, ByVal psSection As String)
            SaveSetting("AP7", psSection, poSender.Name, If(poSender.Checked, "Y", "N"))
        End Sub
#End Region

#Region " Files and programs "
        ' A relative path written with "\" (C:\BK35_SD) is found here only with this system's separator.
        Public Function FileExists(ByVal psPath As String) As Boolean
            Return psPath <> "" AndAlso (File.Exists(psPath) OrElse File.Exists(psPath.Replace("\"c, Path.DirectorySeparatorChar)))
        End Function

        Public Function DirExists(ByVal psPath As String) As Boolean
            Return psPath <> "" AndAlso (Directory.Exists(psPath) OrElse Directory.Exists(psPath.Replace("\"c, Path.DirectorySeparatorChar)))
        End Function

        ''' <summary>The path ending in psSep (or another path separator).</summary>
        Public Function AddBackslash(ByVal psPath As String, ByVal psSep As String) As String
            If psPath.EndsWith(psSep) OrElse psPath.EndsWith("\") OrElse psPath.EndsWith("/") Then Return psPath
            Return psPath & psSep
        End Function

        ''' <summary>The file name part of a path ("\" or "/" separated).</summary>
        Public Function GetFileName(ByVal psPath As String) As String
            Return psPath.Substring(psPath.LastIndexOfAny("\/".ToCharArray()) + 1)
        End Function

        ''' <summary>The extension of a file name, without the dot; "" when none.</summary>
        Public Function GetFileExt(ByVal psName As String) As String
            Dim ls As String = GetFileName(psName)
            Return If(ls.LastIndexOf("."c) < 0, "", ls.Substring(ls.LastIndexOf("."c) + 1))
        End Function

        ''' <summary>Writes psText as the one line of psFile.</summary>
        Public Sub WriteText(ByVal psText As String, ByVal psFile As String, Optional ByVal poX As Object = Nothing)
            File.WriteAllText(psFile, psText & vbCrLf, Encoding.Default)
        End Sub

        ''' <summary>Copies a report page to psDst in UTF-8 (read as UTF-8, else in the machine's code page); False on failure.</summary>
        Public Function ConvUTF8Html(ByVal psSrc As String, ByVal psDst As String) As Boolean
            Try
                Dim lb As Byte() = File.ReadAllBytes(psSrc)
                Dim ls As String
                Try
                    ls = New UTF8Encoding(False, True).GetString(lb)
                Catch ex As DecoderFallbackException
                    ls = Encoding.Default.GetString(lb)
                End Try
                ls = ls.TrimStart(ChrW(&HFEFF))
                ls = Text.RegularExpressions.Regex.Replace(ls, "(charset\s*=\s*[""']?)[\w-]+", "${1}utf-8", Text.RegularExpressions.RegexOptions.IgnoreCase)
                File.WriteAllText(psDst, ls, New UTF8Encoding(False))
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Function GetComputerName() As String
            Return Environment.MachineName
        End Function

        ''' <summary>True when a debugger runs the program.</summary>
        Public Function CheckIDE() As Boolean
            Return Debugger.IsAttached
        End Function

        ''' <summary>Starts a program with arguments.</summary>
        Public Sub StartProg(ByVal psExe As String, ByVal psArgs As String, ByVal piMode As Integer)
            ' As FileExists: a path written with "\" names the program here with this system's separator.
            Dim lsExe As String = psExe.Replace("\"c, Path.DirectorySeparatorChar)
            Process.Start(If(File.Exists(lsExe), lsExe, psExe), psArgs)
        End Sub

        ''' <summary>Opens a file with the program the system gives its kind.</summary>
        Public Sub StartDoc(ByVal psFile As String, ByVal piShow As Integer)
            Try
                Process.Start(New ProcessStartInfo(psFile) With {.UseShellExecute = True})
            Catch ex As System.ComponentModel.Win32Exception
                ' The system has no program for the file's kind: the text viewer shows it.
                OpenTxtFile(psFile)
            End Try
        End Sub

        ''' <summary>
        ''' The path with this system's separator, as FileExists finds it: Move, Delete, CreateDirectory
        ''' and MkDir take a relative path written with "\" (C:\BK35\DB\BK3.MDB) as one name here.
        ''' </summary>
        Public Function SysPath(ByVal psPath As String) As String
            Return psPath.Replace("\"c, Path.DirectorySeparatorChar)
        End Function
#End Region

#Region " Diagnostics "
        ''' <summary>Writes the machine, program and settings the program runs with.</summary>
        Public Sub InitCheck(ByVal tw As StreamWriter)
            tw.WriteLine("Computer: " & Environment.MachineName & " / " & Environment.UserName)
            tw.WriteLine("OS: " & Environment.OSVersion.ToString() & ", CLR " & Environment.Version.ToString())
            tw.WriteLine("Culture: " & CultureInfo.CurrentCulture.Name & ", Calendar " & gCalendar)
            tw.WriteLine("INI: " & gINIFile & If(FileExists(gINIFile), "", " (missing)"))
            tw.WriteLine("WorkDir: " & gWorkDir & ", CurrentDir " & Environment.CurrentDirectory)
            tw.WriteLine("DB: " & If(fpsGlobal.FitsDB.goFC IsNot Nothing AndAlso fpsGlobal.FitsDB.goFC.IsOpen, "open", "closed"))
            tw.WriteLine("Now: " & Now.ToString("yyyy/MM/dd HH:mm:ss", CultureInfo.InvariantCulture))
        End Sub

        ''' <summary>Lists the machine's printers and whether each can be used.</summary>
        Public Sub CheckAllPrinters(ByRef psReport As String)
            Try
                For Each ls As String In Printing.PrinterSettings.InstalledPrinters
                    Dim lo As New Printing.PrinterSettings With {.PrinterName = ls}
                    psReport &= ls & ": " & If(lo.IsValid, "OK", "Invalid") & vbCrLf
                Next
            Catch ex As Exception
                psReport &= ex.Message & vbCrLf
            End Try
        End Sub

        ''' <summary>Writes the application log rows (xxAPLog) since pdSince, a header of the field names first.</summary>
        Public Sub GetAPLog(ByVal tw As StreamWriter, ByVal pdSince As Date)
            Dim lrs As FitsRS = fpsGlobal.FitsDB.goFC.ExecParams("SELECT * FROM xxaplog WHERE filedate >= @p0 ORDER BY filedate, rno", pdSince)
            Dim ls(lrs.FieldCount - 1) As String
            For i As Integer = 0 To lrs.FieldCount - 1
                ls(i) = lrs.FieldName(i)
            Next
            tw.WriteLine(String.Join(",", ls))
            Do Until lrs.EOF
                For i As Integer = 0 To lrs.FieldCount - 1
                    ls(i) = lrs(i)
                Next
                tw.WriteLine(String.Join(",", ls))
                lrs.MoveNext()
            Loop
        End Sub
#End Region

#Region " FTP, mail and HTTP "
        ''' <summary>Uploads psLocalFile to folder psRemoteDir as psRemoteName ("" keeps its name); False with psMsg on failure.</summary>
        Public Function SendFTP(ByVal psHost As String, ByVal psUser As String, ByVal psPwd As String, ByVal psRemoteDir As String,
                                ByVal psLocalFile As String, ByRef psMsg As String, Optional ByVal psRemoteName As String = "") As Boolean
            Try
                FitsFTP.Upload(psHost, psUser, psPwd, psRemoteDir, psLocalFile, If(psRemoteName = "", GetFileName(psLocalFile), psRemoteName))
                Return True
            Catch ex As Exception
                psMsg = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>Downloads the file of psLocalFile's name from folder psRemoteDir into psLocalFile.</summary>
        Public Function GetFTP(ByVal psHost As String, ByVal psUser As String, ByVal psPwd As String, ByVal psRemoteDir As String,
                               ByVal psLocalFile As String, ByRef psMsg As String) As Boolean
            Try
                FitsFTP.Download(psHost, psUser, psPwd, psRemoteDir, GetFileName(psLocalFile), psLocalFile)
                Return True
            Catch ex As Exception
                psMsg = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>Downloads psFileName from folder psRemoteDir into folder psLocalDir.</summary>
        Public Function DownloadFTP(ByVal psHost As String, ByVal psUser As String, ByVal psPwd As String, ByVal psRemoteDir As String,
                                    ByVal psLocalDir As String, ByVal psFileName As String, ByRef psMsg As String, ByVal poX As Object) As Boolean
            Return DownloadItemJPG(psHost, psUser, psPwd, psRemoteDir, psLocalDir, psFileName, psMsg, poX)
        End Function

        ''' <summary>Downloads every file of folder psRemoteDir whose name fits psPattern (e.g. *.jpg) into folder psLocalDir.</summary>
        Public Function DownloadItemJPG(ByVal psHost As String, ByVal psUser As String, ByVal psPwd As String, ByVal psRemoteDir As String,
                                        ByVal psLocalDir As String, ByVal psPattern As String, ByRef psMsg As String, ByVal poX As Object) As Boolean
            Try
                Directory.CreateDirectory(SysPath(psLocalDir))
                Dim llNames As New List(Of String)
                If psPattern.IndexOfAny("*?".ToCharArray()) < 0 Then
                    llNames.Add(psPattern)
                Else
                    For Each ls As String In FitsFTP.List(psHost, psUser, psPwd, psRemoteDir)
                        If LCase(GetFileName(ls)) Like LCase(psPattern) Then llNames.Add(GetFileName(ls))
                    Next
                End If
                For Each ls As String In llNames
                    FitsFTP.Download(psHost, psUser, psPwd, psRemoteDir, ls, Path.Combine(psLocalDir, ls))
                Next
                Return True
            Catch ex As Exception
                psMsg = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Mails psBody to psTo (addresses separated by ; or ,) through the server of settings
        ''' SMTPHost and SMTPPort, from MailFrom (SMTPUser/SMTPPwd log in when set), with the file
        ''' psAttachFile when it exists. False when the mail is not sent.
        ''' </summary>
        Public Function SendAP7Mail(ByVal psTo As String, ByVal psSubject As String, ByVal psBody As String,
                                    ByVal psAttachFile As String, ByVal pbFlag As Boolean) As Boolean
            Try
                Dim lsFrom As String = getIni("MailFrom")
                Using loMail As New Net.Mail.MailMessage With {.From = New Net.Mail.MailAddress(If(lsFrom = "", "ap7@localhost", lsFrom)),
                        .Subject = psSubject, .Body = psBody, .SubjectEncoding = Encoding.UTF8, .BodyEncoding = Encoding.UTF8}
                    For Each ls As String In psTo.Split(";,".ToCharArray(), StringSplitOptions.RemoveEmptyEntries)
                        If ls.Trim() <> "" Then loMail.To.Add(ls.Trim())
                    Next
                    If FileExists(psAttachFile) Then loMail.Attachments.Add(New Net.Mail.Attachment(psAttachFile))
                    Dim liPort As Integer = CInt(ValFS(getIni("SMTPPort")))
                    Using loSmtp As New Net.Mail.SmtpClient(getIni("SMTPHost"), If(liPort > 0, liPort, 25)) With {.Timeout = 30000}
                        If getIni("SMTPUser") <> "" Then loSmtp.Credentials = New Net.NetworkCredential(getIni("SMTPUser"), getIni("SMTPPwd"))
                        Try
                            loSmtp.Send(loMail)
                        Finally
                            loMail.Attachments.Dispose()      ' frees the attached file, sent or not
                        End Try
                    End Using
                End Using
                Return True
            Catch ex As Exception
                WriteLog("SendAP7Mail: " & ex.Message)
                Return False
            End Try
        End Function

        ''' <summary>GETs psUrl, or POSTs psBody to it; gives the reply text, or the error's text.</summary>
        Public Function CallHttp(ByVal psUrl As String, ByVal psBody As String) As String
            Try
                Using loWeb As New Net.WebClient With {.Encoding = Encoding.UTF8}
                    If psBody = "" Then Return loWeb.DownloadString(psUrl)
                    Return loWeb.UploadString(psUrl, psBody)
                End Using
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
#End Region

        ''' <summary>The controls inside poCtl; for a docking tab also the pages it hides, which stay its pages.</summary>
        Private Function InnerControls(ByVal poCtl As Control) As List(Of Control)
            Dim ll As List(Of Control) = poCtl.Controls.Cast(Of Control)().ToList()
            Dim lo As C1.Win.C1Command.C1DockingTab = TryCast(poCtl, C1.Win.C1Command.C1DockingTab)
            If lo IsNot Nothing Then
                For i As Integer = 0 To lo.TabPages.Count - 1
                    If Not ll.Contains(lo.TabPages(i)) Then ll.Add(lo.TabPages(i))
                Next
            End If
            Return ll
        End Function

    End Module

End Namespace
