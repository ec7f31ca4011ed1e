' Stand-in for the ComponentOne FlexGrid (C1.Win.C1FlexGrid and its Classic grid C1FlexGridClassic),
' which can't be had here: a working grid on a DataGridView with only the members the programs call.
' Row 0 (FixedRows) is the header row kept as an ordinary, frozen row of the DataGridView, so grid
' row r is DataGridView row r and column c is column c.
Imports System.ComponentModel
Imports System.IO
Imports System.Text

Namespace C1.Win.C1FlexGrid

    Public Enum VisualStyle
        Custom = 0
        Office2010Blue = 5
    End Enum

    Public Enum FocusRectEnum
        None = 0
        Solid = 2
    End Enum

    Public Enum FileFormatEnum
        TextComma = 0
    End Enum

    <Flags>
    Public Enum FileFlags
        None = 0
        IncludeFixedCells = 1
    End Enum

    Public Enum AggregateEnum
        Sum = 1
    End Enum

    Public Enum TextAlignEnum
        LeftCenter = 1
        CenterCenter = 4
        RightCenter = 7
    End Enum

    ''' <summary>Cell of an edit or a cursor move; Cancel stops the edit.</summary>
    Public Class RowColEventArgs
        Inherits EventArgs
        Private ReadOnly mvRow As Integer
        Private ReadOnly mvCol As Integer

        Public Sub New(ByVal piRow As Integer, ByVal piCol As Integer)
            mvRow = piRow
            mvCol = piCol
        End Sub

        Public ReadOnly Property Row As Integer
            Get
                Return mvRow
            End Get
        End Property

        Public ReadOnly Property Col As Integer
            Get
                Return mvCol
            End Get
        End Property

        Public Property Cancel As Boolean
    End Class

    ''' <summary>ValidateEdit: the grid's EditText holds the typed text; Cancel rejects it.</summary>
    Public Class ValidateEditEventArgs
        Inherits RowColEventArgs

        Public Sub New(ByVal piRow As Integer, ByVal piCol As Integer)
            MyBase.New(piRow, piCol)
        End Sub
    End Class

    ''' <summary>AfterRowColChange: the cursor moved from the old cell to the new one.</summary>
    Public Class RangeEventArgs
        Inherits EventArgs

        Public Sub New(ByVal piOldRow As Integer, ByVal piOldCol As Integer, ByVal piNewRow As Integer, ByVal piNewCol As Integer)
            OldRow = piOldRow : OldCol = piOldCol : NewRow = piNewRow : NewCol = piNewCol
        End Sub

        Public ReadOnly Property OldRow As Integer
        Public ReadOnly Property OldCol As Integer
        Public ReadOnly Property NewRow As Integer
        Public ReadOnly Property NewCol As Integer
    End Class

End Namespace

Namespace C1.Win.C1FlexGrid.Classic

    Public Enum AlignmentSettings
        flexAlignLeftCenter = 1
        flexAlignCenterCenter = 4
        flexAlignRightCenter = 7
    End Enum

    Public Enum CellPropertySettings
        flexcpAlignment = 2
        flexcpBackColor = 6
    End Enum

    Public Enum EditableSettings
        flexEDNone = 0
        flexEDKbdMouse = 2
    End Enum

    ''' <summary>Both spellings of the selection modes are written by the programs.</summary>
    Public Enum SelModeSettings
        flexSelectionFree = 0
        flexSelectionByRow = 1
        ByRow = 1
        flexSelectionByColumn = 2
        flexSelectionListBox = 3
        ListBox = 3
    End Enum

    Public Enum TabBehaviorSettings
        flexTabControls = 0
        flexTabCells = 1
    End Enum

    Public Enum ExplorerBarSettings
        flexExNone = 0
        flexExSort = 1
    End Enum

    ''' <summary>
    ''' The grid. Cells hold Objects (Nothing until written). Setting Row or Col raises RowColChange
    ''' and AfterRowColChange. An edit, from the keyboard or started from code with StartEditing and
    ''' ended with FinishEditing, raises BeforeEdit, ValidateEdit (EditText is what is stored) and
    ''' AfterEdit, with Row and Col on the edited cell.
    ''' </summary>
    Public Class C1FlexGridClassic
        Inherits Control
        Implements ISupportInitialize

        Public Event BeforeEdit(ByVal sender As Object, ByVal e As RowColEventArgs)
        Public Event ValidateEdit(ByVal sender As Object, ByVal e As ValidateEditEventArgs)
        Public Event AfterEdit(ByVal sender As Object, ByVal e As RowColEventArgs)
        Public Event RowColChange(ByVal sender As Object, ByVal e As EventArgs)
        Public Event AfterRowColChange(ByVal sender As Object, ByVal e As RangeEventArgs)

        Private WithEvents mvGrid As New DataGridView
        Private mvFixedRows As Integer = 1
        Private mvFixedCols As Integer = 0
        Private mvRow As Integer = -1
        Private mvCol As Integer = -1
        Private mvRowSel As Integer = -1
        Private mvTopRow As Integer = 1
        Private mvMouseCol As Integer = -1
        Private mvEditable As EditableSettings = EditableSettings.flexEDKbdMouse
        Private mvSelectionMode As SelModeSettings = SelModeSettings.flexSelectionFree
        Private mvExtendLastCol As Boolean
        Private mvBackColorFixed As Color = SystemColors.Control
        Private mvFixedAlign As New Dictionary(Of Integer, AlignmentSettings)
        Private mvSync As Boolean           ' True while the grid itself moves the DataGridView
        Private mvEditing As Boolean        ' an edit started from code is open
        Private mvCommit As Boolean         ' the DataGridView's edit passed ValidateEdit
        Private mvEditText As String = ""
        Private mvSortCol As Integer = -1
        Private mvSortDesc As Boolean
        Private mvColAlignment As AlignmentIndexer
        Private mvFixedAlignment As AlignmentIndexer

        Public Sub New()
            mvColAlignment = New AlignmentIndexer(Me, False)
            mvFixedAlignment = New AlignmentIndexer(Me, True)
            With mvGrid
                .Dock = DockStyle.Fill
                .ColumnHeadersVisible = False
                .RowHeadersVisible = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToOrderColumns = False
                .EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .MultiSelect = True
                .RowTemplate.Height = 20
            End With
            Controls.Add(mvGrid)
            Cols = 10
            Rows = 1
        End Sub

