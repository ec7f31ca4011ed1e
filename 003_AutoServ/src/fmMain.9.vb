' Runs this form's timed service work and its support uploads. TimerStart presses cmdExec. Timer1
' then counts seconds and calls DoTimerWork, which does the regular uploads and, once the POS
' business date changes, the closing work for the date that ended. SendLog and SendMENU build a
' list of file paths through getProgLog, getLogFiles and getMENUFiles, copy those files into a
' CustData folder under App.Path, zip the folder into CustData.zip and send it by FTP. cmdSendLog
' first writes DSR.txt through SysCheck and sends it, then calls SendLog. Option Compare Text
' makes string "=" comparisons here ignore case.
Option Compare Text

Imports System.Text
Imports System.IO
Imports C1.C1Zip

Partial Public Class fmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each tick presses cmdExec in code, so its handler runs as if the user had clicked it; an
    ''' exception is logged through ErrorSave and goes no further.
    ''' </summary>
    Private Sub TimerStart_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerStart.Tick
        Try
            cmdExec.PerformClick()
        Catch ex As Exception
            ErrorSave("TimerStart", "")
        End Try
    End Sub

    ''' <summary>
    ''' Polls once per second and runs the service's work every miSendTime seconds (INI SendTime),
    ''' only after cmdExec's registration check passed. The timer is stopped while the work runs and
    ''' goes on afterwards unless Stop was pressed meanwhile (Stop shows cmdExec again).
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        On Error GoTo L1
        miTimerCnt = miTimerCnt + 1
        ' With miSendTime at 60, ticks 1 to 59 return here and tick 60 goes on. The counter is
        ' reset before the license test, so a failed check waits another full interval.
        If miTimerCnt < miSendTime Then Exit Sub
        miTimerCnt = 0
        If Not mbLicenseCheck Then Exit Sub

        ' Disabling the timer first keeps a second round from starting while this one is still
        ' running.
        Timer1.Enabled = False
        DoTimerWork()
        If Not cmdExec.Visible Then Timer1.Enabled = True
        Exit Sub
L1:
        ErrorSave("Timer1_Tick", "")
        ' Resume Next carries on after the failing statement, so an error still reaches the line
        ' that turns the timer back on.
        Resume Next
    End Sub

    ''' <summary>
    ''' One round of the service: the real-time backup, the status page, the mail folder and the AQ
    ''' uploads; and when the POS has moved to a new business date (parameter OPDate), the closing
    ''' work for the date it closed: its DD files (kept in the pending list until they are sent), the
    ''' Reg and invoice files, the cloud reports and the report mail.
    ''' </summary>
    Friend Sub DoTimerWork()
        On Error GoTo L1
        Dim lsOPDate As String = ""
        Dim lsClosed As String

        ' Without a connection the whole round is skipped, including the date test, so a date
        ' change is picked up on a later round.
        If Not CheckConnection(goFC) Then GoTo L0

        DoRTBackup()
        DoDCFile(False)
        AutoEMailService()
        If msUploadAQDir <> "" Then uploadHtml2AQ()
        uploadPDF2AQ()

        ' The closing work runs only when the parameter was read, is not empty and differs from
        ' gOPDate; otherwise only the routine uploads above have run.
        If Not goFC.GetParamValue("OPDate", lsOPDate) OrElse lsOPDate = "" OrElse lsOPDate = gOPDate Then GoTo L0
        ' The old date is kept before gOPDate is overwritten, because every closing step below
        ' works on the date that just ended.
        lsClosed = gOPDate
        gOPDate = lsOPDate
        writeFG(_T("POS營業日期", ""), gOPDate)

        ' The closed date is queued first. Only a successful DD send drops the grid's last row,
        ' records the date under FTPDailyUp/LastSend and calls RT_TXN_Clear; on failure the date
        ' stays queued.
        AddToBackupDate(lsClosed)
        If FTPDailyUp_DDFile(lsClosed) Then
            DelToBackupDate(fgToBackupDate.Rows - 1)
            SaveSetting(App.EXEName, "FTPDailyUp", "LastSend", lsClosed)
            RT_TXN_Clear()
        End If
        ' These steps run whether or not the DD upload succeeded.
        FTPDailyUp_RegInvE()
        GenDailyHtmlFile(lsClosed)
        FTPDailyHtmlUp()
        SendDailyReport(lsClosed)
