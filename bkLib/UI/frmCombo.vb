Imports C1.Win.C1FlexGrid.Classic

''' <summary>
''' Picks one row of a list (fgCode). PickRST, PickSQL and PickItem load the list with a caption row
''' from a query; PickList shows what the caller put in fgCode.
''' </summary>
Public Class frmCombo
    Inherits System.Windows.Forms.Form

    Public WithEvents fgCode As New C1FlexGridClassic With {.Location = New Point(12, 12), .Size = New Size(456, 330),
        .Editable = EditableSettings.flexEDNone, .SelectionMode = SelModeSettings.flexSelectionByRow, .ExtendLastCol = True}
    Friend WithEvents cmdOK As New Button With {.Location = New Point(12, 352), .Size = New Size(100, 36), .DialogResult = DialogResult.OK}
    Friend WithEvents cmdCancel As New Button With {.Location = New Point(368, 352), .Size = New Size(100, 36), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = _T("選擇", "")
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(480, 400)
        cmdOK.Text = _T("確定", "")
        cmdCancel.Text = _T("取消", "")
        Me.Controls.AddRange({fgCode, cmdOK, cmdCancel})
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdCancel
    End Sub

    ''' <summary>Lists the records of poRS; True when one is picked: pv1 gets its 1st field, pv2 its 2nd.</summary>
    Public Function PickRST(ByVal poRS As FitsRS, ByRef pv1 As Object, ByRef pv2 As Object,
                            Optional ByVal psCap1 As String = "", Optional ByVal psCap2 As String = "") As Boolean
        fgCode.Rows = 0
        fgCode.Cols = Math.Max(poRS.FieldCount, 2)
        fgCode.Rows = 1
        fgCode.FixedRows = 1
        For i As Integer = 0 To poRS.FieldCount - 1
            fgCode(0, i) = poRS.FieldName(i)
        Next
        If psCap1 <> "" Then fgCode(0, 0) = psCap1
        If psCap2 <> "" Then fgCode(0, 1) = psCap2
        Do Until poRS.EOF
            fgCode.Rows += 1
            For i As Integer = 0 To poRS.FieldCount - 1
                fgCode(fgCode.Rows - 1, i) = poRS(i)
            Next
            poRS.MoveNext()
        Loop
        If fgCode.Rows < 2 Then Return False
        fgCode.AutoSize(0, fgCode.Cols - 1)
        fgCode.Row = 1
        If Not Pick() Then Return False
        pv1 = fgCode(fgCode.Row, 0) & ""
        pv2 = fgCode(fgCode.Row, 1) & ""
        Return True
    End Function

    ''' <summary>As PickRST, for the records of psSQL.</summary>
    Public Function PickSQL(ByVal psSQL As String, ByRef pv1 As Object, Optional ByRef pv2 As Object = Nothing,
                            Optional ByVal psCap1 As String = "", Optional ByVal psCap2 As String = "") As Boolean
        Return PickRST(goFC.Execute(psSQL), pv1, pv2, psCap1, psCap2)
    End Function

    ''' <summary>As PickSQL; with no records fgCode keeps only its caption row (Rows &lt; 2).</summary>
    Public Function PickItem(ByVal psSQL As String, ByRef pvItem As Object, ByRef pvValue As Object,
                             Optional ByVal psCap1 As String = "", Optional ByVal psCap2 As String = "") As Boolean
        Return PickRST(goFC.Execute(psSQL), pvItem, pvValue, psCap1, psCap2)
    End Function

    ''' <summary>Shows the rows the caller put in fgCode; True when one is picked, its first cell into pvValue.</summary>
    Public Function PickList(ByRef pvValue As Object, Optional ByVal p2 As String = "", Optional ByVal p3 As String = "",
                             Optional ByVal p4 As String = "") As Boolean
        If fgCode.Rows <= fgCode.FixedRows Then Return False
        fgCode.AutoSize(0, fgCode.Cols - 1)
        fgCode.Row = fgCode.FixedRows
        If Not Pick() Then Return False
        pvValue = fgCode(fgCode.Row, 0) & ""
        Return True
    End Function

    Private Function Pick() As Boolean
        Return Me.ShowDialog() = DialogResult.OK AndAlso fgCode.Row >= fgCode.FixedRows
    End Function

    Private Sub fgCode_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles fgCode.DoubleClick
        cmdOK.PerformClick()
    End Sub

End Class
