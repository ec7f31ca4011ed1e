''' <summary>
''' The preview of a printed report: the callers make the document on vsp (StartDoc ... EndDoc) and
''' show the form. EndDoc also writes the document as HTML to ReportUp.html in gWorkDir. AddFGLine
''' keeps a plain-text copy of the lines printed.
''' </summary>
Public Class frmPrint
    Inherits System.Windows.Forms.Form

    Friend WithEvents pnlTool As New Panel With {.Dock = DockStyle.Top, .Height = 44}
    Friend WithEvents cmdPrint As New Button With {.Location = New Point(8, 6), .Size = New Size(90, 32)}
    Friend WithEvents cmdClose As New Button With {.Location = New Point(104, 6), .Size = New Size(90, 32), .DialogResult = DialogResult.Cancel}
    Private ReadOnly mvVSP As New VSPrinter8Lib.VSPrinter With {.Dock = DockStyle.Fill, .TableSep = "#;"}
    Private ReadOnly mvLines As New List(Of String)
    Private msHeader As String = ""

    Public Sub New()
        Me.Text = _T("預覽列印", "")
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(900, 700)
        cmdPrint.Text = _T("列印", "")
        cmdClose.Text = _T("關閉", "")
        pnlTool.Controls.AddRange({cmdPrint, cmdClose})
        Me.Controls.AddRange({mvVSP, pnlTool})
        Me.CancelButton = cmdClose
        mvVSP.ExportFile = If(gWorkDir = "", ".", gWorkDir) & "\ReportUp.html"
    End Sub

    ''' <summary>The printer document.</summary>
    Public ReadOnly Property vsp As VSPrinter8Lib.VSPrinter
        Get
            Return mvVSP
        End Get
    End Property

    ''' <summary>The report's title, also the window's caption.</summary>
    Public Property fvHeader As String
        Get
            Return msHeader
        End Get
        Set(ByVal value As String)
            msHeader = value
            Me.Text = value
        End Set
    End Property

    ''' <summary>The program the report comes from.</summary>
    Public Property fvProgID As String = ""

    ''' <summary>Starts a new page: the text copy is emptied.</summary>
    Public Sub ResetPage(ByVal piX As Integer, Optional ByVal psX As String = "")
        mvLines.Clear()
    End Sub

    Public Sub AddFGLine(ByVal psLine As String)
        mvLines.Add(psLine)
    End Sub

    Private Sub cmdPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPrint.Click
        mvVSP.PrintDoc()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
