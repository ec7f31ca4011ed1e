''' <summary>A number pad: the number typed or keyed in is given back by ShowInput.</summary>
Public Class frmNumKey
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblPrompt As New Label With {.Location = New Point(12, 8), .Size = New Size(256, 24)}
    Friend WithEvents txtValue As New TextBox With {.Location = New Point(12, 36), .Size = New Size(256, 30), .TextAlign = HorizontalAlignment.Right,
                                                    .Font = New Font(Control.DefaultFont.FontFamily, 14)}
    Friend WithEvents cmdOK As New Button With {.DialogResult = DialogResult.OK}
    Friend WithEvents cmdCancel As New Button With {.DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = _T("輸入數字", "")
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(280, 340)
        Me.Controls.AddRange({lblPrompt, txtValue})
        ' The two arrays run in parallel: the same index gives a button's caption and the suffix
        ' of its Name, so the 14 keys must stay in step.
        Dim lsKeys As String() = {"7", "8", "9", "4", "5", "6", "1", "2", "3", "0", ".", "-", "←", "C"}
        Dim lsNames As String() = {"7", "8", "9", "4", "5", "6", "1", "2", "3", "0", "Dot", "Minus", "Back", "Clear"}
        For i As Integer = 0 To lsKeys.Length - 1
            ' Four keys per row, filled left to right: i Mod 4 picks the column and i \ 4 the row.
            ' So "C" (i = 13) sits at column 1, row 3, at (77, 226).
            Dim lo As New Button With {.Name = "cmdKey" & lsNames(i), .Text = lsKeys(i), .Size = New Size(60, 44),
                                       .Location = New Point(12 + (i Mod 4) * 65, 76 + (i \ 4) * 50)}
            AddHandler lo.Click, AddressOf cmdKey_Click
            Me.Controls.Add(lo)
        Next
        cmdOK.Text = _T("確定", "")
        ' x 142 is where column 2 starts, and a width of 125 spans columns 2 and 3. OK and Cancel
        ' therefore fill the space beside ← and C and the row below it.
        cmdOK.SetBounds(142, 226, 125, 44)
        cmdCancel.Text = _T("取消", "")
        cmdCancel.SetBounds(142, 276, 125, 44)
        Me.Controls.AddRange({cmdOK, cmdCancel})
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdCancel
    End Sub

    Private Sub cmdKey_Click(ByVal sender As Object, ByVal e As EventArgs)
        Select Case CType(sender, Button).Text
            ' Backspace drops the last character and does nothing on empty text.
            Case "←" : If txtValue.Text <> "" Then txtValue.Text = txtValue.Text.Substring(0, txtValue.Text.Length - 1)
            Case "C" : txtValue.Text = ""
            ' Digits, "." and "-" are appended as they are. The text is not checked as a number
            ' before ShowInput hands it back.
            Case Else : txtValue.Text &= CType(sender, Button).Text
        End Select
    End Sub

    ''' <summary>Asks for a number, starting from psInitial; True with OK, the number's text in pvValue.</summary>
    Public Function ShowInput(ByRef pvValue As Object, Optional ByVal psPrompt As String = "", Optional ByVal psInitial As String = "") As Boolean
        lblPrompt.Text = psPrompt
        txtValue.Text = psInitial
        ' Selecting the start value lets keys typed on the keyboard replace it, while pad keys
        ' append to it.
        txtValue.SelectAll()
        If Me.ShowDialog() <> DialogResult.OK Then Return False
        pvValue = txtValue.Text
        Return True
    End Function

End Class
