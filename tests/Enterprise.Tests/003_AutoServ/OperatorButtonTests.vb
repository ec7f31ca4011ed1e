Imports System.Globalization
Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports bkLib
Imports fpsGlobal
Imports Npgsql
Imports Xunit
Imports AutoServ
Imports AP303

''' <summary>
''' 003_AutoServ, the operator's buttons of fmMain (restore, settings and maintenance): each driven
''' through the form against the test's own FTP server (head office and backup host in one), the
''' cloud stand-in and, where mail goes out, a mail server; then the branches they rest on. The
''' registration stays refused: no test makes a key for it.
''' </summary>
Public Class OperatorButtonTests
    Implements IDisposable

    ''' <summary>
    ''' Tag from UniqueTag. It serves as the store ID, the card number and the menu item name, and
    ''' it is part of every check number this test makes.
    ''' </summary>
    Private ReadOnly msTag As String = UniqueTag("B")
    ''' <summary>
    ''' "09" plus eight random digits. Its first two characters name the parent folder, both in
    ''' StoreDir and in gsAP7UpDir "/09/&lt;cid&gt;".
    ''' </summary>
    Private ReadOnly msCID As String
    Private ReadOnly msDir As String
    ''' <summary>
    ''' Root shared by the FTP server and the cloud server, so files that either of them writes or
    ''' serves are all found under one folder.
    ''' </summary>
    Private ReadOnly msFtpDir As String
    Private ReadOnly msOldDir As String
    Private ReadOnly moFtp As TestHost
    Private ReadOnly moCloud As CloudHost.CloudServer
    ''' <summary>
    ''' Only mail tests start an SMTP server; Dispose closes it if one was started.
    ''' </summary>
    Private moSmtp As TestHost
    Private mvForm As fmMain
    ''' <summary>
    ''' Original xxparam values, or Nothing where the row did not exist before the test.
    ''' </summary>
    Private ReadOnly mvParams As New Dictionary(Of String, String)
    ''' <summary>
    ''' Paths in App.Path to remove at the end, whether files or folders.
    ''' </summary>
    Private ReadOnly mvAppFiles As New List(Of String)
    ''' <summary>
    ''' Stays Nothing unless a test changes the InvE_Dir registry value; it then holds the value to
    ''' restore.
    ''' </summary>
    Private msOldInvDir As String = Nothing

    Public Sub New()
        TestDb.EnsureOpen()
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        msCID = "09" & New Random().Next(10000000, 99999999).ToString()
        msDir = Path.Combine(Path.GetTempPath(), msTag)
        msFtpDir = Path.Combine(msDir, "ftproot")
        Directory.CreateDirectory(Path.Combine(msDir, "bak"))
        moFtp = TestHost.Ftp(msFtpDir, "ap7", "ap7")
        ' The cloud server runs on a free port and serves from msFtpDir. Its port becomes
        ' BackupPort in the ini.
        moCloud = CloudHost.CloudServer.Start(FreePort(), msFtpDir)
        ' The store folder is made ahead, so tests can put host files in it before the form
        ' starts.
        Directory.CreateDirectory(StoreDir)
        ' The program reads <EXEName>.ini in its working folder; "C:\..." paths lie under it too.
        msOldDir = Environment.CurrentDirectory
        Environment.CurrentDirectory = msDir
        ' Ini with the database connection, the calendar, the FTP login and port, and the head
        ' office and backup hosts. [PARAM] is its only section, so lines that AddIni appends
        ' belong to it.
        File.WriteAllLines(Path.Combine(msDir, App.EXEName & ".ini"), {"[PARAM]",
            "GCNT=" & TestDb.CntStr, "Calendar=yyyy/MM/dd", "FTPLoginID=ap7", "FTPLoginPWD=ap7",
            "FTPPort=" & moFtp.Port, "AP7Host=127.0.0.1", "BackupHost=127.0.0.1", "BackupPort=" & moCloud.Port})
        ' BakPath points at the test's bak folder, where DD files are read from and restored to.
        SetParam("BakPath", Path.Combine(msDir, "bak"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The main form, its dialogs and the text viewer are disposed. ToList runs first because
        ' disposing changes OpenForms while it is enumerated.
        For Each lf As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If lf.GetType().Namespace = "AutoServ" OrElse lf.Name = "frmTxtView" Then lf.Dispose()
        Next
        ' The working folder is restored before msDir is deleted.
        Environment.CurrentDirectory = msOldDir
        For Each lv In mvParams
            ' Nothing means SetParam created the row, so the row is deleted rather than updated.
            If lv.Value Is Nothing Then
                Sql("DELETE FROM xxparam WHERE paramid = @p0", lv.Key)
            Else
                Sql("UPDATE xxparam SET paramvalue = @p1 WHERE paramid = @p0", lv.Key, lv.Value)
            End If
        Next
        ' LIKE with the tag anywhere catches both the "S<tag>n" checks from the cloud file and the
        ' "<tag>n" checks inserted directly.
        Sql("DELETE FROM ocheck WHERE checkno LIKE @p0", "%" & msTag & "%")
        Sql("DELETE FROM orderi WHERE refcheckno LIKE @p0", "%" & msTag & "%")
        Sql("DELETE FROM vcardlog WHERE cardno = @p0", msTag)
        Sql("DELETE FROM menuitem WHERE itemname = @p0", msTag)
        If msOldInvDir IsNot Nothing Then SaveSetting("BK3", "IP", "InvE_Dir", msOldInvDir)
        ' Each registered path may be a file, a folder, or something never created.
        For Each ls In mvAppFiles
            If File.Exists(ls) Then File.Delete(ls)
            If Directory.Exists(ls) Then Directory.Delete(ls, True)
        Next
        moCloud.Dispose()
        moFtp.Dispose()
        If moSmtp IsNot Nothing Then moSmtp.Dispose()
        Try
            Directory.Delete(msDir, True)
        Catch ex As IOException
        End Try
    End Sub

#Region " Helpers "
    Private ReadOnly Property StoreDir As String
        Get
            ' E.g. the CID "0987654321" gives ftproot\09\0987654321.
            Return Path.Combine(msFtpDir, msCID.Substring(0, 2), msCID)
        End Get
    End Property

    Private Shared Function FreePort() As Integer
        ' Port 0 asks for any free loopback port. The listener stops at once, leaving the port for
        ' the next server, or, in the failing-mail test, with nothing listening.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim liPort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return liPort
    End Function

    ''' <summary>
    ''' Returns only the first column of the first row as invariant text, or Nothing when there is
    ''' no row or the value is NULL. For example, count(*) gives "4" and a numeric checkamt gives
    ''' "350.00".
    ''' </summary>
    Private Shared Function Sql(ByVal psSQL As String, ParamArray pvValues() As Object) As String
        Using lc As New NpgsqlConnection(TestDb.CntStr)
            lc.Open()
            Using lo As NpgsqlCommand = lc.CreateCommand()
                lo.CommandText = psSQL
                For i As Integer = 0 To pvValues.Length - 1
                    lo.Parameters.AddWithValue("p" & i, pvValues(i))
                Next
                Dim lv As Object = lo.ExecuteScalar()
                Return If(lv Is Nothing OrElse IsDBNull(lv), Nothing, Convert.ToString(lv, CultureInfo.InvariantCulture))
            End Using
        End Using
    End Function

    ''' <summary>Gives a parameter a value for this test; Dispose puts the old one back.</summary>
    Private Sub SetParam(ByVal psName As String, ByVal psValue As String)
        ' The original is recorded only once. The upsert creates the row when it is missing, and
        ' that case is recorded as Nothing.
        If Not mvParams.ContainsKey(psName) Then mvParams(psName) = Sql("SELECT paramvalue FROM xxparam WHERE paramid = @p0", psName)
        Sql("INSERT INTO xxparam (paramid, paramvalue) VALUES (@p0, @p1) ON CONFLICT (paramid) DO UPDATE SET paramvalue = EXCLUDED.paramvalue", psName, psValue)
    End Sub

    Private Sub AddIni(ParamArray psLines() As String)
        File.AppendAllLines(Path.Combine(msDir, App.EXEName & ".ini"), psLines)
    End Sub

    ''' <summary>A file of the program's own folder (App.Path) this test makes or that the program writes; removed at the end.</summary>
    Private Function AppFile(ByVal psName As String) As String
        ' Registers the path before the file exists, so cleanup also covers files the program
        ' writes later.
        Dim ls As String = Path.Combine(App.Path, psName)
        mvAppFiles.Add(ls)
        Return ls
    End Function

    ''' <summary>Starts fmMain as the program does (Load runs initForm), with the store's settings that cmdExec would load.</summary>
    Private Function Start() As fmMain
        ' Show raises Load. TimerStart is disabled right after, so its timed start doesn't run
        ' during the test, and DoEvents lets pending messages finish.
        mvForm = New fmMain()
        mvForm.Show()
        mvForm.TimerStart.Enabled = False
        mvForm.WindowState = FormWindowState.Normal
        Application.DoEvents()
        ' Globals set after Load: the store ID, the CID, the upload directory "/09/<cid>", the
        ' host and today as the operating date.
        bmBK3.gStoreID = msTag
        bmBK3.gsAP7CID = msCID
        bmBK3.gsAP7UpDir = "/" & msCID.Substring(0, 2) & "/" & msCID
        bmBK3.gsAP7Host = "127.0.0.1"
        bmBK3.gOPDate = Today.ToString("yyyy/MM/dd")
        bmBK3.gvCustApp = ""
        Return mvForm
    End Function

    ''' <summary>Shows the tab page that holds the button, then clicks it.</summary>
    Private Sub Press(ByVal poButton As Button)
        ' PerformClick does nothing unless the button can be selected, and a button on a hidden
        ' tab page can't be. Selecting its page first makes it visible.
        If TypeOf poButton.Parent Is TabPage Then mvForm.tabPage.SelectedTab = CType(poButton.Parent, TabPage)
        Application.DoEvents()
        poButton.PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>Clicks the button, the dialogs before its closing message answered by poAnswer; gives that message.</summary>
    Private Function PressForMsg(ByVal poButton As Button, ByVal poAnswer As Action(Of Dialogs), Optional ByVal piWait As Integer = 10) As String
        Dim lsMsg As String = ""
        Using dlg As New Dialogs(piWait)
            If poAnswer IsNot Nothing Then poAnswer(dlg)
            ' The frmMsg answer is queued after the ones poAnswer adds, so it takes the message
            ' that ends the sequence. Pending being 0 shows that every queued dialog appeared.
            dlg.Answer(Of frmMsg)(Sub(f)
                                      lsMsg = f.lblText.Text
                                      f.cmdOK.PerformClick()
                                  End Sub)
            Press(poButton)
            Assert.Equal(0, dlg.Pending)
        End Using
        Return lsMsg
    End Function

    Private Shared Function PickDay(ByVal pd As Date) As Action(Of frmDate)
        ' Sets the calendar to the day and confirms it.
        Return Sub(f)
                   f.calDate.SetDate(pd)
                   f.cmdOK.PerformClick()
               End Sub
    End Function

    Private Function StoreFile(ByVal psName As String) As String
        Return Path.Combine(StoreDir, psName)
    End Function
