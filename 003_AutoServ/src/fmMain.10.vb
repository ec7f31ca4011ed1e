' Provides the main form's maintenance and cloud-backup operations: compacting the local Access
' database, checking and restoring files kept on the backup host, resending daily reports and DD
' files, saving cloud settings, registering with and checking the cloud service, uploading checks
' to a web API and downloading a new program build. The handlers share form-level state
' (msBackupHost, the FTP login, gsAP7UpDir, gStoreID, gsAP7CID), and each download goes through
' GetFTP into a local path that the handler then copies, loads or counts. Many handlers follow the
' same sequence: confirm with frmSure, do the work, log it with writeFG and show the result with
' frmMsg. Errors go to ErrorProc or ErrorSave. Option Compare Text makes every string "=" and "<>"
' here case-insensitive, so a "tablecsv" tag or an "ocheck" table name matches too. Loading
' RT_TXN2.txt with cmdRestoreRT_TXN is meant to be followed by the duplicate fix that
' cmdRestoreDupCheck starts.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System
Imports System.IO
Imports System.Text
Imports Microsoft.VisualBasic
Imports C1.Win.C1FlexGrid
Imports VB = Microsoft.VisualBasic
Partial Public Class fmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when both renames have finished. BK3.MDB is then the compacted copy,
    ''' BK3.Bak holds the previous file, and BK35Menu.Bak holds a fresh copy of BK35MENU.MDB.
    ''' </summary>
    Function compackBacupMDB() As Boolean
        Const PROC_NAME = "compackBacupMDB"
        Dim vMDBSource, vMDBBak, vBakDir, vMDBTMP, vMDBBKMenu As String
        Dim vDataSourceTmp2 As String
        Dim vT As String
        Dim oJRO As JRO.JetEngine
        Dim vP As String

        On Error GoTo ErrHand
        '--壓縮BK3.MDB-----------------
        compackBacupMDB = False
        ' vP records the last step reached, and ErrHand logs it after PROC_NAME. A logged
        ' "compackBacupMDB:21." therefore means the rename of BK3.MDB to BK3.Bak failed.
        vP = "00."
        vBakDir = "C:\BK35\DB\"
        vMDBSource = vBakDir & "BK3.MDB"
        vMDBTMP = vBakDir & "BK3_tmp.MDB"
        vMDBBak = vBakDir & "BK3.Bak"
        vMDBBKMenu = vBakDir & "BK35Menu.Bak"
        '--刪除檔案
        If FileExists(vMDBTMP) Then File.Delete(SysPath(vMDBTMP))

        vP = "01."
        ' The menu database is only copied, with overwrite, and this happens before compaction, so
        ' its backup is refreshed even when compaction later fails.
        File.Copy(vBakDir & "BK35MENU.MDB", vMDBBKMenu, True)


        vDataSourceTmp2 = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & vMDBTMP & ";"

        vP = "11.JRO.."
        oJRO = New JRO.JetEngine
        ' JRO's CompactDatabase writes the compacted copy of the database that gCntStr points to
        ' into BK3_tmp.MDB. It will not write over an existing file, which is why the old temp
        ' file is deleted first.
        oJRO.CompactDatabase(gCntStr, vDataSourceTmp2)

        vP = "CompactOK"
        ' ErrHand resumes at the statement after a failure, so a failed compaction arrives here.
        ' The missing temp file is what stops the swap, and the function returns False.
        If Not FileExists(vMDBTMP) Then
            vT = _T("MDB壓縮檔未產生?", "")
            WriteLog(vT)
            Exit Function
        End If
        '--備份檔
        vP = "20."
        ' File.Move throws when the destination exists, so the previous BK3.Bak is removed before
        ' BK3.MDB takes its name.
        If FileExists(vMDBBak) Then File.Delete(SysPath(vMDBBak))
        vP = "21."
        ' The old database is moved aside first so it survives as BK3.Bak before the compacted
        ' copy is renamed to BK3.MDB.
        File.Move(SysPath(vMDBSource), SysPath(vMDBBak))
        '--更新MDB檔
        vP = "22."
        File.Move(SysPath(vMDBTMP), SysPath(vMDBSource))

        compackBacupMDB = True

ExitHand:
        On Error Resume Next
        Exit Function
