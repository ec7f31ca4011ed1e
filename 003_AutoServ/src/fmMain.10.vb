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
    ''' Compacts BK3.MDB into a temporary file, keeps the old file as BK3.Bak, then moves the
    ''' compacted file into its place. vP records the step reached so the error log shows where it
    ''' stopped.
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
        vP = "00."
        vBakDir = "C:\BK35\DB\"
        vMDBSource = vBakDir & "BK3.MDB"
        vMDBTMP = vBakDir & "BK3_tmp.MDB"
        vMDBBak = vBakDir & "BK3.Bak"
        vMDBBKMenu = vBakDir & "BK35Menu.Bak"
        '--刪除檔案
        If FileExists(vMDBTMP) Then File.Delete(vMDBTMP)

        vP = "01."
        File.Copy(vBakDir & "BK35MENU.MDB", vMDBBKMenu, True)


        vDataSourceTmp2 = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & vMDBTMP & ";"

        vP = "11.JRO.."
        oJRO = New JRO.JetEngine
        oJRO.CompactDatabase(gCntStr, vDataSourceTmp2)

        vP = "CompactOK"
        ' Nothing has been moved yet, so BK3.MDB is left as it was when compaction produced no
        ' file.
        If Not FileExists(vMDBTMP) Then
            vT = _T("MDB壓縮檔未產生?", "")
            WriteLog(vT)
            Exit Function
        End If
        '--備份檔
        vP = "20."
        ' File.Move throws if the target exists, so the previous backup is deleted first.
        If FileExists(vMDBBak) Then File.Delete(vMDBBak)
        vP = "21."
        File.Move(vMDBSource, vMDBBak)
        '--更新MDB檔
        vP = "22."
        ' Runs only after the old file has been moved to .Bak, so a copy of the data always exists
        ' under one of the two names.
        File.Move(vMDBTMP, vMDBSource)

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

        ' Hidden while the download runs so the button cannot be pressed again; DoEvents lets the
        ' form repaint first.
        sender.Visible = False
        DoEvents()

        Dim vsRT_TXNList As List(Of String) = New List(Of String)

        vsRT_TXNList.Add(App.Path & "\RT_TXN2.txt")
        Dim vMsg As String = ""
        For Each vs As String In vsRT_TXNList
            ' A stale copy is removed so that only a fresh download is counted below.
            If FileExists(vs) Then File.Delete(vs)
            If Not GetFTP(msBackupHost, msFTPLoginID, msFTPLoginPWD,
                          gsAP7UpDir, vs, vMsg) Then
                vMsg = "無法下載雲端備份檔:" & GetFileName(vs)
                frmMsg.ShowMsg(vMsg, "", False)
            End If
        Next

        viRecCount = 0
        vMsg = ""
        Dim vsFileName As String = App.Path & "\RT_TXN.txt"
        If FileExists(vsFileName) Then
            ' viRecCount is passed ByRef, so this count is replaced by the cloud file's count
            ' further down.
            CheckRT_TXN_File(vsFileName, viRecCount)
            vMsg = _T("本地備份檔有", "") & viRecCount & _T("筆帳單", "")
            frmMsg.ShowMsg(vMsg, "", False)
            StartDoc(vsFileName, 1)
        End If

        vsFileName = App.Path & "\RT_TXN2.txt"
        If FileExists(vsFileName) Then
            CheckRT_TXN_File(vsFileName, viRecCount)
            ' The message builds up, so the second dialog shows both counts.
            If vMsg <> "" Then vMsg = vMsg & vbCrLf
            vMsg = vMsg & _T("雲端備份檔有", "") & viRecCount & _T("筆帳單", "")
            frmMsg.ShowMsg(vMsg, "", False)
            StartDoc(vsFileName, 1)
        End If

        ' vMsg stays empty only when neither backup file exists.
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
        vs = GetFileName(psFileName)
        ' Characters 3 to 10 of the file name hold an 8-character date. The table name starts at
        ' character 12 and runs up to ".txt".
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

        While Not (sr.EndOfStream)

            voLineData = sr.ReadLine
            viLineNo += 1

            ' Each section starts with "TABLECSV" and one separator character, then the table
            ' name. A header line follows, then the data rows.
            If LeftFS(voLineData, 8) = "TABLECSV" Then

                vsTbl = Mid(voLineData, 10)
                viFileDateIdx = -1 '檔案date
                viUpdDateIdx = -1 '更新時間
                viTblIdx = 0   '明細開始行
                viLineCount = 0

                Select Case vsTbl
                    ' These tables have an extra leading column, so their header is read from the
                    ' second field.
                    Case "M_SLIP",
                        "MATORDER"
                        viTblIdx = 1
                End Select

                '--ReadLine
                voLineData = sr.ReadLine
                viLineNo += 1
                ' An empty header line ends reading the whole file.
                If Len(voLineData) < 1 Then
                    Exit While
                End If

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

                ' The first data row is read here so that it falls through and is counted like the
                ' others.
                voLineData = sr.ReadLine
                viLineNo += 1


            End If

            ' Only OCHECK rows are counted. Rows of other tables are skipped.
            If vsTbl <> "OCHECK" Then
                Continue While
            End If

            ' vFields still holds the last header read, so a wrong OCHECK header stops the count.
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
            vValues = Split(voLineData, ",")
            Dim d6 As String = vValues(1)
            ' A row with fewer than six fields raises an error, which is logged with its line
            ' number.
            Dim s1 As String = vValues(5)

            viLineCount += 1
            viRecCount += 1
        End While
        piRecCount = viRecCount
        CheckRT_TXN_File = True
ExitHand:
        On Error Resume Next
        sr.Close()
        Exit Function
ErrHand:
        Dim vsPer As String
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
        ' AP7CID must be set before a survey link can be sent.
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

        If frmANumKey.ShowInput2(vs2, _T("請輸入手機號", ""), "") = False Then GoTo ExitHand
        vs = Trim(vs2)
        Dim vsUrl As String
        ' The phone number goes in the URL path as typed, trimmed only. The server's reply is
        ' shown to the user unchanged.
        vsUrl = "http://203.0.113.10:3090/sendAQUrl/" & vs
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
        vs = _T("本功能會清除現有發票設定資料, 確定要進行嗎?", "")
        If frmSure.ShowMsg(vs, "", True) Then
            Dim vsLocalFile As String = App.Path & "\Reg_Bak.txt"
            ' Deleted first so an old copy is never loaded if the download leaves no file.
            If FileExists(vsLocalFile) Then File.Delete(vsLocalFile)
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
            ' Runs whatever the outcome once the user has confirmed. End stops the process without
            ' the forms' closing events.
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
        On Error Resume Next
        CheckConnection = True
        ' 1 <> 1 returns no rows, so the query only tests that the connection works.
        pCnt.SQL = "select rno from xxparam where 1 <> 1 "
        Dim viRetry As Integer = 0
        Dim vs As String
        Dim rs As FitsRS

        rs = pCnt.Execute("", 0)
        If Err.Number <> 0 Then
            viRetry = 0
            vs = ""
            ' Tries to reconnect at most three times, logging each try. It returns False after the
            ' third fails.
            Do
                If viRetry >= 3 Then
                    vs = _T("嘗試重新連線資料庫已三次,放棄連線,需重新啟動程式", "")
                    WriteLog(vs)
                    CheckConnection = False
                    Exit Do
                End If
                viRetry += 1
                vs = _T("嘗試重新連線資料庫:", "") & _T("第", "") & viRetry & _T("次", "")
                WriteLog(vs)
                ' pCnt is ByRef, so the caller gets the new connection.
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

End Class
