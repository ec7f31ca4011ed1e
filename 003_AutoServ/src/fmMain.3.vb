Option Compare Text

Imports System.IO
Imports System.Web.HTTPUtility
Imports bkLib.bmADODB
Imports bkLib.bmBase
Imports bkLib.FitsConnection
Imports fpsGlobal.FitsDB
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid.Classic
Imports System.Net
Imports System.Net.Sockets

Partial Public Class fmMain
    Inherits System.Windows.Forms.Form


#Region "AP7From MPO"

    Private Sub MPOSyncFromHost(psHostIP As String, psMPOAcct As String)
        ' Pulls the menu extension database and item images from a host over FTP and checks that
        ' the database opens. It then copies the database into the image base folder, keeping the
        ' previous copy as .bak, and builds JSON files from it. Each stage reports to the grid
        ' through writeFG. A missing base folder or ini, or a database that will not open, ends
        ' the run before JSON generation.
        On Error GoTo ErrHand
        Dim loExt As MenuExt
        Dim lsBaseDir, lsMenuExtMDB As String
        Dim lsJPBaseDir, lsJsonDir, lsUploadDir As String
        Dim lsCmd, lsValue As String
        Dim lsJPItem1, lsJPItem2 As String

        ' The base folder and its ini are both required; without either, the method reports and
        ' returns before any download.
        lsBaseDir = "C:\APItemImg"
        If Not DirExists(lsBaseDir) Then
            lsValue = _T("沒有安裝APItemImg", "")
            Call writeFG("MPOSyncFromHost", lsValue)
            Return
        End If
        If Not FileExists(lsBaseDir & "\APItemImg.ini") Then
            lsValue = _T("沒有安裝APItemImg.ini", "")
            Call writeFG("MPOSyncFromHost", lsValue)
            Return
        End If

        lsJPBaseDir = (lsBaseDir & "\ItemJPG")
        lsUploadDir = (lsBaseDir & "\Upload")
        ' The image and upload subfolders are created on demand so that the download target and
        ' the JSON output folder exist.
        If Not DirExists(lsJPBaseDir) Then
            MkDir(SysPath(lsJPBaseDir))
        End If
        If Not DirExists(lsUploadDir) Then
            MkDir(SysPath(lsUploadDir))
        End If
        lsCmd = ""
        lsMenuExtMDB = ""
        lsJsonDir = ""
        lsJPItem2 = ""
        lsJPItem1 = ""

        ' HttpImgDir is passed to genJSONFile as its JSON directory. BIG5JP and ENG_JP are passed
        ' to MenuExt, and BIG5JP = "Y" also causes JPUnicode.txt to be copied below.
        lsJsonDir = getIni(lsBaseDir & "\APItemImg.ini", "PARAM", "HttpImgDir")
        lsJPItem1 = getIni(lsBaseDir & "\APItemImg.ini", "PARAM", "BIG5JP")
        lsJPItem2 = getIni(lsBaseDir & "\APItemImg.ini", "PARAM", "ENG_JP")

        ' Account and password start as the same value, and a non-empty psMPOAcct replaces both,
        ' so the FTP login always uses equal account and password strings.
        Dim lsLoginAcct As String = "mpo"
        Dim lsLoginPWD As String = "mpo"

        If psMPOAcct <> "" Then

            lsLoginAcct = psMPOAcct
            lsLoginPWD = psMPOAcct

        End If
        ' An empty lsValue after the download is reported as OK; any other text is shown exactly
        ' as it stands.
        Call DownloadFTP(psHostIP, lsLoginAcct, lsLoginPWD, "Upload", App.Path, "MenuExt.mdb", lsValue, Nothing)
        If lsValue = "" Then
            lsValue = "OK"
        End If
        Call writeFG(_T("下載MenuExt.mdb", ""), lsValue)

        ' Images matching *.jpg go straight into the ItemJPG folder under the base folder. The
        ' result is reported the same way as the database download.
        Call DownloadItemJPG(psHostIP, lsLoginAcct, lsLoginPWD, "ItemJPG", lsJPBaseDir, "*.jpg", lsValue, Nothing)
        If lsValue = "" Then
            lsValue = "OK"
        End If
        Call writeFG(_T("下載ItemJPG", ""), lsValue)

        If lsJPItem1 = "Y" Then
            File.Copy(lsBaseDir & "\JPUnicode.txt", App.Path & "\JPUnicode.txt", True)
        End If

        '如果 下載郵件中的 DB 不完整, 刪除
        If FileExists(App.Path & "\MenuExt.mdb") Then
            ' Opening the downloaded file through a Jet OLE DB connection is the integrity check.
            ' If IsOpen is false, the file is deleted and the method returns, so a bad download
            ' never replaces the copy in the base folder.
            Dim lsCntStr As String
            Dim loCnt As FitsConnection
            lsCntStr = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & App.Path &
                        "\MenuExt.mdb;Persist Security Info=False"
            loCnt = New FitsConnection(lsCntStr)

            If Not loCnt.IsOpen Then
                File.Delete(App.Path & "\MenuExt.mdb")
                lsValue = "MenuExt.mdb bad_delete"
                Call writeFG(_T("檢查menuExt.mdb", ""), lsValue)
                Return
            End If

            ' The check connection is closed before the file is copied below.
            loCnt.Close()
            lsValue = "OK"
            Call writeFG(_T("檢查menuExt.mdb", ""), lsValue)
        Else
            ' With no downloaded file the run stops here, and the earlier copy in the base folder
            ' stays in place.
            lsValue = "No."
            Call writeFG(_T("檢查menuExt.mdb", ""), lsValue)
            Return
        End If

        'COPY \APItemImg
        If FileExists(App.Path & "\MenuExt.mdb") Then
            ' The existing base copy is rotated to MenuExt.bak, overwriting any older .bak, so
            ' only one previous version is kept.
            If FileExists(lsBaseDir & "\MenuExt.mdb") Then
                File.Copy(lsBaseDir & "\MenuExt.mdb", lsBaseDir & "\MenuExt.bak", True)
            End If
            File.Copy(App.Path & "\MenuExt.mdb", lsBaseDir & "\MenuExt.mdb", True)
            Call writeFG(_T("複製MenuExt.mdb", ""), lsBaseDir)
        Else
            lsValue = "No."
            Call writeFG(_T("複製menuExt.mdb", ""), lsValue)
            Return
        End If

        ' DoEvents lets the form process pending messages, such as repainting the grid, before the
        ' longer JSON step.
        DoEvents()
        WriteLog("MPOSyncFromHost: GenJSON")
        ' A CntMenuExt ini value overrides the connection string. Otherwise MenuExt reads the
        ' base-folder copy just written, not the copy in App.Path.
        lsMenuExtMDB = getIni("CntMenuExt")
        If lsMenuExtMDB = "" Then
            lsMenuExtMDB = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & lsBaseDir & "\MenuExt.mdb;Persist Security Info=False"
        End If
        loExt = New MenuExt(goFC, lsMenuExtMDB, lsJPItem1, lsJPItem2)
        ' The boolean from genJSONFile only chooses which message is written and logged; the
        ' method returns the same way in both cases.
        If Not loExt.genJSONFile(lsUploadDir, lsJsonDir) Then
            lsValue = _T("轉檔錯誤", "")
            Call writeFG(_T("產生JSON", ""), lsValue)
            WriteLog("MPOSyncFromHost: GenJSON Error.")
        Else
            lsValue = _T("轉檔OK", "")
            Call writeFG(_T("產生JSON", ""), lsValue)
            WriteLog("MPOSyncFromHost: GenJSON Done.")
        End If
        Return