ErrHand:
        ErrorSave(PROC_NAME & ":" & vP, "")
        Resume Next
    End Function

    '檢查RT_TXN內容是否有效
    Private Sub cmdCheckRT_TXN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCheckRT_TXN.Click
        Const PROC_NAME As String = "cmdCheckRT_TXN_Click"
        On Error GoTo ErrHand

        Dim viRecCount As Integer

        ' The button hides itself so it can't be clicked again during the download and count.
        ' DoEvents lets the form repaint first, and both the normal end and ExitHand show the
        ' button again.
        sender.Visible = False
        DoEvents()

        Dim vsRT_TXNList As List(Of String) = New List(Of String)

        ' Only the cloud copy is downloaded. Any earlier RT_TXN2.txt is deleted first, so a failed
        ' download can't leave an old file that gets counted below.
        vsRT_TXNList.Add(App.Path & "\RT_TXN2.txt")
        Dim vMsg As String = ""
        For Each vs As String In vsRT_TXNList
            If FileExists(vs) Then File.Delete(vs)
            If Not GetFTP(msBackupHost, msFTPLoginID, msFTPLoginPWD,
                          gsAP7UpDir, vs, vMsg) Then
                vMsg = "無法下載雲端備份檔:" & GetFileName(vs)
                frmMsg.ShowMsg(vMsg, "", False)
            End If
        Next

        ' viRecCount is passed ByRef and CheckRT_TXN_File overwrites it for each file, so the same
        ' variable carries the local count and then the cloud count.
        viRecCount = 0
        vMsg = ""
        Dim vsFileName As String = App.Path & "\RT_TXN.txt"
        If FileExists(vsFileName) Then
            CheckRT_TXN_File(vsFileName, viRecCount)
            vMsg = _T("本地備份檔有", "") & viRecCount & _T("筆帳單", "")
            frmMsg.ShowMsg(vMsg, "", False)
            ' StartDoc opens each file for viewing right after its count is shown.
            StartDoc(vsFileName, 1)
        End If

        vsFileName = App.Path & "\RT_TXN2.txt"
        If FileExists(vsFileName) Then
            CheckRT_TXN_File(vsFileName, viRecCount)
            ' Messages accumulate, so the second dialog shows the local and cloud counts together.
            If vMsg <> "" Then vMsg = vMsg & vbCrLf
            vMsg = vMsg & _T("雲端備份檔有", "") & viRecCount & _T("筆帳單", "")
            frmMsg.ShowMsg(vMsg, "", False)
            StartDoc(vsFileName, 1)
        End If

        If vMsg = "" Then
            vMsg = _T("沒有找到備份檔", "")
            frmMsg.ShowMsg(vMsg, "", False)
        End If
        sender.Visible = True
ExitHand:
        On Error Resume Next
        sender.Visible = True
        Exit Sub
