Imports C1.Win.C1FlexGrid.Classic

''' <summary>A list to look at (PickRST) or to tick any number of rows of (PickList, read back from fgList).</summary>
Public Class frmSelect
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblPrompt As New Label With {.Location = New Point(12, 8), .Size = New Size(676, 24)}
    ''' <summary>
    ''' fgList is public so that, after PickList returns True, the caller can read IsSelected for
    ''' each row. Editing is off, so rows can only be viewed or selected.
    ''' </summary>
    Public WithEvents fgList As New C1FlexGridClassic With {.Location = New Point(12, 36), .Size = New Size(676, 400),
        .Editable = EditableSettings.flexEDNone, .ExtendLastCol = True}
    ''' <summary>
    ''' The DialogResult on each button closes ShowDialog without a click handler, and ShowList
    ''' turns OK into True.
    ''' </summary>
    Friend WithEvents cmdOK As New Button With {.Location = New Point(12, 446), .Size = New Size(100, 36), .DialogResult = DialogResult.OK}
    Friend WithEvents cmdCancel As New Button With {.Location = New Point(588, 446), .Size = New Size(100, 36), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = _T("選擇", "")
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(700, 494)
        cmdOK.Text = _T("確定", "")
        cmdCancel.Text = _T("取消", "")
        Me.Controls.AddRange({lblPrompt, fgList, cmdOK, cmdCancel})
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdCancel
    End Sub

    ''' <summary>Shows the records of poRS under the "|"-separated captions until closed.</summary>
    Public Function PickRST(ByVal poRS As FitsRS, ByVal psCaptions As String, ByVal psTitle As String) As Boolean
        FGSetHeader(fgList, psCaptions)
        ' Row 0 is the header, so resetting to one row drops any rows from an earlier call before
        ' each record adds a row.
        fgList.Rows = 1
        Do Until poRS.EOF
            fgList.Rows += 1
            ' Only the columns that both the record and the grid have are filled. A record of 5
            ' fields in a 3-column grid fills columns 0 to 2.
            For i As Integer = 0 To Math.Min(poRS.FieldCount, fgList.Cols) - 1
                fgList(fgList.Rows - 1, i) = poRS(i)
            Next
            ' The cursor must advance on every pass, or the loop never reaches EOF.
            poRS.MoveNext()
        Loop
        Return ShowList(psTitle, SelModeSettings.flexSelectionByRow)
    End Function

    ''' <summary>Lists the records of psSQL to tick; True with OK. The caller reads fgList.IsSelected(row).</summary>
    Public Function PickList(ByVal psSQL As String, ByVal psCaptions As String, ByVal psPrompt As String, ByVal pbFlag As Boolean) As Boolean
        FGSetHeader(fgList, psCaptions)
        FGLoad(fgList, psSQL)
        ' List-box selection lets each click tick or untick a row on its own, and that is what
        ' IsSelected reports back.
        Return ShowList(psPrompt, SelModeSettings.flexSelectionListBox)
    End Function

    Private Function ShowList(ByVal psPrompt As String, ByVal pvMode As SelModeSettings) As Boolean
        fgList.SelectionMode = pvMode
        fgList.AutoSize(0, fgList.Cols - 1)
        lblPrompt.Text = psPrompt
        Me.Text = If(psPrompt = "", _T("選擇", ""), psPrompt)
        ' Rows > 1 means at least one data row below the header. Only in row mode is the first one
        ' made current; in list-box mode no row starts selected.
        If fgList.Rows > 1 And pvMode <> SelModeSettings.flexSelectionListBox Then fgList.Row = 1
        ' Only OK gives True; Cancel, Esc or closing the window gives False.
        Return Me.ShowDialog() = DialogResult.OK
    End Function

End Class
