' Stand-in for the ComponentOne C1Excel workbook classes (C1XLBook, XLSheet, XLCell, XLStyle,
' XLCellRange), which can't be had here: the book is kept in memory and Save writes it as a real Excel
' 97-2003 (.xls) workbook through NPOI's HSSF.
Imports System.ComponentModel
Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util

Namespace C1.C1Excel

    ''' <summary>A workbook; a new one holds one empty sheet.</summary>
    Public Class C1XLBook
        Inherits Component

        Private ReadOnly mvSheets As XLSheetCollection

        Public Sub New()
            mvSheets = New XLSheetCollection(Me)
            mvSheets.Add("Sheet1")
        End Sub

        Public ReadOnly Property Sheets As XLSheetCollection
            Get
                Return mvSheets
            End Get
        End Property

        ''' <summary>Writes the book as an .xls file: values, merged ranges and the cells' fill colours.</summary>
        Public Sub Save(ByVal fileName As String)
            Dim lvBook As New HSSFWorkbook
            Dim lvStyles As New Dictionary(Of XLStyle, ICellStyle)
            For Each lvSheet In mvSheets.List
                Dim lvOut = lvBook.CreateSheet(lvSheet.Name)
                For Each lvPair In lvSheet.Cells.OrderBy(Function(p) p.Key.Item1).ThenBy(Function(p) p.Key.Item2)
                    Dim lvRow = If(lvOut.GetRow(lvPair.Key.Item1), lvOut.CreateRow(lvPair.Key.Item1))
                    Dim lvCell = lvRow.CreateCell(lvPair.Key.Item2)
                    Dim lv As Object = lvPair.Value.Value
                    If lv Is Nothing OrElse TypeOf lv Is DBNull Then
                    ElseIf TypeOf lv Is String OrElse TypeOf lv Is Char OrElse TypeOf lv Is Boolean Then
                        lvCell.SetCellValue(CStr(lv))
                    ElseIf TypeOf lv Is Date Then
                        lvCell.SetCellValue(CDate(lv).ToString("yyyy/MM/dd HH:mm:ss").Replace(" 00:00:00", ""))
                    ElseIf IsNumeric(lv) Then
                        lvCell.SetCellValue(CDbl(lv))
                    Else
                        lvCell.SetCellValue(lv.ToString())
                    End If
                    Dim lvStyle = lvPair.Value.Style
                    If lvStyle Is Nothing Then Continue For
                    If Not lvStyles.ContainsKey(lvStyle) Then lvStyles(lvStyle) = mfCellStyle(lvBook, lvStyle)
                    lvCell.CellStyle = lvStyles(lvStyle)
                Next
                For Each lvRange In lvSheet.MergedCells.List
                    lvOut.AddMergedRegion(New CellRangeAddress(lvRange.RowFrom, lvRange.RowTo, lvRange.ColFrom, lvRange.ColTo))
                Next
            Next
            Using lvFS As New FileStream(fileName, FileMode.Create, FileAccess.Write)
                lvBook.Write(lvFS)
            End Using
        End Sub

        Private Shared Function mfCellStyle(ByVal poBook As HSSFWorkbook, ByVal poStyle As XLStyle) As ICellStyle
            Dim lvStyle = poBook.CreateCellStyle()
            If Not poStyle.BackColor.IsEmpty Then
                Dim lvColor = poBook.GetCustomPalette().FindSimilarColor(poStyle.BackColor.R, poStyle.BackColor.G, poStyle.BackColor.B)
                lvStyle.FillForegroundColor = lvColor.Indexed
                lvStyle.FillPattern = FillPattern.SolidForeground
            End If
            Return lvStyle
        End Function
    End Class

    ''' <summary>The book's sheets, by position.</summary>
    Public Class XLSheetCollection
        Private ReadOnly mvBook As C1XLBook
        Friend ReadOnly List As New List(Of XLSheet)

        Friend Sub New(ByVal poBook As C1XLBook)
            mvBook = poBook
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As XLSheet
            Get
                Return List(index)
            End Get
        End Property

        ''' <summary>Adds an empty sheet at the end.</summary>
        Public Function Add(ByVal name As String) As XLSheet
            Dim lvSheet As New XLSheet(name)
            List.Add(lvSheet)
            Return lvSheet
        End Function

        Public Sub RemoveAt(ByVal index As Integer)
            List.RemoveAt(index)
        End Sub
    End Class

    ''' <summary>A sheet: cells by (row, col) from 0, made when first reached.</summary>
    Public Class XLSheet
        Friend ReadOnly Cells As New Dictionary(Of Tuple(Of Integer, Integer), XLCell)
        Private ReadOnly mvMerged As New XLCellRangeCollection

        Friend Sub New(ByVal psName As String)
            Name = psName
        End Sub

        Friend Property Name As String

        Default Public ReadOnly Property Item(ByVal row As Integer, ByVal col As Integer) As XLCell
            Get
                If row < 0 OrElse col < 0 Then Throw New ArgumentOutOfRangeException("row/col")
                Dim lvKey = Tuple.Create(row, col)
                If Not Cells.ContainsKey(lvKey) Then Cells(lvKey) = New XLCell
                Return Cells(lvKey)
            End Get
        End Property

        Public ReadOnly Property MergedCells As XLCellRangeCollection
            Get
                Return mvMerged
            End Get
        End Property
    End Class

    ''' <summary>A cell: its value (what was written) and its style.</summary>
    Public Class XLCell
        Public Property Value As Object
        Public Property Style As XLStyle
    End Class

    ''' <summary>A cell style of the book; one style may serve many cells.</summary>
    Public Class XLStyle
        Public Sub New(ByVal book As C1XLBook)
        End Sub

        Public Property BackColor As Color = Color.Empty
    End Class

    ''' <summary>A block of cells, rows rowFrom..rowTo and columns colFrom..colTo.</summary>
    Public Class XLCellRange
        Public Sub New(ByVal rowFrom As Integer, ByVal rowTo As Integer, ByVal colFrom As Integer, ByVal colTo As Integer)
            Me.RowFrom = rowFrom : Me.RowTo = rowTo : Me.ColFrom = colFrom : Me.ColTo = colTo
        End Sub

        Public Property RowFrom As Integer
        Public Property RowTo As Integer
        Public Property ColFrom As Integer
        Public Property ColTo As Integer
    End Class

    ''' <summary>The merged ranges of a sheet.</summary>
    Public Class XLCellRangeCollection
        Friend ReadOnly List As New List(Of XLCellRange)

        Public Sub Add(ByVal range As XLCellRange)
            List.Add(range)
        End Sub
    End Class

End Namespace