ErrHand:
        ErrorProc(PROC_NAME)
        Resume Next
    End Sub

    ''' <summary>
    ''' Counts the OCHECK rows in an RT_TXN-style file into piRecCount. It reads line by line, and
    ''' each TABLECSV tag line is followed by a header line and the data rows. Returns True when the
    ''' read ends without an error.
    ''' </summary>
    Public Function CheckRT_TXN_File(ByVal psFileName As String,
                                     ByRef piRecCount As Integer) As Boolean

        Const PROC_NAME As String = "CheckRT_TXN_File_"

        Dim vs As String
        Dim viFileDateIdx, viUpdDateIdx As Integer
        Dim viTblIdx As Integer
        Dim viLineCount As Integer
        Dim viRecCount As Integer
        Dim vFields
        Dim viFields As Integer
        '---
        Dim voLineData
        Dim vValues

        On Error GoTo ErrHand

        CheckRT_TXN_File = False
        ' The file name is cut by position: characters 3–10 become vsDate, and the text from
        ' character 12 up to ".txt" becomes vsTBN. For "RT_TXN.txt", vsTBN starts at "XN" and no
        ' ".txt" cut is made, because InStr returns 1.
        vs = GetFileName(psFileName)
        Dim vsDate As String = Mid(vs, 3, 8)
        vsDate = DateAddSep(vsDate)
        Dim vsTBN = Mid(vs, 12)   'RT_TXN
        Dim idx As Integer = InStr(1, vsTBN, ".txt")
        If idx > 1 Then
            vsTBN = Mid(vsTBN, 1, idx - 1)
        End If
        '--READ FILE
        Dim sr As New StreamReader(psFileName, System.Text.Encoding.Default)
        Dim vsTbl As String = ""
        Dim vsLine As String = ""
        Dim viLineNo As Integer = 0
        viRecCount = 0

        ' vsTbl and vFields keep the most recent tag's table and header across loop passes. Lines
        ' before the first tag leave vsTbl empty and are skipped.
        While Not (sr.EndOfStream)

            voLineData = sr.ReadLine
            viLineNo += 1

            If LeftFS(voLineData, 8) = "TABLECSV" Then

                ' The table name starts at character 10, which skips the eight letters of
                ' "TABLECSV" and one separator. "TABLECSV_OCHECK" gives "OCHECK".
                vsTbl = Mid(voLineData, 10)
                viFileDateIdx = -1 '檔案date
                viUpdDateIdx = -1 '更新時間
                viTblIdx = 0   '明細開始行
                viLineCount = 0

                ' For M_SLIP and MATORDER the header copy and the FILEDATE/UPDDATE search start at
                ' field 1 instead of field 0.
                Select Case vsTbl
                    Case "M_SLIP",
                        "MATORDER"
                        viTblIdx = 1
                End Select

                '--ReadLine
                voLineData = sr.ReadLine
                viLineNo += 1
                ' An empty header line ends the whole read, not just this section. Rows counted so
                ' far are still returned.
                If Len(voLineData) < 1 Then
                    Exit While
                End If

                ' The header's field positions are kept in viFileDateIdx and viUpdDateIdx, which
                ' stay -1 when the name is absent.
                vFields = Split(voLineData, ",")
                For viFields = viTblIdx To UBound(vFields)
                    If viFields = viTblIdx Then
                        vsLine = vFields(viTblIdx)
                    Else
                        vsLine = vsLine & "," & vFields(viFields)
                    End If
                    Select Case UCase(vFields(viFields))
                        Case "FILEDATE"
                            viFileDateIdx = viFields
                        Case "UPDDATE"
                            viUpdDateIdx = viFields
                    End Select
                Next

                ' The first data row after the header is read here and falls through to the row
                ' checks below, so it is counted like the rest.
                voLineData = sr.ReadLine
                viLineNo += 1


            End If

            ' Sections for any other table are read but not counted.
            If vsTbl <> "OCHECK" Then
                Continue While
            End If

            ' vFields still holds the section's header, so these two checks require the OCHECK
            ' header to begin with STOREID,OPDATE. A mismatch shows an error and stops reading.
            Select Case UCase(vFields(0))
                Case "STOREID"
                Case Else
                    vMsg = "格式錯誤(0)"
                    frmSure.ShowMsg(vMsg, "", True)
                    Exit While
            End Select
            Select Case UCase(vFields(1))
                Case "OPDATE"
                Case Else
                    vMsg = "格式錯誤(1)"
                    frmSure.ShowMsg(vMsg, "", True)
                    Exit While
            End Select
            ' Each counted row must have at least six comma-separated fields, because index 5 is
            ' read. A shorter row raises an error, which goes to ErrHand.
            vValues = Split(voLineData, ",")
            Dim d6 As String = vValues(1)
            Dim s1 As String = vValues(5)

            viLineCount += 1
            viRecCount += 1
        End While
        ' The count is still returned after an early Exit While, so a format error yields the rows
        ' counted before it.
        piRecCount = viRecCount
        CheckRT_TXN_File = True
ExitHand:
        On Error Resume Next
        sr.Close()
        Exit Function
ErrHand:
        Dim vsPer As String
        ' The error text names the file, the physical line number and the rows counted in the
        ' current section, for example "CheckRT_TXN_File_RT_TXN2.txt_ERR> Line: 57, Rec: 12".
        vsPer = PROC_NAME & vs & "_ERR> Line: " & viLineNo & ", Rec: " & viLineCount

        ErrorProc(vsPer)
        Resume Next

    End Function

    Private Sub cmdSendAQUrl_Click(sender As Object, e As EventArgs) Handles cmdSendAQUrl.Click
        Const PROC_NAME As String = "cmdCust_REG_Click"
        Dim vs As String
        Dim vs2 As String
        Dim vsAQPwd As String = ""
        Dim vMsg As String

        On Error GoTo ErrHand
        ' The AP7CID box must be filled before the request is built. Otherwise the handler stops
        ' after showing a message.
        Dim vsKey As String = txtAP7CID.Text
        If vsKey = "" Then
            vMsg = _T("請設定AP7CID", "")
            frmMsg.ShowMsg(vMsg, "", False)
            GoTo ExitHand
        End If
        vsAQPwd = Trim(txtAQPwd.Text)
        If vsAQPwd = "" Then
            vsAQPwd = "1111"
        End If

        ' ShowInput2 returns False when the user cancels, and then nothing is sent.
        If frmANumKey.ShowInput2(vs2, _T("請輸入手機號", ""), "") = False Then GoTo ExitHand
        vs = Trim(vs2)
        Dim vsUrl As String
        ' The phone number goes in the URL path as typed, trimmed only, to the backup host's API.
        ' The server's reply is shown to the user unchanged.
        vsUrl = "http://" & msBackupHost & ":" & msBackupPort & "/sendAQUrl/" & vs
        vMsg = CallHttp(vsUrl, "")
        frmMsg.ShowMsg(vMsg, "", False)

ExitHand:
        On Error Resume Next
        Exit Sub
ErrHand:
        ErrorProc(PROC_NAME)
        Resume Next

    End Sub


    Private Sub cmdRestoreDupCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRestoreDupCheck.Click
        Dim vsDate As String

        On Error GoTo ErrHand

        ' PickDate returns False on cancel. FixRestoreDup receives the picked date formatted for
        ' gCalendar.
        If frmDate.PickDate("", "") = False Then Exit Sub

        vsDate = FormatFS(frmDate.DatePicked, gCalendar)
        FixRestoreDup(vsDate)

ExitHand:
        On Error Resume Next
        Exit Sub
ErrHand:
        ErrorProc("ProcessName")
        Resume Next
    End Sub

    Private Sub cmdRestoreReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRestoreReg.Click

        Const PROC_NAME As String = "cmdRestoreReg_Click"
        Dim vs As String

        On Error GoTo ErrHand
        ' After confirmation the handler always ends the program with End, whether the download
        ' and load succeeded or not.
        vs = _T("本功能會清除現有發票設定資料, 確定要進行嗎?", "")
        If frmSure.ShowMsg(vs, "", True) Then
            Dim vsLocalFile As String = App.Path & "\Reg_Bak.TXT"
            If FileExists(vsLocalFile) Then File.Delete(vsLocalFile)
            ' The backup Reg_Bak.TXT is downloaded into the program folder, and the old local copy
            ' is deleted first so only a fresh download reaches LoadRegFile.
            If Not GetFTP(msBackupHost, msFTPLoginID, msFTPLoginPWD, gsAP7UpDir, vsLocalFile, vs) Then
                vs = GetFileName(vsLocalFile) & "下載失敗."
                frmMsg.ShowMsg(vs, "", False)
            Else

                If FileExists(vsLocalFile) Then
                    If LoadRegFile(vsLocalFile) Then

                        vs = _T("雲備份Reg檔已復原", "") & vbCrLf &
                     _T("請務必檢查發票資料設定", "")

                        frmMsg.ShowMsg(vs, "", False)
                    Else
                        vs = _T("雲備份Reg檔載入錯誤", "")
                        frmMsg.ShowMsg(vs, "", False)
                    End If
                Else
                    vs = _T("沒找到Reg_Bak.txt檔案", "")
                    frmMsg.ShowMsg(vs, "", False)
                End If
            End If
            vs = _T("資料復原,程式需重新啟動", "")
            frmMsg.ShowMsg(vs, "", False)
            End

        End If

ExitHand:
        On Error Resume Next
        Exit Sub

ErrHand:
        ErrorProc(PROC_NAME)
        Resume Next
    End Sub

    '確定DB有連線正常
    Public Function CheckConnection(ByRef pCnt As FitsConnection) As Boolean
        ' On Error Resume Next lets the probe query fail quietly, and the failure is then read
        ' from Err.Number.
        On Error Resume Next
        CheckConnection = True
        ' The condition 1 <> 1 returns no rows, so the query only tests that the connection
        ' answers.
        pCnt.SQL = "select rno from xxparam where 1 <> 1 "
        Dim viRetry As Integer = 0
        Dim vs As String
        Dim rs As FitsRS

        rs = pCnt.Execute("", 0)
        If Err.Number <> 0 Then
            viRetry = 0
            vs = ""
            Do
                ' There are at most three reconnect attempts. If the first three new connections
                ' are closed, the fourth pass returns False, and an attempt that opens leaves the
                ' result True.
                If viRetry >= 3 Then
                    vs = _T("嘗試重新連線資料庫已三次,放棄連線,需重新啟動程式", "")
                    WriteLog(vs)
                    CheckConnection = False
                    Exit Do
                End If
                viRetry += 1
                vs = _T("嘗試重新連線資料庫:", "") & _T("第", "") & viRetry & _T("次", "")
                WriteLog(vs)
                ' pCnt is ByRef, so the caller receives the new connection built from the old
                ' one's connection string.
                pCnt = New FitsConnection(pCnt.ConnectionString)
                If pCnt.IsOpen Then Exit Do

            Loop
        End If

ExitHand:
        On Error Resume Next
        Exit Function
ErrHand:
        ErrorSave("CheckConnection", "")
        Resume Next
    End Function

    '補傳日報: 選一天, 重新產生雲報表, 上傳並寄出業績回報
    Private Sub cmdResendDailyReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResendDailyReport.Click
        Const PROC_NAME As String = "cmdResendDailyReport_Click"
        Dim vsDate As String

        On Error GoTo ErrHand
        If frmDate.PickDate("", "") = False Then Exit Sub

        vsDate = FormatFS(frmDate.DatePicked, gCalendar)
        writeFG(_T("補傳日報", ""), vsDate)
        ' The steps run in order: build the HTML report for the date, upload it, then send the
        ' report. Resume ExitHand means an error skips the remaining steps.
        GenDailyHtmlFile(vsDate)
        FTPDailyHtmlUp()
        SendDailyReport(vsDate)

ExitHand:
        On Error Resume Next
        Exit Sub
ErrHand:
        ErrorProc(PROC_NAME)
        Resume ExitHand
    End Sub

    '補傳DD檔: 選一天, 重新上傳當日DD檔及Reg/發票資料
    Private Sub cmdResendDDfiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResendDDfiles.Click
        Const PROC_NAME As String = "cmdResendDDfiles_Click"
        Dim vsDate As String
        Dim vMsg As String

        On Error GoTo ErrHand
        If frmDate.PickDate("", "") = False Then Exit Sub

        vsDate = FormatFS(frmDate.DatePicked, gCalendar)
        If FTPDailyUp_DDFile(vsDate) Then
            vMsg = _T("重傳DD檔作業完成", "") & vsDate
        Else
            vMsg = _T("重傳DD檔作業失敗", "") & vsDate
        End If
        ' The Reg and invoice files are uploaded whether or not the DD upload succeeded.
        FTPDailyUp_RegInvE()
        writeFG(_T("DD上傳", ""), vMsg)
        frmMsg.ShowMsg(vMsg, "", False)

ExitHand:
        On Error Resume Next
        Exit Sub
ErrHand:
        ErrorProc(PROC_NAME)
        Resume ExitHand
    End Sub

    '還原DDMenu檔: 雲備份的 DDMenu_Bak.TXT 放回上傳時取檔的地方
    Private Sub cmdRestoreDDMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRestoreDDMenu.Click
        Const PROC_NAME As String = "cmdRestoreDDMenu_Click"
        Dim vs As String
        Dim vsMainPath As String = "C:\BK35_SD"

        On Error GoTo ErrHand
        vs = _T("本功能會以雲備份覆蓋現有DDMenu檔, 確定要進行嗎?", "")
        If Not frmSure.ShowMsg(vs, "", True) Then Exit Sub

        ' BakPath from the parameters replaces the default folder, and C:\BK35_SD is used again
        ' when the parameter can't be read.
        If Not FitsDB.goFC.GetParamValue("BakPath", vsMainPath) Then vsMainPath = "C:\BK35_SD"
        vs = AddBackslash(vsMainPath, "\") & "DDMenu_" & gStoreID & ".TXT"
        ' 上傳時 BakPath 沒有此檔就取 C:\BK35\DAT 的
        If Not FileExists(vs) AndAlso FileExists("C:\BK35\DAT\DDMenu_" & gStoreID & ".TXT") Then
            vs = "C:\BK35\DAT\DDMenu_" & gStoreID & ".TXT"
        End If
        ' RestoreBakFile overwrites the chosen target, so the fallback file under C:\BK35\DAT is
        ' restored only when BakPath holds no DDMenu file.
        RestoreBakFile("DDMenu_Bak.TXT", vs)

ExitHand:
        On Error Resume Next
        Exit Sub
ErrHand:
        ErrorProc(PROC_NAME)
        Resume ExitHand
    End Sub

    '還原備份DD檔: 選一天, 雲備份的 DD<yyyymmdd>_Bak.TXT 放回 BakPath
    Private Sub cmdRestoreDDfiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRestoreDDfiles.Click
        Const PROC_NAME As String = "cmdRestoreDDfiles_Click"
        Dim vsDate As String
        Dim vsMainPath As String = "C:\BK35_SD"

        On Error GoTo ErrHand
        If frmDate.PickDate("", "") = False Then Exit Sub

        vsDate = FormatFS(CVDate(frmDate.DatePicked), "YYYYMMDD")
        If Not FitsDB.goFC.GetParamValue("BakPath", vsMainPath) Then vsMainPath = "C:\BK35_SD"
        ' With store ID S01 and the picked day formatted as yyyymmdd, the file DDyyyymmdd_Bak.TXT
        ' from the host becomes <BakPath>\DDyyyymmdd_S01.TXT.
        RestoreBakFile("DD" & vsDate & "_Bak.TXT", AddBackslash(vsMainPath, "\") & "DD" & vsDate & "_" & gStoreID & ".TXT")

ExitHand:
        On Error Resume Next
        Exit Sub
ErrHand:
        ErrorProc(PROC_NAME)
        Resume ExitHand
    End Sub

    ''' <summary>
    ''' Downloads the backed-up file psBakName from the store's folder on the backup host and puts it
    ''' in place as psTarget; the result is shown. A file the host lacks leaves psTarget as it was.
    ''' </summary>
    Private Function RestoreBakFile(ByVal psBakName As String, ByVal psTarget As String) As Boolean
        Dim vs As String = ""
        ' The download lands in the program folder under the backup name, and that local copy is
        ' kept after it is copied to psTarget.
        Dim vsLocalFile As String = App.Path & "\" & psBakName

        On Error GoTo ErrHand
        RestoreBakFile = False
        ' On failure, whatever text vs holds after GetFTP is appended to the message.
        If Not GetFTP(msBackupHost, msFTPLoginID, msFTPLoginPWD, gsAP7UpDir, vsLocalFile, vs) Then
            vs = psBakName & _T("下載失敗.", "") & " " & vs
        Else
            ' The copy overwrites psTarget, so the previous target file is lost once the download
            ' succeeds.
            File.Copy(vsLocalFile, psTarget, True)
            vs = _T("雲備份檔已復原:", "") & psTarget
            RestoreBakFile = True
        End If
        writeFG(_T("雲備份還原", ""), vs)
        frmMsg.ShowMsg(vs, "", False)

ExitHand:
        On Error Resume Next
        Exit Function
ErrHand:
        ErrorProc("RestoreBakFile")
        Resume ExitHand
    End Function

    '下載備份InvE資料: 雲備份的發票資料檔放回 BK3\IP\InvE_Dir
    Private Sub cmdRestoreInvE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRestoreInvE.Click
        Const PROC_NAME As String = "cmdRestoreInvE_Click"
        Dim vs As String = ""
        Dim vsDir As String
        Dim vMsg As String = ""

        On Error GoTo ErrHand
        vs = _T("本功能會以雲備份覆蓋現有發票資料檔, 確定要進行嗎?", "")
        If Not frmSure.ShowMsg(vs, "", True) Then Exit Sub

        ' InvE_Dir is read from the BK3\IP registry settings. An empty or missing folder stops the
        ' restore before any download.
        vsDir = GetSetting("BK3", "IP", "InvE_Dir", "")
        If vsDir = "" OrElse Not DirExists(vsDir) Then
            vMsg = _T("沒有發票資料目錄(InvE_Dir):", "") & vsDir
        Else
            ' Each of the four invoice files is downloaded straight into InvE_Dir, overwriting the
            ' file there. A failure is noted and the next file is still tried.
            For Each vsName As String In {"invData.txt", "invLast.txt", "invNOBE.txt", "invNOBENext.txt"}
                If GetFTP(msBackupHost, msFTPLoginID, msFTPLoginPWD, gsAP7UpDir, AddBackslash(vsDir, "\") & vsName, vs) Then
                    vMsg = vMsg & _T("下載OK:", "") & vsName & vbCrLf
                Else
                    vMsg = vMsg & vsName & _T("下載失敗.", "") & vbCrLf
                End If
            Next
        End If
        ' The log gets the multi-line message on one line, and the dialog keeps the line breaks.
        writeFG(_T("雲備份還原", ""), Replace(vMsg, vbCrLf, " "))
        frmMsg.ShowMsg(vMsg, "", False)

ExitHand:
        On Error Resume Next
        Exit Sub
ErrHand:
        ErrorProc(PROC_NAME)
        Resume ExitHand
    End Sub

    '還原當日交易資料: 雲端的 RT_TXN2.txt 載回資料庫, 之後以修正雲備份重號去除重複
    Private Sub cmdRestoreRT_TXN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRestoreRT_TXN.Click
        Const PROC_NAME As String = "cmdRestoreRT_TXN_Click"
        Dim vs As String = ""
        Dim viRecCount As Integer
        Dim vsLocalFile As String = App.Path & "\RT_TXN2.txt"

        On Error GoTo ErrHand
        vs = _T("本功能會將雲端備份的當日交易資料載入資料庫, 確定要進行嗎?", "")
        If Not frmSure.ShowMsg(vs, "", True) Then Exit Sub

        If Not GetFTP(msBackupHost, msFTPLoginID, msFTPLoginPWD, gsAP7UpDir, vsLocalFile, vs) Then
            vs = "無法下載雲端備份檔:" & GetFileName(vsLocalFile)
        ElseIf RT_TXN_Restore(vsLocalFile, viRecCount) Then
            vs = _T("雲端交易資料已還原:", "") & viRecCount & _T("筆", "") & vbCrLf & _T("請執行修正雲備份重號", "")
        Else
            vs = _T("雲端交易資料載入錯誤", "") & ", " & _T("已還原:", "") & viRecCount & _T("筆", "")
        End If
        writeFG(_T("雲備份還原", ""), Replace(vs, vbCrLf, " "))
        frmMsg.ShowMsg(vs, "", False)

ExitHand:
        On Error Resume Next
        Exit Sub
ErrHand:
        ErrorProc(PROC_NAME)
        Resume ExitHand
    End Sub

    ''' <summary>
    ''' Loads every TABLECSV_&lt;table&gt; section of a transaction file (SaveDDTable's lines: the tag, a
    ''' header of the field names, the rows) back into its table, each section in one transaction.
    ''' piRecCount gets the rows added; False when a section could not be loaded.
    ''' </summary>
    Private Function RT_TXN_Restore(ByVal psFileName As String, ByRef piRecCount As Integer) As Boolean
        Dim vsLines() As String
        Dim vsTbl As String
        Dim vsSection As List(Of String)
        Dim vsTmp As String = ""
        Dim viCnt, viRows As Integer
        Dim viLine As Integer = 0
        Dim vbOK As Boolean = True

        On Error GoTo ErrHand
        RT_TXN_Restore = False
        piRecCount = 0
        ' The whole file is read at once with the system default encoding, the same encoding
        ' CheckRT_TXN_File uses.
        vsLines = File.ReadAllLines(psFileName, System.Text.Encoding.Default)
        ' One temp file is reused for every section and overwritten each time. ExitHand deletes it
        ' even after an error.
        vsTmp = Path.GetTempFileName()
        While viLine < vsLines.Length
            ' Lines before the first TABLECSV tag are skipped.
            If LeftFS(vsLines(viLine), 8) <> "TABLECSV" Then
                viLine += 1
                Continue While
            End If
            ' The table name starts at character 10, after "TABLECSV" and its separator.
            vsTbl = Mid(vsLines(viLine), 10)
            vsSection = New List(Of String)
            viLine += 1
            ' The section runs to the next tag or the end of file, and blank lines are dropped. A
            ' file tagged OCHECK then ORDERI makes two LoadText calls.
            While viLine < vsLines.Length AndAlso LeftFS(vsLines(viLine), 8) <> "TABLECSV"
                If vsLines(viLine) <> "" Then vsSection.Add(vsLines(viLine))
                viLine += 1
            End While
            ' The section is written as UTF-8 without a byte-order mark, so the first header field
            ' gets no leading marker.
            File.WriteAllLines(vsTmp, vsSection, New UTF8Encoding(False))
            ' viCnt from each section is added to piRecCount. A failed section makes the result
            ' False, but later sections are still loaded.
            If goFC.LoadText(vsTmp, vsTbl, viCnt, viRows) Then
                piRecCount += viCnt
            Else
                vbOK = False
                WriteLog("RT_TXN_Restore: " & vsTbl & " " & _T("載入錯誤", ""))
            End If
        End While
        RT_TXN_Restore = vbOK

