''' <summary>Picks a date on a calendar; DatePicked gives it in gCalendar's form.</summary>
Public Class frmDate
    Inherits System.Windows.Forms.Form

    ' Mono's MonthCalendar draws its days only in a font of 8 points.
    Friend WithEvents calDate As New MonthCalendar With {.Location = New Point(12, 12), .MaxSelectionCount = 1, .Font = New Font(Control.DefaultFont.FontFamily, 8)}
    Friend WithEvents cmdOK As New Button With {.Size = New Size(90, 34), .DialogResult = DialogResult.OK}
    Friend WithEvents cmdCancel As New Button With {.Size = New Size(90, 34), .DialogResult = DialogResult.Cancel}
    Private msPicked As String = ""

    Public Sub New()
        Me.Text = _T("選擇日期", "")
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        cmdOK.Text = _T("確定", "")
        cmdCancel.Text = _T("取消", "")
        Me.Controls.AddRange({calDate, cmdOK, cmdCancel})
        Me.ClientSize = New Size(Math.Max(calDate.Width, 200) + 24, calDate.Height + 70)
        cmdOK.Location = New Point(12, calDate.Bottom + 16)
        cmdCancel.Location = New Point(Me.ClientSize.Width - 102, calDate.Bottom + 16)
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdCancel
    End Sub

    ''' <summary>The date picked last, as text in gCalendar's form.</summary>
    Public ReadOnly Property DatePicked As String
        Get
            Return msPicked
        End Get
    End Property

    ''' <summary>Shows the calendar on pvInitial (else the business day, else today); True when a date was picked.</summary>
    Public Function PickDate(Optional ByVal psTitle As String = "", Optional ByVal pvInitial As Object = "") As Boolean
        Dim ld As Date = Today
        Try
            ld = CVDate(If(TrimFS(pvInitial) <> "", pvInitial, gOPDate))
        Catch ex As InvalidCastException
        End Try
        Me.Text = If(psTitle = "", _T("選擇日期", ""), psTitle)
        calDate.SetDate(ld)
        If Me.ShowDialog() <> DialogResult.OK Then Return False
        msPicked = Format(calDate.SelectionStart, gCalendar)
        Return True
    End Function

End Class
