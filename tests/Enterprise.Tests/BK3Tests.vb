Imports System.IO
Imports bkLib
Imports fpsGlobal
Imports Xunit

''' <summary>The point-of-sale rules of bmBK3 that work on the database.</summary>
Public Class BK3Tests

    ''' <summary>
    ''' A random day between 1950 and the end of 1999 (up to 18000 days on from 1950-01-01). The
    ''' constructor clears ocheck and orderi rows on it, so each test starts from an empty day.
    ''' </summary>
    Private ReadOnly mvDay As Date

    Public Sub New()
        TestDb.EnsureOpen()
        ' A day of its own, far in the past, so that no other rows fall on it.
        mvDay = New Date(1950, 1, 1).AddDays(New Random().Next(0, 18000))
        For Each ls As String In {"ocheck", "orderi"}
            goFC.Execute("DELETE FROM " & ls & " WHERE opdate = " & goFC.QuotDate(mvDay))
        Next
    End Sub

    Private Sub AddCheck(ByVal psNo As String, ByVal psTime As String, ByVal pnAmt As Decimal, ByVal piCust As Integer, Optional ByVal psDel As String = "")
        goFC.Execute("INSERT INTO ocheck (opdate, checkno, billtime, checkamt, custtotal, delmark) VALUES (" & goFC.QuotDate(mvDay) & ", '" &
                     psNo & "', '" & psTime & "', " & pnAmt & ", " & piCust & ", '" & psDel & "')")
    End Sub

    ''' <summary>
    ''' Slot 11:00 to 14:00: checks 1 and 2 count (100 + 50.5 = 150.5; covers 2 + 1 = 3). Check 3 at
    ''' 14:00:00 falls outside, check 4 is marked deleted and goes to the void total of 999, and
    ''' check 5 has no time. Slot 22:00 to 02:00 crosses midnight: checks 6 and 7 give 40 + 30 = 70
    ''' and 4 + 1 = 5 covers.
    ''' </summary>
    <Fact>
    Public Sub CalcTimeSales_SumsTheBilledChecksOfTheSlot_PastMidnightToo()
        AddCheck("1", "11:30:00", 100, 2)
        AddCheck("2", "13:59:59", 50.5D, 1)
        AddCheck("3", "14:00:00", 70, 3)
        AddCheck("4", "12:00:00", 999, 9, "Y")
        AddCheck("5", "", 888, 8)
        AddCheck("6", "23:30:00", 40, 4)
        AddCheck("7", "01:15:00", 30, 1)
        Dim a, b, c, d, e, f, liAmt, liCovers, liVoid As Object
        bmBK3.CalcTimeSales(bmBase.FormatFS(mvDay, "yyyy/MM/dd"), "11:00", "14:00", a, b, c, d, e, f, liAmt, liCovers, liVoid)
        Assert.Equal(150.5D, liAmt)
        Assert.Equal(3, liCovers)
        Assert.Equal(999D, liVoid)
        bmBK3.CalcTimeSales(bmBase.FormatFS(mvDay, "yyyy/MM/dd"), "22:00", "02:00", a, b, c, d, e, f, liAmt, liCovers, liVoid)
        Assert.Equal(70D, liAmt)
        Assert.Equal(5, liCovers)
    End Sub

    <Fact>
    Public Sub FixRestoreDup_KeepsTheNewestCopyOfEachNumber()
        AddCheck("S1", "10:00", 10, 1)
        AddCheck("S1", "10:00", 10, 1)
        AddCheck("S2", "10:00", 20, 1)
        For Each liList As Integer In {1, 1, 2}
            goFC.Execute("INSERT INTO orderi (opdate, orderpid, listno) VALUES (" & goFC.QuotDate(mvDay) & ", 'P1', " & liList & ")")
        Next
        ' The highest rno of the two S1 copies, taken before the call, is the row that must
        ' remain.
        Dim lsLast As String = goFC.Execute("SELECT max(rno) FROM ocheck WHERE checkno = 'S1' AND opdate = " & goFC.QuotDate(mvDay))(0)
        bmBK3.FixRestoreDup(bmBase.FormatFS(mvDay, "yyyy-MM-dd"))
        Dim lrs As FitsRS = goFC.Execute("SELECT rno, checkno FROM ocheck WHERE opdate = " & goFC.QuotDate(mvDay) & " ORDER BY rno")
        Assert.Equal(lsLast, lrs(0))
        Assert.Equal("S1", lrs(1))
        lrs.MoveNext()
        Assert.Equal("S2", lrs(1))
        lrs.MoveNext()
        Assert.True(lrs.EOF)
        ' Of the three order lines, the duplicate listno 1 is removed, leaving two.
        Assert.Equal("2", goFC.Execute("SELECT count(*) FROM orderi WHERE opdate = " & goFC.QuotDate(mvDay))(0))
    End Sub

    <Fact>
    Public Sub initBK3_TakesParameters_ElseTheSettingsFile()
        Dim lsIni As String = Path.GetTempFileName()
        ' The ticks value makes the directory in the settings file unique. Each global must equal
        ' the stored parameter, and for AP7UpDir the file's value is the fallback.
        File.WriteAllLines(lsIni, {"[PARAM]", "AP7UpDir=/up/" & mvDay.Ticks, "OPDate=1999/01/01"})
        bmBase.gINIFile = lsIni
        Try
            bmBK3.initBK3()
            Assert.Equal(goFC.Param("OPDate", "?"), bmBK3.gOPDate)
            Assert.Equal(goFC.Param("AP7UpDir", "/up/" & mvDay.Ticks), bmBK3.gsAP7UpDir)
        Finally
            ' Restored in Finally so later tests do not read this settings file.
            bmBase.gINIFile = ""
            File.Delete(lsIni)
        End Try
    End Sub

End Class