#End Region

#Region " Jobs "
    <Fact>
    Public Sub ResendDailyReport_SendsTheDaysCloudFilesAndMailsTheReport()
        ' The mail server and its host and port go into the ini before Start.
        moSmtp = TestHost.Smtp(Path.Combine(msDir, "mail"))
        AddIni("SMTPHost=127.0.0.1", "SMTPPort=" & moSmtp.Port)
        SetParam("AP7EMail", "mgr" & msTag & "@localhost")
        ' The second manager address is empty, so exactly one mail is expected.
        SetParam("AP7EMail2", "")
        ' Files the program writes in App.Path during the resend, registered for removal.
        For Each ls In {"CDE.txt", "CDL.txt", "DE.html", "ME.html", "ML.html", "SR.html", "YR.html", "ReportUp.html",
                        "ME_Tmp.html", "ML_Tmp.html", "SR_Tmp.html", "YR_Tmp.html"}
            AppFile(ls)
        Next
        ' A 9 March in the years 2200 to 2899, with the log count for that date read first, so
        ' exactly one new row can be expected.
        Dim ld As New Date(2200 + New Random().Next(0, 700), 3, 9)
        Dim lsLogged As String = "SELECT count(*) FROM xxaplog WHERE aptitle = '業績回報' AND apmsg = @p0"
        Dim liLogged As Integer = CInt(Sql(lsLogged, ld.ToString("yyyy/MM/dd")))
        Start()
        Using dlg As New Dialogs()
            dlg.Answer(Of frmDate)(PickDay(ld))
            Press(mvForm.cmdResendDailyReport)
            Assert.Equal(0, dlg.Pending)
        End Using
        ' The day's two cloud JSON files reach the store folder.
        Assert.True(File.Exists(StoreFile("CDE.txt")))
        Assert.True(File.Exists(StoreFile("CDL.txt")))
        Dim lsMail As String = Assert.Single(moSmtp.Mails())
        Assert.Contains("mgr" & msTag & "@localhost", lsMail)
        Assert.Equal(liLogged + 1, CInt(Sql(lsLogged, ld.ToString("yyyy/MM/dd"))))
    End Sub

    <Fact>
    Public Sub ResendDDfiles_UploadsTheDaysDDFilesAndTheRegAndInvoiceFiles()
        Dim ld As New Date(2231, 5, 6)
        ' Backups in BakPath are named with the store ID; the day file's name carries the day as
        ' yyyyMMdd.
        File.WriteAllText(Path.Combine(msDir, "bak", "DDMenu_" & msTag & ".TXT"), "menu")
        File.WriteAllText(Path.Combine(msDir, "bak", "DD22310506_" & msTag & ".TXT"), "day")
        Directory.CreateDirectory(Path.Combine(msDir, "C:", "BK35"))
        ' A Reg file named after the machine, holding an [IP] section, placed under msDir through
        ' the working-folder redirection.
        File.WriteAllText(Path.Combine(msDir, "C:", "BK35", "Reg_" & Environment.MachineName & ".TXT"), "[IP]" & vbCrLf & "NextInvNo=AB1")
        Directory.CreateDirectory(Path.Combine(msDir, "inv"))
        File.WriteAllText(Path.Combine(msDir, "inv", "invData.txt"), "inv")
        msOldInvDir = GetSetting("BK3", "IP", "InvE_Dir", "")
        ' The invoice folder comes from the registry value BK3/IP/InvE_Dir; the old value is kept
        ' for Dispose.
        SaveSetting("BK3", "IP", "InvE_Dir", Path.Combine(msDir, "inv"))
        Start()
        Dim lsMsg As String = PressForMsg(mvForm.cmdResendDDfiles, Sub(d) d.Answer(Of frmDate)(PickDay(ld)))
        ' The uploaded copies replace the store ID with "_Bak", while invData.txt keeps its name.
        Assert.Equal("重傳DD檔作業完成2231/05/06", lsMsg)
        Assert.Equal("menu", File.ReadAllText(StoreFile("DDMenu_Bak.TXT")))
        Assert.Equal("day", File.ReadAllText(StoreFile("DD22310506_Bak.TXT")))
        Assert.StartsWith("[IP]", File.ReadAllText(StoreFile("Reg_Bak.TXT")))
        Assert.Equal("inv", File.ReadAllText(StoreFile("invData.txt")))
    End Sub

    <Fact>
    Public Sub RestoreDDMenu_PutsTheBackedUpMenuFileBackInBakPath()
        ' The host copy and the local copy differ, so the overwrite is visible.
        File.WriteAllText(StoreFile("DDMenu_Bak.TXT"), "menu from the cloud")
        Dim lsTarget As String = Path.Combine(msDir, "bak", "DDMenu_" & msTag & ".TXT")
        File.WriteAllText(lsTarget, "menu here")
        AppFile("DDMenu_Bak.TXT")
        Start()
        Using dlg As New Dialogs()
            ' Confirmation first, then the closing message.
            dlg.Answer(Of frmSure)(Sub(f) f.cmdYes.PerformClick())
            dlg.Answer(Of frmMsg)(Sub(f) f.cmdOK.PerformClick())
            Press(mvForm.cmdRestoreDDMenu)
            Assert.Equal(0, dlg.Pending)
        End Using
        Assert.Equal("menu from the cloud", File.ReadAllText(lsTarget))
    End Sub

    <Fact>
    Public Sub RestoreDDfiles_PutsThePickedDaysBackupInBakPath()
        ' The host file holds one section marker; the restore writes it under the store ID's name
        ' in BakPath.
        File.WriteAllText(StoreFile("DD22310506_Bak.TXT"), "TABLECSV_OCHECK")
        AppFile("DD22310506_Bak.TXT")
        Start()
        Using dlg As New Dialogs()
            dlg.Answer(Of frmDate)(PickDay(New Date(2231, 5, 6)))
            dlg.Answer(Of frmMsg)(Sub(f) f.cmdOK.PerformClick())
            Press(mvForm.cmdRestoreDDfiles)
            Assert.Equal(0, dlg.Pending)
        End Using
        Assert.Equal("TABLECSV_OCHECK", File.ReadAllText(Path.Combine(msDir, "bak", "DD22310506_" & msTag & ".TXT")))
    End Sub

    <Fact>
    Public Sub RestoreInvE_FetchesTheInvoiceFilesTheHostHolds()
        For Each ls In {"invData.txt", "invLast.txt", "invNOBE.txt"}
            File.WriteAllText(StoreFile(ls), "cloud " & ls)
        Next
        Directory.CreateDirectory(Path.Combine(msDir, "inv"))
        ' This file has no copy on the host.
        File.WriteAllText(Path.Combine(msDir, "inv", "invNOBENext.txt"), "kept")
        msOldInvDir = GetSetting("BK3", "IP", "InvE_Dir", "")
        SaveSetting("BK3", "IP", "InvE_Dir", Path.Combine(msDir, "inv"))
        Start()
        Dim lsMsg As String = PressForMsg(mvForm.cmdRestoreInvE, Sub(d) d.Answer(Of frmSure)(Sub(f) f.cmdYes.PerformClick()))
        Assert.Equal("cloud invLast.txt", File.ReadAllText(Path.Combine(msDir, "inv", "invLast.txt")))
        Assert.Equal("cloud invNOBE.txt", File.ReadAllText(Path.Combine(msDir, "inv", "invNOBE.txt")))
        ' The host has no invNOBENext.txt: the local one stays and the message says so.
        Assert.Equal("kept", File.ReadAllText(Path.Combine(msDir, "inv", "invNOBENext.txt")))
        Assert.Contains("invNOBENext.txt下載失敗.", lsMsg)
    End Sub

    ''' <summary>The cloud's transaction file of the day as the real-time backup writes it (SaveDDTable sections).</summary>
    Private Sub WriteCloudTxn(ByVal psDay As String, ParamArray psExtra() As String)
        ' Each section has a "TABLECSV_<table>" line, a CSV header and then rows. There are two
        ' checks (350 for 2 customers, 80 for 1), one order line for check 1 and one card log row:
        ' 4 rows, the count the restore messages report.
        Dim ll As New List(Of String) From {
            "TABLECSV_OCHECK",
            "StoreID,OPDate,CheckDate,CheckNo,BillTime,CheckAmt,CustTotal,DelMark,FileDate,UpdDate",
            msTag & "," & psDay & "," & psDay & ",S" & msTag & "1,12:30:00,350,2,," & psDay & " 12:30:00,",
            msTag & "," & psDay & "," & psDay & ",S" & msTag & "2,13:00:00,80,1,," & psDay & " 13:00:00,",
            "TABLECSV_ORDERI",
            "StoreID,OPDate,OrderDate,OrderPID,ItemName,Qty,Amt,RefCheckNo,FileDate,UpdDate",
            msTag & "," & psDay & "," & psDay & ",S" & msTag & "P,Tea,2,100,S" & msTag & "1," & psDay & " 12:00:00,",
            "TABLECSV_VCardLog",
            "TxnDept,TxnType,CardNo,TxnDate,TxnAmt,TxnPoint,RefCheckNo,POSID,UserID,Remark,FileDate",
            "D1,A," & msTag & "," & psDay & ",350,3,S" & msTag & "1,P1,U1,," & psDay & " 12:31:00"}
        ' Extra sections follow the card log.
        ll.AddRange(psExtra)
        ' Written as RT_TXN2.txt in the store folder.
        File.WriteAllLines(StoreFile("RT_TXN2.txt"), ll)
    End Sub

    <Fact>
    Public Sub RestoreRT_TXN_LoadsTheCloudTransactions_RestoreDupCheckRemovesASecondLoad()
        WriteCloudTxn("2231/05/06")
        AppFile("RT_TXN2.txt")
        Start()
        ' Loaded twice, and each load reports 4 rows. Between the loads, check 1's amount in the
        ' host file changes from 350 to 300.
        For i As Integer = 1 To 2
            Dim lsMsg As String = PressForMsg(mvForm.cmdRestoreRT_TXN, Sub(d) d.Answer(Of frmSure)(Sub(f) f.cmdYes.PerformClick()))
            Assert.StartsWith("雲端交易資料已還原:4筆", lsMsg)
            File.WriteAllText(StoreFile("RT_TXN2.txt"), File.ReadAllText(StoreFile("RT_TXN2.txt")).Replace(",350,2,", ",300,2,"))     ' check 1 sent again after a discount
        Next
        ' Both loads are kept: 4 checks on the day, the first-loaded check 1 with 350, 2 order
        ' lines and 2 card rows.
        Assert.Equal("4", Sql("SELECT count(*) FROM ocheck WHERE checkno LIKE @p0 AND opdate = '2231-05-06'", "S" & msTag & "%"))
        Assert.Equal("350.00", Sql("SELECT checkamt FROM ocheck WHERE checkno = @p0 ORDER BY rno LIMIT 1", "S" & msTag & "1"))
        Assert.Equal("2", Sql("SELECT count(*) FROM orderi WHERE refcheckno = @p0", "S" & msTag & "1"))
        Assert.Equal("2", Sql("SELECT count(*) FROM vcardlog WHERE cardno = @p0", msTag))

        ' RestoreDupCheck for that day leaves one of each check. The surviving check 1 has 300,
        ' the second load's row, and one order line.
        Using dlg As New Dialogs()
            dlg.Answer(Of frmDate)(PickDay(New Date(2231, 5, 6)))
            Press(mvForm.cmdRestoreDupCheck)
            Assert.Equal(0, dlg.Pending)
        End Using
        Assert.Equal("2", Sql("SELECT count(*) FROM ocheck WHERE checkno LIKE @p0", "S" & msTag & "%"))
        Assert.Equal("300.00", Sql("SELECT checkamt FROM ocheck WHERE checkno = @p0", "S" & msTag & "1"))
        Assert.Equal("1", Sql("SELECT count(*) FROM orderi WHERE refcheckno = @p0", "S" & msTag & "1"))
    End Sub

    <Fact>
    Public Sub SettingButtons_SaveWhereTheProgramReadsThem_AndTheStartShowsThem()
        SetParam("AP7CID", "")
        SetParam("AP7EMail", "")
        Start()
        ' The trailing space is expected to be trimmed before saving.
        mvForm.txtAP7CID.Text = msCID & " "
        Press(mvForm.cmdSetAP7CID)
        mvForm.txtEMail.Text = "boss" & msTag & "@localhost"
        Press(mvForm.cmdSetEmail)
        mvForm.txtAQPwd.Text = "4321"
        Press(mvForm.cmdSetAQPwd)
        Assert.Equal(msCID, Sql("SELECT paramvalue FROM xxparam WHERE paramid = 'AP7CID'"))
        Assert.Equal("boss" & msTag & "@localhost", Sql("SELECT paramvalue FROM xxparam WHERE paramid = 'AP7EMail'"))
        ' The AQ password goes to the ini, not to the database.
        Assert.Equal("4321", bmBase.getIni("AQPwd"))

        ' The next start fills the boxes from the same places (the service start reads the database).
        mvForm.Dispose()
        ' Cleared so the new form's Load can't fill the box from the previous form's value.
        bmBK3.gsAP7CID = ""
        Start()
        ' The password box is filled at start from the ini. The CID and mail boxes are filled only
        ' after cmdExec reads the database, and Timer1 is stopped right after so no service round
        ' runs.
        Assert.Equal("4321", mvForm.txtAQPwd.Text)
        Press(mvForm.cmdExec)
        mvForm.Timer1.Enabled = False
        Assert.Equal(msCID, mvForm.txtAP7CID.Text)
        Assert.Equal("boss" & msTag & "@localhost", mvForm.txtEMail.Text)
    End Sub

    <Fact>
    Public Sub TestMail_SendsAMailToTheManagersBoxAndShowsTheResult()
        moSmtp = TestHost.Smtp(Path.Combine(msDir, "mail"))
        AddIni("SMTPHost=127.0.0.1", "SMTPPort=" & moSmtp.Port)
        Start()
        mvForm.txtEMail.Text = "boss" & msTag & "@localhost"
        ' No dialog comes before the result message, which carries the address.
        Dim lsMsg As String = PressForMsg(mvForm.cmdTestMail, Nothing)
        Assert.Equal("測試發信OK:boss" & msTag & "@localhost", lsMsg)
        Assert.Contains("boss" & msTag & "@localhost", Assert.Single(moSmtp.Mails()))
    End Sub

    <Fact>
    Public Sub CustADD_TheCloudRefusesTheRegistration_CustCHKFindsNone()
        Start()
        mvForm.txtAP7CID.Text = msCID
        mvForm.txtStoreID.Text = msTag
        Dim lsAdd As String = "", lsChk As String = ""
        Using dlg As New Dialogs()
            ' Answers are used in queue order: the first for the registration's message, the
            ' second for the check's.
            dlg.Answer(Of frmMsg)(Sub(f)
                                      lsAdd = f.lblText.Text
                                      f.cmdOK.PerformClick()
                                  End Sub)
            dlg.Answer(Of frmMsg)(Sub(f)
                                      lsChk = f.lblText.Text
                                      f.cmdOK.PerformClick()
                                  End Sub)
            Press(mvForm.cmdCust_ADD)
            Press(mvForm.cmdCust_CHK)
            Assert.Equal(0, dlg.Pending)
        End Using
        Assert.Equal("雲服務登錄:NG:registration refused", lsAdd)
        ' A refused registration leaves CUST_REG empty, so the check then finds no registration.
        Assert.Equal("", bmBase.getIni("CUST_REG"))
        Assert.Equal("本機尚未進行登錄作業", lsChk)
    End Sub

    <Fact>
    Public Sub ITSend_UploadsTheOpenDaysBilledChecksToTheWebAPI()
        ' The cloud server expects this UBNO and key; the ini gives the program the same values
        ' plus the URL.
        moCloud.ApiUBNO = "12345678"
        moCloud.ApiKey = "K+" & msTag & "/="     ' a key in base64 letters goes through the form body whole
        AddIni("WebURL=http://127.0.0.1:" & moCloud.Port, "UBNO=12345678", "ApiKey=K+" & msTag & "/=")
        Dim lsDay As String = Today.ToString("yyyy-MM-dd")
        ' Check 1 is billed at 12:30, check 2 is marked deleted, and check 3 has an empty bill
        ' time. Only check 1 is expected in the upload.
        Sql("INSERT INTO ocheck (checkno, checkdate, billtime, orderamt, checkamt) VALUES (@p0, current_date, '12:30:00', 350, 385)", msTag & "1")
        Sql("INSERT INTO ocheck (checkno, checkdate, billtime, orderamt, delmark) VALUES (@p0, current_date, '12:40:00', 99, 'Y')", msTag & "2")
        Sql("INSERT INTO ocheck (checkno, checkdate, billtime, orderamt) VALUES (@p0, current_date, '', 50)", msTag & "3")
        ' Three order lines for check 1, the third marked deleted, which gives an item count of 2.
        For Each ls In {"", "", "Y"}
            Sql("INSERT INTO orderi (refcheckno, itemname, qty, amt, delmark) VALUES (@p0, 'Tea', 1, 100, @p1)", msTag & "1", ls)
        Next
        Start()
        Assert.True(mvForm.cmdITSend.Visible)
        Press(mvForm.cmdITSend)
        ' The cloud server keeps the records it receives in ITWS/<UBNO>/DATA1010.txt under the
        ' shared root. Lines without the tag are left out.
        Dim lsLines As String() = File.ReadAllLines(Path.Combine(msFtpDir, "ITWS", "12345678", "DATA1010.txt")).
                                  Where(Function(l) l.Contains(msTag)).ToArray()
        Assert.Equal("{""交易序號"":""" & msTag & "1"",""交易時間"":""" & lsDay & " 12:30:00"",""品項數"":2,""點餐金額"":350}", Assert.Single(lsLines))
    End Sub

    <Fact>
    Public Sub TOPOS_StartsTheMaintenanceHelperWithTheStoresCode()
        ' The helper is copied from the test output into App.Path. The test then polls for up to
        ' 20 seconds until its log appears, and the log must end with "PosRob <cid>".
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PosRob.exe"), AppFile("PosRob.exe"), True)
        Dim lsLog As String = AppFile("PosRob.log")
        Start()
        Press(mvForm.cmdTOPOS)
        Dim ldEnd As Date = Now.AddSeconds(20)
        Do Until File.Exists(lsLog) OrElse Now > ldEnd
            Thread.Sleep(200)
        Loop
        Assert.EndsWith("PosRob " & msCID, File.ReadAllText(lsLog).TrimEnd())
    End Sub

    <Fact>
    Public Sub UpdateProg_PutsTheHeadOfficeBuildInPlaceOfTheProgramFile()
        ' The program file in App.Path gets replaced; ".bak" and "Update" are registered for
        ' whatever the update leaves behind.
        Dim lsProg As String = AppFile(App.EXEName & ".exe")
        AppFile(App.EXEName & ".exe.bak")
        AppFile("Update")
        File.WriteAllText(lsProg, "old build")
        ' The new build sits at the FTP root.
        File.WriteAllText(Path.Combine(msFtpDir, App.EXEName & ".exe"), "new build")
        Start()
        Using dlg As New Dialogs()
            dlg.Answer(Of frmSure)(Sub(f) f.cmdYes.PerformClick())
            dlg.Answer(Of frmMsg)(Sub(f) f.cmdOK.PerformClick())
            Press(mvForm.cmdUpdateProg)
            Assert.Equal(0, dlg.Pending)
        End Using
        ' The new build is in place, and the old one is kept as .bak.
        Assert.Equal("new build", File.ReadAllText(lsProg))
        Assert.Equal("old build", File.ReadAllText(lsProg & ".bak"))
    End Sub

    <Fact>
    Public Sub SendLog_SendsTheSystemReportAndTheZippedLogs()
        ' Files the program writes in App.Path while sending, registered for removal.
        AppFile("DSR.txt") : AppFile("DSR2.txt") : AppFile("CustData") : AppFile("CustData.zip")
        Start()
        Press(mvForm.cmdSendLog)
        ' DSR.txt on the host holds a "CheckAllPrinter:" line, and CustData.zip contains
        ' CustAPLog.txt.
        Assert.Contains("CheckAllPrinter:", File.ReadAllText(StoreFile("DSR.txt")))
        Using lz As New ZipArchive(File.OpenRead(StoreFile("CustData.zip")))
            Assert.Contains(lz.Entries, Function(en) en.Name = "CustAPLog.txt")
        End Using
    End Sub

    <Fact>
    Public Sub CheckRT_TXN_CountsTheChecksOfTheCloudFile()
        WriteCloudTxn("2231/05/06")
        AppFile("RT_TXN2.txt")
        ' The local RT_TXN.txt is removed, so the count is expected from the cloud file's two
        ' ocheck rows.
        Dim lsLocal As String = Path.Combine(App.Path, "RT_TXN.txt")
        If File.Exists(lsLocal) Then File.Delete(lsLocal)
        Start()
        Dim lsMsg As String = PressForMsg(mvForm.cmdCheckRT_TXN, Nothing)
        Assert.Equal("雲端備份檔有2筆帳單", lsMsg)
    End Sub

    <Fact>
    Public Sub SendAQUrl_AsksThePhoneAndSendsItThroughTheBackupHost()
        Start()
        mvForm.txtAP7CID.Text = msCID
        Dim lsMsg As String = ""
        Using dlg As New Dialogs()
            ' The number pad takes the phone number, then the result message comes. The cloud
            ' server writes a line ending with that number to sendAQUrl.txt.
            dlg.Answer(Of frmANumKey)(Sub(f)
                                          f.txtValue.Text = "0912345678"
                                          f.cmdOK.PerformClick()
                                      End Sub)
            dlg.Answer(Of frmMsg)(Sub(f)
                                      lsMsg = f.lblText.Text
                                      f.cmdOK.PerformClick()
                                  End Sub)
            Press(mvForm.cmdSendAQUrl)
            Assert.Equal(0, dlg.Pending)
        End Using
        Assert.Equal("OK", lsMsg)
        Assert.EndsWith(" 0912345678", File.ReadAllText(Path.Combine(msFtpDir, "sendAQUrl.txt")).TrimEnd())
    End Sub

    <Fact>
    Public Sub LabelShortcuts_ShowTheRunLogAndTheErrorLog()
        Start()
        bmBase.WriteLog("log line " & msTag)
        bmBase.ErrorSave("err line " & msTag)
        ' OnDoubleClick is protected on Control, so reflection raises DoubleClick as a user's
        ' double click would. lblDate shows the run log and lblMode the error log, each in
        ' frmTxtView.
        Dim loRaise = GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        loRaise.Invoke(mvForm.lblDate, {EventArgs.Empty})
        Assert.Contains("log line " & msTag, Application.OpenForms("frmTxtView").Controls("txtView").Text)
        ' The first viewer is disposed, so the lookup by name finds the second one.
        Application.OpenForms("frmTxtView").Dispose()
        loRaise.Invoke(mvForm.lblMode, {EventArgs.Empty})
        Assert.Contains("err line " & msTag, Application.OpenForms("frmTxtView").Controls("txtView").Text)
    End Sub

    <Fact>
    Public Sub MPOSyncFromHost_FetchesTheMenuAndPicturesAndWritesTheMenuJSON()
        ' Menu item 1 of type 1, named by the tag. MenuExt gives item 1 the JPName "<tag>JP".
        Sql("INSERT INTO menuitem (typeno, itemno, itemname) VALUES (1, 1, @p0)", msTag)
        Directory.CreateDirectory(Path.Combine(msFtpDir, "Upload"))
        Directory.CreateDirectory(Path.Combine(msFtpDir, "ItemJPG"))
        WriteMenuExt(Path.Combine(msFtpDir, "Upload", "MenuExt.mdb"), "(1, 'Tea', '" & msTag & "JP')")
        File.WriteAllText(Path.Combine(msFtpDir, "ItemJPG", "1.jpg"), "jpg")
        Dim lsImg As String = Path.Combine(msDir, "C:", "APItemImg")
        Directory.CreateDirectory(Path.Combine(lsImg, "ItemJPG"))
        Directory.CreateDirectory(Path.Combine(lsImg, "Upload"))
        ' The ini gives the image URL base and the language flags. With ENG_JP=Y, the JSON engname
        ' is expected to hold the JPName column's value.
        File.WriteAllLines(Path.Combine(lsImg, "APItemImg.ini"), {"[PARAM]", "HttpImgDir=http://menu/img", "BIG5JP=N", "ENG_JP=Y"})
        AddIni("MPOHost=127.0.0.1", "MPOAcct=ap7")
        AppFile("MenuExt.mdb")
        Start()
        ' The sync runs during cmdExec's start, and Timer1 is stopped after it.
        Press(mvForm.cmdExec)
        mvForm.Timer1.Enabled = False
        Assert.Equal("jpg", File.ReadAllText(Path.Combine(lsImg, "ItemJPG", "1.jpg")))
        Assert.True(File.Exists(Path.Combine(lsImg, "MenuExt.mdb")))
        ' img is HttpImgDir + "/" + itemno + ".jpg".
        Assert.Contains("{""typeno"":1,""itemno"":1,""itemname"":""" & msTag & """,""engname"":""" & msTag & "JP"",""img"":""http://menu/img/1.jpg""}",
                        File.ReadAllText(Path.Combine(lsImg, "Upload", "MenuItem.json")))
    End Sub

    ''' <summary>A menu extension database (an SQLite file here, as every Access file) with the rows psValues: "(ItemNo, 'EngName', 'JPName'), ...".</summary>
    Friend Shared Sub WriteMenuExt(ByVal psFile As String, ByVal psValues As String)
        ' Creates an empty file first, then opens it with the Jet connection string. psValues goes
        ' into the SQL as raw text, and "" leaves the table empty.
        File.WriteAllBytes(psFile, {})
        Dim lc As New FitsConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & psFile)
        lc.Execute("CREATE TABLE MenuExt (ItemNo INTEGER, EngName TEXT, JPName TEXT)")
        If psValues <> "" Then lc.Execute("INSERT INTO MenuExt VALUES " & psValues)
        lc.Close()
    End Sub