L0:
        On Error Resume Next
        Exit Sub
L1:
        ErrorSave("DoTimerWork", "")
        GoTo L0
        Resume Next
    End Sub

    ''' <summary>
    ''' Only appends the message to mMsgList; nothing else is done with it here.
    ''' </summary>
    Public Sub NotifyEventHandler(ByVal psMessage As String)
        mMsgList.Add(psMessage)
    End Sub

    Private Sub cmdSendLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSendLog.Click
        Dim lsMsg As String = ""
        Dim lsFile As String = ""
        Dim lsErr As String = ""

        ' The button stays hidden and the wait cursor stays on until the L1 block restores both.
        cmdSendLog.Visible = False
        Me.Cursor = Cursors.WaitCursor : DoEvents()

        ' Without a customer ID, a message is shown and every upload, including SendLog, is
        ' skipped.
        If gsAP7CID = "" Then
            lsMsg = _T("未設定用戶識別碼")
            frmMsg.ShowMsg(lsMsg, "", False)
            GoTo L1
        End If

        '傳送主機系統檔名及大小

        SysCheck() : writeFG(_T("SysCheck"), "輸出檔:DSR.txt") : DoEvents()

        '上傳
        lsFile = App.Path & "\DSR.txt"
        ' The result of the DSR.txt upload is written to both the log and the grid, whichever way
        ' it went.
        If FileExists(lsFile) Then
            DoEvents()
            If Not SendFTP(gsAP7Host, msFTPLoginID, msFTPLoginPWD, gsAP7UpDir, lsFile, lsMsg) Then
                lsMsg = _T("上傳失敗:") & lsFile
            Else
                lsMsg = _T("上傳OK:") & lsFile
            End If
            WriteLog(lsMsg)
            writeFG(_T("系統回報"), lsMsg)
        End If

        ' Runs whether or not the DSR upload worked, with SendLog's default range of the last
        ' seven days.
        SendLog()

L1:
        On Error Resume Next

        cmdSendLog.Visible = True

        Me.Cursor = Cursors.Default

        Exit Sub

        ErrorProc("cmdSendLog_Click")
        GoTo L1
        Resume Next

    End Sub

    ''' <summary>
    ''' Sends every file in C:\BK35_SD1 plus AutoServ's INI, LOG and ERR files as CustData.zip. It
    ''' returns True only when the FTP send succeeds; any error before that returns False.
    ''' </summary>
    Public Function SendMENU() As Boolean
        On Error GoTo L1

        Dim ls As String = ""
        Dim lsTMP As String = ""
        Dim lsDir As String = ""
        Dim lst As New List(Of String)
        Dim lbOK As Boolean = False

        lsDir = "C:\BK35_SD1"
        getMENUFiles(lsDir, lst)
        getProgLog("AutoServ", lst)
        Dim pth As Object = App.Path & "/CustData"
        ' The folder is emptied first so the zip holds only this run's files. GetFiles removes
        ' top-level files only.
        If IO.Directory.Exists(pth) Then
            For Each fileName As String In IO.Directory.GetFiles(pth)
                IO.File.Delete(fileName)
            Next
        Else
            IO.Directory.CreateDirectory(pth)
        End If
        DoEvents()
        For Each lsTMP In lst
            ' File.Copy does not overwrite, so two listed files with the same name raise an error,
            ' which goes to L1 and returns False.
            System.IO.File.Copy(lsTMP, pth & "/" & GetFileName(lsTMP))
        Next
        Dim zipFile As New C1ZipFile
        Dim zz As String = App.Path & "\CustData.zip"
        ' AddFolder puts the whole CustData folder into the archive created at
        ' App.Path\CustData.zip.
        zipFile.Create(zz)
        zipFile.Entries.AddFolder(pth)
        zipFile.Close()
        DoEvents()
        zipFile = Nothing

        If Not SendFTP(gsAP7Host, msFTPLoginID, msFTPLoginPWD, gsAP7UpDir, zz, ls) Then
            ls = _T("上傳失敗:") & zz
            writeFG(_T("SendMENU"), ls)
        Else
            ls = _T("上傳OK:") & zz
            writeFG(_T("SendMENU"), ls)
            lbOK = True
        End If

L0:
        On Error Resume Next

        SendMENU = lbOK
        Exit Function

L1:
        ErrorSave("SendMENU")
        GoTo L0
        Resume Next

    End Function

    ''' <summary>
    ''' Collects recent logs, menu files, INI files and an application-log extract into CustData.zip
    ''' and sends it by FTP. Each step's outcome is written to the grid.
    ''' </summary>
    Public Sub SendLog(Optional psDateB As String = "", Optional psDateE As String = "")
        On Error GoTo L1


        Dim lsTMP As String
        Dim lst As List(Of String)
        Dim ls As String = ""
        Dim lsDir As String
        Dim lsFile As String
        Dim lsErr As String = ""
        Dim lsSQL As String

        lsDir = "C:\BK35\LOG"
        ' Missing or unparsable bounds fall back to a week: psDateB becomes today minus 7 days and
        ' psDateE becomes today, both formatted by FormatFS with gCalendar.
        If psDateB = "" Or Not IsDate(psDateB) Then
            psDateB = FormatFS(DateAdd(DateInterval.Day, -7, System.DateTime.Today), gCalendar)
        End If
        If psDateE = "" Or Not IsDate(psDateE) Then
            psDateE = FormatFS(System.DateTime.Today, gCalendar)
        End If
        lst = New List(Of String)
        ' Adds each file in C:\BK35\LOG written on or after psDateB.
        getLogFiles(lsDir, psDateB, lst)

        lsDir = "C:\BK35_SD1"
        getMENUFiles(lsDir, lst)

        lsFile = "C:\BK35\LOG\AP03.Log"
        ' The case-insensitive check skips a file getLogFiles already listed, since copying the
        ' same name twice would fail.
        If Not lst.Contains(lsFile, StringComparer.OrdinalIgnoreCase) Then
            If FileExists(lsFile) Then
                lst.Add(lsFile)
            End If
        End If

        lsFile = "C:\BK35\LOG\AP03.Err"
        If Not lst.Contains(lsFile, StringComparer.OrdinalIgnoreCase) Then
            If FileExists(lsFile) Then
                lst.Add(lsFile)
            End If
        End If

        lsFile = "C:\BK35\Dat\AP03.INI"
        If Not lst.Contains(lsFile, StringComparer.OrdinalIgnoreCase) Then
            If FileExists(lsFile) Then
                lst.Add(lsFile)
            End If
        End If

        getProgLog("APClient", lst)
        getProgLog("AutoServ", lst)
        getProgLog("BNServ", lst)
        getProgLog("BKKPortSrv", lst)
        getProgLog("KDS", lst)

        Dim pth As Object = App.Path & "/CustData"
        If IO.Directory.Exists(pth) Then
            For Each lsFile In IO.Directory.GetFiles(pth)
                IO.File.Delete(lsFile)
            Next
        Else
            IO.Directory.CreateDirectory(pth)
        End If
        DoEvents()
        ' The upper bound gets 23:59:59 so entries from anywhere on the end day are included.
        lsSQL = "Select * From xxAPLog "
        lsSQL &= " Where FileDate >= " & QuotStr(psDateB)
        lsSQL &= "   and FileDate <= " & QuotStr(psDateE & " 23:59:59")
        lsSQL += " order by filedate"
        ' CustAPLog.txt is written only after the folder was cleared, so it goes into the zip with
        ' the copied files.
        goFC.WriteText(lsSQL, pth & "/CustAPLog.txt")

        For Each lsFile In lst
            System.IO.File.Copy(lsFile, pth & "/" & GetFileName(lsFile))
        Next

        Dim zipFile As New C1ZipFile
        Dim zz As String = App.Path & "\CustData.zip"
        zipFile.Create(zz)
        zipFile.Entries.AddFolder(pth)
        zipFile.Close()
        DoEvents()
        If Not SendFTP(gsAP7Host, msFTPLoginID, msFTPLoginPWD, gsAP7UpDir, zz, ls) Then
            ls = _T("上傳失敗:") & zz
            writeFG(_T("SendLog"), ls)
        Else
            ls = _T("上傳OK:") & zz
            writeFG(_T("SendLog"), ls)
        End If

L0:
        On Error Resume Next

        Exit Sub

L1:
        ErrorSave("SendLog")
        GoTo L0
        Resume Next

    End Sub
    ''' <summary>
    ''' Adds C:\&lt;psProgID&gt;\&lt;psProgID&gt; with the INI, LOG and ERR extensions to the list
    ''' when each file exists and is not listed yet, ignoring case.
    ''' </summary>
    Private Sub getProgLog(ByVal psProgID As String, ByVal plst As List(Of String))
        On Error GoTo L1

        Dim lsFile As String
        Dim lsFile0 As String = ""
        Dim ls As String = ""

        lsFile = "C:\" & psProgID & "\" & psProgID & ".INI"
        If Not plst.Contains(lsFile, StringComparer.OrdinalIgnoreCase) Then
            If FileExists(lsFile) Then
                plst.Add(lsFile)
            End If
        End If
        lsFile = "C:\" & psProgID & "\" & psProgID & ".LOG"
        If Not plst.Contains(lsFile, StringComparer.OrdinalIgnoreCase) Then
            If FileExists(lsFile) Then
                plst.Add(lsFile)
            End If
        End If

        lsFile = "C:\" & psProgID & "\" & psProgID & ".ERR"
        If Not plst.Contains(lsFile, StringComparer.OrdinalIgnoreCase) Then
            If FileExists(lsFile) Then
                plst.Add(lsFile)
            End If
        End If


L0:
        On Error Resume Next

        Exit Sub

L1:
        ErrorSave("getProgLog")
        GoTo L0
        Resume Next

    End Sub
    Private Sub getLogFiles(ByVal psPath As String, ByVal psDateB As String, ByVal plst As List(Of String))

        Try

            Dim di As System.IO.DirectoryInfo = New IO.DirectoryInfo(psPath)
            Dim dra As IO.FileInfo
            Dim lst As IOrderedEnumerable(Of System.IO.FileInfo)

            ' Newest files come first. The date test below chooses the files and the sort only
            ' sets their order in the list.
            lst = From f In di.GetFiles Order By f.LastWriteTime Descending

            For Each dra In lst
                If dra.LastWriteTime >= psDateB Then
                    ' Named under psPath as SendLog names its files, so its check finds the file listed.
                    plst.Add(psPath & "\" & dra.Name)
                End If
            Next

        Catch exp As Exception
            ErrorSave("getLogFiles")
        End Try

    End Sub
    ''' <summary>
    ''' Adds the full path of every top-level file in psPath with no filter, and echoes each path
    ''' and its write time to the console. A missing folder is logged and leaves the list as it was.
    ''' </summary>
    Private Sub getMENUFiles(ByVal psPath As String, ByVal plst As List(Of String))

        Try


            Dim di As System.IO.DirectoryInfo = New IO.DirectoryInfo(psPath)
            Dim diar As IO.FileInfo() = di.GetFiles()
            Dim dra As IO.FileInfo

            For Each dra In diar
                plst.Add(dra.FullName)
                System.Console.WriteLine(dra.FullName + "=>" + dra.LastWriteTime)
            Next

        Catch exp As Exception
            ErrorSave("getMENUFiles")
        End Try

    End Sub


    ''' <summary>
    ''' Opens gLOGFile, or shows in lblMsg that the file was not found.
    ''' </summary>
    Private Sub lblDate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDate.DoubleClick
        On Error GoTo L1

        Dim ls As String = ""
        Dim lsTmp As String = ""

        If FileExists(gLOGFile) Then
            OpenTxtFile(gLOGFile)
        Else
            ls = _T("沒找到檔案:") & gLOGFile
            DisplblMsg(lblMsg, ls)
        End If


