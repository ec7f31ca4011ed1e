Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports bkLib
Imports fpsGlobal
Imports Xunit

''' <summary>
''' 003 AutoServ's service through fmMain: the start, Timer1's work, the real-time and daily
''' backups, against an FTP server and CloudHost on this machine. The program reads its settings
''' from the working folder (a fresh one per test, which also holds the "C:" folders) and writes
''' its work files beside the running program (App.Path).
''' </summary>
Public Class AutoServTests
    Implements IDisposable

    ''' <summary>
    ''' These files live beside the program, which all tests share. They are deleted both before and
    ''' after each test.
    ''' </summary>
    Private Shared ReadOnly WorkFiles As String() = {"ToBackupDate.TXT", "RT_TXN.txt", "DC.html", "CDE.txt", "CDL.txt", "ReportUp.html"}
    ''' <summary>
    ''' The constructor changes the process-wide current directory, so Dispose restores it from
    ''' here.
    ''' </summary>
    Private ReadOnly mvOldDir As String = Environment.CurrentDirectory
    Private ReadOnly mvDir As String = Path.Combine(Path.GetTempPath(), TestDb.UniqueTag("p003"))
    ''' <summary>
    ''' The result is "09" followed by eight zero-padded random digits; for example, Next returning
    ''' 4321 gives "0900004321". The same value becomes AP7CID and the FTP folder /09/&lt;cid&gt;.
    ''' </summary>
    Private ReadOnly mvCID As String = "09" & New Random().Next(0, 99999999).ToString("00000000")
    Private ReadOnly mvStore As String = TestDb.UniqueTag("S")
    Private ReadOnly mvFtp As TestHost
    ''' <summary>
    ''' The cloud host listens on this port, and the ini's BackupPort points at it. It is kept so
    ''' the host can be restarted on the same port.
    ''' </summary>
    Private ReadOnly mvCloudPort As Integer = FreePort()
    ''' <summary>
    ''' This field is not ReadOnly because the cloud-down test stops the server and starts a new
    ''' one.
    ''' </summary>
    Private mvCloud As CloudHost.CloudServer
    Private mvForm As AutoServ.fmMain

    Public Sub New()
        TestDb.EnsureOpen()
        ' BK35_SD is made up front because tests drop DD files into it before Start.
        Directory.CreateDirectory(Path.Combine(mvDir, "C:", "BK35_SD"))
        mvFtp = TestHost.Ftp(Path.Combine(mvDir, "ftp"), "ap7", "ap7")
        ' The cloud server gets the FTP folder too, so what it receives is found through
        ' StoreFile.
        mvCloud = CloudHost.CloudServer.Start(mvCloudPort, mvFtp.Folder)
        Environment.CurrentDirectory = mvDir
        For Each ls In WorkFiles
            ' Leftovers from earlier runs are removed so the pending list and real-time file start
            ' absent.
            File.Delete(Path.Combine(AP303.App.Path, ls))
        Next
        ' The daily upload's stored LastSend is cleared so no earlier run counts as already sent.
        SaveSetting(AP303.App.EXEName, "FTPDailyUp", "LastSend", "")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If mvForm IsNot Nothing Then mvForm.Dispose()
        Environment.CurrentDirectory = mvOldDir
        mvCloud.Dispose()
        mvFtp.Dispose()
        For Each ls In {"ocheck", "orderh", "orderi", "invoice"}
            ' Only this test's store rows are removed, in the four tables AddOpenCheck fills.
            goFC.Execute("DELETE FROM " & ls & " WHERE storeid = '" & mvStore & "'")
        Next
        For Each ls In WorkFiles
            File.Delete(Path.Combine(AP303.App.Path, ls))
        Next
        Try
            ' An IOException from removing the folder is swallowed, so cleanup never fails a test.
            Directory.Delete(mvDir, True)
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>The program's settings (the store, the hosts here) plus psMore lines.</summary>
    Private Sub WriteIni(ParamArray psMore As String())
        ' Base keys come first and psMore is appended, so a test can add keys such as EndCheck or
        ' LastRTBackup.
        File.WriteAllLines(Path.Combine(mvDir, AP303.App.EXEName & ".ini"),
            {"[PARAM]", "GCNT=" & TestDb.CntStr, "SendTime=1", "FTPLoginID=ap7", "FTPPort=" & mvFtp.Port, "AP7Host=127.0.0.1",
             "BackupHost=127.0.0.1", "BackupPort=" & mvCloudPort, "StoreID=" & mvStore, "AP7CID=" & mvCID, "AP7UpDir=" & UpDir()}.Concat(psMore))
    End Sub

    Private Function UpDir() As String
        ' This matches StoreFile: "/09/" + mvCID on the server is mvFtp.Folder\09\<cid> on disk.
        Return "/09/" & mvCID
    End Function

    ''' <summary>The store's folder on the FTP server.</summary>
    Private Function StoreFile(ByVal psName As String) As String
        Return Path.Combine(mvFtp.Folder, "09", mvCID, psName)
    End Function

    Private Function Ini(ByVal psKey As String) As String
        ' Reads back what the program itself wrote into the same ini, such as a cleared CUST_REG
        ' or a moved LastRTBackup.
        Return bmBase.getIni(Path.Combine(mvDir, AP303.App.EXEName & ".ini"), "PARAM", psKey)
    End Function

    ''' <summary>Opens fmMain as the program does (Load runs initForm) and starts the service as TimerStart does.</summary>
    Private Function Start(Optional ByVal pbExec As Boolean = True) As AutoServ.fmMain
        mvForm = New AutoServ.fmMain
        mvForm.Show()
        ' Pending messages from Show are processed before the exec click. With pbExec False, the
        ' service is left unstarted and TimerStart can be inspected.
        Application.DoEvents()
        If pbExec Then mvForm.cmdExec.PerformClick()
        Return mvForm
    End Function

    ''' <summary>An open (not yet closed) check of the store with its order, order line and invoice.</summary>
    Private Function AddOpenCheck() As String
        Dim lsNo As String = TestDb.UniqueTag("C")
        ' The filedate is set one second before now. A LastRTBackup written as now minus 5 seconds
        ' therefore lies before the check, and the real-time backup picks it up.
        goFC.Execute("INSERT INTO ocheck (storeid, checkno, billtime, checkamt, filedate) VALUES ('" & mvStore & "', '" & lsNo &
                     "', '12:00:00', 250, localtimestamp(0) - interval '1 second')")
        goFC.Execute("INSERT INTO orderh (storeid, orderpid, checkno) VALUES ('" & mvStore & "', 'P" & lsNo & "', '" & lsNo & "')")
        goFC.Execute("INSERT INTO orderi (storeid, orderpid, refcheckno, itemname, qty, amt) VALUES ('" & mvStore & "', 'P" & lsNo & "', '" & lsNo & "', 'Tea', 2, 250)")
        goFC.Execute("INSERT INTO invoice (storeid, checkno, invno, invamt) VALUES ('" & mvStore & "', '" & lsNo & "', 'AB00000001', 250)")
        Return lsNo
    End Function

    Private Function Messages() As String
        Dim ls As String = ""
        For r As Integer = 1 To mvForm.fgList.Rows - 1
            ' Each message row becomes "col1:col2" on its own line, so tests can search it with
            ' Contains.
            ls &= mvForm.fgList(r, 1) & ":" & mvForm.fgList(r, 2) & vbLf
        Next
        Return ls
    End Function

    Private Sub SetLicense(ByVal pb As Boolean)
        ' This sets the private license flag directly. With it false, a tick sends nothing to the
        ' cloud; with it true, the checks are posted.
        GetType(AutoServ.fmMain).GetField("mbLicenseCheck", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(mvForm, pb)
    End Sub

    Private Sub Tick()
        ' Timer1_Tick is called with Timer1 as the sender, so one tick runs at once and
        ' synchronously instead of waiting for the interval.
        GetType(AutoServ.fmMain).GetMethod("Timer1_Tick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(mvForm, {mvForm.Timer1, EventArgs.Empty})
    End Sub

    Private Shared Function FreePort() As Integer
        ' Port 0 lets the system pick a free port. The listener is stopped right away so the port
        ' is free again for the real server.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim li = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return li
    End Function

    <Fact>
    Public Sub Start_OpensOnTheDatabase_ChecksTheFtpFolders_SendsThePendingDDFiles_StartsTimer1()
        WriteIni()
        ' One pending DD file and one pending backup date exist before the start.
        File.WriteAllText(Path.Combine(mvDir, "C:", "BK35_SD", "DD20200305_" & mvStore & ".TXT"), "TABLECSV_OCHECK" & vbCrLf)
        File.WriteAllText(Path.Combine(AP303.App.Path, "ToBackupDate.TXT"), "2020/03/05" & vbCrLf)
        Start(False)
        Assert.Equal("AutoServ", mvForm.Text)
        ' Two rows are the header plus that one date.
        Assert.Equal(2, mvForm.fgToBackupDate.Rows)
        Assert.Equal("2020/03/05", mvForm.fgToBackupDate(1, 0))
        Assert.True(mvForm.TimerStart.Enabled)
        Assert.Equal(50000, mvForm.TimerStart.Interval)

        ' A database that does not answer: the start says so and can be pressed again.
        Dim lsCntStr As String = gCntStr
        gCnt = Nothing
        ' gCnt is cleared and the port in the connection string is swapped for a free one where
        ' nothing listens, so the start's connect fails.
        gCntStr = Text.RegularExpressions.Regex.Replace(lsCntStr, "Port=\d+", "Port=" & FreePort())
        mvForm.cmdExec.PerformClick()
        Assert.Contains("啟動服務:Error Connect", Messages())
        ' The exec button stays visible, so the start can be pressed again.
        Assert.True(mvForm.cmdExec.Visible)
        gCntStr = lsCntStr

        mvForm.cmdExec.PerformClick()
        Assert.False(mvForm.TimerStart.Enabled)
        Assert.True(Directory.Exists(StoreFile("upload")))
        ' The DD file is uploaded under the store folder, with the store id in its name replaced
        ' by "_Bak". After that the pending list and its file are gone.
        Assert.Equal("TABLECSV_OCHECK" & vbCrLf, File.ReadAllText(StoreFile("DD20200305_Bak.TXT")))
        Assert.Equal(1, mvForm.fgToBackupDate.Rows)
        Assert.False(File.Exists(Path.Combine(AP303.App.Path, "ToBackupDate.TXT")))
        Assert.Contains("StoreID:" & mvStore, Messages())
        ' With no CUST_REG key in the ini, this message must appear.
        Assert.Contains("本機尚未進行登錄作業", Messages())
        Assert.True(mvForm.Timer1.Enabled)

        mvForm.cmdStop.PerformClick()
        Assert.False(mvForm.Timer1.Enabled)
    End Sub

    <Fact>
    Public Sub Start_ARegistrationForAnotherStore_IsErasedAndTheCloudWorkStaysOff()
        ' CUST_REG holds a value other than this test's AP7CID. The start erases it, and a tick
        ' then sends no cloud file even with a fresh check.
        WriteIni("CUST_REG=0900000000", "LastRTBackup=" & Format(Now.AddSeconds(-5), "yyyy/MM/dd HH:mm:ss"))
        AddOpenCheck()
        Start()
        Assert.Equal("", Ini("CUST_REG"))
        Assert.Contains("AP7CID檢查錯誤,請重新登錄", Messages())
        Tick()
        Assert.False(File.Exists(StoreFile("RT_TXN2.txt")))
    End Sub

    <Fact>
    Public Sub Exit_AsksTheExitPassword_AWrongOneOrNoKeepsTheService()
        WriteIni("EndCheck=Y")
        Start(False)
        Using dlg As New Dialogs()
            ' The first number typed leads to no frmSure; with nothing more queued, Pending 0
            ' confirms that.
            dlg.Answer(Of AutoServ.frmANumKey)(Sub(f)
                                                     f.txtValue.Text = "0000"
                                                     f.cmdOK.PerformClick()
                                                 End Sub)
            mvForm.cmdExit.PerformClick()
            Assert.Equal(0, dlg.Pending)

            dlg.Answer(Of AutoServ.frmANumKey)(Sub(f)
                                                     f.txtValue.Text = "1111"
                                                     f.cmdOK.PerformClick()
                                                 End Sub)
            ' With the second number, frmSure is asked and answered No, so the service keeps
            ' running and nothing about closing is logged.
            dlg.Answer(Of AutoServ.frmSure)(Sub(f) f.cmdNo.PerformClick())
            mvForm.cmdExit.PerformClick()
            Assert.Equal(0, dlg.Pending)
        End Using
        Assert.DoesNotContain("程式關閉", File.ReadAllText(gLOGFile))
    End Sub

    <Fact>
    Public Sub Timer1_AfterTheRegistrationCheck_PostsTheNewChecksToTheCloud()
        WriteIni("LastRTBackup=" & Format(Now.AddSeconds(-5), "yyyy/MM/dd HH:mm:ss"))
        Dim lsNo As String = AddOpenCheck()
        Start()
        ' Without the license flag, the tick posts nothing.
        Tick()
        Assert.False(File.Exists(StoreFile("RT_TXN2.txt")))

        SetLicense(True)
        Dim lsLast As String = Ini("LastRTBackup")
        Tick()
        Dim lsCloud As String = File.ReadAllText(StoreFile("RT_TXN2.txt"))
        For Each ls In {"TABLECSV_OCHECK", "TABLECSV_ORDERH", "TABLECSV_ORDERI", "TABLECSV_INVOICE"}
            Assert.Contains(ls & vbCrLf, lsCloud)
        Next
        ' The check number appears as a field with an S prefix, and the order id (P plus the
        ' number) with SP.
        Assert.Contains(",S" & lsNo & ",", lsCloud)
        Assert.Contains(",SP" & lsNo & ",", lsCloud)
        ' After a successful post, the local real-time file is removed and LastRTBackup moves
        ' forward.
        Assert.False(File.Exists(Path.Combine(AP303.App.Path, "RT_TXN.txt")))
        Assert.NotEqual(lsLast, Ini("LastRTBackup"))
        Assert.True(mvForm.Timer1.Enabled)
    End Sub

    <Fact>
    Public Sub RealTimeBackup_NoNewChecks_SendsNothing()
        ' LastRTBackup lies a minute ahead, so a check stamped one second ago falls before it.
        ' Nothing is written, and the value stays unchanged.
        Dim lsLast As String = Format(Now.AddMinutes(1), "yyyy/MM/dd HH:mm:ss")
        WriteIni("LastRTBackup=" & lsLast)
        AddOpenCheck()
        Start()
        mvForm.DoTimerWork()
        Assert.False(File.Exists(StoreFile("RT_TXN2.txt")))
        Assert.False(File.Exists(Path.Combine(AP303.App.Path, "RT_TXN.txt")))
        Assert.Equal(lsLast, Ini("LastRTBackup"))
    End Sub

    <Fact>
    Public Sub RealTimeBackup_CloudDown_KeepsTheChecksAndSendsThemWithTheNext()
        WriteIni("LastRTBackup=" & Format(Now.AddSeconds(-5), "yyyy/MM/dd HH:mm:ss"))
        ' With the cloud stopped, the check is kept in the local RT_TXN.txt.
        mvCloud.Dispose()
        Dim lsNo1 As String = AddOpenCheck()
        Start()
        mvForm.DoTimerWork()
        Assert.Contains(",S" & lsNo1 & ",", File.ReadAllText(Path.Combine(AP303.App.Path, "RT_TXN.txt")))

        mvCloud = CloudHost.CloudServer.Start(mvCloudPort, mvFtp.Folder)
        Dim ldLast As Date = Date.ParseExact(Ini("LastRTBackup"), "yyyy/MM/dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        ' Stamps have one-second resolution, so this waits until a check stamped "now minus 1
        ' second" is later than the saved LastRTBackup. Otherwise the second check could be
        ' skipped.
        Do While Not goFC.ExecParams("SELECT 1 WHERE localtimestamp(0) - interval '1 second' <= @p0", ldLast).EOF
            Threading.Thread.Sleep(100)     ' till a check stamped now falls after the last backup
        Loop
        Dim lsNo2 As String = AddOpenCheck()
        mvForm.DoTimerWork()
        ' The kept check and the new one are sent together, and the local file is removed.
        Dim lsCloud As String = File.ReadAllText(StoreFile("RT_TXN2.txt"))
        Assert.Contains(",S" & lsNo1 & ",", lsCloud)
        Assert.Contains(",S" & lsNo2 & ",", lsCloud)
        Assert.False(File.Exists(Path.Combine(AP303.App.Path, "RT_TXN.txt")))
    End Sub

    <Fact>
    Public Sub RealTimeBackup_ReconnectsALostConnection()
        WriteIni("LastRTBackup=" & Format(Now.AddSeconds(-5), "yyyy/MM/dd HH:mm:ss"))
        Dim lsNo As String = AddOpenCheck()
        Start()
        ' The shared connection is closed before the work. DoTimerWork must reopen it and still
        ' send the check.
        goFC.Close()
        mvForm.DoTimerWork()
        Assert.True(goFC.IsOpen)
        Assert.Contains(",S" & lsNo & ",", File.ReadAllText(StoreFile("RT_TXN2.txt")))
    End Sub

    <Fact>
    Public Sub NewBusinessDate_SendsTheClosedDaysFiles_AndClearsTheOldCloudFile()
        ' LastRTBackup lies ahead so the real-time part sends nothing and only the day-change work
        ' is seen.
        WriteIni("LastRTBackup=" & Format(Now.AddMinutes(1), "yyyy/MM/dd HH:mm:ss"))
        Dim lsBak As String = Path.Combine(mvDir, "C:", "BK35_SD")
        File.WriteAllText(Path.Combine(lsBak, "DD20200306_" & mvStore & ".TXT"), "day")
        File.WriteAllText(Path.Combine(lsBak, "DDMenu_" & mvStore & ".TXT"), "menu")
        Directory.CreateDirectory(Path.Combine(mvDir, "C:", "BK35"))
        File.WriteAllText(Path.Combine(mvDir, "C:", "BK35", "Reg_" & bmBase.GetComputerName() & ".TXT"), "[IP]")
        Dim lsOld As String = "DD" & Format(Now.AddDays(-31), "yyyyMMdd") & "_Bak.TXT"
        Start()
        ' The old file is written after Start because the start creates the store folder on the
        ' FTP server.
        File.WriteAllText(StoreFile(lsOld), "old")
        ' Setting gOPDate to a day other than the database's OPDate makes the work treat it as a
        ' new business date.
        bmBK3.gOPDate = "2020/03/06"

        mvForm.DoTimerWork()
        Assert.Equal("day", File.ReadAllText(StoreFile("DD20200306_Bak.TXT")))
        Assert.Equal("menu", File.ReadAllText(StoreFile("DDMenu_Bak.TXT")))
        Assert.Equal("[IP]", File.ReadAllText(StoreFile("Reg_Bak.TXT")))
        Assert.True(File.Exists(StoreFile("CDE.txt")))
        ' A "_Bak" day file 31 days old is removed from the server.
        Assert.False(File.Exists(StoreFile(lsOld)))
        ' Afterwards, gOPDate is reloaded from the database parameter, and LastSend records the
        ' closed day.
        Assert.Equal(goFC.Param("OPDate", ""), bmBK3.gOPDate)
        Assert.Equal(1, mvForm.fgToBackupDate.Rows)
        Assert.Equal("2020/03/06", GetSetting(AP303.App.EXEName, "FTPDailyUp", "LastSend", ""))
    End Sub

    <Fact>
    Public Sub NewBusinessDate_UploadRefused_KeepsTheDatePending()
        WriteIni("LastRTBackup=" & Format(Now.AddMinutes(1), "yyyy/MM/dd HH:mm:ss"), "FTPLoginPWD=wrong")
        File.WriteAllText(Path.Combine(mvDir, "C:", "BK35_SD", "DD20200307_" & mvStore & ".TXT"), "day")
        Dim lsOld As String = "DD" & Format(Now.AddDays(-31), "yyyyMMdd") & "_Bak.TXT"
        ' Here the folder is made by hand, since with a refused login the start is not relied on
        ' to create it.
        Directory.CreateDirectory(Path.GetDirectoryName(StoreFile(lsOld)))
        File.WriteAllText(StoreFile(lsOld), "old")
        Start()
        bmBK3.gOPDate = "2020/03/07"

        mvForm.DoTimerWork()
        ' With the upload refused, nothing is sent, the old file stays, and the day stays pending
        ' both in the grid and in ToBackupDate.TXT.
        Assert.False(File.Exists(StoreFile("DD20200307_Bak.TXT")))
        Assert.True(File.Exists(StoreFile(lsOld)))
        Assert.Equal("2020/03/07", mvForm.fgToBackupDate(1, 0))
        Assert.Contains("2020/03/07", File.ReadAllText(Path.Combine(AP303.App.Path, "ToBackupDate.TXT")))
    End Sub

End Class
