Option Compare Text
Imports System.IO.File
Imports System.Net.Mail
Imports System.Net.Sockets
Imports System.Threading
Imports System.Data.SqlClient
Imports ADODB
Imports Newtonsoft.Json

Partial Public Class fmMain
    Dim msVersionID As String                        '程式版本日期
    Dim msBackupHost As String                       '舊機Server IP
    Dim msBackupPort As String                       '舊機Server Port
    Dim msFTPLoginID As String                       '舊機FTP Server LoginID
    Dim msFTPLoginPWD As String                      '舊機FTP Server Password
    Dim msMPOHost As String                          '舊機mLinx IP
    Dim msMPOAcct As String                          '舊機mLinx Port
    Dim mbLicenseCheck As Boolean                    '是否啟動License檢查
    Dim msAutoEMailPath As String                    '自動發信程式所在目錄
    Dim msUploadAQDir As String                      '上傳至AQ目錄
    Dim msSendDailyHtml As String                    '寄信Daily Report的File 目錄
    Dim msEMailList As String                        '所有信件發送對象
    Dim msAVM As String                            '核對3DES檔案的複製目錄
    Dim msITWS_URL As String                         'IT web service URL
    Dim msCheckInvFix As String                      '檢查或清除3DES檔案，YorN
    Dim mMsgList As List(Of String)                  '用來送出訊息的handle
    Dim miSendTime As Integer                        '兩次寄mail之間的時間隔
    Dim miTimerCnt As Integer                        'Timer1 計秒, 到 miSendTime 執行一次
    Dim msPortNo As String                           '連線使用的port，單一
    Dim msUTF8MODE As String                         '文字編碼模式，Y=utf-8, N=Big5
#Region "Server"
    ''' <summary>
    ''' Byte 3 is the ASCII ETX control character, which does not occur in ordinary text, so it can
    ''' mark where a string ends.
    ''' </summary>
    Const ENDCHAR As Byte = 3       'end string value

    Dim moServ As CServMO          'define Cserv

    Dim sockServer As TcpListener  'declare listener object

    Dim miPortNo As Integer         'connection port No.
    Const MAX_THREAD = 3       '限制thread的數量
    ''' <summary>
    ''' tHandle and oHandle are declared without bounds, so both stay Nothing until ReDim sizes
    ''' them; indexing either one before then throws NullReferenceException.
    ''' </summary>
    Dim tHandle() As Thread        'thread handle
    Dim oHandle() As CClientHandle 'client handle
    Dim miThreadCount As Integer   'thread,client 的數量

#End Region

End Class