ExitHand:
        On Error Resume Next
        If vsTmp <> "" Then File.Delete(vsTmp)
        Exit Function
ErrHand:
        ErrorProc("RT_TXN_Restore")
        Resume ExitHand
    End Function

    '識別碼(AP7CID): 存入 initBK3 讀取的參數
    Private Sub cmdSetAP7CID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetAP7CID.Click
        Const PROC_NAME As String = "cmdSetAP7CID_Click"
        Dim vs As String

        On Error GoTo ErrHand
        vs = Trim(txtAP7CID.Text)
        ' gsAP7CID is updated along with the stored parameter, so the new ID takes effect without
        ' a restart.
        FitsDB.SetParamValue("AP7CID", vs)
        gsAP7CID = vs
        vs = _T("已設定", "") & " AP7CID:" & vs
        writeFG("AP7CID", vs)
        DisplblMsg(lblMsg, vs)

ExitHand:
        On Error Resume Next
        Exit Sub
ErrHand:
        ErrorProc(PROC_NAME)
        Resume ExitHand
    End Sub

    '主管郵箱: 存入參數 AP7EMail
    Private Sub cmdSetEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetEmail.Click
        Const PROC_NAME As String = "cmdSetEmail_Click"
        Dim vs As String

        On Error GoTo ErrHand
        vs = Trim(txtEMail.Text)
        FitsDB.SetParamValue("AP7EMail", vs)
        ' The in-memory mail list becomes this address, a comma, then the AP7EMail2 parameter.
        msEMailList = vs & "," & goFC.Param("AP7EMail2", "")
        vs = _T("已設定", "") & " AP7EMail:" & vs
        writeFG("AP7EMail", vs)
        DisplblMsg(lblMsg, vs)

