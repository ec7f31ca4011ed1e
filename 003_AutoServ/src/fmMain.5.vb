' Uploads the day's backup files to the FTP backup host. FTPDailyUp_RegInvE sends this computer's
' Reg file, then up to four inv files from the InvE_Dir folder in the registry. FTPDailyUp_DDFile
' sends the store's DDMenu file and the DD file for a given operation date. Both functions use the
' same host, login and upload folder, and report each step through WriteLog and writeFG. Each
' returns False on a failed upload or a runtime error, and True otherwise.
Option Compare Text
Option Explicit On
Imports System.Web.HttpUtility
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel

Partial Public Class fmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The result stays False only when the Reg upload fails or an error is raised. A missing file,
    ''' or a failed inv upload, still ends with True.
    ''' </summary>
    Private Function FTPDailyUp_RegInvE() As Boolean
        On Error GoTo ErrHandler
        ' Setting False first makes every early jump to Exit_Function, and the error path, return
        ' False.
        FTPDailyUp_RegInvE = False
        Dim FileName As String, MainPath As String
        Dim msg, IVPath As String

        msg = _T("備份Reg/InvE資料", "")
        writeFG(_T("日備份作業", ""), msg)

        MainPath = "C:\BK35_SD" '單店上傳 放在 BakPath\MainPath
        If Not FitsDB.goFC.GetParamValue("BakPath", MainPath) Then MainPath = "C:\BK35_SD"

        '上傳過去分店登錄資料
        FileName = "C:\BK35\Reg_" & bmBase.GetComputerName() & ".TXT"
        If bmBase.FileExists(FileName) Then
            ' The file goes up under the fixed remote name Reg_Bak.TXT. msg is passed to SendFTP
            ' and then added to the failure text.
            If (Not bmBase.SendFTP(msBackupHost, msFTPLoginID, msFTPLoginPWD, gsAP7UpDir, FileName, msg, "Reg_Bak.TXT")) Then
                msg = _T("上傳失敗:", "") & FileName & " " & msg
                writeFG(_T("上傳", ""), msg)
                GoTo Exit_Function
            End If
            msg = _T("上傳OK:", "") & FileName
            WriteLog(msg)
            writeFG(_T("上傳", ""), msg)
        Else
            ' A missing Reg file is only reported; the inv uploads still run.
            msg = _T("檔案找不到:", "") & FileName
            WriteLog(msg)
            writeFG(_T("上傳", ""), msg)
        End If

        IVPath = GetSetting("BK3", "IP", "InvE_Dir", "")
        ' An empty setting or a folder that does not exist skips all inv uploads without a
        ' message.
        If (IVPath = "" OrElse Not bmBase.DirExists(IVPath)) Then
        Else
            FileName = bmBase.AddBackslash(IVPath, "\") & "invData.txt"
            If bmBase.FileExists(FileName) Then
                ' Each inv file is sent on its own. A failure here is logged but does not stop the
                ' next file or change the result.
                If (Not bmBase.SendFTP(msBackupHost, msFTPLoginID, msFTPLoginPWD, gsAP7UpDir, FileName, msg, "")) Then
                    msg = _T("上傳失敗:", "") & FileName & " " & msg
                Else
                    msg = _T("上傳OK:", "") & FileName
                End If
                WriteLog(msg)
                writeFG(_T("上傳", ""), msg)
            End If
            FileName = bmBase.AddBackslash(IVPath, "\") & "invLast.txt"
            If bmBase.FileExists(FileName) Then
                If (Not bmBase.SendFTP(msBackupHost, msFTPLoginID, msFTPLoginPWD, gsAP7UpDir, FileName, msg, "")) Then
                    msg = _T("上傳失敗:", "") & FileName & " " & msg
                Else
                    msg = _T("上傳OK:", "") & FileName
                End If
                WriteLog(msg)
                writeFG(_T("上傳", ""), msg)
            End If
            FileName = bmBase.AddBackslash(IVPath, "\") & "invNOBE.txt"
            If bmBase.FileExists(FileName) Then
                If (Not bmBase.SendFTP(msBackupHost, msFTPLoginID, msFTPLoginPWD, gsAP7UpDir, FileName, msg, "")) Then
                    msg = _T("上傳失敗:", "") & FileName & " " & msg
                Else
                    msg = _T("上傳OK:", "") & FileName
                End If
                WriteLog(msg)
                writeFG(_T("上傳", ""), msg)
            End If
            FileName = bmBase.AddBackslash(IVPath, "\") & "invNOBENext.txt"
            If bmBase.FileExists(FileName) Then
                If (Not bmBase.SendFTP(msBackupHost, msFTPLoginID, msFTPLoginPWD, gsAP7UpDir, FileName, msg, "")) Then
                    msg = _T("上傳失敗:", "") & FileName & " " & msg
                Else
                    msg = _T("上傳OK:", "") & FileName
                End If
                WriteLog(msg)
                writeFG(_T("上傳", ""), msg)
            End If
        End If

        FTPDailyUp_RegInvE = True
Exit_Function:
        On Error Resume Next

        Exit Function

ErrHandler:
        ' ErrorSave records the error, then the function exits and returns the False set at entry.
        ErrorSave("FTPDailyUp_RegInvE", "")
        GoTo Exit_Function
        Resume Next
    End Function

    ''' <summary>
    ''' The DDMenu upload must succeed before the DD file is tried. psOPDate must be a date string
    ''' that CVDate can convert.
    ''' </summary>
    Private Function FTPDailyUp_DDFile(ByVal psOPDate As String) As Boolean
        On Error GoTo ErrHandler
        FTPDailyUp_DDFile = False
        Dim FileName As String, MainPath, FN As String
        Dim msg As String


        msg = _T("備份資料日期:", "") & psOPDate
        writeFG(_T("日備份作業", ""), msg)

        MainPath = "C:\BK35_SD" '單店上傳 放在 BakPath\MainPath
        ' MainPath is given the default before the lookup and reset to it if the lookup fails.
        ' MainPath therefore holds either the BakPath parameter or the default.
        If Not FitsDB.goFC.GetParamValue("BakPath", MainPath) Then MainPath = "C:\BK35_SD"

        FileName = bmBase.AddBackslash(MainPath, "\") & "DDMenu_" & gStoreID & ".TXT"
        If bmBase.FileExists(FileName) Then
            If (Not bmBase.SendFTP(msBackupHost, msFTPLoginID, msFTPLoginPWD, gsAP7UpDir, FileName, msg, "DDMenu_Bak.TXT")) Then
                msg = _T("上傳失敗:", "") & FileName & " " & msg
                WriteLog(msg)
                writeFG(_T("上傳", ""), msg)
                GoTo Exit_Function
            End If
            msg = _T("上傳OK:", "") & FileName
            WriteLog(msg)
            writeFG(_T("上傳", ""), msg)
        Else
            ' If the menu file is not in MainPath, C:\BK35\DAT is searched next. Only the second
            ' path is named when both are missing.
            FileName = bmBase.AddBackslash("C:\BK35\DAT", "\") & "DDMenu_" & gStoreID & ".TXT"
            If bmBase.FileExists(FileName) Then
                If (Not bmBase.SendFTP(msBackupHost, msFTPLoginID, msFTPLoginPWD, gsAP7UpDir, FileName, msg, "DDMenu_Bak.TXT")) Then
                    msg = _T("上傳失敗:", "") & FileName & " " & msg
                    WriteLog(msg)
                    writeFG(_T("上傳", ""), msg)
                    GoTo Exit_Function
                End If
                msg = _T("上傳OK:", "") & FileName
                WriteLog(msg)
                writeFG(_T("上傳", ""), msg)
            Else
                msg = _T("檔案找不到:", "") & FileName
                WriteLog(msg)
                writeFG(_T("上傳", ""), msg)
            End If
        End If

        '上傳本日DD資料
        FN = "DD" & bmBase.FormatFS(bmBase.CVDate(psOPDate), "YYYYMMDD") & "_Bak.TXT"
        FileName = bmBase.AddBackslash(MainPath, "\") & "DD" & bmBase.FormatFS(bmBase.CVDate(psOPDate), "YYYYMMDD") & "_" & gStoreID & ".TXT"
        If bmBase.FileExists(FileName) Then
            If (Not bmBase.SendFTP(msBackupHost, msFTPLoginID, msFTPLoginPWD, gsAP7UpDir, FileName, msg, FN)) Then
                msg = _T("上傳失敗:", "") & FileName & " " & msg
                WriteLog(msg)
                writeFG(_T("上傳", ""), msg)
                GoTo Exit_Function
            End If
            msg = _T("上傳OK:", "") & FileName
            WriteLog(msg)
            writeFG(_T("上傳", ""), msg)
        Else
            ' A missing DD file is logged but still counts as success.
            msg = _T("檔案找不到:", "") & FileName
            WriteLog(msg)
            writeFG(_T("上傳", ""), msg)
        End If

        FTPDailyUp_DDFile = True
Exit_Function:
        On Error Resume Next

        Exit Function

ErrHandler:
        ' Any runtime error, including one from CVDate on a bad psOPDate, ends here and returns
        ' False.
        ErrorSave("FTPDailyUp_DDFile", "")
        GoTo Exit_Function
        Resume Next
    End Function

End Class
