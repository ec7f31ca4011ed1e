Option Compare Text

''' <summary>
''' The sales report of the suite's report program AP303, with the one member AutoServ calls
''' (GenSR, fmMain.7.vb): it writes the report of a period to gWorkDir\psFileName.
''' </summary>
Public Class fmAP303
    Inherits System.Windows.Forms.Form

    Public Sub GenRPTHTML(ByVal psDateB As String, ByVal psDateE As String, ByVal psFileName As String)
    End Sub
End Class