ExitHand:
        On Error Resume Next
        Exit Sub
ErrHand:
        ErrorProc(PROC_NAME)
        Resume ExitHand
    End Sub

    '密碼設定: 存入設定檔 AQPwd (簡訊發送AQ網址用)
    Private Sub cmdSetAQPwd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetAQPwd.Click
        Const PROC_NAME As String = "cmdSetAQPwd_Click"
        Dim vs As String

        On Error GoTo ErrHand
        vs = Trim(txtAQPwd.Text)
        ' The password goes to the ini file. cmdSendAQUrl reads the text box and falls back to
        ' "1111" when it is empty.
        putIni("AQPwd", vs)
        vs = _T("已設定", "") & " " & _T("密碼", "")
        writeFG("AQPwd", vs)
        DisplblMsg(lblMsg, vs)

ExitHand:
        On Error Resume Next
        Exit Sub
ErrHand:
        ErrorProc(PROC_NAME)
        Resume ExitHand
    End Sub

    '測試發信: 寄一封測試信到主管郵箱
    Private Sub cmdTestMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTestMail.Click
        Const PROC_NAME As String = "cmdTestMail_Click"
        Dim vsTo As String
        Dim vs As String

        On Error GoTo ErrHand
        vsTo = Trim(txtEMail.Text)
        ' An empty box falls back to the saved mail list. Only when both are empty is no mail
        ' sent.
        If vsTo = "" Then vsTo = msEMailList
        If vsTo = "" Then
            frmMsg.ShowMsg(_T("請設定主管郵箱", ""), "", False)
            GoTo ExitHand
        End If
        vs = gStoreID & "_" & _T("測試發信", "")
        ' The body carries the current time, so repeated test mails can be told apart.
        If SendAP7Mail(vsTo, vs, _T("雲服務測試郵件", "") & " " & Format(Now, "yyyy/MM/dd HH:mm:ss"), "", True) Then
            vs = _T("測試發信OK:", "") & vsTo
        Else
            vs = _T("測試發信失敗:", "") & vsTo
        End If
        writeFG(_T("測試發信", ""), vs)
        frmMsg.ShowMsg(vs, "", False)

