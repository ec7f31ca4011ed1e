' Runs the service's start-up, shutdown and upload tasks on the main form, and writes unclosed
' transactions and card and point logs out as tagged sections of a text file. The Exec button
' connects to the database and checks the calendar format and registration. It then re-sends
' pending daily DD files, builds and uploads the cloud report files, and starts Timer1. writeFG is
' the shared status channel: each step adds a timestamped row to fgList and writes the same text
' to the log. Option Compare Text makes the string equality and InStr tests below
' case-insensitive.
Option Compare Text
Option Explicit On
Imports Newtonsoft.Json
Imports System.IO
Imports System.Web
Imports bmBase
Imports bmADODB
Imports bmBK3
Imports C1.Win.C1FlexGrid

Partial Public Class fmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Appends every OCHECK, ORDERH, ORDERI and INVOICE row of one check that has no OPDate yet to
    ''' psTxnFile. Tables are written in that order, each as a section named by its TABLECSV_ tag.
    ''' Returns True only when all four queries and writes finish; any runtime error logs through
    ''' ErrorSave and returns False.
    ''' </summary>
    Private Function RT_TXN_backup(psOPDate As String, psCheckNo As String, psTxnFile As String) As Boolean
        On Error GoTo L1
        Dim rsBK As FitsRS
        Dim mbRet As Boolean = False
        Dim msMsg As String
        Dim mvDE As Object
        msMsg = "RT_TXN_backup:" & psCheckNo
        WriteLog(msMsg)
        ' Opened in append mode with the system default encoding, so repeated calls add sections
        ' to the same file rather than replacing it.
        Dim mvSW As New StreamWriter(psTxnFile, True, System.Text.Encoding.Default)
        mvDE = "TABLECSV_OCHECK"
        vSQL = "SELECT "
        vSQL = vSQL & " StoreID, "
        vSQL = vSQL & " CheckDate as OPDate, "
        vSQL = vSQL & " CheckDate, ShiftID,"
        vSQL = vSQL & " ShiftName, "
        ' Check and order keys are written with an "S" prefix, while the WHERE clause matches the
        ' unprefixed psCheckNo.
        vSQL = vSQL & " 'S' + CheckNo as CheckNo, "
        vSQL = vSQL & " BillTime, OrderAmt, "
        vSQL = vSQL & " Service, Discount, Tax, CheckAmt,"
        vSQL = vSQL & " CashAmt, PayType, PayAmt1, PayAmt2, PayAmt3, PayAmt4, "
        vSQL = vSQL & " CustNo, VIPNo, CustTotal, "
        vSQL = vSQL & " CustCount01, CustCount02, CustCount03, CustCount04, "
        vSQL = vSQL & " ServID, UserID, POSID, DeductAmt, "
        vSQL = vSQL & " DelMark , Remark, FileDate, UpdDate "
        vSQL = vSQL & " From OCHECK"
        vSQL = vSQL & " WHERE OPDate is Null "
        vSQL = vSQL & "   And CheckNo = " & QuotStr(psCheckNo, False)
        rsBK = goFC.Execute(vSQL, 0)
        ' An empty result writes no section at all for that table.
        If rsBK.EOF = False Then
            SaveDDTable(mvDE, rsBK, mvSW)
        End If

        mvDE = "TABLECSV_ORDERH"
        vSQL = "SELECT "
        vSQL = vSQL & " StoreID, "
        vSQL = vSQL & " OrderDate as OPDate, "
        vSQL = vSQL & " 'S' + OrderPID as OrderPID, OrderDate, AreaNo, TblNo,"
        vSQL = vSQL & " TblName, TblSeq, OrderAmt, "
        vSQL = vSQL & " 'S' + CheckNo as CheckNo, "
        vSQL = vSQL & " BillTime, CustTotal,"
        vSQL = vSQL & " CustCount01, CustCount02, CustCount03, CustCount04,"
        vSQL = vSQL & " ServID, UserID, Remark, POSID, "
        vSQL = vSQL & " FileDate, UpdDate "
        vSQL = vSQL & " From ORDERH"
        vSQL = vSQL & " WHERE OPDate is Null "
        vSQL = vSQL & "   And CheckNo = " & QuotStr(psCheckNo, False)
        rsBK = goFC.Execute(vSQL, 0)
        If rsBK.EOF = False Then
            SaveDDTable(mvDE, rsBK, mvSW)
        End If


        mvDE = "TABLECSV_ORDERI"
        vSQL = "SELECT "
        vSQL = vSQL & " StoreID, "
        vSQL = vSQL & " OrderDate as OPDate, "
        vSQL = vSQL & " OrderDate, 'S' + OrderPID as OrderPID, OrderTime,"
        vSQL = vSQL & " TblName, TblSeq, TypeNo,"
        vSQL = vSQL & " ListNo, ItemName, ItemType, Price,"
        vSQL = vSQL & " Qty, Amt, PriceType, PriceCap,"
        vSQL = vSQL & " KPort, POSID, DelMark, KPMark,"
        vSQL = vSQL & " Remark, "
        vSQL = vSQL & " 'S' + RefCheckNo as RefCheckNo, "
        vSQL = vSQL & " OrderUserID, ItemCode, "
        vSQL = vSQL & " KSMark, ServType, RefKPType, "
        vSQL = vSQL & " FileDate, UpdDate"
        vSQL = vSQL & " From ORDERI"
        vSQL = vSQL & " WHERE OPDate is Null "
        ' Order items link to the check through RefCheckNo, not CheckNo.
        vSQL = vSQL & "   And RefCheckNo = " & QuotStr(psCheckNo, False)
        rsBK = goFC.Execute(vSQL, 0)
        If rsBK.EOF = False Then
            SaveDDTable(mvDE, rsBK, mvSW)
        End If


        mvDE = "TABLECSV_INVOICE"
        vSQL = "SELECT "
        vSQL = vSQL & " StoreID, "
        vSQL = vSQL & " InvDate as OPDate, "
        vSQL = vSQL & " 'S' + CheckNo as CheckNo, "
        vSQL = vSQL & " InvMonth, InvDate, InvType, "
        vSQL = vSQL & " InvNo, BNo, SCharge, "
        vSQL = vSQL & " InvAmt, DelMark, UserID, POSID,"
        vSQL = vSQL & " Remark, CardType, FileDate, UpdDate"
        vSQL = vSQL & " From INVOICE"
        vSQL = vSQL & " WHERE OPDate is Null "
        vSQL = vSQL & "   And CheckNo = " & QuotStr(psCheckNo, False)
        rsBK = goFC.Execute(vSQL, 0)
        If rsBK.EOF = False Then
            SaveDDTable(mvDE, rsBK, mvSW)
        End If

        mbRet = True

