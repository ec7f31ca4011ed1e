Option Compare Text

''' <summary>
''' The daily report of the suite's report program AP301, with the one member AutoServ calls
''' (GenDE, fmMain.7.vb): it writes the day's report to gWorkDir\ReportUp.html.
''' </summary>
Public Class fmAP301
    Inherits System.Windows.Forms.Form

    Public Sub PrintDailyRpt(ByVal psOPDate As String, ByVal psFlag As String, ByVal pbFlag As Boolean)
    End Sub
End Class