ExitHand:
        On Error Resume Next
        Exit Sub
ErrHand:
        ErrorProc(PROC_NAME)
        Resume ExitHand
    End Sub

    '雲服務系統登錄: 向雲服務申請登錄, 顯示其回覆
    Private Sub cmdCust_ADD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCust_ADD.Click
        Const PROC_NAME As String = "cmdCust_ADD_Click"
        Dim vs As String

        On Error GoTo ErrHand
        If Trim(txtAP7CID.Text) = "" Then
            frmMsg.ShowMsg(_T("請設定AP7CID", ""), "", False)
            GoTo ExitHand
        End If
        ' The JSON body is built by concatenation, and DQuotStr quotes each name and value taken
        ' from the text boxes.
        vs = "{" & DQuotStr("userid") & ":" & DQuotStr(txtAP7CID.Text) & "," &
             DQuotStr("storeid") & ":" & DQuotStr(txtStoreID.Text) & "," &
             DQuotStr("storename") & ":" & DQuotStr(txtInvHead0.Text) & "}"
        vs = RT_TXN_POST("CustReg", vs)
        ' An empty reply from RT_TXN_POST is shown as "no response" instead of an empty message.
        If vs = "" Then vs = _T("雲服務沒有回應", "")
        vs = _T("雲服務登錄:", "") & vs
        writeFG(_T("雲服務登錄", ""), vs)
        frmMsg.ShowMsg(vs, "", False)

