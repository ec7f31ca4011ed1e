Imports System.IO
Imports fpsGlobal

Namespace bkLib

    ''' <summary>
    ''' Makes the menu file the store's picture menu loads: the menu items of the point-of-sale
    ''' database as JSON. It is given the menu extension database and the Japanese-name settings,
    ''' which the file does not carry.
    ''' </summary>
    Public Class MenuExt

        Private mvFC As FitsConnection

        Public Sub New(ByVal poFC As FitsConnection, ByVal psMenuExtCntStr As String, ByVal psJP1 As String, ByVal psJP2 As String)
            mvFC = poFC
        End Sub

        ''' <summary>Writes MenuItem.json (type, number and name of every item) into psUploadDir; False on failure.</summary>
        Public Function genJSONFile(ByVal psUploadDir As String, ByVal psJsonDir As String) As Boolean
            Try
                Dim lrs As FitsRS = mvFC.Execute("SELECT typeno, itemno, itemname FROM menuitem ORDER BY typeno, itemno")
                FitsDB.Rst2JSON(lrs, Path.Combine(psUploadDir, "MenuItem.json"))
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