LEND:
        ' Resume Next here lets Close run even when the writer was never created, so the function
        ' still returns mbRet.
        On Error Resume Next
        mvSW.Close()
        Return mbRet
L1:
        ErrorSave("RT_TXN_backup", "")
        GoTo LEND
        Resume Next
    End Function

    ''' <summary>
    ''' Appends InvE, VCardLog, UCardLog2 and VIPPointI rows for the business date whose FileDate
    ''' falls in the window after psCheckTimeB up to and including psCheckTimeE. When each call's
    ''' end time becomes the next call's begin time, a row stamped exactly at the boundary goes out
    ''' once, in the earlier window. An empty psCheckTimeB removes the lower bound, so everything
    ''' for the date up to the end time is sent.
    ''' </summary>
    Private Function RT_TXN_backupS2(ByVal psOPDate As String, ByVal psCheckTimeB As String, ByVal psCheckTimeE As String, ByVal psTxnFile As String) As Boolean
        On Error GoTo L1
        Dim rsBK As FitsRS
        Dim mbRet As Boolean = False
        Dim mvDE As Object
        Dim mvSW As New StreamWriter(psTxnFile, True, System.Text.Encoding.Default)

        ' InvE, UCardLog2 and VIPPointI are skipped when the table does not exist. VCardLog has no
        ' such check, so a missing VCardLog table raises the error path and the function returns
        ' False.
        If goFC.TableExists("InvE") Then
            mvDE = "TABLECSV_InvE"
            vSQL = "SELECT "
            vSQL = vSQL & " OPDate, InvNo, ListNo, "
            vSQL = vSQL & " LineType, LineText, POSID, FileDate "
            vSQL = vSQL & " From InvE "
            vSQL = vSQL & " WHERE OPDate = " & goFC.QuotDate(psOPDate)
            vSQL = vSQL & "  and FileDate <= " & goFC.QuotDate(psCheckTimeE)
            If psCheckTimeB <> "" Then
                vSQL = vSQL & " And FileDate > " & goFC.QuotDate(psCheckTimeB)
            End If
            vSQL = vSQL & " ORDER BY ListNo, RNo"
            rsBK = goFC.Execute(vSQL, 0)
            If rsBK.EOF = False Then
                SaveDDTable(mvDE, rsBK, mvSW)
            End If
        End If

        mvDE = "TABLECSV_VCardLog"
        vSQL = "Select TxnDept , TxnType , CardNo , "
        vSQL = vSQL & "TxnDate , TxnAmt , TxnPoint , RefCheckNo , "
        vSQL = vSQL & "POSID , UserID , Remark , FileDate "
        vSQL = vSQL & "From VCardLog "
        vSQL = vSQL & " WHERE TxnDate = " & goFC.QuotDate(psOPDate)
        vSQL = vSQL & "  and FileDate <= " & goFC.QuotDate(psCheckTimeE)
        If psCheckTimeB <> "" Then
            vSQL = vSQL & " And FileDate > " & goFC.QuotDate(psCheckTimeB)
        End If
        vSQL = vSQL & " ORDER BY RNo"

        rsBK = goFC.Execute(vSQL, 0)
        If rsBK.EOF = False Then
            SaveDDTable(mvDE, rsBK, mvSW)
        End If

        If goFC.TableExists("UCardLog2") Then
            mvDE = "TABLECSV_UCardLog2"
            vSQL = " SELECT StoreID, OPDate, TxnType,"
            vSQL = vSQL & " CardID, DeviceID, TxnSeq, TxnAmt,"
            vSQL = vSQL & " BalanceAmt, TxnDateTime, RefNo, LogData,"
            vSQL = vSQL & " POSID, UserID, Remark, FileDate, AddAmtLog"
            vSQL = vSQL & " From UCardLog2"
            vSQL = vSQL & " WHERE OPDate = " & goFC.QuotDate(psOPDate)
            vSQL = vSQL & "  and FileDate <= " & goFC.QuotDate(psCheckTimeE)
            If psCheckTimeB <> "" Then
                vSQL = vSQL & " And FileDate > " & goFC.QuotDate(psCheckTimeB)
            End If
            vSQL = vSQL & " ORDER BY RNo"
            rsBK = goFC.Execute(vSQL, 0)
            If rsBK.EOF = False Then
                SaveDDTable(mvDE, rsBK, mvSW)
            End If
        End If

        If goFC.TableExists("VIPPointI") Then
            mvDE = "TABLECSV_VIPPointI"
            vSQL = "SELECT "
            vSQL = vSQL & " vipno, vipname, itemtype, "
            vSQL = vSQL & "   transdate, point, "
            ' The Remark column of the exported point rows carries this store's ID instead of the
            ' table's own remark.
            vSQL = vSQL & QuotStr(gStoreID, False) & " as Remark, "
            vSQL = vSQL & "   FileDate, UpdDate "
            vSQL = vSQL & " FROM VIPPointI "
            vSQL = vSQL & " WHERE TransDate = " & goFC.QuotDate(psOPDate)
            vSQL = vSQL & "  and FileDate <= " & goFC.QuotDate(psCheckTimeE)
            If psCheckTimeB <> "" Then
                vSQL = vSQL & " And FileDate > " & goFC.QuotDate(psCheckTimeB)
            End If
            vSQL = vSQL & " ORDER BY RNo"
            rsBK = goFC.Execute(vSQL, 0)
            If rsBK.EOF = False Then
                SaveDDTable(mvDE, rsBK, mvSW)
            End If
        End If

        mbRet = True
LEND:
        On Error Resume Next
        mvSW.Close()
        Return mbRet
L1:
        ErrorSave("RT_TXN_backupS2", "")
        GoTo LEND
        Resume Next
    End Function

    ''' <summary>
    ''' Adds a row to the on-screen status grid and the log. Passing "-" for both arguments instead
    ''' clears the grid back to its header row and logs nothing.
    ''' </summary>
    Private Sub writeFG(ByVal psType As String, ByVal psMessage As String)
        On Error GoTo L1
        Dim sItem As String

        If psType = "-" And psMessage = "-" Then
            fgList.Rows = 1
            Exit Sub
        End If


        ' Columns are tab-separated, so the time, type and message land in the grid's first three
        ' columns.
        sItem = Format(Now(), "yyyy-MM-dd HH:mm:ss") & Chr(9) & psType & Chr(9) & psMessage
        fgList.AddItem(sItem)
        ' Selecting the new last row keeps the latest message in view.
        fgList.Row = fgList.Rows - 1
        WriteLog(psType & ":" & psMessage)

LEND:
        On Error Resume Next
        Exit Sub
L1:
        ErrorSave("writeFG", "")
        GoTo LEND
        Resume Next
    End Sub

    ''' <summary>
    ''' When the EndCheck setting is "Y", closing needs a password and a confirmation. A cancelled
    ''' input, a wrong password or a declined confirmation only minimizes the window, so the service
    ''' keeps running. Otherwise the close is logged and End stops the whole process at once.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        On Error GoTo L1
        Dim sMsg As String
        Dim sPWD As String
        Dim sEndCheck As Object
        sEndCheck = getIni("EndCheck")
        If sEndCheck = "Y" Then
            If frmANumKey.ShowInput2(sPWD, _T("請輸入密碼", ""), "") = False Then
                WindowState = FormWindowState.Minimized
                GoTo LEND
            End If
            If sPWD <> "1111" And sPWD <> "<ADMIN_PASSWORD>" Then
                sMsg = _T("密碼錯誤", "")
                WindowState = FormWindowState.Minimized
                GoTo LEND
            End If
            sMsg = _T("停止後無法傳送即時業況, 確定要停止服務嗎?", "")
            If frmSure.ShowMsg(sMsg, "", True) = False Then
                WindowState = FormWindowState.Minimized
                GoTo LEND
            End If
        End If
        sMsg = _T("程式關閉", "")
        WriteLog(sMsg)
        End
LEND:
        On Error Resume Next
        Exit Sub
L1:
        ErrorProc("cmdExit_Click")
        GoTo LEND
        Resume Next
    End Sub


    ''' <summary>
    ''' Starts the service. The Exec button is hidden and TimerStart is stopped first, so the start
    ''' sequence cannot run twice. On a failed connection the button is shown again and the sequence
    ''' stops.
    ''' </summary>
    Private Sub cmdExec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExec.Click
        On Error GoTo L1
        Dim sMsg As String
        Dim sMR As String
        Dim sMsgX As String
        cmdExec.Visible = False
        DoEvents()
        TimerStart.Enabled = False
        ' The connection is made only once. Later runs reuse gCnt and goFC, while initBK3 runs on
        ' every start.
        If IsNothing(gCnt) Then
            If ConnectADO(gCntStr, gCnt, 7) = False Then
                sMsg = "Error Connect "
                writeFG(_T("啟動服務", ""), sMsg)
                gCnt = Nothing
                cmdExec.Visible = True
                GoTo LEND
            End If
            sMsgX = "Mode:" & CStr(gCnt.Mode)
            goFC = New FitsConnection(gCnt, gCntStr)
            writeFG(_T("啟動服務", ""), _T("資料庫連線完成", ""))
        End If
        initBK3()

        writeFG("CustAPP", gvCustApp)
        writeFG("StoreID", gStoreID)
        writeFG(_T("POS營業日期", ""), gOPDate)
        ' When the POS business date is written with "/" but the configured calendar pattern uses
        ' "-", the app switches to a slash pattern and saves it. Dates it formats later then match
        ' the POS form.
        If InStr(gOPDate, "/") > 1 And InStr(gCalendar, "-") > 1 Then
            gCalendar = "yyyy/MM/dd"
            gDateSep = "/"
            putIni("Calendar", gCalendar)
            putIni("DateSep", gDateSep)
            writeFG(_T("配合POS調整Calendar", ""), gCalendar)
        Else
            writeFG("gCalendar", gCalendar)
        End If

        ' MPO host sync runs only when a host is configured, and that also reveals the Stop
        ' button.
        If msMPOHost <> "" Then
            MPOSyncFromHost(msMPOHost, msMPOAcct)
            cmdStop.Visible = True
        End If

        writeFG("AP7CID", gsAP7CID)
        txtAP7CID.Text = gsAP7CID
        txtStoreID.Text = gStoreID
        txtInvHead0.Text = GetSetting("BK3", "IP", "InvHead0", "")
        txtEMail.Text = goFC.Param("AP7EMail", "")
        If gsAP7CID <> "" Then
            WriteLog("AP7UpDir:" & gsAP7UpDir)
            WriteLog("AP7Host:" & gsAP7Host & "/" & gsAP7Port)
            WriteLog("FTPLogin:" & msFTPLoginID & "/" & "****")
            If gsAP7UpDir <> "" Then
                ' Makes sure the upload folder, its upload subfolder and the backup host's copy of
                ' the folder exist before any transfer.
                CheckFTPDir(gsAP7UpDir, "")
                CheckFTPDir(gsAP7UpDir & "/upload", "")
                '上傳備份資料夾
                CheckFTPDir(gsAP7UpDir, msBackupHost)
                writeFG("AP7UpDir", "FTP上傳資料夾設定")
            End If
        End If


        '重傳DD檔
        Dim dcLast As Date
        Dim sLast As String = ""
        ' dcLast is the day before the POS business date. It is the only pending date whose
        ' success also clears the real-time transaction data.
        dcLast = CVDate(gOPDate)
        dcLast = DateAdd(DateInterval.Day, -1, dcLast)
        sLast = FormatFS(dcLast, gCalendar)

        If fgToBackupDate.Rows > 1 Then
            Dim iX As Integer
            Dim sToBackupDate As String = ""
            Dim sMessage As String
            Dim bRet As Boolean
            ' Walks the pending list from the bottom up, because DelToBackupDate removes row iX,
            ' and going backward keeps the indexes of rows not yet visited valid. A failed date
            ' stays in the list and is retried on the next start.
            For iX = fgToBackupDate.Rows - 1 To 1 Step -1
                sToBackupDate = fgToBackupDate(iX, 0)
                If CVDate(sToBackupDate) = dcLast Then
                    ' RT_BackupLast is recorded for the previous day before the upload is tried,
                    ' so it is set even if that upload fails.
                    putIni("RT_BackupLast", sToBackupDate)
                End If
                bRet = FTPDailyUp_DDFile(sToBackupDate)
                If bRet = False Then
                    sMessage = _T("重傳DD檔作業失敗", "") & sToBackupDate
                Else
                    sMessage = _T("重傳DD檔作業完成", "") & sToBackupDate
                    If CVDate(sToBackupDate) = dcLast Then
                        RT_TXN_Clear()
                    End If
                    DelToBackupDate(iX)
                End If
                writeFG(_T("DD上傳", ""), sMessage)
            Next
        End If


        msEMailList = goFC.Param("AP7EMail", "")
        sMR = goFC.Param("AP7EMail2", "")
        If sMR <> "" Then
            ' The second list is appended after a comma.
            msEMailList = msEMailList & "," & sMR
        End If
        writeFG("AP7EMail", msEMailList)


        ' mbLicenseCheck stays False unless every registration check passes, which keeps online
        ' work off.
        mbLicenseCheck = False '是否要開始網上交易
        Dim sCustReg As String

        sCustReg = getIni("CUST_REG")
        If sCustReg = "" Then
            sMsgX = _T("本機尚未進行登錄作業", "")
            writeFG(_T("啟動檢查", ""), sMsgX)
        ElseIf gsAP7CID = "" Then
            sMsgX = _T("未設定AP7CID, 無法作自動備份服務作業", "")
            writeFG(_T("啟動錯誤", ""), sMsgX)
        ElseIf InStr(sCustReg, gsAP7CID) < 1 Then
            sMsgX = _T("AP7CID檢查錯誤,請重新登錄", "")
            writeFG(_T("啟動錯誤", ""), sMsgX)
            putIni("CUST_REG", "")
        Else
            sMsgX = _T("授權檢查OK", "")
            writeFG(_T("啟動服務", ""), sMsgX)

            ' Reports are built for the previous business day (sLast) only when the start-send box
            ' is ticked. An upload left pending from an earlier run, shown by the saved
            ' SendDailyHtml flag, is still sent even when nothing new was built.
            If chkStartSend.Checked = True Then
                GenDailyHtmlFile(sLast)
                DoEvents()
            End If
            msSendDailyHtml = GetSetting(App.EXEName, "FTPDailyUp", "SendDailyHtml", "")
            If msSendDailyHtml = "Y" Then
                FTPDailyHtmlUp()
            End If
            DoDCFile(False)
            mbLicenseCheck = True
            writeFG(_T("EMail服務資料夾", ""), msAutoEMailPath)
            writeFG(_T("AP7雲服務資料夾", ""), msUploadAQDir)

        End If
        writeFG(_T("啟動服務", ""), "OK.開始作業..")

        ' Timer1 drives periodic work once a second, whether or not the licence checks passed.
        Timer1.Interval = 1000
        Timer1.Enabled = True
        cmdStop.Visible = True
        DoEvents()
        WindowState = FormWindowState.Minimized

