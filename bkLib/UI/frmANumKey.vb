''' <summary>Asks for a line of text (password, phone, search key, remark); ShowInput2 gives it back.</summary>
Public Class frmANumKey
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblPrompt As New Label With {.Location = New Point(12, 8), .Size = New Size(396, 24)}
    Friend WithEvents txtValue As New TextBox With {.Location = New Point(12, 36), .Size = New Size(396, 30), .Font = New Font(Control.DefaultFont.FontFamily, 14)}
    Friend WithEvents cmdOK As New Button With {.Location = New Point(12, 80), .Size = New Size(100, 36), .DialogResult = DialogResult.OK}
    Friend WithEvents cmdCancel As New Button With {.Location = New Point(308, 80), .Size = New Size(100, 36), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = _T("輸入", "")
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(420, 128)
        cmdOK.Text = _T("確定", "")
        cmdCancel.Text = _T("取消", "")
        Me.Controls.AddRange({lblPrompt, txtValue, cmdOK, cmdCancel})
        ' Enter confirms and Esc cancels. The buttons' DialogResult closes the dialog, so no click
        ' handlers are needed.
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdCancel
    End Sub

    ''' <summary>Asks for text under psPrompt; True with OK, the text in pvValue.</summary>
    Public Function ShowInput2(ByRef pvValue As Object, Optional ByVal psPrompt As String = "", Optional ByVal p3 As String = "") As Boolean
        lblPrompt.Text = psPrompt
        ' Cleared on each call, so an instance shown again does not offer the previous entry.
        txtValue.Text = ""
        ' Cancel, Esc or closing the window returns False and leaves pvValue untouched.
        If Me.ShowDialog() <> DialogResult.OK Then Return False
        ' The value is always the text as typed, a String even when it holds only digits.
        pvValue = txtValue.Text
        Return True
    End Function

End Class
