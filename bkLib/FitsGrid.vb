Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

Namespace bkLib

    ''' <summary>Sets up a grid the way the older list grids were: a caption list, hidden columns, alignments.</summary>
    Public Class FitsGrid

        ''' <summary>
        ''' Every member passes straight through to this grid, so changes show on the caller's grid
        ''' at once and nothing is cached here.
        ''' </summary>
        Private ReadOnly mvGrid As C1FlexGridClassic

        Public Sub New(ByVal poGrid As C1FlexGridClassic)
            mvGrid = poGrid
        End Sub

        Public Property Cols As Integer
            Get
                Return mvGrid.Cols
            End Get
            Set(ByVal value As Integer)
                mvGrid.Cols = value
            End Set
        End Property

        Public Property Rows As Integer
            Get
                Return mvGrid.Rows
            End Get
            Set(ByVal value As Integer)
                mvGrid.Rows = value
            End Set
        End Property

        ''' <summary>The "|"-separated captions of row 0 (with the alignment prefixes of FGSetHeader).</summary>
        Public Property FormatString As String
            Get
                ' Reads row 0 of each column as it is now, so captions set directly on the grid
                ' are included; with no columns the result is "".
                Dim ls(mvGrid.Cols - 1) As String
                For i As Integer = 0 To mvGrid.Cols - 1
                    ls(i) = mvGrid.TextMatrix(0, i)
                Next
                Return String.Join("|", ls)
            End Get
            Set(ByVal value As String)
                ' The whole string goes to GridFunc.SetCaptions; this class does no splitting of
                ' its own.
                GridFunc.SetCaptions(mvGrid, value)
            End Set
        End Property

        Public Property ColHidden(ByVal piCol As Integer) As Boolean
            Get
                Return mvGrid.ColHidden(piCol)
            End Get
            Set(ByVal value As Boolean)
                mvGrid.ColHidden(piCol) = value
            End Set
        End Property

        ''' <summary>The alignment of the column's caption.</summary>
        Public Property FixedColAlign(ByVal piCol As Integer) As TextAlignEnum
            Get
                ' The two alignment enums are converted by cast, so a value maps across by its
                ' number alone.
                Return CType(mvGrid.FixedAlignment(piCol), TextAlignEnum)
            End Get
            Set(ByVal value As TextAlignEnum)
                ' Sets the alignment of the caption cells only; ColAlign sets the cells below
                ' them.
                mvGrid.set_FixedAlignment(piCol, CType(value, AlignmentSettings))
            End Set
        End Property

        ''' <summary>The alignment of the column's cells.</summary>
        Public Property ColAlign(ByVal piCol As Integer) As TextAlignEnum
            Get
                Return CType(mvGrid.ColAlignment(piCol), TextAlignEnum)
            End Get
            Set(ByVal value As TextAlignEnum)
                mvGrid.set_ColAlignment(piCol, CType(value, AlignmentSettings))
            End Set
        End Property

        Public Sub AutoSize(ByVal piCol1 As Integer, ByVal piCol2 As Integer)
            ' The column range goes unchanged to the grid's own AutoSize.
            mvGrid.AutoSize(piCol1, piCol2)
        End Sub

    End Class

End Namespace