#End Region

#Region " Branches "
    <Fact>
    Public Sub RestoreDDfiles_ADayTheHostHasNoBackupOf_LeavesTheFolderAlone()
        Start()
        ' The host has no backup for day 7. The message starts with that file's name and the
        ' download failure, and the bak folder stays empty.
        Dim lsMsg As String = PressForMsg(mvForm.cmdRestoreDDfiles, Sub(d) d.Answer(Of frmDate)(PickDay(New Date(2231, 5, 7))))
        Assert.StartsWith("DD22310507_Bak.TXT下載失敗.", lsMsg)
        Assert.Empty(Directory.GetFiles(Path.Combine(msDir, "bak")))
    End Sub

    <Fact>
    Public Sub RestoreRT_TXN_ASectionThatDoesNotFitItsTable_IsLeftOutWhole()
        ' An extra INVOICE section with a column the table lacks. That whole section is skipped
        ' while the others load, so the message reports a load error and still 4 rows.
        WriteCloudTxn("2231/05/06", "TABLECSV_INVOICE", "StoreID,NoSuchColumn,InvNo", msTag & ",x,AB" & msTag)
        AppFile("RT_TXN2.txt")
        Start()
        Dim lsMsg As String = PressForMsg(mvForm.cmdRestoreRT_TXN, Sub(d) d.Answer(Of frmSure)(Sub(f) f.cmdYes.PerformClick()))
        Assert.Equal("雲端交易資料載入錯誤, 已還原:4筆", lsMsg)
        Assert.Equal("0", Sql("SELECT count(*) FROM invoice WHERE invno = @p0", "AB" & msTag))
        Assert.Equal("2", Sql("SELECT count(*) FROM ocheck WHERE checkno LIKE @p0", "S" & msTag & "%"))
    End Sub

    <Fact>
    Public Sub CustCHK_ARegistrationOfAnotherStore_IsErased()
        ' CUST_REG holds a registration that doesn't match this store's CID; the check erases it.
        AddIni("CUST_REG=REG0900000001")
        Start()
        Dim lsMsg As String = PressForMsg(mvForm.cmdCust_CHK, Nothing)
        Assert.Equal("AP7CID檢查錯誤,請重新登錄", lsMsg)
        Assert.Equal("", bmBase.getIni("CUST_REG"))
    End Sub

    <Fact>
    Public Sub CloudCalls_OneAfterAnother_EachGetsItsAnswer()
        moCloud.ApiUBNO = "12345678"
        moCloud.ApiKey = "K" & msTag
        AddIni("WebURL=http://127.0.0.1:" & moCloud.Port, "UBNO=12345678", "ApiKey=K" & msTag)
        Sql("INSERT INTO ocheck (checkno, checkdate, billtime, orderamt) VALUES (@p0, current_date, '12:30:00', 10)", msTag & "1")
        Start()
        mvForm.txtAP7CID.Text = msCID
        Dim llMsg As New List(Of String)
        Using dlg As New Dialogs()
            ' Three registrations in a row each get the refusal, and two uploads in a row each add
            ' one record, giving 2 lines with the tag.
            For i As Integer = 1 To 3
                dlg.Answer(Of frmMsg)(Sub(f)
                                          llMsg.Add(f.lblText.Text)
                                          f.cmdOK.PerformClick()
                                      End Sub)
                Press(mvForm.cmdCust_ADD)
            Next
            Assert.Equal(0, dlg.Pending)
        End Using
        Press(mvForm.cmdITSend)
        Press(mvForm.cmdITSend)
        Assert.All(llMsg, Sub(ls) Assert.Equal("雲服務登錄:NG:registration refused", ls))
        Assert.Equal(2, File.ReadAllLines(Path.Combine(msFtpDir, "ITWS", "12345678", "DATA1010.txt")).Count(Function(l) l.Contains(msTag)))
    End Sub

    <Fact>
    Public Sub TestMail_AServerThatDoesNotAnswer_IsShownAsAFailure()
        ' The port from FreePort has no listener. The wait value 40, instead of 10, is passed to
        ' Dialogs.
        AddIni("SMTPHost=127.0.0.1", "SMTPPort=" & FreePort())
        Start()
        mvForm.txtEMail.Text = "boss" & msTag & "@localhost"
        Dim lsMsg As String = PressForMsg(mvForm.cmdTestMail, Nothing, 40)
        Assert.Equal("測試發信失敗:boss" & msTag & "@localhost", lsMsg)
    End Sub
#End Region

End Class