ExitHand:
        On Error Resume Next
        Exit Sub
ErrHand:
        ErrorProc(PROC_NAME)
        Resume ExitHand
    End Sub

    '檢查授權: 重作啟動時的登錄(CUST_REG)檢查
    Private Sub cmdCust_CHK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCust_CHK.Click
        Const PROC_NAME As String = "cmdCust_CHK_Click"
        Dim vs As String
        Dim vsCustReg As String

        On Error GoTo ErrHand
        vsCustReg = getIni("CUST_REG")
        ' The checks run in order: no registration, then no AP7CID, then an AP7CID not contained
        ' in CUST_REG.
        If vsCustReg = "" Then
            vs = _T("本機尚未進行登錄作業", "")
        ElseIf gsAP7CID = "" Then
            vs = _T("未設定AP7CID, 無法作自動備份服務作業", "")
        ElseIf InStr(vsCustReg, gsAP7CID) < 1 Then
            vs = _T("AP7CID檢查錯誤,請重新登錄", "")
            putIni("CUST_REG", "")
        Else
            vs = _T("授權檢查OK", "")
        End If
        writeFG(_T("檢查授權", ""), vs)
        frmMsg.ShowMsg(vs, "", False)

ExitHand:
        On Error Resume Next
        Exit Sub
