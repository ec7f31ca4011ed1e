' Stand-in for the ComponentOne C1Command docking tab (C1DockingTab, C1DockingTabPage and their enums),
' which can't be had here: a TabControl whose pages can be hidden and shown again with TabVisible.
Imports System.ComponentModel

Namespace C1.Win.C1Command

    Public Enum TabStyleEnum
        VisualStudio2005 = 1
        Office2007 = 2
        Office2010 = 3
    End Enum

    Public Enum VisualStyle
        Custom = 0
        Office2003i = 4
        Office2007Blue = 5
        VS2010 = 11
    End Enum

    Public Enum ButtonLayoutEnum
        TextBelowImage = 1
    End Enum

    ''' <summary>
    ''' Tab control. TabPages(i) lists every page added, hidden ones too, in the order of Controls.Add;
    ''' SelectedIndex counts in that list; an index out of range or of a hidden page is ignored.
    ''' </summary>
    Public Class C1DockingTab
        Inherits TabControl
        Implements ISupportInitialize

        Public Event SelectedTabChanged(ByVal sender As Object, ByVal e As EventArgs)

        Private ReadOnly mvPages As New List(Of C1DockingTabPage)
        Private mvPageList As PageList
        Private mvChanging As Boolean

        Public Sub New()
            mvPageList = New PageList(Me)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>Every page, hidden ones included.</summary>
        Public Shadows ReadOnly Property TabPages As PageList
            Get
                Return mvPageList
            End Get
        End Property

        Public NotInheritable Class PageList
            Private ReadOnly mvOwner As C1DockingTab

            Friend Sub New(ByVal poOwner As C1DockingTab)
                mvOwner = poOwner
            End Sub

            Default Public ReadOnly Property Item(ByVal index As Integer) As C1DockingTabPage
                Get
                    Return mvOwner.mvPages(index)
                End Get
            End Property

            Public ReadOnly Property Count As Integer
                Get
                    Return mvOwner.mvPages.Count
                End Get
            End Property
        End Class

        ''' <summary>Index of the shown page among all pages; -1 when none.</summary>
        Public Shadows Property SelectedIndex As Integer
            Get
                Dim lvPage = TryCast(SelectedTab, C1DockingTabPage)
                Return If(lvPage Is Nothing, -1, mvPages.IndexOf(lvPage))
            End Get
            Set(value As Integer)
                If value < 0 OrElse value >= mvPages.Count OrElse Not mvPages(value).TabVisible Then Exit Property
                SelectedTab = mvPages(value)
            End Set
        End Property

        Public Property TabStyle As TabStyleEnum
        Public Property VisualStyleBase As VisualStyle
        Public Property VisualStyle As VisualStyle
        Public Property TabsSpacing As Integer
        Public Property SelectedTabBold As Boolean
        Public Property TabAreaBorder As Boolean
        Public Property TabLayout As ButtonLayoutEnum
        Public Property TabsCanFocus As Boolean = True

        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            Dim lvPage = TryCast(e.Control, C1DockingTabPage)
            If lvPage IsNot Nothing AndAlso Not mvPages.Contains(lvPage) Then mvPages.Add(lvPage)
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            If Not mvChanging Then RaiseEvent SelectedTabChanged(Me, e)
        End Sub

        ''' <summary>Takes a page out of the tab strip or puts it back at its place in the page order.</summary>
        Friend Sub ShowPage(ByVal poPage As C1DockingTabPage, ByVal pvShow As Boolean)
            Dim lvTabs = MyBase.TabPages
            Dim lvSelected = SelectedTab
            mvChanging = True
            Try
                If Not pvShow Then
                    If lvTabs.Contains(poPage) Then lvTabs.Remove(poPage)
                ElseIf Not lvTabs.Contains(poPage) Then
                    Dim liAt As Integer = 0
                    For Each lvP In mvPages
                        If lvP Is poPage Then Exit For
                        If lvTabs.Contains(lvP) Then liAt += 1
                    Next
                    lvTabs.Insert(liAt, poPage)
                End If
                If lvSelected IsNot Nothing AndAlso lvTabs.Contains(lvSelected) Then SelectedTab = lvSelected
            Finally
                mvChanging = False
            End Try
            If SelectedTab IsNot lvSelected Then RaiseEvent SelectedTabChanged(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>A page of C1DockingTab; TabVisible hides it from the tab strip and shows it again.</summary>
    Public Class C1DockingTabPage
        Inherits TabPage

        Private mvTabVisible As Boolean = True
        Private mvOwner As C1DockingTab

        Public Property CaptionText As String

        Public Property TabVisible As Boolean
            Get
                Return mvTabVisible
            End Get
            Set(value As Boolean)
                If value = mvTabVisible Then Exit Property
                mvTabVisible = value
                If mvOwner IsNot Nothing Then mvOwner.ShowPage(Me, value)
            End Set
        End Property

        Protected Overrides Sub OnParentChanged(e As EventArgs)
            MyBase.OnParentChanged(e)
            ' The owning tab is remembered, since a hidden page has no parent.
            If TypeOf Parent Is C1DockingTab Then mvOwner = CType(Parent, C1DockingTab)
        End Sub

        ''' <summary>A page is visible while it is in the tab strip (TabVisible), shown or not.</summary>
        Public Shadows Property Visible As Boolean
            Get
                Return TabVisible
            End Get
            Set(value As Boolean)
                TabVisible = value
            End Set
        End Property
    End Class

End Namespace
