''' <summary>
''' Answers the dialogs that the code under test shows while a test runs it. Make one on the test's
''' thread, queue an answer for each dialog the code will show, run the code:
''' <code>
''' Using dlg As New Dialogs()
'''     dlg.Answer(Of AP215.frmSure)(Sub(f) f.cmdYes.PerformClick())
'''     frm.cmdSave.PerformClick()
'''     Assert.Equal(0, dlg.Pending)
''' End Using
''' </code>
''' While a modal dialog runs, a timer on the test's thread finds the open form by its type name (each
''' program has its own frmMsg ...) and hands it to the next answer, which sets the answer and closes
''' it. A modal dialog that no answer fits is closed after the watchdog's seconds, so the test goes
''' on instead of hanging; Dispose then fails the test, as it does when an answer raised.
''' </summary>
Public NotInheritable Class Dialogs
    Implements IDisposable

    Private ReadOnly mvAnswers As New List(Of KeyValuePair(Of String, Action(Of Form)))
    Private ReadOnly mvFaults As New List(Of String)
    Private ReadOnly mvTimer As New Timer With {.Interval = 100}
    Private ReadOnly mvWait As TimeSpan
    Private mvSeen As Form
    Private mvSince As Date

    Public Sub New(Optional ByVal piWatchSeconds As Integer = 10)
        mvWait = TimeSpan.FromSeconds(piWatchSeconds)
        AddHandler mvTimer.Tick, AddressOf Tick
        mvTimer.Start()
    End Sub

    ''' <summary>Queues the answer to the next open form of T's type name.</summary>
    Public Function Answer(Of T As Form)(ByVal poAction As Action(Of T)) As Dialogs
        Return Answer(GetType(T).Name, Sub(f) poAction(DirectCast(f, T)))
    End Function

    ''' <summary>Queues the answer to the next open form whose type is named psFormName.</summary>
    Public Function Answer(ByVal psFormName As String, ByVal poAction As Action(Of Form)) As Dialogs
        mvAnswers.Add(New KeyValuePair(Of String, Action(Of Form))(psFormName, poAction))
        Return Me
    End Function

    ''' <summary>The answers queued that no dialog has used yet.</summary>
    Public ReadOnly Property Pending As Integer
        Get
            Return mvAnswers.Count
        End Get
    End Property

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        mvTimer.Stop()
        Try
            Dim llForms As List(Of Form) = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).ToList()
            If mvAnswers.Count > 0 Then
                Dim loForm As Form = llForms.FirstOrDefault(Function(f) f.GetType().Name = mvAnswers(0).Key)
                If loForm IsNot Nothing Then
                    Dim loAction As Action(Of Form) = mvAnswers(0).Value
                    mvAnswers.RemoveAt(0)
                    Try
                        loAction(loForm)
                    Catch ex As Exception
                        mvFaults.Add(loForm.GetType().Name & ": the answer raised " & ex.Message)
                        If loForm.Visible Then loForm.Close()
                    End Try
                    Exit Sub
                End If
            End If
            Dim loModal As Form = llForms.LastOrDefault(Function(f) f.Modal)
            If loModal IsNot mvSeen Then
                mvSeen = loModal
                mvSince = Now
            ElseIf loModal IsNot Nothing AndAlso Now - mvSince > mvWait Then
                Dim lsText As String = String.Join(" ", loModal.Controls.OfType(Of Label)().Select(Function(l) l.Text))
                mvFaults.Add("unanswered dialog " & loModal.GetType().Name & " (" & loModal.Text & ": " & lsText & ")")
                loModal.Close()
                mvSeen = Nothing
            End If
        Finally
            mvTimer.Start()
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mvTimer.Stop()
        mvTimer.Dispose()
        If mvFaults.Count > 0 Then Throw New Xunit.Sdk.XunitException("Dialogs: " & String.Join("; ", mvFaults))
    End Sub

End Class
