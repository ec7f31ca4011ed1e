''' <summary>A notice: the message and an OK button. ShowMsg waits until it is closed.</summary>
Public Class frmMsg
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblText As New Label With {.Location = New Point(12, 12), .Size = New Size(396, 110), .TextAlign = ContentAlignment.MiddleCenter,
                                                 .Font = New Font(Control.DefaultFont.FontFamily, 12)}
    Friend WithEvents cmdOK As New Button With {.Location = New Point(160, 132), .Size = New Size(100, 36), .DialogResult = DialogResult.OK}

    Public Sub New()
        Me.Text = _T("訊息", "")
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(420, 180)
        cmdOK.Text = _T("確定", "")
        Me.Controls.AddRange({lblText, cmdOK})
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdOK
    End Sub

    ''' <summary>Shows psMsg until the user closes it; True when closed with OK.</summary>
    Public Function ShowMsg(ByVal psMsg As String, Optional ByVal psTitle As String = "", Optional ByVal pvFlag As Object = False) As Boolean
        lblText.Text = psMsg
        Me.Text = If(psTitle = "", _T("訊息", ""), psTitle)
        Return Me.ShowDialog() = DialogResult.OK
    End Function

End Class
