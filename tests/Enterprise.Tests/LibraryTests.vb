Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports bkLib
Imports C1.Win.C1FlexGrid.Classic
Imports Xunit

''' <summary>The rules of the company library (bmBase, bmBK3, GridFunc) that the programs' jobs rest on.</summary>
Public Class LibraryTests

    ''' <summary>
    ''' Hour 13 and second 9 let the patterns show 24-hour against 12-hour output and minutes
    ''' against months: "hh:mm" must give "13:07", while "hh:nn AM/PM" gives "01:07 PM".
    ''' </summary>
    Private Shared ReadOnly mvDate As New Date(2024, 3, 5, 13, 7, 9)

    Public Sub New()
        ' xUnit makes a new instance for each test, so this runs before every test; the expected
        ' texts assume "." for decimals and "," for grouping.
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
    End Sub

    ''' <summary>
    ''' Upper-case YYYY and DD are read like yyyy and dd, and "mm" means month after "/" but minutes
    ''' after "hh:", so "mm/dd" gives "03/05".
    ''' </summary>
    <Theory>
    <InlineData("YYYYMMDD", "20240305")>
    <InlineData("YYMMDD", "240305")>
    <InlineData("yyyyMMdd", "20240305")>
    <InlineData("mm/dd", "03/05")>
    <InlineData("hh:mm", "13:07")>
    <InlineData("HHmm", "1307")>
    <InlineData("YYYY/MM/DD hh:mm", "2024/03/05 13:07")>
    <InlineData("yyyy-MM-dd HH:mm:ss", "2024-03-05 13:07:09")>
    <InlineData("hh:nn AM/PM", "01:07 PM")>
    Public Sub FormatFS_ReadsDatePatternsAsVB6(ByVal psFormat As String, ByVal psOut As String)
        Assert.Equal(psOut, bmBase.FormatFS(mvDate, psFormat))
    End Sub

    <Fact>
    Public Sub FormatFS_ReadsDateTextAndNumbers_BlankGivesBlank()
        Assert.Equal("20240305", bmBase.FormatFS("2024-03-05 13:07:09", "yyyyMMdd"))
        Assert.Equal("2024/03/05", bmBase.FormatFS("2024/3/5", "YYYY/MM/DD"))
        Assert.Equal("2024/03/05", bmBase.FormatFS(mvDate.ToString(CultureInfo.InvariantCulture), "yyyy/MM/dd"))
        ' Text that is not a date comes back unchanged rather than raising.
        Assert.Equal("no date", bmBase.FormatFS("no date", "yyyyMMdd"))
        Assert.Equal("", bmBase.FormatFS("", "yyyyMMdd"))
        Assert.Equal("", bmBase.FormatFS(DBNull.Value, "#,##0"))
        ' 1234.4 rounds to "1,234"; the next line takes "1234" as text and formats it the same
        ' way.
        Assert.Equal("1,234", bmBase.FormatFS(1234.4D, "#,##0"))
        Assert.Equal("1,234", bmBase.FormatFS("1234", "#,###"))
        Assert.Equal("007", bmBase.FormatFS(7, "000"))
        ' "#.####" drops unused places, so 2.5 stays "2.5".
        Assert.Equal("2.5", bmBase.FormatFS(2.5, "#.####"))
    End Sub

    <Fact>
    Public Sub CVDate_TakesDateTextAndRaisesOnOtherText()
        Assert.Equal(New Date(2024, 3, 5), bmBase.CVDate("2024/3/5"))
        Assert.Equal(New Date(2024, 3, 5), bmBase.CVDate("20240305"))
        Assert.Equal(mvDate, bmBase.CVDate("2024-03-05 13:07:09"))
        ' The round trip through the culture's own date text must keep the seconds.
        Assert.Equal(mvDate, bmBase.CVDate(mvDate.ToString(CultureInfo.CurrentCulture)))
        ' Month 13 is no date, so CVDate raises; blank and Nothing raise too, unlike ValFS, which
        ' gives zero.
        Assert.Throws(Of InvalidCastException)(Function() bmBase.CVDate("2024/13/45"))
        Assert.Throws(Of InvalidCastException)(Function() bmBase.CVDate(""))
        Assert.Throws(Of InvalidCastException)(Function() bmBase.CVDate(Nothing))
    End Sub

    <Fact>
    Public Sub ValFS_GivesZeroForBlankNullAndText()
        Assert.Equal(0.0, bmBase.ValFS(""))
        Assert.Equal(0.0, bmBase.ValFS(Nothing))
        Assert.Equal(0.0, bmBase.ValFS(DBNull.Value))
        Assert.Equal(0.0, bmBase.ValFS("abc"))
        ' The leading number is read and the rest ignored, and the comma on the next line is read
        ' as grouping, giving 1234.
        Assert.Equal(12.5, bmBase.ValFS("12.5kg"))
        Assert.Equal(1234.0, bmBase.ValFS("1,234"))
        Assert.Equal(-3.0, bmBase.ValFS(-3D))
    End Sub

    <Fact>
    Public Sub QuotStr_QuotesAndDoublesQuotes()
        Assert.Equal("'O''Neil''s'", bmBase.QuotStr("O'Neil's", False))
        Assert.Equal("''", bmBase.QuotStr(Nothing))
        ' A date with no time part is quoted without a time, and one with a time gets hh:mm:ss.
        Assert.Equal("'2024/03/05'", bmBase.QuotStr(mvDate.Date))
        Assert.Equal("'2024/03/05 13:07:09'", bmBase.QuotStr(mvDate))
    End Sub

    <Fact>
    Public Sub FixLenRight_CountsWideCharactersTwice()
        ' Each of the four wide characters counts as 2, so 8 columns plus 6 spaces make 14.
        Assert.Equal("      目前營收", bmBase.FixLenRight("目前營收", 14))
        Assert.Equal("    1,234", bmBase.FixLenRight("1,234", 9))
        ' A text longer than the width comes back whole, not cut.
        Assert.Equal("123456", bmBase.FixLenRight(123456, 4))
    End Sub

    <Fact>
    Public Sub InitGlobal_ReadsTheSettingsFile_putIniWritesWhat_getIniReads()
        Dim lsDir As String = Path.Combine(Path.GetTempPath(), TestDb.UniqueTag("ini"))
        Directory.CreateDirectory(lsDir)
        ' InitGlobal overwrites gCntStr, so it is saved here and put back in Finally.
        Dim lsCnt As String = bmADODB.gCntStr
        Try
            ' Calendar under [OTHER] must be ignored, the spaced lower-case "calendar" under
            ' [PARAM] must match, and the blank line before [TAIL] ends [PARAM].
            File.WriteAllLines(Path.Combine(lsDir, "AP999.ini"), {"[OTHER]", "Calendar=xx", "[PARAM]", "GCNT=Host=127.0.0.1;Database=x",
                                                                  "calendar = yyyy-MM-dd", "UserID=U01", "", "[TAIL]", "Key=1"})
            bmBase.InitGlobal("AP999.ini", lsDir)
            Assert.Equal(Path.Combine(lsDir, "AP999.LOG"), bmBase.gLOGFile)
            Assert.Equal(Path.Combine(lsDir, "AP999.ERR"), bmBase.gERRFile)
            Assert.Equal("Host=127.0.0.1;Database=x", bmADODB.gCntStr)
            Assert.Equal("yyyy-MM-dd", bmBase.gCalendar)
            ' The separator is taken from the calendar pattern, "-" for "yyyy-MM-dd".
            Assert.Equal("-", bmBase.gDateSep)
            Assert.Equal("U01", bmBase.gUserID)
            Assert.Equal("now()", bmBase.gGetDate)
            Assert.Equal("", bmBase.getIni("NoSuchKey"))

            bmBase.putIni("Calendar", "yyyy/MM/dd")
            bmBase.putIni("LastRTBackup", "2024/03/05 13:07:09")
            Assert.Equal("yyyy/MM/dd", bmBase.getIni("CALENDAR"))
            Assert.Equal("2024/03/05 13:07:09", bmBase.getIni("LastRTBackup"))
            ' The [OTHER] Calendar stays "xx", so putIni changed only the [PARAM] entry, and the
            ' next lines show LastRTBackup was not added under [TAIL].
            Assert.Equal("xx", bmBase.getIni(bmBase.gINIFile, "OTHER", "Calendar"))
            Assert.Equal("1", bmBase.getIni(bmBase.gINIFile, "TAIL", "Key"))
            Assert.Equal("", bmBase.getIni(bmBase.gINIFile, "TAIL", "LastRTBackup"))

            ' With the file gone, putIni must create it again.
            File.Delete(bmBase.gINIFile)
            bmBase.putIni("DoDCFile", "x")
            Assert.Equal("x", bmBase.getIni("DoDCFile"))
        Finally
            bmADODB.gCntStr = lsCnt
            ' Clearing the paths keeps later tests from writing into the folder deleted next.
            bmBase.gINIFile = "" : bmBase.gLOGFile = "" : bmBase.gERRFile = ""
            Directory.Delete(lsDir, True)
        End Try
    End Sub

    <Fact>
    Public Sub ErrorProc_LogsTheRoutineAndShowsItInTheStatusLabel()
        Dim lsFile As String = Path.GetTempFileName()
        Dim loForm As New Form
        ' The test expects ErrorProc to put its message in a label named lblMsg on a shown form.
        Dim loLabel As New Label With {.Name = "lblMsg"}
        loForm.Controls.Add(loLabel)
        loForm.Show()
        bmBase.gERRFile = lsFile
        Try
            RaiseAndHandle()
            ' The logged line must carry the routine name, Err number and description.
            Assert.Contains("RaiseAndHandle Err 5: Bad call", File.ReadAllText(lsFile))
            Assert.Contains("Bad call", loLabel.Text)
            bmBase.ErrorSave("Silent", "")
            Assert.Contains("Silent", File.ReadAllText(lsFile))
        Finally
            bmBase.gERRFile = ""
            loForm.Close()
            File.Delete(lsFile)
        End Try
    End Sub

    ''' <summary>
    ''' On Error GoTo lets ErrorProc run while Err still holds 5 and "Bad call"; Resume Next then
    ''' goes on after the Raise to Exit Sub.
    ''' </summary>
    Private Sub RaiseAndHandle()
        On Error GoTo ErrHand
        Err.Raise(5, , "Bad call")
        Exit Sub
ErrHand:
        bmBase.ErrorProc("RaiseAndHandle")
        Resume Next
    End Sub

    <Fact>
    Public Sub FGSetHeader_SetsColumnsCaptionsAndAlignments()
        Using loGrid As New C1FlexGridClassic
            ' "<", "^" and ">" set left, centre and right alignment and are left out of the
            ' caption; the trailing "|" makes an empty fifth column.
            GridFunc.FGSetHeader(loGrid, "<No|^Unit|>Price|Remark|")
            Assert.Equal(5, loGrid.Cols)
            Assert.Equal({"No", "Unit", "Price", "Remark", ""}, Enumerable.Range(0, 5).Select(Function(i) loGrid.TextMatrix(0, i)))
            Assert.Equal(AlignmentSettings.flexAlignLeftCenter, loGrid.ColAlignment(0))
            Assert.Equal(AlignmentSettings.flexAlignCenterCenter, loGrid.ColAlignment(1))
            Assert.Equal(AlignmentSettings.flexAlignRightCenter, loGrid.ColAlignment(2))
            ' A second call replaces the columns, giving 2 rather than adding to 5.
            GridFunc.FGSetHeader(loGrid, "A|B")
            Assert.Equal(2, loGrid.Cols)
        End Using
    End Sub

End Class
