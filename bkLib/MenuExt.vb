Imports System.IO
Imports System.Text
Imports fpsGlobal

Namespace bkLib

    ''' <summary>
    ''' Makes the menu file the store's picture menu loads: the menu items of the point-of-sale
    ''' database as JSON, each with its row of the menu extension database (table MenuExt: ItemNo,
    ''' EngName, JPName) and the address of its picture. Where psJP1 (BIG5JP) is Y the item's name,
    ''' and where psJP2 (ENG_JP) is Y its English name, is the Japanese name the extension carries.
    ''' </summary>
    Public Class MenuExt

        Private mvFC As FitsConnection
        Private msMenuExtCntStr, msJP1, msJP2 As String

        Public Sub New(ByVal poFC As FitsConnection, ByVal psMenuExtCntStr As String, ByVal psJP1 As String, ByVal psJP2 As String)
            mvFC = poFC
            msMenuExtCntStr = psMenuExtCntStr
            msJP1 = psJP1
            msJP2 = psJP2
        End Sub

        ''' <summary>
        ''' Writes MenuItem.json into psUploadDir: type, number, name and English name of every item,
        ''' and "img", psJsonDir's address of the item's picture (ItemJPG beside psUploadDir holds
        ''' itemno.jpg), else ""; False on failure.
        ''' </summary>
        Public Function genJSONFile(ByVal psUploadDir As String, ByVal psJsonDir As String) As Boolean
            Try
                Dim lvExt As New Dictionary(Of String, String())
                Dim loExt As New FitsConnection(msMenuExtCntStr)
                Dim lrs As FitsRS = loExt.Execute("SELECT ItemNo, EngName, JPName FROM MenuExt")
                Do Until lrs.EOF
                    lvExt(lrs(0)) = {lrs(1), lrs(2)}
                    lrs.MoveNext()
                Loop
                loExt.Close()
                Dim lsJPGDir As String = Left(psUploadDir, InStrRev(psUploadDir, "\")) & "ItemJPG\"
                Dim lb As New StringBuilder("[")
                lrs = mvFC.Execute("SELECT typeno, itemno, itemname FROM menuitem ORDER BY typeno, itemno")
                Do Until lrs.EOF
                    Dim ls As String() = If(lvExt.ContainsKey(lrs(1)), lvExt(lrs(1)), {"", ""})
                    Dim lsImg As String = If(FileExists(lsJPGDir & lrs(1) & ".jpg"), psJsonDir.TrimEnd("/"c) & "/" & lrs(1) & ".jpg", "")
                    If lb.Length > 1 Then lb.Append(",")
                    lb.Append("{""typeno"":").Append(lrs(0)).Append(",""itemno"":").Append(lrs(1)).
                       Append(",""itemname"":").Append(QuotDStr(If(msJP1 = "Y" AndAlso ls(1) <> "", ls(1), lrs(2)))).
                       Append(",""engname"":").Append(QuotDStr(If(msJP2 = "Y" AndAlso ls(1) <> "", ls(1), ls(0)))).
                       Append(",""img"":").Append(QuotDStr(lsImg)).Append("}")
                    lrs.MoveNext()
                Loop
                File.WriteAllText(Path.Combine(psUploadDir, "MenuItem.json"), lb.Append("]").ToString(), New UTF8Encoding(False))
                Return True
            Catch ex As Exception
                ErrorSave("genJSONFile", ex.Message)
                Return False
            End Try
        End Function

    End Class

    ''' <summary>A client of the order server; the server keeps them only to release them.</summary>
    Public Class CClientHandle

        Public Sub Dispose()
        End Sub

    End Class

End Namespace