ErrHand:
        ErrorProc(PROC_NAME)
        Resume ExitHand
    End Sub

    '上傳ITRI: 當日(未結帳日)已結帳的帳單上傳到 WebURL 的 web API
    Private Sub cmdITSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdITSend.Click
        Const PROC_NAME As String = "cmdITSend_Click"
        Dim loITWS As ITWS
        Dim loRS As FitsRS
        Dim viCnt As Integer = 0

        On Error GoTo ErrHand
        ' The query selects checks of the open business day (OPDate null) that are billed
        ' (BillTime set) and not deleted. ItemCnt counts each check's undeleted OrderI rows from
        ' the same open day.
        vSQL = "Select c.CheckNo, c.CheckDate, c.BillTime, c.OrderAmt, "
        vSQL = vSQL & " (Select Count(*) From OrderI i Where i.OPDate is null And i.RefCheckNo = c.CheckNo And i.DelMark = '') as ItemCnt "
        vSQL = vSQL & " From OCheck c "
        vSQL = vSQL & " Where c.OPDate is null And c.BillTime <> '' And c.DelMark = '' "
        vSQL = vSQL & " Order by c.RNo "
        loRS = goFC.Execute(vSQL, 0)

        loITWS = New ITWS
        While Not loRS.EOF
            ' Each check is queued with its date and bill time joined by a space. The whole queue
            ' is sent in one SendCheck call after the loop.
            loITWS.AddCheck(loRS("CheckNo"), loRS("CheckDate") & " " & loRS("BillTime"), loRS("ItemCnt"), loRS("OrderAmt"))
            viCnt += 1
            loRS.MoveNext()
        End While
        loITWS.SendCheck()
        writeFG(_T("上傳ITRI", ""), _T("上傳帳單數:", "") & viCnt)

ExitHand:
        On Error Resume Next
        Exit Sub
ErrHand:
        ErrorProc(PROC_NAME)
        Resume ExitHand
    End Sub

    '維護下載: 以本店連線代號啟動遠端維護程式
    Private Sub cmdTOPOS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTOPOS.Click
        ' The remote maintenance program is started with the store's AP7CID as its connection
        ' code.
        startPosRob(gsAP7CID)
    End Sub

    '更新版本: 由總部FTP下載新版程式, 取代目前的程式檔, 下次啟動時生效
    Private Sub cmdUpdateProg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdateProg.Click
        Const PROC_NAME As String = "cmdUpdateProg_Click"
        Dim vs As String = ""
        Dim vsProg As String = Path.Combine(App.Path, App.EXEName & ".exe")
        ' The new build is downloaded into an Update subfolder next to the program, so the running
        ' file is not touched until the rename.
        Dim vsNew As String = Path.Combine(App.Path, "Update", App.EXEName & ".exe")

        On Error GoTo ErrHand
        vs = _T("確定要下載並更新程式版本嗎?", "")
        If Not frmSure.ShowMsg(vs, "", True) Then Exit Sub

        ' CreateDirectory does nothing when the folder already exists.
        Directory.CreateDirectory(Path.GetDirectoryName(vsNew))
        If Not GetFTP(gsAP7Host, msFTPLoginID, msFTPLoginPWD, "", vsNew, vs) Then
            vs = GetFileName(vsNew) & _T("下載失敗.", "") & " " & vs
        Else
            ' 執行中的程式檔不能覆寫, 先改名為 .bak 再放入新版
            If File.Exists(vsProg & ".bak") Then File.Delete(vsProg & ".bak")
            ' The old .bak is deleted first because File.Move throws when the destination exists.
            If File.Exists(vsProg) Then File.Move(vsProg, vsProg & ".bak")
            File.Move(vsNew, vsProg)
            vs = _T("版本已更新, 程式重新啟動後生效", "")
        End If
        writeFG(_T("更新版本", ""), vs)
        frmMsg.ShowMsg(vs, "", False)

ExitHand:
        On Error Resume Next
        Exit Sub
ErrHand:
        ErrorProc(PROC_NAME)
        Resume ExitHand
    End Sub

End Class
