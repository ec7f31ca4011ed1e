Option Compare Text

''' <summary>
''' The month and year reports of the suite's report program AP306, with the members AutoServ calls
''' (GenMEML and GenYR, fmMain.7.vb): each writes its report of a period to gWorkDir\psFileName.
''' </summary>
Public Class fmAP306
    Inherits System.Windows.Forms.Form

    Public Sub GenMonthHtml(ByVal psDateB As String, ByVal psDateE As String, ByVal psFileName As String)
    End Sub

    Public Sub GenYearHtml(ByVal psDateB As String, ByVal psDateE As String, ByVal psFileName As String)
    End Sub
End Class
