' Stand-in for the ComponentOne C1SizerLight component, which can't be had here: with SetAutoResize on,
' it keeps a form's controls in proportion to the form as the form is resized.
Imports System.ComponentModel

Namespace C1.Win.C1Sizer

    ''' <summary>
    ''' Scales the controls of the forms given to SetAutoResize(form, True) with the form's client
    ''' size (fonts too when ResizeFonts). The layout at the time it is enabled (or the form's handle
    ''' is made) is the base that later sizes scale from.
    ''' </summary>
    Public Class C1SizerLight
        Inherits Component
        Implements ISupportInitialize

        Private mvEnabled As Boolean = True
        Private ReadOnly mvForms As New Dictionary(Of Form, FormLayout)

        Private Class FormLayout
            Public Size As Size
            Public ReadOnly Bounds As New Dictionary(Of Control, Rectangle)
            Public ReadOnly Fonts As New Dictionary(Of Control, Single)
        End Class

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Property ResizeFonts As Boolean

        ''' <summary>While False, resizing leaves the controls alone; turning it on takes the current layout as the base.</summary>
        Public Property Enabled As Boolean
            Get
                Return mvEnabled
            End Get
            Set(value As Boolean)
                Dim lvOn As Boolean = value AndAlso Not mvEnabled
                mvEnabled = value
                If Not lvOn Then Exit Property
                For Each lvForm In mvForms.Keys.ToList()
                    mvForms(lvForm) = If(lvForm.IsHandleCreated, mfTakeLayout(lvForm), Nothing)
                Next
            End Set
        End Property

        Public Sub SetAutoResize(ByVal form As Form, ByVal value As Boolean)
            If form Is Nothing Then Exit Sub
            If value AndAlso Not mvForms.ContainsKey(form) Then
                mvForms(form) = Nothing
                AddHandler form.HandleCreated, AddressOf mpFormHandleCreated
                AddHandler form.Resize, AddressOf mpFormResize
            ElseIf Not value AndAlso mvForms.ContainsKey(form) Then
                mvForms.Remove(form)
                RemoveHandler form.HandleCreated, AddressOf mpFormHandleCreated
                RemoveHandler form.Resize, AddressOf mpFormResize
            End If
        End Sub

        Private Sub mpFormHandleCreated(sender As Object, e As EventArgs)
            Dim lvForm = CType(sender, Form)
            If mvForms.ContainsKey(lvForm) Then mvForms(lvForm) = mfTakeLayout(lvForm)
        End Sub

        ''' <summary>Records the current bounds (and font sizes) of every control of the form.</summary>
        Private Function mfTakeLayout(ByVal poForm As Form) As FormLayout
            Dim lvLayout As New FormLayout With {.Size = poForm.ClientSize}
            Dim lvStack As New Stack(Of Control)
            lvStack.Push(poForm)
            Do While lvStack.Count > 0
                For Each lvCtl As Control In lvStack.Pop().Controls
                    lvLayout.Bounds(lvCtl) = lvCtl.Bounds
                    lvLayout.Fonts(lvCtl) = lvCtl.Font.Size
                    lvStack.Push(lvCtl)
                Next
            Loop
            Return lvLayout
        End Function

        Private Sub mpFormResize(sender As Object, e As EventArgs)
            Dim lvForm = CType(sender, Form)
            If Not mvEnabled OrElse lvForm.WindowState = FormWindowState.Minimized Then Exit Sub
            Dim lvLayout = mvForms(lvForm)
            If lvLayout Is Nothing Then
                mvForms(lvForm) = mfTakeLayout(lvForm)
                Exit Sub
            End If
            If lvLayout.Size.Width <= 0 OrElse lvLayout.Size.Height <= 0 Then Exit Sub
            Dim lvX As Double = lvForm.ClientSize.Width / lvLayout.Size.Width
            Dim lvY As Double = lvForm.ClientSize.Height / lvLayout.Size.Height
            lvForm.SuspendLayout()
            For Each lvPair In lvLayout.Bounds
                Dim lvCtl = lvPair.Key
                If lvCtl.IsDisposed OrElse lvCtl.Dock <> DockStyle.None Then Continue For
                Dim lvR = lvPair.Value
                lvCtl.SetBounds(CInt(lvR.X * lvX), CInt(lvR.Y * lvY), CInt(lvR.Width * lvX), CInt(lvR.Height * lvY))
                If ResizeFonts Then
                    Dim lvSize As Single = CSng(lvLayout.Fonts(lvCtl) * Math.Min(lvX, lvY))
                    If lvSize > 0 AndAlso Math.Abs(lvSize - lvCtl.Font.Size) > 0.1 Then lvCtl.Font = New Font(lvCtl.Font.FontFamily, lvSize, lvCtl.Font.Style)
                End If
            Next
            lvForm.ResumeLayout()
        End Sub
    End Class

End Namespace