L0:
        On Error Resume Next

        Exit Sub

L1:
        ErrorProc("lblDate_DoubleClick")
        GoTo L0
        Resume Next

    End Sub
    ''' <summary>
    ''' Opens gERRFile, or shows in lblMsg that the file was not found.
    ''' </summary>
    Private Sub lblMode_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMode.DoubleClick
        On Error GoTo L1

        Dim ls As String = ""
        Dim lsTmp As String = ""

        If FileExists(gERRFile) Then
            OpenTxtFile(gERRFile)
        Else
            ls = _T("沒找到檔案:") & gERRFile
            DisplblMsg(lblMsg, ls)
        End If

L0:
        On Error Resume Next

        Exit Sub

L1:
        ErrorProc("lblMode_DoubleClick")
        GoTo L0
        Resume Next

    End Sub

    ''' <summary>
    ''' Runs only when CheckIDE passes. It sends RT_TXN.txt ten times and reports which passes
    ''' succeeded: if passes 1, 2 and 3 succeed, it shows "OK:123". The assignments below change the
    ''' global customer ID and backup host and port, and they stay changed after the click.
    ''' </summary>
    Private Sub lblMode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblMode.Click
        On Error GoTo L1

        Dim liCnt As Integer = 0
        Dim lsRT_TXN As String = ""
        Dim lsAns As String = ""

        If Not CheckIDE() Then
            GoTo L0
        End If

        lsRT_TXN = App.Path & "\RT_TXN.txt"
        lsAns = ""
        For liCnt = 1 To 10
            If Not FileExists(lsRT_TXN) Then
                ' The file is copied again from the parent folder whenever it is missing at the
                ' start of a pass.
                FileCopy(App.Path & "\..\RT_TXN.txt", lsRT_TXN)
            End If
            gsAP7CID = "0900000000"
            msBackupHost = "203.0.113.10"
            msBackupPort = "3090"
            If RT_TXN_Send(lsRT_TXN) Then
                lsAns &= liCnt
            End If
        Next
        MsgBox("OK:" & lsAns)