#Region "Designer settings"
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>The first field is the number of columns.</summary>
        Public Property ColumnInfo As String
            Get
                Return Cols & ",Columns:"
            End Get
            Set(value As String)
                ' Only the leading column count is taken from the string, and the getter gives
                ' back just that count. The ComponentOne grid also reads the per-column settings
                ' that follow it in the string, and this stub ignores them.
                Dim lv As Integer
                If value IsNot Nothing AndAlso Integer.TryParse(value.Split(","c)(0), lv) Then Cols = lv
            End Set
        End Property

        ''' <summary>Kept as given; the stand-in draws with its own style.</summary>
        Public Property StyleInfo As String
        Public Property GridColorFixed As Color = SystemColors.ControlDark
        ''' <summary>
        ''' NodeClosedPicture, NodeOpenPicture, OutlineCol, TreeColor, VisualStyle, TabBehavior and
        ''' FocusRect are only stored and never read in this stub, so setting them changes nothing
        ''' on screen or at the keyboard. In the ComponentOne grid they set the outline tree's
        ''' pictures and column, the theme, what the Tab key does and how the focus rectangle is
        ''' drawn.
        ''' </summary>
        Public Property NodeClosedPicture As Image
        Public Property NodeOpenPicture As Image
        Public Property OutlineCol As Integer = -1
        Public Property TreeColor As Color = Color.DarkGray
        Public Property VisualStyle As C1.Win.C1FlexGrid.VisualStyle
        Public Property TabBehavior As TabBehaviorSettings
        Public Property FocusRect As C1.Win.C1FlexGrid.FocusRectEnum

        Public Property RowHeightMin As Integer
            Get
                Return mvGrid.RowTemplate.Height
            End Get
            Set(value As Integer)
                ' Every row is set to exactly this height, taller ones included. In the
                ' ComponentOne grid RowHeightMin is only a lower bound that rows may exceed.
                If value < 1 Then Exit Property
                mvGrid.RowTemplate.Height = value
                For Each lvRow As DataGridViewRow In mvGrid.Rows
                    lvRow.Height = value
                Next
            End Set
        End Property

        Public Property ScrollBars As ScrollBars
            Get
                Return mvGrid.ScrollBars
            End Get
            Set(value As ScrollBars)
                mvGrid.ScrollBars = value
            End Set
        End Property

        Public Property BackColorBkg As Color
            Get
                Return mvGrid.BackgroundColor
            End Get
            Set(value As Color)
                mvGrid.BackgroundColor = value
            End Set
        End Property

        Public Property BackColorFixed As Color
            Get
                Return mvBackColorFixed
            End Get
            Set(value As Color)
                mvBackColorFixed = value
                mpStyleRows(0)
            End Set
        End Property

        Public Property BackColorSel As Color
            Get
                Return mvGrid.DefaultCellStyle.SelectionBackColor
            End Get
            Set(value As Color)
                mvGrid.DefaultCellStyle.SelectionBackColor = value
            End Set
        End Property

        Public Property ForeColorSel As Color
            Get
                Return mvGrid.DefaultCellStyle.SelectionForeColor
            End Get
            Set(value As Color)
                mvGrid.DefaultCellStyle.SelectionForeColor = value
            End Set
        End Property

        Public Property ExtendLastCol As Boolean
            Get
                Return mvExtendLastCol
            End Get
            Set(value As Boolean)
                mvExtendLastCol = value
                mpStyleCols()
            End Set
        End Property

        Public Property FontSize As Single
            Get
                Return Font.Size
            End Get
            Set(value As Single)
                Font = New Font(Font.FontFamily, value, Font.Style)
            End Set
        End Property

        ''' <summary>Focus() on the grid puts the focus in its cells.</summary>
        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            mvGrid.Focus()
        End Sub

        Protected Overrides Sub OnBackColorChanged(e As EventArgs)
            MyBase.OnBackColorChanged(e)
            mvGrid.DefaultCellStyle.BackColor = BackColor
        End Sub
#End Region

#Region "Size and layout"
        ''' <summary>Number of rows, the fixed rows included; setting it grows or truncates.</summary>
        Public Property Rows As Integer
            Get
                Return mvGrid.RowCount
            End Get
            Set(value As Integer)
                If value < 0 Then value = 0
                Dim liOld As Integer = mvGrid.RowCount
                If value = liOld Then Exit Property
                mvSync = True
                Try
                    If value > liOld Then
                        If mvGrid.ColumnCount = 0 Then Cols = 1
                        mvGrid.Rows.Add(value - liOld)
                        mpStyleRows(liOld)
                    Else
                        mvGrid.CurrentCell = Nothing
                        Do While mvGrid.RowCount > value
                            mvGrid.Rows.RemoveAt(mvGrid.RowCount - 1)
                        Loop
                        If mvFixedRows > value Then FixedRows = value
                    End If
                Finally
                    mvSync = False
                End Try
                mpKeepCursor()
                mpShowCursor()
            End Set
        End Property

        ''' <summary>Number of columns; setting it grows or truncates.</summary>
        Public Property Cols As Integer
            Get
                Return mvGrid.ColumnCount
            End Get
            Set(value As Integer)
                If value < 0 Then value = 0
                If value = mvGrid.ColumnCount Then Exit Property
                mvSync = True
                Try
                    Do While mvGrid.ColumnCount > value
                        mvGrid.Columns.RemoveAt(mvGrid.ColumnCount - 1)
                    Loop
                    Do While mvGrid.ColumnCount < value
                        Dim lvCol As New DataGridViewTextBoxColumn
                        lvCol.SortMode = DataGridViewColumnSortMode.NotSortable
                        lvCol.MinimumWidth = 2
                        lvCol.Width = 75
                        mvGrid.Columns.Add(lvCol)
                    Loop
                    If mvFixedCols > value Then mvFixedCols = value
                Finally
                    mvSync = False
                End Try
                mpStyleCols()
                If mvCol >= value Then Col = value - 1
            End Set
        End Property

        ''' <summary>Header rows at the top: frozen, not editable, drawn in BackColorFixed.</summary>
        Public Property FixedRows As Integer
            Get
                Return mvFixedRows
            End Get
            Set(value As Integer)
                mvFixedRows = Math.Max(0, Math.Min(value, mvGrid.RowCount))
                mpStyleRows(0)
                If mvTopRow < mvFixedRows Then mvTopRow = mvFixedRows
            End Set
        End Property

        ''' <summary>Columns at the left that stay put and are not editable.</summary>
        Public Property FixedCols As Integer
            Get
                Return mvFixedCols
            End Get
            Set(value As Integer)
                mvFixedCols = Math.Max(0, Math.Min(value, mvGrid.ColumnCount))
                mpStyleCols()
            End Set
        End Property

        Public Property ColWidth(ByVal col As Integer) As Integer
            Get
                Return mvGrid.Columns(col).Width
            End Get
            Set(value As Integer)
                mvGrid.Columns(col).Width = Math.Max(value, 2)
            End Set
        End Property

        Public Property ColHidden(ByVal col As Integer) As Boolean
            Get
                Return Not mvGrid.Columns(col).Visible
            End Get
            Set(value As Boolean)
                mvSync = True
                Try
                    If value AndAlso mvGrid.CurrentCell IsNot Nothing AndAlso mvGrid.CurrentCell.ColumnIndex = col Then mvGrid.CurrentCell = Nothing
                    mvGrid.Columns(col).Visible = Not value
                Finally
                    mvSync = False
                End Try
            End Set
        End Property

        Public Property RowHidden(ByVal row As Integer) As Boolean
            Get
                Return Not mvGrid.Rows(row).Visible
            End Get
            Set(value As Boolean)
                mvSync = True
                Try
                    If value AndAlso mvGrid.CurrentCell IsNot Nothing AndAlso mvGrid.CurrentCell.RowIndex = row Then mvGrid.CurrentCell = Nothing
                    mvGrid.Rows(row).Visible = Not value
                Finally
                    mvSync = False
                End Try
            End Set
        End Property

        ''' <summary>Any object kept with a row; Nothing until set.</summary>
        Public Property RowData(ByVal row As Integer) As Object
            Get
                Return mvGrid.Rows(row).Tag
            End Get
            Set(value As Object)
                mvGrid.Rows(row).Tag = value
            End Set
        End Property

        ''' <summary>Alignment of the scrollable cells of a column: ColAlignment(c) = v.</summary>
        Public ReadOnly Property ColAlignment As AlignmentIndexer
            Get
                Return mvColAlignment
            End Get
        End Property

        Public Sub set_ColAlignment(ByVal col As Integer, ByVal value As AlignmentSettings)
            mvColAlignment(col) = value
        End Sub

        ''' <summary>Alignment of the fixed (header) cells of a column: FixedAlignment(c) = v.</summary>
        Public ReadOnly Property FixedAlignment As AlignmentIndexer
            Get
                Return mvFixedAlignment
            End Get
        End Property

        Public Sub set_FixedAlignment(ByVal col As Integer, ByVal value As AlignmentSettings)
            mvFixedAlignment(col) = value
        End Sub

        ''' <summary>ColAlignment(c) / FixedAlignment(c) as one object, so that both forms of call compile.</summary>
        Public NotInheritable Class AlignmentIndexer
            Private ReadOnly mvOwner As C1FlexGridClassic
            Private ReadOnly mvFixed As Boolean

            Friend Sub New(ByVal poOwner As C1FlexGridClassic, ByVal pvFixed As Boolean)
                mvOwner = poOwner
                mvFixed = pvFixed
            End Sub

            Default Public Property Item(ByVal col As Integer) As AlignmentSettings
                Get
                    If mvFixed Then
                        If mvOwner.mvFixedAlign.ContainsKey(col) Then Return mvOwner.mvFixedAlign(col)
                        Return mvOwner.mfToAlign(mvOwner.mvGrid.Columns(col).DefaultCellStyle.Alignment)
                    End If
                    Return mvOwner.mfToAlign(mvOwner.mvGrid.Columns(col).DefaultCellStyle.Alignment)
                End Get
                Set(value As AlignmentSettings)
                    If mvFixed Then
                        mvOwner.mvFixedAlign(col) = value
                        mvOwner.mvGrid.Invalidate()
                    Else
                        mvOwner.mvGrid.Columns(col).DefaultCellStyle.Alignment = mfToContent(value)
                    End If
                End Set
            End Property
        End Class

        ''' <summary>Sets a property of the cells r1..r2 x c1..c2 (alignment or back colour); reads it at (r1, c1).</summary>
        Public Property Cell(ByVal setting As CellPropertySettings, ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer) As Object
            Get
                Dim lvStyle = mvGrid.Rows(row1).Cells(col1).Style
                Select Case setting
                    Case CellPropertySettings.flexcpAlignment : Return mfToAlign(lvStyle.Alignment)
                    Case CellPropertySettings.flexcpBackColor : Return lvStyle.BackColor
                End Select
                Return Nothing
            End Get
            Set(value As Object)
                For lr = Math.Min(row1, row2) To Math.Max(row1, row2)
                    For lc = Math.Min(col1, col2) To Math.Max(col1, col2)
                        Dim lvStyle = mvGrid.Rows(lr).Cells(lc).Style
                        Select Case setting
                            Case CellPropertySettings.flexcpAlignment : lvStyle.Alignment = mfToContent(CType(value, AlignmentSettings))
                            Case CellPropertySettings.flexcpBackColor : lvStyle.BackColor = CType(value, Color)
                        End Select
                    Next
                Next
            End Set
        End Property

        Public Property Editable As EditableSettings
            Get
                Return mvEditable
            End Get
            Set(value As EditableSettings)
                mvEditable = value
            End Set
        End Property

        Public Property SelectionMode As SelModeSettings
            Get
                Return mvSelectionMode
            End Get
            Set(value As SelModeSettings)
                mvSelectionMode = value
                Select Case value
                    Case SelModeSettings.flexSelectionByRow
                        mvGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                        mvGrid.MultiSelect = False
                    Case SelModeSettings.flexSelectionListBox
                        mvGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                        mvGrid.MultiSelect = True
                    Case Else
                        mvGrid.SelectionMode = DataGridViewSelectionMode.CellSelect
                        mvGrid.MultiSelect = True
                End Select
            End Set
        End Property

        ''' <summary>flexExSort: a click on a header cell sorts the data rows by that column.</summary>
        Public Property ExplorerBar As ExplorerBarSettings

        ''' <summary>Widens the columns col1..col2 to their widest text.</summary>
        Public Shadows Sub AutoSize(ByVal col1 As Integer, Optional ByVal col2 As Integer = -1)
            If col2 < col1 Then col2 = col1
            For lc = col1 To Math.Min(col2, mvGrid.ColumnCount - 1)
                Dim liW As Integer = 8
                For lr = 0 To mvGrid.RowCount - 1
                    Dim ls As String = mfText(lr, lc)
                    If ls <> "" Then liW = Math.Max(liW, TextRenderer.MeasureText(ls, Font).Width + 8)
                Next
                mvGrid.Columns(lc).Width = liW
            Next
        End Sub
