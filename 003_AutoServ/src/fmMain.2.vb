' Starts an external PosRob program with a connection ID and sends report files to a host by FTP.
' startPosRob chooses the XP build of the program when the OS name matches, falls back to the
' plain build, and logs each outcome. The two upload routines scan one folder each (HTML files in
' msUploadAQDir, PDF files in msAutoEMailPath) and send every file to the host's upload directory.
' Each result is reported through writeFG, and errors are passed to bmBase.ErrorSave.
Option Compare Text
Imports System.IO
Partial Public Class fmMain
    Inherits System.Windows.Forms.Form

    Private WithEvents C1XLBook1 As C1.C1Excel.C1XLBook

    Private Sub startPosRob(ByVal psAP7CID As String)
        On Error GoTo ErrHand
        If psAP7CID = "" Then Exit Sub
        Dim lsLogFile, lsSysProg As String
        Dim lsArg As String
        Dim sFile2 As String
        Dim sOSver As String = My.Computer.Info.OSFullName

        lsSysProg = ""
        ' An OS name containing "XP", or containing "2009" after its first character, selects
        ' PosRobXP.exe.
        If InStr(sOSver, "XP", CompareMethod.Text) > 0 Then
            lsSysProg = "Y"
        ElseIf InStr(sOSver, "2009", CompareMethod.Text) > 1 Then
            lsSysProg = "Y"
        End If

        If lsSysProg = "Y" Then
            sFile2 = "PosRobXP.exe"
            If Not bmBase.FileExists(App.Path & "\" & sFile2) Then
                lsLogFile = _T("沒有找到:", "") & sFile2
                WriteLog(lsLogFile)
                ' If the XP build is missing, the code falls back to PosRob.exe, which is still
                ' checked below.
                sFile2 = "PosRob.exe"
            End If
        Else
            sFile2 = "PosRob.exe"
        End If

        If Not bmBase.FileExists(App.Path & "\" & sFile2) Then
            lsLogFile = _T("沒有找到:", "") & sFile2
            WriteLog(lsLogFile)
            Exit Sub
        End If

        ' The connection ID is passed unchanged as the only command-line argument.
        lsArg = psAP7CID
        bmBase.StartProg(App.Path & "\" & sFile2, lsArg, 0)

        lsLogFile = "PosRob已啟動, 連線代號:" & lsArg
        WriteLog(lsLogFile)
        On Error Resume Next
        Exit Sub

ErrHand:
        bmBase.ErrorSave("startPosRob", "")
        ' Leaves after saving the error, so a failed start is not followed by the "started" log line.
        Exit Sub
    End Sub

    Private Sub uploadHtml2AQ()
        On Error GoTo ErrHand
        Dim lsMsg, lsFile1 As String
        '*.html 
        Dim di As New IO.DirectoryInfo(msUploadAQDir)
        For Each fiT As System.IO.FileInfo In di.GetFiles("*.html")
            lsFile1 = fiT.FullName
            If bmBase.SendFTP(gsAP7Host, msFTPLoginID, msFTPLoginPWD, gsAP7UpDir & "/upload",
                lsFile1, lsMsg, "") = False Then
                lsMsg = _T("上傳失敗:", "") & lsFile1 & " " & lsMsg
            Else
                lsMsg = _T("上傳OK:", "") & lsFile1
                ' A file is deleted only after a successful send, so a failed file stays in the
                ' folder and is sent again on the next call.
                fiT.Delete()
            End If
            writeFG(_T("雲報表上傳", ""), lsMsg)
        Next
        On Error Resume Next
        Exit Sub
ErrHand:
        bmBase.ErrorSave("uploadHtml2AQ", "")
        ' Resume Next continues with the statement after the one that failed, so one bad file does
        ' not end the loop.
        Resume Next
    End Sub

    Private Sub uploadPDF2AQ()
        On Error GoTo ErrHand
        Dim lsMsg, lsFile1 As String
        '*.PDF
        Dim di1 As New IO.DirectoryInfo(msAutoEMailPath)

        For Each fiT As System.IO.FileInfo In di1.GetFiles("*.pdf")
            lsFile1 = fiT.FullName
            If bmBase.SendFTP(gsAP7Host, msFTPLoginID, msFTPLoginPWD, gsAP7UpDir & "/upload",
                lsFile1, lsMsg, "") = False Then
                lsMsg = _T("上傳失敗:", "") & lsFile1 & " " & lsMsg
            Else
                lsMsg = _T("上傳OK:", "") & lsFile1
                fiT.Delete()
            End If
            writeFG(_T("PDF報表上傳", ""), lsMsg)
        Next
        On Error Resume Next
        Exit Sub
ErrHand:
        bmBase.ErrorSave("uploadPDF2AQ", "")
        Resume Next
    End Sub
End Class