L0:
        On Error Resume Next

        Exit Sub

L1:
        ErrorProc("lblMode_Click")
        GoTo L0
        Resume Next

    End Sub

    Private Sub lblDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDate.Click

    End Sub

    ''' <summary>
    ''' When CheckIDE fails, only minimizes the form. Otherwise it uploads C:\BK35\Reg_CTXPVM.TXT to
    ''' the backup host under the name Reg_Bak.TXT in a fixed folder, and shows the error text if
    ''' that fails.
    ''' </summary>
    Private Sub lblTitle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTitle.Click

        Dim lsTmp As String

        On Error GoTo L2

        Dim lsMsg As String

        If Not CheckIDE() Then
            Me.WindowState = FormWindowState.Minimized
            GoTo L1
        End If

        lsMsg = "C:\BK35\Reg_CTXPVM.TXT"
        If Not SendFTP(msBackupHost, msFTPLoginID, msFTPLoginPWD, "/02/0200000000", lsMsg, lsTmp, "Reg_Bak.TXT") Then
            frmMsg.ShowMsg(lsTmp)
            GoTo L1
        End If

L1:
        On Error Resume Next

        Exit Sub

L2:
        ErrorProc("lblTitle_Click")
        GoTo L1
        Resume Next

    End Sub

    ''' <summary>
    ''' Keeps one previous report by moving DSR.txt to DSR2.txt, then writes a new DSR.txt in the
    ''' system default encoding: InitCheck's output, the printer check, the application log and then
    ''' recent log-file sections. Under Resume Next a failing statement is skipped and the rest is
    ''' still written.
    ''' </summary>
    Private Sub SysCheck()

        On Error Resume Next

        Dim lstMsg As List(Of String)
        Dim lsMsg As String

        Dim lsS As String
        Dim lsT As String
        Dim liCnt As Integer

        lsS = App.Path & "\DSR.txt"
        lsT = App.Path & "\DSR2.txt"
        If FileExists(lsS) Then
            If FileExists(lsT) Then
                System.IO.File.Delete(lsT) : DoEvents()
            End If
            System.IO.File.Move(lsS, lsT) : DoEvents()
        End If

        Dim tw As StreamWriter = New StreamWriter(lsS, False, Encoding.Default)
        Call InitCheck(tw)

        Dim lsRPT As String
        Call CheckAllPrinters(lsRPT) : tw.WriteLine(New String("*"c, 61)) : tw.WriteLine("CheckAllPrinter:") : tw.WriteLine(lsRPT)

        lsMsg = ""
        lstMsg = New List(Of String)

        '檢查Log資料
        Dim mUpdDate As Date
        ' Counts from today's midnight, so files and lines from the last three days and today
        ' qualify.
        mUpdDate = Now.Date.AddDays(-3) '顯示近3天的資料
        GetAPLog(tw, mUpdDate)
        GetLogFileList("C:\BK35\LOG", mUpdDate, lstMsg)  '掃描BK3 LOG目錄下的LOG & ERR檔
        GetLogFileList("C:\APClient", mUpdDate, lstMsg)  '掃描APClient LOG & ERR檔
        GetLogFileList("C:\BKKPortSrv", mUpdDate, lstMsg)  '掃描BKKPortSrv LOG & ERR檔
        GetLogFileList("C:\BNServ", mUpdDate, lstMsg)  '掃描BNServ LOG & ERR檔

        ' Sorting puts the report sections in alphabetical path order.
        lstMsg.Sort()

        For liCnt = 0 To lstMsg.Count - 1
            GetLogMessage(lstMsg.Item(liCnt), mUpdDate, tw)
        Next

L0:
        On Error Resume Next

        tw.Close()

        Exit Sub

L1:
        ErrorSave("SysCheck")
        GoTo L0
        Resume Next

    End Sub

    ''' <summary>
    ''' Copies a log file into the report starting at the first line whose first 10 characters are a
    ''' date on or after pUpdDate. Everything from there to the end of the file is copied, undated
    ''' or older lines included; lines before it are dropped. Each copied file gets a line of 61
    ''' asterisks and its path as a header.
    ''' </summary>
    Private Sub GetLogMessage(ByVal psFile As String, ByVal pUpdDate As Date, ByRef pWriter As IO.StreamWriter)

        On Error GoTo L1

        Dim lr As StreamReader
        Dim lsL As String
        Dim lsD As String
        Dim bIsOK As Boolean

        lr = New StreamReader(psFile, System.Text.Encoding.Default)
        ' An empty file adds nothing, not even a header.
        If lr.EndOfStream Then
            lr.Close()
            GoTo L0
        End If

        Do While Not lr.EndOfStream
            lsL = lr.ReadLine                       '讀取資料
            lsD = LeftFS(lsL, 10)

            If IsDate(lsD) = True Then
                If bIsOK = False Then
                    If CVDate(lsD) >= pUpdDate Then
                        pWriter.WriteLine(New String("*"c, 61))
                        pWriter.WriteLine(psFile)
                        bIsOK = True
                    End If
                End If
            End If

            If bIsOK = True Then

                pWriter.WriteLine(lsL)

            End If
        Loop
        lr.Close()

L0:
        On Error Resume Next

        Exit Sub

L1:
        ErrorSave("GetLogMessage")
        GoTo L0
        Resume Next

    End Sub

    ''' <summary>
    ''' Adds the full path of each file in psDir that has a LOG or ERR extension, in any case, and
    ''' was written on or after pUpdDate. A missing folder adds nothing.
    ''' </summary>
    Private Sub GetLogFileList(ByVal psDir As String, ByVal pUpdDate As Date, ByRef pList As List(Of String))

        On Error GoTo L1

        If Not DirExists(psDir) Then GoTo L0

        Dim lDir As DirectoryInfo
        Dim lFile As System.IO.FileInfo

        lDir = New DirectoryInfo(psDir)
        Dim files = lDir.EnumerateFiles()
        For Each lFile In files
            If GetFileExt(lFile.Name).ToUpper = "LOG" Or GetFileExt(lFile.Name).ToUpper = "ERR" Then
                If lFile.LastWriteTime >= pUpdDate Then
                    pList.Add(lFile.FullName)
                End If
            End If
        Next lFile

L0:
        On Error Resume Next

        Exit Sub

L1:
        ErrorSave("GetLogFileList")
        GoTo L0

        Resume Next

    End Sub

    ''' <summary>
    ''' Joins the registry policy subkey names that begin with V or v. For subkeys v2.0, v4.0 and
    ''' Upgrades it returns ".NET 版本:v2.0, v4.0". It returns an empty string when no name matches or
    ''' when the key cannot be read.
    ''' </summary>
    Public Function getNET_VERSION() As String

        On Error GoTo L1

        Dim ls As String = ""
        Dim lsTMP As String = ""
        Dim rk As Microsoft.Win32.RegistryKey
        Dim rks() As String

        rk = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\.NETFramework\policy", False)

        rks = rk.GetSubKeyNames
        lsTMP = ""
        For Each ls In rks
            If UCase(LeftFS(ls, 1)) = "V" Then
                If lsTMP = "" Then
                    lsTMP = ".NET 版本:" & ls
                Else
                    lsTMP &= ", " & ls

                End If

            End If
        Next

        getNET_VERSION = lsTMP
L0:
        On Error Resume Next

        Exit Function

L1:
        ErrorSave("getNET_VERSION")
        GoTo L0
        Resume Next

    End Function

End Class