#End Region

#Region "Cells"
        ''' <summary>The cell's value: whatever was written (Nothing if never written).</summary>
        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                Return mvGrid.Rows(row).Cells(col).Value
            End Get
            Set(value As Object)
                If TypeOf value Is DBNull Then value = Nothing
                mvGrid.Rows(row).Cells(col).Value = value
            End Set
        End Property

        Public Property TextMatrix(ByVal row As Integer, ByVal col As Integer) As String
            Get
                Return mfText(row, col)
            End Get
            Set(value As String)
                Item(row, col) = value
            End Set
        End Property

        ''' <summary>Appends one row; the TAB-separated fields fill it from column 0.</summary>
        Public Sub AddItem(ByVal item As Object)
            Dim lvFields() As String = (CStr(If(item, "")) & "").Split(ControlChars.Tab)
            Rows = Rows + 1
            Dim liRow As Integer = Rows - 1
            For lc = 0 To Math.Min(lvFields.Length, mvGrid.ColumnCount) - 1
                mvGrid.Rows(liRow).Cells(lc).Value = lvFields(lc)
            Next
        End Sub

        ''' <summary>Deletes a row; the rows below move up.</summary>
        Public Sub RemoveItem(ByVal row As Integer)
            mvSync = True
            Try
                mvGrid.CurrentCell = Nothing
                mvGrid.Rows.RemoveAt(row)
                If mvFixedRows > mvGrid.RowCount Then mvFixedRows = mvGrid.RowCount
            Finally
                mvSync = False
            End Try
            mpKeepCursor()
            mpShowCursor()
        End Sub

        ''' <summary>First row from startRow whose cell in col matches item, or -1.</summary>
        Public Function FindRow(ByVal item As Object, ByVal startRow As Integer, ByVal col As Integer,
                                Optional ByVal caseSensitive As Boolean = True, Optional ByVal fullMatch As Boolean = True) As Integer
            Dim lsFind As String = CStr(If(item, "")) & ""
            Dim lvCmp As StringComparison = If(caseSensitive, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
            For lr = Math.Max(startRow, 0) To mvGrid.RowCount - 1
                Dim ls As String = mfText(lr, col)
                If fullMatch Then
                    If String.Equals(ls, lsFind, lvCmp) Then Return lr
                ElseIf ls.IndexOf(lsFind, lvCmp) >= 0 Then
                    Return lr
                End If
            Next
            Return -1
        End Function

        ''' <summary>Sum of the numeric cells in the range; other cells count 0.</summary>
        Public Function Aggregate(ByVal func As C1.Win.C1FlexGrid.AggregateEnum, ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer) As Double
            ' The func argument is not looked at, so every call sums the numeric cells and skips
            ' empty and non-numeric ones. The ComponentOne grid computes whichever aggregate func
            ' names.
            Dim lvSum As Double = 0
            For lr = Math.Max(0, row1) To Math.Min(row2, mvGrid.RowCount - 1)
                For lc = col1 To col2
                    Dim lv As Object = Item(lr, lc)
                    If lv IsNot Nothing AndAlso IsNumeric(lv) Then lvSum += CDbl(lv)
                Next
            Next
            Return lvSum
        End Function

        ''' <summary>Writes the grid as comma-separated text; fixed rows only with IncludeFixedCells.</summary>
        Public Sub SaveGrid(ByVal fileName As String, ByVal format As C1.Win.C1FlexGrid.FileFormatEnum, Optional ByVal flags As C1.Win.C1FlexGrid.FileFlags = C1.Win.C1FlexGrid.FileFlags.None)
            Dim lvSB As New StringBuilder
            For lr = mfFirstRow(flags) To mvGrid.RowCount - 1
                Dim lvCells As New List(Of String)
                For lc = 0 To mvGrid.ColumnCount - 1
                    Dim ls As String = mfText(lr, lc)
                    If ls.IndexOfAny(New Char() {","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then ls = """" & ls.Replace("""", """""") & """"
                    lvCells.Add(ls)
                Next
                lvSB.Append(String.Join(",", lvCells)).Append(ControlChars.CrLf)
            Next
            File.WriteAllText(fileName, lvSB.ToString(), New UTF8Encoding(True))
        End Sub

        ''' <summary>Writes the grid as an Excel (.xls) workbook of one sheet.</summary>
        Public Sub SaveExcel(ByVal fileName As String, ByVal flags As C1.Win.C1FlexGrid.FileFlags)
            Dim lvBook As New NPOI.HSSF.UserModel.HSSFWorkbook
            Dim lvSheet = lvBook.CreateSheet("Sheet1")
            Dim liOut As Integer = 0
            For lr = mfFirstRow(flags) To mvGrid.RowCount - 1
                Dim lvRow = lvSheet.CreateRow(liOut)
                For lc = 0 To mvGrid.ColumnCount - 1
                    Dim lv As Object = Item(lr, lc)
                    If lv Is Nothing Then Continue For
                    If TypeOf lv Is String OrElse TypeOf lv Is Date OrElse Not IsNumeric(lv) Then
                        lvRow.CreateCell(lc).SetCellValue(CStr(lv))
                    Else
                        lvRow.CreateCell(lc).SetCellValue(CDbl(lv))
                    End If
                Next
                liOut += 1
            Next
            Using lvFS As New FileStream(fileName, FileMode.Create, FileAccess.Write)
                lvBook.Write(lvFS)
            End Using
        End Sub

        Private Function mfFirstRow(ByVal flags As C1.Win.C1FlexGrid.FileFlags) As Integer
            Return If((flags And C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells) <> 0, 0, mvFixedRows)
        End Function

        Private Function mfText(ByVal row As Integer, ByVal col As Integer) As String
            Dim lv As Object = mvGrid.Rows(row).Cells(col).Value
            If lv Is Nothing OrElse TypeOf lv Is DBNull Then Return ""
            Return CStr(lv)
        End Function
#End Region

#Region "Cursor"
        ''' <summary>Current row; below FixedRows (-1) when there is none. Setting it raises RowColChange and AfterRowColChange.</summary>
        Public Property Row As Integer
            Get
                Return mvRow
            End Get
            Set(value As Integer)
                If value < -1 OrElse value >= mvGrid.RowCount Then Throw New IndexOutOfRangeException("Invalid row index: " & value)
                mpMoveTo(value, If(mvCol < 0 AndAlso value >= 0, Math.Min(mvFixedCols, mvGrid.ColumnCount - 1), mvCol))
            End Set
        End Property

        Public Property Col As Integer
            Get
                Return mvCol
            End Get
            Set(value As Integer)
                If value < -1 OrElse value >= mvGrid.ColumnCount Then Throw New IndexOutOfRangeException("Invalid column index: " & value)
                mpMoveTo(mvRow, value)
            End Set
        End Property

        ''' <summary>Other end of the row selection (from Row to RowSel).</summary>
        Public Property RowSel As Integer
            Get
                Return If(mvRowSel < 0, mvRow, mvRowSel)
            End Get
            Set(value As Integer)
                mvRowSel = value
                If mvRow < 0 OrElse value < 0 Then Exit Property
                mvSync = True
                Try
                    mvGrid.ClearSelection()
                    For lr = Math.Min(mvRow, value) To Math.Min(Math.Max(mvRow, value), mvGrid.RowCount - 1)
                        mvGrid.Rows(lr).Selected = True
                    Next
                Finally
                    mvSync = False
                End Try
            End Set
        End Property

        Public Property IsSelected(ByVal row As Integer) As Boolean
            Get
                If row < 0 OrElse row >= mvGrid.RowCount Then Return False
                If mvGrid.Rows(row).Selected Then Return True
                If mvSelectionMode <> SelModeSettings.flexSelectionListBox AndAlso row = mvRow Then Return True
                For Each lvCell As DataGridViewCell In mvGrid.Rows(row).Cells
                    If lvCell.Selected Then Return True
                Next
                Return False
            End Get
            Set(value As Boolean)
                mvGrid.Rows(row).Selected = value
            End Set
        End Property

        ''' <summary>First scrollable row shown.</summary>
        Public Property TopRow As Integer
            Get
                Return mvTopRow
            End Get
            Set(value As Integer)
                value = Math.Max(mvFixedRows, Math.Min(value, mvGrid.RowCount - 1))
                mvTopRow = value
                Try
                    If value >= mvFixedRows AndAlso mvGrid.Rows(value).Visible Then
                        mvGrid.FirstDisplayedScrollingRowIndex = value
                        If mvMonoVScroll IsNot Nothing Then mpMonoScrollTo(value)
                    End If
                Catch
                End Try
            End Set
        End Property

        ' Mono's DataGridView only stores FirstDisplayedScrollingRowIndex: it paints from its own
        ' first_row_index, which its vertical scroll bar's handler moves (by the rows' pixel offset).
        Private Shared ReadOnly mvMonoVScroll As Reflection.MethodInfo = GetType(DataGridView).GetMethod("OnVScrollBarScroll", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Private Shared ReadOnly mvMonoFirstRow As Reflection.FieldInfo = GetType(DataGridView).GetField("first_row_index", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

        ''' <summary>Moves Mono's scroll bar and first painted row to the row, as its own scrolling does; the first scrollable row scrolls home, fixed rows shown.</summary>
        Private Sub mpMonoScrollTo(ByVal piRow As Integer)
            Dim liOffset As Integer = 0
            For i As Integer = 0 To If(piRow > mvFixedRows, piRow - 1, -1)
                If mvGrid.Rows(i).Visible Then liOffset += mvGrid.Rows(i).Height
            Next
            Dim lvBar As ScrollBar = CType(GetType(DataGridView).GetProperty("VerticalScrollBar", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(mvGrid), ScrollBar)
            lvBar.Value = Math.Max(lvBar.Minimum, Math.Min(liOffset, lvBar.Maximum))
            mvMonoVScroll.Invoke(mvGrid, {lvBar, New ScrollEventArgs(ScrollEventType.ThumbPosition, liOffset, ScrollOrientation.VerticalScroll)})
        End Sub

        ''' <summary>Column under the mouse at the last mouse event over the grid, -1 if none.</summary>
        Public ReadOnly Property MouseCol As Integer
            Get
                Return mvMouseCol
            End Get
        End Property

        ''' <summary>True when the row is on screen.</summary>
        Public Function RowIsVisible(ByVal row As Integer) As Boolean
            If row < 0 OrElse row >= mvGrid.RowCount OrElse Not mvGrid.Rows(row).Visible Then Return False
            If row < mvFixedRows Then Return True
            Dim liShown As Integer = Math.Max(1, mvGrid.DisplayedRowCount(False) - mvFixedRows)
            Return row >= mvTopRow AndAlso row < mvTopRow + liShown
        End Function

        ''' <summary>Scrolls the cell into view.</summary>
        Public Sub ShowCell(ByVal row As Integer, ByVal col As Integer)
            If row < 0 OrElse row >= mvGrid.RowCount Then Exit Sub
            If Not RowIsVisible(row) Then TopRow = row
        End Sub

        Private Sub mpMoveTo(ByVal piRow As Integer, ByVal piCol As Integer)
            If piRow = mvRow AndAlso piCol = mvCol Then Exit Sub
            Dim liOldRow As Integer = mvRow, liOldCol As Integer = mvCol
            mvRow = piRow
            mvCol = piCol
            mvRowSel = -1
            mpShowCursor()
            RaiseEvent RowColChange(Me, EventArgs.Empty)
            RaiseEvent AfterRowColChange(Me, New RangeEventArgs(liOldRow, liOldCol, mvRow, mvCol))
        End Sub

        ''' <summary>After rows went away, the cursor stays on its index or the last row left.</summary>
        Private Sub mpKeepCursor()
            If mvRow < mvGrid.RowCount AndAlso (mvRow < 0 OrElse mvRow >= mvFixedRows) Then Exit Sub
            mpMoveTo(If(mvGrid.RowCount - 1 >= mvFixedRows, mvGrid.RowCount - 1, -1), mvCol)
        End Sub

        ''' <summary>Puts the DataGridView's current cell on the grid's cursor.</summary>
        Private Sub mpShowCursor()
            mvSync = True
            Try
                If mvRow < 0 OrElse mvCol < 0 OrElse Not mvGrid.Rows(mvRow).Visible OrElse Not mvGrid.Columns(mvCol).Visible Then
                    mvGrid.CurrentCell = Nothing
                Else
                    mvGrid.CurrentCell = mvGrid.Rows(mvRow).Cells(mvCol)
                End If
            Catch
            Finally
                mvSync = False
            End Try
        End Sub

        Private Sub mvGrid_CurrentCellChanged(sender As Object, e As EventArgs) Handles mvGrid.CurrentCellChanged
            If mvSync OrElse mvGrid.CurrentCell Is Nothing Then Exit Sub
            If mvGrid.CurrentCell.RowIndex < mvFixedRows Then Exit Sub
            mpMoveTo(mvGrid.CurrentCell.RowIndex, mvGrid.CurrentCell.ColumnIndex)
        End Sub

        Private Sub mvGrid_Scroll(sender As Object, e As ScrollEventArgs) Handles mvGrid.Scroll
            Dim liFirst As Integer = If(mvMonoFirstRow IsNot Nothing, CInt(mvMonoFirstRow.GetValue(mvGrid)), mvGrid.FirstDisplayedScrollingRowIndex)
            If liFirst >= 0 Then mvTopRow = Math.Max(mvFixedRows, liFirst)
        End Sub
#End Region

#Region "Editing"
        ''' <summary>Text of the cell being edited; in ValidateEdit what a handler leaves here is stored.</summary>
        Public Property EditText As String
            Get
                Return mvEditText
            End Get
            Set(value As String)
                mvEditText = If(value, "")
            End Set
        End Property

        ''' <summary>
        ''' Starts an edit of the cell from code: moves the cursor there and raises BeforeEdit. False
        ''' when the cell can't be edited or BeforeEdit cancelled. EditText then holds the cell's text;
        ''' FinishEditing ends the edit.
        ''' </summary>
        Public Function StartEditing(ByVal row As Integer, ByVal col As Integer) As Boolean
            If mvEditing Then FinishEditing(True)
            mpMoveTo(row, col)
            If Not mfBeforeEdit(row, col) Then Return False
            mvEditText = mfText(row, col)
            mvEditing = True
            Return True
        End Function

        ''' <summary>
        ''' Ends the edit started by StartEditing: unless cancel, raises ValidateEdit, stores EditText
        ''' in the cell and raises AfterEdit. False when nothing was stored.
        ''' </summary>
        Public Function FinishEditing(Optional ByVal cancel As Boolean = False) As Boolean
            If Not mvEditing Then Return False
            If cancel Then
                mvEditing = False
                Return False
            End If
            Dim liRow As Integer = mvRow, liCol As Integer = mvCol
            Dim lvE As New ValidateEditEventArgs(liRow, liCol)
            RaiseEvent ValidateEdit(Me, lvE)
            If lvE.Cancel Then Return False
            mvEditing = False
            Item(liRow, liCol) = mvEditText
            RaiseEvent AfterEdit(Me, New RowColEventArgs(liRow, liCol))
            Return True
        End Function

        Private Function mfBeforeEdit(ByVal row As Integer, ByVal col As Integer) As Boolean
            If mvEditable = EditableSettings.flexEDNone OrElse row < mvFixedRows OrElse col < mvFixedCols Then Return False
            If row < 0 OrElse col < 0 OrElse row >= mvGrid.RowCount OrElse col >= mvGrid.ColumnCount Then Return False
            Dim lvE As New RowColEventArgs(row, col)
            RaiseEvent BeforeEdit(Me, lvE)
            Return Not lvE.Cancel
        End Function

        ' The DataGridView's own editing goes through the same three events.
        Private Sub mvGrid_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles mvGrid.CellBeginEdit
            mvCommit = False
            If mvEditable = EditableSettings.flexEDNone OrElse e.RowIndex < mvFixedRows OrElse e.ColumnIndex < mvFixedCols Then
                e.Cancel = True
                Exit Sub
            End If
            mpMoveTo(e.RowIndex, e.ColumnIndex)
            If Not mfBeforeEdit(e.RowIndex, e.ColumnIndex) Then e.Cancel = True
        End Sub

        Private Sub mvGrid_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles mvGrid.CellValidating
            If Not mvGrid.IsCurrentCellInEditMode Then Exit Sub
            mvEditText = CStr(If(e.FormattedValue, "")) & ""
            Dim lvE As New ValidateEditEventArgs(e.RowIndex, e.ColumnIndex)
            RaiseEvent ValidateEdit(Me, lvE)
            If lvE.Cancel Then
                e.Cancel = True
            Else
                mvCommit = True
            End If
        End Sub

        Private Sub mvGrid_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles mvGrid.CellEndEdit
            If Not mvCommit Then Exit Sub
            mvCommit = False
            mvGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = mvEditText
            RaiseEvent AfterEdit(Me, New RowColEventArgs(e.RowIndex, e.ColumnIndex))
        End Sub

        Private Sub mvGrid_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles mvGrid.DataError
            e.ThrowException = False
        End Sub
#End Region

#Region "Mouse and drawing"
        Private Sub mvGrid_CellMouseMove(sender As Object, e As DataGridViewCellMouseEventArgs) Handles mvGrid.CellMouseMove
            mvMouseCol = e.ColumnIndex
        End Sub

        Private Sub mvGrid_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles mvGrid.CellMouseDown
            mvMouseCol = e.ColumnIndex
        End Sub

        Private Sub mvGrid_MouseLeave(sender As Object, e As EventArgs) Handles mvGrid.MouseLeave
            mvMouseCol = -1
        End Sub

        Private Sub mvGrid_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles mvGrid.CellMouseClick
            If ExplorerBar = ExplorerBarSettings.flexExSort AndAlso e.RowIndex >= 0 AndAlso e.RowIndex < mvFixedRows AndAlso e.ColumnIndex >= 0 Then mpSort(e.ColumnIndex)
        End Sub

        ' A tap on the current cell has started the DataGridView's editor; cancelled, it writes nothing
        ' back over the value the Click handler (a keypad) sets.
        Private Sub mvGrid_Click(sender As Object, e As EventArgs) Handles mvGrid.Click
            If mvGrid.IsCurrentCellInEditMode Then mvGrid.CancelEdit()
            OnClick(e)
        End Sub

        Private Sub mvGrid_DoubleClick(sender As Object, e As EventArgs) Handles mvGrid.DoubleClick
            OnDoubleClick(e)
        End Sub

        Private Sub mvGrid_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles mvGrid.CellFormatting
            If e.RowIndex >= 0 AndAlso e.RowIndex < mvFixedRows AndAlso mvFixedAlign.ContainsKey(e.ColumnIndex) _
                AndAlso mvGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.Alignment = DataGridViewContentAlignment.NotSet Then
                e.CellStyle.Alignment = mfToContent(mvFixedAlign(e.ColumnIndex))
            End If
        End Sub

        ''' <summary>Sorts the scrollable rows by a column, numbers as numbers; a second click reverses.</summary>
        Private Sub mpSort(ByVal piCol As Integer)
            mvSortDesc = (piCol = mvSortCol) AndAlso Not mvSortDesc
            mvSortCol = piCol
            Dim lvRows As New List(Of Object())
            For lr = mvFixedRows To mvGrid.RowCount - 1
                Dim lv(mvGrid.ColumnCount + 1) As Object
                For lc = 0 To mvGrid.ColumnCount - 1
                    lv(lc) = Item(lr, lc)
                Next
                lv(mvGrid.ColumnCount) = mvGrid.Rows(lr).Tag
                lv(mvGrid.ColumnCount + 1) = mvGrid.Rows(lr).Visible
                lvRows.Add(lv)
            Next
            Dim lvSorted = lvRows.OrderBy(Function(a) a, Comparer(Of Object()).Create(
                Function(a, b) mfCompare(a(piCol), b(piCol)))).ToList()
            If mvSortDesc Then lvSorted.Reverse()
            mvSync = True
            Try
                For li = 0 To lvSorted.Count - 1
                    Dim lr As Integer = mvFixedRows + li
                    For lc = 0 To mvGrid.ColumnCount - 1
                        mvGrid.Rows(lr).Cells(lc).Value = lvSorted(li)(lc)
                    Next
                    mvGrid.Rows(lr).Tag = lvSorted(li)(mvGrid.ColumnCount)
                    mvGrid.Rows(lr).Visible = CBool(lvSorted(li)(mvGrid.ColumnCount + 1))
                Next
            Finally
                mvSync = False
            End Try
        End Sub

        Private Shared Function mfCompare(ByVal a As Object, ByVal b As Object) As Integer
            Dim ls1 As String = If(a Is Nothing, "", CStr(a)), ls2 As String = If(b Is Nothing, "", CStr(b))
            If IsNumeric(ls1) AndAlso IsNumeric(ls2) Then Return CDbl(ls1).CompareTo(CDbl(ls2))
            Return String.Compare(ls1, ls2, StringComparison.CurrentCulture)
        End Function

        ''' <summary>Rows from piFrom on: the fixed ones frozen and in the fixed colour, the others plain.</summary>
        Private Sub mpStyleRows(ByVal piFrom As Integer)
            mvSync = True
            Try
                For lr = piFrom To mvGrid.RowCount - 1
                    Dim lvRow = mvGrid.Rows(lr)
                    Dim lvFixed As Boolean = lr < mvFixedRows
                    If Not lvFixed AndAlso Not lvRow.Frozen Then Continue For
                    lvRow.Frozen = lvFixed
                    lvRow.DefaultCellStyle.BackColor = If(lvFixed, mvBackColorFixed, Color.Empty)
                Next
            Finally
                mvSync = False
            End Try
        End Sub

        Private Sub mpStyleCols()
            For lc = 0 To mvGrid.ColumnCount - 1
                Dim lvCol = mvGrid.Columns(lc)
                lvCol.Frozen = lc < mvFixedCols
                lvCol.DefaultCellStyle.BackColor = If(lc < mvFixedCols, mvBackColorFixed, Color.Empty)
                lvCol.AutoSizeMode = If(mvExtendLastCol AndAlso lc = mvGrid.ColumnCount - 1, DataGridViewAutoSizeColumnMode.Fill, DataGridViewAutoSizeColumnMode.NotSet)
            Next
        End Sub

        Private Shared Function mfToContent(ByVal pv As AlignmentSettings) As DataGridViewContentAlignment
            Select Case pv
                Case AlignmentSettings.flexAlignLeftCenter : Return DataGridViewContentAlignment.MiddleLeft
                Case AlignmentSettings.flexAlignRightCenter : Return DataGridViewContentAlignment.MiddleRight
                Case AlignmentSettings.flexAlignCenterCenter : Return DataGridViewContentAlignment.MiddleCenter
            End Select
            Return DataGridViewContentAlignment.NotSet
        End Function

        Private Function mfToAlign(ByVal pv As DataGridViewContentAlignment) As AlignmentSettings
            Select Case pv
                Case DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.TopRight, DataGridViewContentAlignment.BottomRight
                    Return AlignmentSettings.flexAlignRightCenter
                Case DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.BottomCenter
                    Return AlignmentSettings.flexAlignCenterCenter
            End Select
            Return AlignmentSettings.flexAlignLeftCenter
        End Function
#End Region

    End Class

End Namespace
