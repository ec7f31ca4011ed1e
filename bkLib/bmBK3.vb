Imports System.IO
Imports fpsGlobal

Namespace bkLib

    ''' <summary>The point-of-sale settings of the store and the helpers that work on its data.</summary>
    Public Module bmBK3

        ''' <summary>The store, its business day (gCalendar text) and the customer's product flavour.</summary>
        Public gStoreID As String = ""
        Public gOPDate As String = ""
        Public gvCustApp As String = ""
        ''' <summary>The store's cloud id, the head-office FTP host and port, and the store's upload folder there.</summary>
        Public gsAP7CID As String = ""
        Public gsAP7Host As String = ""
        Public gsAP7Port As String = ""
        Public gsAP7UpDir As String = ""

        ''' <summary>
        ''' Loads the store's settings from the parameters (xxPARAM) StoreID, OPDate, CustApp, AP7CID,
        ''' AP7Host, AP7Port and AP7UpDir; a parameter that does not exist is read from the settings
        ''' file key of the same name. With no business day, today is taken.
        ''' </summary>
        Public Sub initBK3()
            gStoreID = BK3Value("StoreID")
            gOPDate = BK3Value("OPDate")
            If gOPDate = "" Then gOPDate = Format(Now, gCalendar)
            gvCustApp = BK3Value("CustApp")
            gsAP7CID = BK3Value("AP7CID")
            gsAP7Host = BK3Value("AP7Host")
            gsAP7Port = BK3Value("AP7Port")
            gsAP7UpDir = BK3Value("AP7UpDir")
        End Sub

        Private Function BK3Value(ByVal psName As String) As String
            Return FitsDB.goFC.Param(psName, getIni(psName))
        End Function

        ''' <summary>The name of a menu item type: the description of code TypeNo of code type MenuType; "" when unknown.</summary>
        Public Function getTypeName(ByVal pvTypeNo As Object) As String
            Dim ls As String = ""
            If FitsDB.goFC.GetCodeDscp("MenuType", CStr(pvTypeNo), ls) Then Return ls
            Return ""
        End Function

        ''' <summary>
        ''' Restores the point-of-sale settings (registry of BK3) from a backup file of [Section]
        ''' and Key=Value lines; False when the file holds none.
        ''' </summary>
        Public Function LoadRegFile(ByVal psFile As String) As Boolean
            Dim lsSection As String = ""
            Dim liCnt As Integer = 0
            For Each ls As String In File.ReadAllLines(psFile, System.Text.Encoding.Default)
                ls = ls.Trim()
                If ls.StartsWith("[") AndAlso ls.EndsWith("]") Then
                    lsSection = ls.Trim("["c, "]"c).Trim()
                ElseIf lsSection <> "" AndAlso ls.IndexOf("="c) > 0 Then
                    SaveSetting("BK3", lsSection, ls.Substring(0, ls.IndexOf("="c)).Trim(), ls.Substring(ls.IndexOf("="c) + 1).Trim())
                    liCnt += 1
                End If
            Next
            Return liCnt > 0
        End Function

        ''' <summary>
        ''' After a restore from the cloud: removes the earlier copies of each check, order, order line
        ''' and invoice of business day psDate (same number; the newest row, the one sent last, stays).
        ''' </summary>
        Public Sub FixRestoreDup(ByVal psDate As String)
            Dim ld As Date = CVDate(psDate).Date
            Dim liCnt As Integer
            For Each ls As String In {"ocheck checkno", "orderh orderpid", "orderi orderpid listno", "invoice invno"}
                Dim lsPart As String() = ls.Split(" "c)
                Dim lsSQL As String = "DELETE FROM " & lsPart(0) & " a USING " & lsPart(0) & " b" &
                                      " WHERE a.opdate = @p0 AND b.opdate = a.opdate AND a.rno < b.rno"
                For i As Integer = 1 To lsPart.Length - 1
                    lsSQL &= " AND a." & lsPart(i) & " = b." & lsPart(i)
                Next
                FitsDB.goFC.ExecParams(lsSQL, liCnt, ld)
                WriteLog("FixRestoreDup " & psDate & " " & lsPart(0) & ": " & liCnt)
            Next
        End Sub

        ''' <summary>
        ''' The sales of business day psOPDate billed from psTimeB up to psTimeE (HH:mm; an end before
        ''' the start runs past midnight): piTimeAmt the checks' amount, piCovers their guests, piVoid
        ''' the amount of voided checks. The shares by meal, phone and card are not kept here: 0.
        ''' </summary>
        Public Sub CalcTimeSales(ByVal psOPDate As String, ByVal psTimeB As String, ByVal psTimeE As String,
                                 ByRef pvAMShare As Object, ByRef pvAMPhone As Object, ByRef pvAMCredit As Object,
                                 ByRef pvPMShare As Object, ByRef pvPMPhone As Object, ByRef pvPMCredit As Object,
                                 ByRef pvTimeAmt As Object, ByRef pvCovers As Object, ByRef pvVoid As Object)
            Dim lsSQL As String = "SELECT COALESCE(SUM(CASE WHEN delmark = '' THEN checkamt END), 0)," &
                                  " COALESCE(SUM(CASE WHEN delmark = '' THEN custtotal END), 0)," &
                                  " COALESCE(SUM(CASE WHEN delmark <> '' THEN checkamt END), 0)" &
                                  " FROM ocheck WHERE opdate = @p0 AND billtime <> '' AND (billtime >= @p1 " &
                                  If(psTimeE < psTimeB, "OR", "AND") & " billtime < @p2)"
            Dim lrs As FitsRS = FitsDB.goFC.ExecParams(lsSQL, CVDate(psOPDate).Date, psTimeB, psTimeE)
            pvAMShare = 0 : pvAMPhone = 0 : pvAMCredit = 0
            pvPMShare = 0 : pvPMPhone = 0 : pvPMCredit = 0
            pvTimeAmt = CDec(ValFS(lrs(0)))
            pvCovers = CInt(ValFS(lrs(1)))
            pvVoid = CDec(ValFS(lrs(2)))
        End Sub

        ''' <summary>Uploads a file to head office (host AP7Host, login FTPLoginID/FTPLoginPWD, folder BKFTPDir of the settings).</summary>
        Public Function BKFTPSend(ByVal psLocalFile As String, ByVal psRemoteName As String, ByRef psErr As String) As Boolean
            Return SendFTP(BKHost(), getIni("FTPLoginID"), getIni("FTPLoginPWD"), getIni("BKFTPDir"), psLocalFile, psErr, psRemoteName)
        End Function

        ''' <summary>
        ''' Downloads psFileName from head office (as BKFTPSend) into folder psLocalDir. psGotFile gets
        ''' the file's name, psFTPFolder the folder it came from.
        ''' </summary>
        Public Function BKFTPGet(ByVal psLocalDir As String, ByVal psFileName As String, ByVal psPrefix As String,
                                 ByRef psGotFile As String, ByRef psFTPFolder As String) As Boolean
            Dim lsMsg As String = ""
            psGotFile = psFileName
            psFTPFolder = getIni("BKFTPDir")
            Return DownloadFTP(BKHost(), getIni("FTPLoginID"), getIni("FTPLoginPWD"), psFTPFolder, psLocalDir, psFileName, lsMsg, Nothing)
        End Function

        Private Function BKHost() As String
            Return If(gsAP7Host <> "", gsAP7Host, getIni("AP7Host"))
        End Function

    End Module

End Namespace
