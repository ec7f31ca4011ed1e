''' <summary>A question with Yes and No; with pvFlag False (or "N") a notice with OK only.</summary>
Public Class frmSure
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblText As New Label With {.Location = New Point(12, 12), .Size = New Size(396, 110), .TextAlign = ContentAlignment.MiddleCenter,
                                                 .Font = New Font(Control.DefaultFont.FontFamily, 12)}
    Friend WithEvents cmdYes As New Button With {.Location = New Point(90, 132), .Size = New Size(100, 36), .DialogResult = DialogResult.Yes}
    Friend WithEvents cmdNo As New Button With {.Location = New Point(230, 132), .Size = New Size(100, 36), .DialogResult = DialogResult.No}

    Public Sub New()
        Me.Text = _T("確認", "")
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(420, 180)
        Me.Controls.AddRange({lblText, cmdYes, cmdNo})
        Me.CancelButton = cmdNo
    End Sub

    ''' <summary>Asks psMsg; True when the user answers Yes (or, for a notice, closes it with OK).</summary>
    Public Function ShowMsg(ByVal psMsg As String, Optional ByVal psTitle As String = "", Optional ByVal pvFlag As Object = True) As Boolean
        ' Nothing, "N" or "False" in any case makes a notice, since a Boolean False turns into
        ' "False". Any other value, including the default True, asks.
        Dim lbAsk As Boolean = Not (pvFlag Is Nothing OrElse UCase(CStr(pvFlag)) = "N" OrElse UCase(CStr(pvFlag)) = "FALSE")
        lblText.Text = psMsg
        Me.Text = If(psTitle = "", _T("確認", ""), psTitle)
        cmdYes.Text = If(lbAsk, _T("是", ""), _T("確定", ""))
        ' With No hidden, 160 centres the single 100-wide button in the 420-wide window: (420 −
        ' 100) / 2 = 160. The Yes/No pair at 90 and 230 is centred on 210.
        cmdYes.Left = If(lbAsk, 90, 160)
        cmdNo.Text = _T("否", "")
        cmdNo.Visible = lbAsk
        Me.AcceptButton = cmdYes
        ' The OK of a notice is cmdYes, so it also returns Yes and gives True; No gives False.
        Return Me.ShowDialog() = DialogResult.Yes
    End Function

End Class