ErrHand:
        ErrorProc("MPOSyncFromHost")
        Resume Next
    End Sub

    Private Sub AutoEMailService()
        ' On error, ErrorSave logs the failure and Resume Next continues with the following
        ' statement, so one failing file does not stop the loop.
        On Error GoTo ErrHand
        Dim loDir As DirectoryInfo = New DirectoryInfo(msAutoEMailPath)
        Dim loFile As FileInfo
        Dim lsSubject, lsContex As String
        Dim lsFileName As String
        Dim lsValue As String

        ' Each pass mails the files found in the auto-mail folder to msEMailList. Every
        ' successfully sent file is renamed with .OK appended, so later scans skip it because its
        ' extension no longer matches. Failed files stay unchanged and are retried on the next
        ' call.
        For Each loFile In loDir.GetFiles("*.pdf")
            lsSubject = gStoreID & "_" & _T("報表上傳", "")
            lsContex = _T("上傳報表", "") & "_" & loFile.Name
            ' The new name keeps the original extension and adds .OK, for example "a.pdf" becomes
            ' "a.pdf.OK".
            lsFileName = (msAutoEMailPath & "\" & loFile.Name & ".OK")

            If Not SendAP7Mail(msEMailList, lsSubject, lsContex, loFile.FullName, True) Then
                lsValue = _T("上傳失敗:", "") & loFile.Name
                Call writeFG("Auto報表上傳", lsValue)
            Else
                lsValue = _T("上傳OK:", "") & loFile.Name
                Call writeFG("Auto報表上傳", lsValue)
                Pause(1)
                ' An existing .OK file of the same name is deleted first, because FileInfo.MoveTo
                ' throws when the destination already exists.
                If FileExists(lsFileName) Then
                    File.Delete(lsFileName)
                End If
                loFile.MoveTo(lsFileName)
            End If
        Next

        Dim lsExt As String
        ' The second pass scans every file, but the Select Case lets only XLS and CSV through
        ' (compared upper-cased). Everything else, including .OK files and pdfs left by the first
        ' pass, is skipped with Continue For.
        For Each loFile In loDir.GetFiles()
            lsExt = GetFileExt(loFile.Name)
            Select Case UCase(lsExt)
                Case "XLS"
                Case "CSV"
                Case Else
                    Continue For
            End Select
            lsSubject = gStoreID & "_" & _T("報表上傳", "")
            lsContex = _T("上傳報表", "") & "_" & loFile.Name
            lsFileName = (msAutoEMailPath & "\" & loFile.Name & ".OK")
            If Not SendAP7Mail(msEMailList, lsSubject, lsContex, loFile.FullName, True) Then
                lsValue = _T("上傳失敗:", "") & loFile.Name
                Call writeFG("Auto報表上傳", lsValue)
            Else
                lsValue = _T("上傳OK:", "") & loFile.Name
                Call writeFG("Auto報表上傳", lsValue)
                Pause(1)
                If FileExists(lsFileName) Then
                    File.Delete(lsFileName)
                End If
                loFile.MoveTo(lsFileName)
            End If
        Next
        Return
ErrHand:
        ErrorSave("AutoEMailService", "")
        Resume Next
    End Sub

#End Region

    Private Sub fmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        initForm()
    End Sub

    ''' <summary>
    ''' Reads settings from the ini into module fields, falling back to defaults for empty values,
    ''' and writes the startup state to fgList. It also prepares folders, loads the pending DD dates
    ''' and arms TimerStart. The form is minimized only when CheckIDE returns False.
    ''' </summary>
    Private Sub initForm()
        On Error GoTo ErrHand
        Dim loAddr As IPHostEntry
        Dim loIP As System.Net.IPAddress
        Dim lsIPString As String
        Dim lsCmd As String
        Dim lsValue, lsCustReg As String

        lsValue = ""
        lsCmd = ""
        Dim loToolTip As ToolTip = moToolTip
        loToolTip.SetToolTip(lblProgID, App.UpdateDate())

        lblProgID.Text = msVersionID
        lblMode.Text = ""
        InitGlobal(App.EXEName & ".ini", ".")
        gWorkDir = App.Path

        CheckIDE()

        Me.Top = 0
        Me.Left = 100

        lblDate.Text = Format(Date.Today, gCalendar)

        ' Both connection strings fall back to local SQL Server catalogs when their ini keys are
        ' empty.
        gCntStr = getIni(gINIFile, "PARAM", "GCNT")
        If gCntStr = "" Then
            gCntStr = "PROVIDER=SQLOLEDB;DATA SOURCE=(local);INITIAL CATALOG=BKSQL;USER ID=idsa;Password=YOUR_PASSWORD;"
        End If

        gIDMENUCNTSTR = getIni(gINIFile, "PARAM", "GCNTMENU")
        If gIDMENUCNTSTR = "" Then
            gIDMENUCNTSTR = "PROVIDER=SQLOLEDB;DATA SOURCE=(local);INITIAL CATALOG=BK35MENU;USER ID=idsa;Password=YOUR_PASSWORD;"
        End If

        WriteLog(msVersionID & "...")
        ' The regex masks the password before logging. For example, "USER ID=x;Password=abc;" is
        ' logged as "USER ID=x;Password=****;". Matching ignores case, so PWD= is masked too, and
        ' $1 keeps the key's original spelling.
        WriteLog("CntStr:" & System.Text.RegularExpressions.Regex.Replace(gCntStr, "(password|pwd)\s*=[^;]*", "$1=****", System.Text.RegularExpressions.RegexOptions.IgnoreCase))

        ' Only when the main connection string names BK3.MDB (in any case) is the Access database
        ' compacted and backed up at startup.
        If InStr(gCntStr, "BK3.MDB", vbTextCompare) > 0 Then

            WriteLog("CompackMDB:BK3.MDB")
            If compackBacupMDB() Then
                WriteLog(_T("MDB壓縮備份完成", ""))
            End If
        End If

        lsValue = getIni(gINIFile, "PARAM", "SendTime")
        ' Any SendTime that converts to zero or less, including a missing key, becomes 10.
        miSendTime = CInt(ValFS(lsValue))
        If miSendTime <= 0 Then
            miSendTime = 10
        End If

        lsValue = getIni(gINIFile, "PARAM", "FTPLoginID")
        msFTPLoginID = lsValue

        If msFTPLoginID = "" Then
            msFTPLoginID = "ap7"
        End If

        lsValue = getIni(gINIFile, "PARAM", "FTPLoginPWD")
        If lsValue = "" Then
            msFTPLoginPWD = "ap7"
        Else
            msFTPLoginPWD = lsValue
        End If

        Me.Cursor = Cursors.WaitCursor
        ' fgList gets a single header row and three fixed-width columns for time, type and
        ' message.
        fgList.Rows = 1
        fgList.Cols = 3

        fgList.TextMatrix(0, 0) = " Time"
        fgList.TextMatrix(0, 1) = " Type"
        fgList.TextMatrix(0, 2) = " Message"

        fgList.ColWidth(0) = 180
        fgList.ColWidth(1) = 120
        fgList.ColWidth(2) = 420

        loAddr = Dns.GetHostEntry(Dns.GetHostName)

        ' Only IPv4 addresses are listed; the AddressFamily check skips IPv6 entries.
        For Each loIP In loAddr.AddressList
            If loIP.AddressFamily = AddressFamily.InterNetwork Then
                lsIPString = loIP.ToString

                Call writeFG(_T("本機 IP ", ""), lsIPString)
            End If
        Next

        Call writeFG(_T("啟動參數", ""), "SendTime:" & miSendTime)
        msBackupHost = getIni("BackupHost")
        msBackupPort = getIni("BackupPort")

        ' The backup host and port fall back to defaults when empty. RT_TXN_POST builds its URL
        ' from these two fields.
        If msBackupHost = "" Then
            msBackupHost = "203.0.113.10"
        End If

        If msBackupPort = "" Then
            msBackupPort = "3090"
        End If

        Call writeFG("BackupHost", msBackupHost & "/" & msBackupPort)
        Call writeFG("FTPLoginID", msFTPLoginID)

        lsCustReg = getIni("CUST_REG")
        If lsCustReg = "" Then
            lsValue = _T("本機尚未登錄", "")
            Call writeFG(_T("啟動參數", ""), lsValue)
        Else
            Call writeFG(_T("啟動參數", ""), _T("已登錄(CUST_REG):", "") & lsCustReg)
        End If

        ' The auto-mail folder sits under My Documents and is created if missing; AutoEMailService
        ' scans this path.
        msAutoEMailPath = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\" & _T("_雲服務上傳", "")
        If Not DirExists(msAutoEMailPath) Then
            MkDir(msAutoEMailPath)
        End If

        ' msUploadAQDir is set, and its Upload folder created, only when C:\BK35\AP7 exists;
        ' otherwise it is left empty.
        If DirExists("C:\BK35\AP7") Then
            msUploadAQDir = "C:\BK35\AP7\Upload"
            If Not DirExists(msUploadAQDir) Then
                MkDir(SysPath(msUploadAQDir))
            End If
        Else
            msUploadAQDir = ""
        End If

        ' The last daily upload date is read from the registry section FTPDailyUp under the
        ' executable name and is only displayed here.
        lsCmd = GetSetting(App.EXEName, "FTPDailyUp", "LastSend", "")
        lsValue = lsCmd
        Call writeFG(_T("最近上傳資料日期", ""), lsValue)

        msMPOHost = getIni("MPOHost")
        If msMPOHost <> "" Then
            Call writeFG("MPOHost", msMPOHost)
        End If
        ' MPOAcct is trimmed and defaults to "mpo". It is displayed only when an MPOHost is
        ' configured.
        msMPOAcct = Trim(getIni("MPOAcct"))
        If msMPOAcct = "" Then
            msMPOAcct = "mpo"
        End If
        If msMPOHost <> "" Then
            Call writeFG("MPOAcct", msMPOAcct)
        End If

        msITWS_URL = getIni("WebURL")
        msITWS_URL = Trim(msITWS_URL)
        ' The send button appears only when WebURL is set. The dll, UBNO and ApiKey checks that
        ' follow only write warnings and do not hide the button.
        If msITWS_URL = "" Then
            cmdITSend.Visible = False
        Else
            cmdITSend.Visible = True
            lsCmd = _T("上傳網址:", "") & msITWS_URL
            Call writeFG(_T("上傳ITRI", ""), lsCmd)

            If Not FileExists(App.Path & "\Newtonsoft.Json.dll") Then
                lsCmd = _T("未安裝Newtonsoft.dll", "")
                Call writeFG(_T("上傳ITRI", ""), lsCmd)
            End If

            '檢查登記參數
            If getIni("UBNO") = "" Then
                Call writeFG(_T("上傳ITRI", ""), "未設定UBNO參數")
            End If
            If getIni("ApiKey") = "" Then
                Call writeFG(_T("上傳ITRI", ""), "未設定ApiKey參數")
            End If
        End If

        msCheckInvFix = getIni("CheckInvFix")
        txtAQPwd.Text = getIni("AQPwd")

        cmdStop.Visible = False
        cmdExec.Visible = True
        ' TimerStart is enabled with a 50-second interval. Timer1 gets a 1-second interval but
        ' starts disabled.
        TimerStart.Interval = 50000
        TimerStart.Enabled = True
        Timer1.Interval = 1000
        Timer1.Enabled = False

        initCaption(Me, False)
        LoadToBackupDate()

        ' Row 0 is the header, so Rows - 1 is the number of pending dates.
        If fgToBackupDate.Rows > 1 Then
            Call writeFG(_T("", ""), _T("待上傳DD檔案數:", "") & (fgToBackupDate.Rows - 1))
        Else
            Call writeFG(_T("", ""), "無待上傳DD檔")
        End If

        pag1.Text = _T("作業", "")
        pag2.Text = _T("設定", "")

        Me.Cursor = Cursors.Default
        lblMode.Text = ""

        tabPage.SelectedIndex = 0

        ' When running under the IDE the form keeps its normal size; otherwise it is minimized.
        If CheckIDE() Then Return

        Me.WindowState = FormWindowState.Minimized

        Return
ErrHand:
        ErrorProc("initForm")

        Resume Next
    End Sub

    ''' <summary>
    ''' Removes a grid row, then rewrites ToBackupDate.TXT from the remaining rows 1 to Rows - 1 so
    ''' that the file and the grid stay in step. When no data rows remain, the file is just deleted.
    ''' piRow should be a data row, since row 0 is the header.
    ''' </summary>
    Private Sub DelToBackupDate(piRow As Integer)
        On Error GoTo ErrHand
        Dim lsFilePath As String
        Dim lnCnt As Integer
        Dim loWriter As System.IO.StreamWriter

        Call fgToBackupDate.RemoveItem(piRow)

        lsFilePath = (App.Path & "\ToBackupDate.TXT")

        If FileExists(lsFilePath) Then
            File.Delete(lsFilePath)
        End If

        DoEvents()

        If fgToBackupDate.Rows > 1 Then
            loWriter = New StreamWriter(lsFilePath, False, System.Text.Encoding.Default)

            For lnCnt = 1 To (fgToBackupDate.Rows - 1)
                loWriter.WriteLine(fgToBackupDate(lnCnt, 0))
            Next
            loWriter.Close()
        End If

        Return
ErrHand:
        ErrorSave("DelToBackupDate", "")
        Resume Next
    End Sub

    ''' <summary>
    ''' Appends one line to ToBackupDate.TXT (append mode, which creates the file if needed) and
    ''' adds the matching grid row. The file order therefore matches what LoadToBackupDate later
    ''' restores.
    ''' </summary>
    Private Sub AddToBackupDate(psOPDate As String)
        On Error GoTo ErrHand
        Dim lsFilePath As String
        Dim loWriter As System.IO.StreamWriter

        lsFilePath = (App.Path & "\ToBackupDate.TXT")

        loWriter = New StreamWriter(lsFilePath, True, System.Text.Encoding.Default)
        loWriter.WriteLine(psOPDate)
        loWriter.Close()

        fgToBackupDate.AddItem(psOPDate)

        Return
ErrHand:
        ErrorProc("AddToBackupDate")
        Resume Next
    End Sub

    ''' <summary>
    ''' Resets the grid to its header, then adds one row per line of ToBackupDate.TXT, including
    ''' empty lines. A missing file leaves only the header.
    ''' </summary>
    Private Sub LoadToBackupDate()
        On Error GoTo ErrHand
        Dim lsFilePath As String
        Dim loReader As System.IO.StreamReader
        Dim lsData As String

        lsFilePath = (App.Path & "\ToBackupDate.TXT")

        fgToBackupDate.Rows = 1

        fgToBackupDate.Cols = 1
        fgToBackupDate(0, 0) = _T("待上傳DD檔日期", "")

        If Not FileExists(lsFilePath) Then Return

        loReader = New StreamReader(lsFilePath, System.Text.Encoding.Default)

        While Not (loReader.EndOfStream)
            lsData = loReader.ReadLine

            fgToBackupDate.AddItem(lsData)
        End While

        loReader.Close()
        Return
ErrHand:
        ErrorProc("LoadToBackupDate")
        Resume Next
    End Sub

    ''' <summary>
    ''' Selects OCheck rows that have a null opdate and a non-empty BillTime and were changed after
    ''' the LastRTBackup stamp, up to now. Each one is written via RT_TXN_backup into RT_TXN.txt in
    ''' RNo order. If any were found, it runs RT_TXN_backupS2, saves the new stamp and sends the
    ''' file.
    ''' </summary>
    Private Sub DoRTBackup()
        On Error GoTo ErrHand
        Dim loRS As FitsRS
        Dim lnCnt As Integer

        Dim lsTime1, lsTime2 As String
        Dim lsOPDate As String
        Dim lsCheckNo As String

        Dim lsLast As String
        Dim lsFileName As String
        Dim lsFilePath As String

        ' lsTime2 is taken before the query and becomes the next lower bound. For example, with
        ' last stamp 10:00:00 and now 10:05:00, changes after 10:00:00 and up to 10:05:00 are
        ' picked, and the next run starts from 10:05:00.
        lsTime2 = Format(Now, "yyyy/MM/dd HH:mm:ss")
        lsTime1 = getIni("LastRTBackup")

        Dim lsOPDT2 As String

        lsOPDT2 = ""
        ' The OPDate parameter comes from goFC and falls back to today in gCalendar format when it
        ' cannot be read.
        If Not goFC.GetParamValue("OPDate", lsOPDT2) Then
            lsOPDT2 = Format(Now, gCalendar)
        End If

        Pause(1.0)

        vSQL = "Select CheckNo from OCheck"
        vSQL = vSQL & " Where opdate is null  "
        vSQL = vSQL & "   And ( FileDate <= " & goFC.QuotDate(lsTime2)
        vSQL = vSQL & "    Or UPDDate <= " & goFC.QuotDate(lsTime2) & " ) "

        ' With no stored stamp, as on a first run, there is no lower bound and every qualifying
        ' check is selected.
        If lsTime1 <> "" Then
            vSQL = vSQL & " And ( FileDate > " & goFC.QuotDate(lsTime1)
            vSQL = vSQL & "    Or UPDDate > " & goFC.QuotDate(lsTime1) & " ) "
        End If

        '只傳有BillTime的
        vSQL = vSQL & " And BillTime <> '' "
        vSQL = vSQL & " Order by RNo "

        lsCheckNo = ""
        loRS = goFC.Execute(vSQL, 0)

        lsFileName = App.Path & "\RT_TXN.txt"

        lnCnt = 0

        While Not (loRS.EOF)
            lsCheckNo = loRS("CheckNo") & ""
            lsLast = _T("備份帳單號:", "") & lsCheckNo

            Call writeFG(_T("即時備份作業", ""), lsLast)

            RT_TXN_backup(lsOPDT2, lsCheckNo, lsFileName)

            lnCnt = lnCnt + 1

            loRS.MoveNext()
        End While

        ' The stamp advances only when at least one check was found. It is saved before sending,
        ' so the same checks are not selected again even if the POST fails; the unsent file stays
        ' for RT_TXN_Send.
        If lnCnt > 0 Then
            '時間順序, 同一帳單號備份
            RT_TXN_backupS2(lsOPDT2, lsTime1, lsTime2, lsFileName)

            putIni("LastRTBackup", lsTime2)

            Call RT_TXN_Send(lsFileName)
        End If

        Return
ErrHand:
        ErrorSave("DoRTBackup", "")
        Resume Next
    End Sub

    ''' <summary>
    ''' Trims the value and wraps it in double quotes. Embedded double quotes are removed rather
    ''' than escaped, so ` a"b ` becomes `"ab"`.
    ''' </summary>
    Private Function DQuotStr(pvStr As String) As String
        Dim lsEmpty As String = """"

        If InStr(1, pvStr, lsEmpty, vbTextCompare) > 0 Then
            Return lsEmpty & Trim(Replace(pvStr, lsEmpty, "", 1, -1, vbTextCompare)) & lsEmpty
        End If

        Return lsEmpty & Trim(pvStr) & lsEmpty
    End Function

    ''' <summary>
    ''' Turns each line of the transaction file into a {"line":"..."} object inside a JSON array,
    ''' wraps it with user and invoice fields, and posts it to RealTimeBackup. The file is deleted
    ''' only on an "OK" reply. Returns True for a missing or empty file and after any POST attempt.
    ''' </summary>
    Public Function RT_TXN_Send(psTxnFile As String) As Boolean
        On Error GoTo ErrHand
        Dim lbOK As Boolean = False
        Dim loReader As System.IO.StreamReader
        Dim lsLast, lsBackupDir, lsInvNOBE, lsInvLast, lsInvNO As String
        Dim lsSend, lsResult As String
        Dim lsValue As String

        If Not FileExists(psTxnFile) Then
            lbOK = True
            Return lbOK
        End If

        loReader = New StreamReader(psTxnFile, System.Text.Encoding.Default)

        Dim lsData, lsTxnData As String
        Dim lsLine, lsQuot As String
        Dim lasPar(), lsTmp As String
        Dim lsInvLast2, lsInvNOBE2 As String

        lsTxnData = ""

        While Not (loReader.EndOfStream)
            lsData = loReader.ReadLine

            If lsTxnData <> "" Then
                lsTxnData = lsTxnData & ","
            End If

            ' Each line is appended as one object; lines A and B give [{"line":"A"},{"line":"B"}]
            ' once the brackets are added below.
            ReDim lasPar(5)
            lasPar(0) = lsTxnData
            lasPar(1) = "{"
            lasPar(2) = DQuotStr("line")
            lasPar(3) = ":"
            lasPar(4) = DQuotStr(lsData)
            lasPar(5) = "}"
            lsTxnData = String.Concat(lasPar)
        End While

        loReader.Close()

        If lsTxnData = "" Then
            lbOK = True
            Return lbOK
        End If

        lsTxnData = "[" & lsTxnData & "]"

        ' NextInvNo comes from the registry and defaults to "NA". InvLast and InvNOBE keep their
        ' literal names unless invLast.txt and invNOBE.txt exist in InvE_Dir, in which case the
        ' first line of each is used.
        lsInvNO = GetSetting("BK3", "IP", "NextInvNo", "")
        If lsInvNO = "" Then lsInvNO = "NA"
        lsBackupDir = GetSetting("BK3", "IP", "InvE_Dir", "")
        lsInvLast2 = "InvLast"
        lsInvNOBE2 = "InvNOBE"

        If lsBackupDir <> "" Then
            If DirExists(lsBackupDir) Then
                lsLast = AddBackslash(lsBackupDir, "\") & "invLast.txt"

                If FileExists(lsLast) Then
                    loReader = New StreamReader(lsLast, System.Text.Encoding.Default)
                    lsInvLast2 = loReader.ReadLine
                    loReader.Close()
                End If

                lsLast = AddBackslash(lsBackupDir, "\") & "invNOBE.txt"

                If FileExists(lsLast) Then
                    loReader = New StreamReader(lsLast, System.Text.Encoding.Default)
                    lsInvNOBE2 = loReader.ReadLine
                    loReader.Close()
                End If
            End If
        End If

        ' The body has the shape
        ' {"userid":..,"InvNo":..,"InvLast":..,"InvNOBE":..,"TxnData":[..]}. TxnData is inserted
        ' without DQuotStr because it is already an array.
        lsSend = "{"
        ReDim lasPar(4)
        lasPar(0) = lsSend
        lasPar(1) = DQuotStr("userid")
        lasPar(2) = ":"
        lasPar(3) = DQuotStr(gsAP7CID)
        lasPar(4) = ","
        lsSend = String.Concat(lasPar)

        ReDim lasPar(4)
        lasPar(0) = lsSend
        lasPar(1) = DQuotStr("InvNo")
        lasPar(2) = ":"
        lasPar(3) = DQuotStr(lsInvNO)
        lasPar(4) = ","
        lsSend = String.Concat(lasPar)

        ReDim lasPar(4)
        lasPar(0) = lsSend
        lasPar(1) = DQuotStr("InvLast")
        lasPar(2) = ":"
        lasPar(3) = DQuotStr(lsInvLast2)
        lasPar(4) = ","
        lsSend = String.Concat(lasPar)

        ReDim lasPar(4)
        lasPar(0) = lsSend
        lasPar(1) = DQuotStr("InvNOBE")
        lasPar(2) = ":"
        lasPar(3) = DQuotStr(lsInvNOBE2)
        lasPar(4) = ","
        lsSend = String.Concat(lasPar)

        lsSend = String.Concat(lsSend, DQuotStr("TxnData"), ":", lsTxnData)
        lsSend = lsSend & "}"

        lsResult = RT_TXN_POST("RealTimeBackup", lsSend)
        ' Only an exact "OK" reply deletes the file. Any other text, including the empty result of
        ' a failed POST, leaves the file to be sent again with later data.
        If lsResult = "OK" Then

            File.Delete(psTxnFile)
            DoEvents()

        Else
            lsValue = "RealTimeTxnFile 未成功上傳"
            WriteLog(lsValue)
        End If

        lbOK = True
        Return lbOK
ErrHand:
        ErrorSave("RT_TXN_Send", "")
        Resume Next
    End Function

    ''' <summary>
    ''' Deletes the local RT_TXN.txt, then asks the backup host to clear the DD file dated
    ''' RT_KeepDays days ago. Always returns True.
    ''' </summary>
    Public Function RT_TXN_Clear() As Boolean
        On Error GoTo ErrHand
        Dim lnOffset As Integer
        Dim lsDDFile As String
        Dim lbOK As Boolean = False

        Dim lsEndPiont As String
        Dim lsSend, lsResult As String

        lsEndPiont = "RT_TXN_Clear"

        Call writeFG(_T("RT作業", ""), lsEndPiont)

        Dim lsFilePath As String

        lsFilePath = (App.Path & "\RT_TXN.txt")
        If FileExists(lsFilePath) Then
            File.Delete(lsFilePath)
            WriteLog(_T("清除本地備份檔RT_TXN.TXT", ""))
        End If

        lnOffset = CInt(ValFS(getIni("RT_KeepDays")))
        If lnOffset <= 0 Then
            lnOffset = 31
        End If

        ' With the default of 31, the file name is "DD", then the date 31 days before now as
        ' YYYYMMDD, then "_Bak.TXT". The date passes through CStr and CVDate before FormatFS.
        lnOffset = (lnOffset * -1)
        lsDDFile = String.Concat("DD", FormatFS(CVDate(CStr(Now.AddDays(lnOffset))), "YYYYMMDD"), "_Bak.TXT")

        Dim lasPar() As String
        lsSend = "{"
        ReDim lasPar(4)
        lasPar(0) = lsSend
        lasPar(1) = DQuotStr("userid")
        lasPar(2) = ":"
        lasPar(3) = DQuotStr(gsAP7CID)
        lasPar(4) = ", "
        lsSend = String.Concat(lasPar)

        lsSend = String.Concat(lsSend, DQuotStr("ddfile"), ":", DQuotStr(lsDDFile))
        lsSend = lsSend & "}"

        lsResult = RT_TXN_POST("ClearRTFile", lsSend)

        If lsResult <> "OK" Then
            WriteLog(_T("清除RealTimeTxnFile 失敗", "") & "," & lsDDFile)
        Else
            WriteLog(_T("清除RT備份檔", "") & "," & lsDDFile)
        End If

        lbOK = True
        Return lbOK
ErrHand:
        ErrorSave("RT_TXN_Clear", "")
        Resume Next
    End Function

    Public Function RT_TXN_POST(psEndPoint As String, psSendMsg As String) As String
        On Error GoTo ErrHand
        Dim lsReturn As String = ""

        Dim lsUrl As String
        Dim loStrm As System.IO.Stream
        Dim loReader As System.IO.StreamReader
        Dim lbyPostBuffer As Byte()
        Dim lsHtml As String
        Dim loReq As System.Net.WebRequest
        Dim loResp As System.Net.WebResponse

        lsHtml = ""
        lsUrl = "http://" & msBackupHost & ":" & msBackupPort & "/" & psEndPoint

        loReq = System.Net.WebRequest.Create(lsUrl)
        loReq.Method = "POST"
        ' The 3000 ms timeout applies to GetRequestStream and GetResponse.
        loReq.Timeout = 3000

        lbyPostBuffer = System.Text.Encoding.UTF8.GetBytes(psSendMsg)
        loReq.ContentType = "application/json"
        ' ContentLength must be the byte count of the encoded body, not the string length, because
        ' non-ASCII characters take several bytes in UTF-8.
        loReq.ContentLength = lbyPostBuffer.Length

        loStrm = loReq.GetRequestStream
        loStrm.Write(lbyPostBuffer, 0, lbyPostBuffer.Length)
        loStrm.Close()

        loResp = loReq.GetResponse
        loStrm = loResp.GetResponseStream()

        loReader = New System.IO.StreamReader(loStrm, System.Text.Encoding.UTF8)
        lsHtml = loReader.ReadToEnd
        loResp.Close()
        ' URL decoding turns sequences such as %4F into characters and '+' into a space before the
        ' caller's comparison.
        lsHtml = System.Web.HttpUtility.UrlDecode(lsHtml, System.Text.Encoding.UTF8)

        Return lsHtml
' lsHtml starts empty, so when a step throws and execution resumes, the returned text is empty or
' partial, and callers treat anything other than "OK" as a failure.
ErrHand:
        ErrorSave("RT_TXN_POST" & lsUrl, "")
        Resume Next
    End Function

End Class