LEND:
        On Error Resume Next
        Exit Sub
L1:
        ErrorSave("cmdExec_Click", "")
        GoTo LEND
        Resume
    End Sub

    ''' <summary>
    ''' Builds the report files for one business date, then two JSON extracts of m_check totals for
    ''' the cloud reports. On success it sets and persists SendDailyHtml = "Y", so FTPDailyHtmlUp
    ''' sends the files even if the app restarts first. On an error the flag is left as it was.
    ''' </summary>
    Private Sub GenDailyHtmlFile(psOPDate As String)
        On Error GoTo L0
        Dim rsDE As FitsRS
        Dim dcFirst As Date
        Dim dcLast As Date
        Dim sFirst As String
        Dim sLast As String
        Dim sOutFile As String

        sOutFile = ""
        GenDE(psOPDate)
        ' The extra spreadsheet outputs are produced only for the CHEFSCLUB customer app.
        If gvCustApp = "CHEFSCLUB" Then
            GenDE_XLS(psOPDate)
            GenDE2_XLS(psOPDate)
        End If
        GenMEML(psOPDate)
        GenSR(psOPDate)
        GenYR(psOPDate)

        ' The current-month window is based on today, not psOPDate. On the 1st the window moves
        ' back one day, so it covers the whole previous month instead of one day. For example, on
        ' the 15th, CDE.txt starts at this month's 1st and CDL.txt covers all of last month. On
        ' the 1st, CDE.txt covers last month and CDL.txt the month before it.
        dcLast = Date.Today
        If dcLast.Day = 1 Then
            dcLast = DateAdd("d", -1, dcLast)
        End If
        dcFirst = New Date(dcLast.Year, dcLast.Month, 1)
        sFirst = FormatFS(dcFirst, gCalendar)
        sLast = FormatFS(dcLast, gCalendar)
        vSQL = "select opdate, custtotal, checkamt "
        vSQL = vSQL & " from m_check "
        ' CDE.txt has only a lower bound, so it takes every m_check row from the first of the
        ' window onward.
        vSQL = vSQL & " Where OPDate >= " & goFC.QuotDate(sFirst)
        vSQL = vSQL & " order by opdate "
        rsDE = goFC.Execute(vSQL, 0)
        FitsDB.Rst2JSON(rsDE, App.Path & "\CDE.txt")

        ' The day before the window's first day is the last day of the previous month. That
        ' month's first and last days give CDL.txt a closed range.
        dcLast = DateAdd(DateInterval.Day, -1, dcFirst)
        dcFirst = New Date(dcLast.Year, dcLast.Month, 1)
        sFirst = FormatFS(dcFirst, gCalendar)
        sLast = FormatFS(dcLast, gCalendar)
        vSQL = "select opdate, custtotal, checkamt "
        vSQL = vSQL & " from m_check "
        vSQL = vSQL & " Where OPDate >= " & goFC.QuotDate(sFirst)
        vSQL = vSQL & "   and OPDate <= " & goFC.QuotDate(sLast)
        vSQL = vSQL & " order by opdate "
        rsDE = goFC.Execute(vSQL, 0)
        FitsDB.Rst2JSON(rsDE, App.Path & "\CDL.txt")
        writeFG(_T("GenDailyHtmlFile", ""), "雲報表檔案已產生")
        msSendDailyHtml = "Y"
        SaveSetting(App.EXEName, "FTPDailyUp", "SendDailyHtml", "Y")
L10:
        On Error Resume Next
        Exit Sub
L0:
        ErrorSave("GenDailyHtmlFile", "")
        GoTo L10
        Resume
    End Sub

    ''' <summary>
    ''' Uploads DE, ME, ML, SR and YR html, then CDE.txt and CDL.txt, from the app folder to the AP7
    ''' upload directory. Files that are not present are skipped. Each result is logged and shown,
    ''' and a failure text includes the message text SendFTP returns.
    ''' </summary>
    Private Sub FTPDailyHtmlUp()
        On Error GoTo L1
        Dim bRet As Boolean
        Dim sFileName As String
        Dim sMessage As String
        sFileName = App.Path & "\DE.html"

        If FileExists(sFileName) Then
            DoEvents()
            bRet = SendFTP(gsAP7Host, msFTPLoginID, msFTPLoginPWD, gsAP7UpDir, sFileName, sMessage, "")
            If bRet = False Then
                sMessage = _T("上傳失敗:", "") & sFileName & " " & sMessage
            Else
                sMessage = _T("上傳OK:", "") & sFileName
            End If
            WriteLog(sMessage)
            writeFG(_T("上傳Html", ""), sMessage)
        End If

        sFileName = App.Path & "\ME.html"

        If FileExists(sFileName) Then
            DoEvents()
            bRet = SendFTP(gsAP7Host, msFTPLoginID, msFTPLoginPWD, gsAP7UpDir, sFileName, sMessage, "")
            If bRet = False Then
                sMessage = _T("上傳失敗:", "") & sFileName & " " & sMessage
            Else
                sMessage = _T("上傳OK:", "") & sFileName
            End If
            WriteLog(sMessage)
            writeFG(_T("上傳Html", ""), sMessage)
        End If
        sFileName = App.Path & "\ML.html"

        If FileExists(sFileName) Then
            DoEvents()
            bRet = SendFTP(gsAP7Host, msFTPLoginID, msFTPLoginPWD, gsAP7UpDir, sFileName, sMessage, "")
            If bRet = False Then
                sMessage = _T("上傳失敗:", "") & sFileName & " " & sMessage
            Else
                sMessage = _T("上傳OK:", "") & sFileName
            End If
            WriteLog(sMessage)
            writeFG(_T("上傳Html", ""), sMessage)
        End If
        sFileName = App.Path & "\SR.html"

        If FileExists(sFileName) Then
            DoEvents()
            bRet = SendFTP(gsAP7Host, msFTPLoginID, msFTPLoginPWD, gsAP7UpDir, sFileName, sMessage, "")
            If bRet = False Then
                sMessage = _T("上傳失敗:", "") & sFileName & " " & sMessage
            Else
                sMessage = _T("上傳OK:", "") & sFileName
            End If
            WriteLog(sMessage)
            writeFG(_T("上傳Html", ""), sMessage)
        End If
        sFileName = App.Path & "\YR.html"

        If FileExists(sFileName) Then
            DoEvents()
            bRet = SendFTP(gsAP7Host, msFTPLoginID, msFTPLoginPWD, gsAP7UpDir, sFileName, sMessage, "")
            If bRet = False Then
                sMessage = _T("上傳失敗:", "") & sFileName & " " & sMessage
            Else
                sMessage = _T("上傳OK:", "") & sFileName
            End If
            WriteLog(sMessage)
            writeFG(_T("上傳Html", ""), sMessage)
        End If
        sFileName = App.Path & "\CDE.txt"

        If FileExists(sFileName) Then
            DoEvents()
            bRet = SendFTP(gsAP7Host, msFTPLoginID, msFTPLoginPWD, gsAP7UpDir, sFileName, sMessage, "")
            If bRet = False Then
                sMessage = _T("上傳失敗:", "") & sFileName & " " & sMessage
            Else
                sMessage = _T("上傳OK:", "") & sFileName
            End If
            WriteLog(sMessage)
            writeFG(_T("上傳Html", ""), sMessage)
        End If

        sFileName = App.Path & "\CDL.txt"

        If FileExists(sFileName) Then
            DoEvents()
            bRet = SendFTP(gsAP7Host, msFTPLoginID, msFTPLoginPWD, gsAP7UpDir, sFileName, sMessage, "")
            If bRet = False Then
                sMessage = _T("上傳失敗:", "") & sFileName & " " & sMessage
            Else
                sMessage = _T("上傳OK:", "") & sFileName
            End If
            WriteLog(sMessage)
            writeFG(_T("上傳Html", ""), sMessage)
        End If

        ' The pending-upload flag is cleared once all files have been tried, even if some uploads
        ' reported failure. Only a runtime error leaves it set for another attempt.
        msSendDailyHtml = ""
        SaveSetting(App.EXEName, "FTPDailyUp", "SendDailyHtml", "")
L0:
        On Error Resume Next
        Exit Sub
L1:
        ErrorSave("FTPDailyHtmlUp", "")
        GoTo L0
        Resume Next
    End Sub

End Class
