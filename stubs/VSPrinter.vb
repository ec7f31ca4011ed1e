' Stand-in for the VSPrinter print-preview control (VSPrinter8Lib), which can't be had here. It records
' the document made between StartDoc and EndDoc, draws it in its client area as the preview and, at
' EndDoc, writes it as HTML to ExportFile when that is set. Paper is a device it does not drive:
' Device only names the printer and PrintDoc prints nothing.
Imports System.IO
Imports System.Text

Namespace VSPrinter8Lib

    Public Enum TextAlignSettings
        taLeftTop = 0
        taCenterBottom = 5
        taCenterMiddle = 6
        taJustMiddle = 7
        taJustBottom = 8
    End Enum

    Public Enum OrientationSettings
        orPortrait = 0
    End Enum

    Public Enum TableBorderSettings
        tbAll = 1
    End Enum

    ''' <summary>
    ''' Document recorder and preview. Positions and sizes are in twips (1440 to the inch). A table's
    ''' format has one token per column, split by TableSep's first character: an optional alignment
    ''' (&lt; left, &gt; right, ^ centre) and the width; header and body hold rows ended by TableSep's
    ''' second character, cells split by its first.
    ''' </summary>
    Public Class VSPrinter
        Inherits Panel

        Private Const TWIPS_PER_PIXEL As Single = 15
        Private Const PAGE_WIDTH_A4 As Integer = 11906

        ''' <summary>One paragraph or table of the document, with the font and position it was made with.</summary>
        Private Class DocItem
            Public Y As Double
            Public Height As Double
            Public Text As String
            Public FontName As String
            Public FontSize As Single
            Public FontBold As Boolean
            Public Align As TextAlignSettings
            Public IsTable As Boolean
            Public ColAligns As New List(Of Char)
            Public ColWidths As New List(Of Integer)
            Public Rows As New List(Of String())
            Public RowIsHeader As New List(Of Boolean)
            Public RowShade As New List(Of Color)
            Public Border As Boolean
        End Class

        Private ReadOnly mvItems As New List(Of DocItem)
        Private mvInDoc As Boolean
        Private mvLastParagraph As String = ""

        Public Sub New()
            AutoScroll = True
            BackColor = Color.Gray
            DoubleBuffered = True
        End Sub

#Region "Settings"
        ''' <summary>When set, EndDoc writes the document as HTML (UTF-8) to this file.</summary>
        Public Property ExportFile As String = ""
        Public Property Device As String = ""
        Public Property DocName As String = ""
        Public Property Preview As Boolean = True
        Public Property Orientation As OrientationSettings
        Public Property TableBorder As TableBorderSettings
        Public Property Columns As Integer = 1
        ''' <summary>Two characters: the cell separator and the row end.</summary>
        Public Property TableSep As String = "|;"
        Public Property TextAlign As TextAlignSettings
        Public Property FontName As String = "Arial"
        Public Property FontSize As Single = 10
        Public Property FontBold As Boolean
        Public Property MarginLeft As Double = 1440
        Public Property MarginRight As Double = 1440
        Public Property MarginTop As Double = 1440
        ''' <summary>Line height in percent of the single line.</summary>
        Public Property LineSpacing As Double = 100
        Public Property SpaceBefore As Double
        ''' <summary>Where the next paragraph or table goes, from the top of the page.</summary>
        Public Property CurrentY As Double

        ''' <summary>Width of the paper (A4) in twips.</summary>
        Public ReadOnly Property PageWidth As Double
            Get
                Return PAGE_WIDTH_A4
            End Get
        End Property

        Private ReadOnly Property mpLineHeight As Double
            Get
                Return FontSize * 20 * 1.2 * If(LineSpacing > 0, LineSpacing, 100) / 100
            End Get
        End Property
#End Region

#Region "Document"
        ''' <summary>Starts a new, empty document at the top margin; the settings stay.</summary>
        Public Sub StartDoc()
            mvItems.Clear()
            mvInDoc = True
            CurrentY = MarginTop
            AutoScrollMinSize = Size.Empty
            Invalidate()
        End Sub

        ''' <summary>Ends the document: shows it and, if ExportFile is set, writes it there as HTML.</summary>
        Public Sub EndDoc()
            mvInDoc = False
            Dim lvBottom As Double = CurrentY
            For Each lvItem In mvItems
                lvBottom = Math.Max(lvBottom, lvItem.Y + lvItem.Height)
            Next
            AutoScrollMinSize = New Size(mfPx(PageWidth) + 20, mfPx(lvBottom + MarginTop) + 20)
            Invalidate()
            If Not String.IsNullOrEmpty(ExportFile) Then File.WriteAllText(ExportFile, mfHtml(), New UTF8Encoding(True))
        End Sub

        ''' <summary>The printer is a device this stand-in does not drive: nothing is printed.</summary>
        Public Sub PrintDoc()
        End Sub

        ''' <summary>Adds a paragraph (one or more lines) in the current font and alignment at CurrentY.</summary>
        Public Property Paragraph As String
            Get
                Return mvLastParagraph
            End Get
            Set(value As String)
                mvLastParagraph = If(value, "")
                If Not mvInDoc Then StartDoc()
                CurrentY += SpaceBefore
                Dim lvItem = mfNewItem()
                lvItem.Text = mvLastParagraph
                lvItem.Height = mpLineHeight * Math.Max(1, mvLastParagraph.Split(ControlChars.Lf).Length)
                mvItems.Add(lvItem)
                CurrentY += lvItem.Height
            End Set
        End Property

        ''' <summary>
        ''' Adds the header and body rows as a new table at CurrentY or, with append, adds the body rows
        ''' to the previous table (whose header would only repeat on a new page). A shade that is a
        ''' Color fills the header or body cells. Cells beyond the format are dropped.
        ''' </summary>
        Public Sub AddTable(ByVal format As String, ByVal header As String, ByVal body As String,
                            Optional ByVal headerShade As Object = Nothing, Optional ByVal bodyShade As Object = Nothing,
                            Optional ByVal append As Boolean = False)
            If Not mvInDoc Then StartDoc()
            Dim lcCell As Char = If(TableSep.Length > 0, TableSep(0), "|"c)
            Dim lcRow As Char = If(TableSep.Length > 1, TableSep(1), ";"c)
            Dim lvTable As DocItem = If(mvItems.Count > 0, mvItems(mvItems.Count - 1), Nothing)
            Dim lvNew As Boolean = Not append OrElse lvTable Is Nothing OrElse Not lvTable.IsTable
            If lvNew Then
                CurrentY += SpaceBefore
                lvTable = mfNewItem()
                lvTable.IsTable = True
                lvTable.Border = (TableBorder = TableBorderSettings.tbAll)
                For Each lsTok In (If(format, "")).TrimEnd(lcRow).Split(lcCell)
                    Dim lcAlign As Char = If(lsTok.Length > 0 AndAlso "<>^".IndexOf(lsTok(0)) >= 0, lsTok(0), "<"c)
                    lvTable.ColAligns.Add(lcAlign)
                    lvTable.ColWidths.Add(CInt(Val(lsTok.TrimStart("<"c, ">"c, "^"c))))
                Next
                mvItems.Add(lvTable)
            End If
            If lvNew Then mpAddRows(lvTable, header, True, headerShade, lcCell, lcRow)
            mpAddRows(lvTable, body, False, bodyShade, lcCell, lcRow)
            CurrentY = lvTable.Y + lvTable.Height
        End Sub

        Private Sub mpAddRows(ByVal poTable As DocItem, ByVal psRows As String, ByVal pvHeader As Boolean, ByVal pvShade As Object, ByVal pcCell As Char, ByVal pcRow As Char)
            If String.IsNullOrEmpty(psRows) Then Exit Sub
            Dim lvRows = psRows.Split(pcRow).ToList()
            If lvRows.Count > 1 AndAlso lvRows(lvRows.Count - 1) = "" Then lvRows.RemoveAt(lvRows.Count - 1)
            For Each lsRow In lvRows
                Dim lvCells = lsRow.Split(pcCell)
                If lvCells.Length > poTable.ColWidths.Count Then ReDim Preserve lvCells(poTable.ColWidths.Count - 1)
                poTable.Rows.Add(lvCells)
                poTable.RowIsHeader.Add(pvHeader)
                poTable.RowShade.Add(If(TypeOf pvShade Is Color, CType(pvShade, Color), Color.Empty))
                poTable.Height += mpLineHeight + 60
            Next
        End Sub

        Private Function mfNewItem() As DocItem
            Return New DocItem With {.Y = CurrentY, .FontName = FontName, .FontSize = FontSize, .FontBold = FontBold, .Align = TextAlign}
        End Function

        Private Shared Function mfHAlign(ByVal pv As TextAlignSettings) As HorizontalAlignment
            Select Case pv
                Case TextAlignSettings.taCenterBottom, TextAlignSettings.taCenterMiddle : Return HorizontalAlignment.Center
            End Select
            Return HorizontalAlignment.Left
        End Function

        Private Shared Function mfCellAlign(ByVal pc As Char) As HorizontalAlignment
            Return If(pc = ">"c, HorizontalAlignment.Right, If(pc = "^"c, HorizontalAlignment.Center, HorizontalAlignment.Left))
        End Function
#End Region

#Region "HTML"
        ''' <summary>The document as an HTML page: each paragraph a p, each table a table with one row per row.</summary>
        Private Function mfHtml() As String
            Dim lvSB As New StringBuilder
            lvSB.AppendLine("<!DOCTYPE html>")
            lvSB.AppendLine("<html><head><meta charset=""utf-8""><title>" & mfEncode(DocName) & "</title></head><body>")
            For Each lvItem In mvItems
                Dim lsFont As String = String.Format("font-family:'{0}';font-size:{1}pt;font-weight:{2}", lvItem.FontName, lvItem.FontSize, If(lvItem.FontBold, "bold", "normal"))
                If Not lvItem.IsTable Then
                    Dim lsText As String = mfEncode(lvItem.Text).Replace(vbCrLf, "<br>").Replace(vbLf, "<br>")
                    lvSB.AppendFormat("<p style=""margin:0;text-align:{0};{1}"">{2}</p>", mfCss(mfHAlign(lvItem.Align)), lsFont, If(lsText = "", "&nbsp;", lsText)).AppendLine()
                    Continue For
                End If
                lvSB.AppendFormat("<table border=""{0}"" cellspacing=""0"" cellpadding=""2"" style=""border-collapse:collapse;{1}"">", If(lvItem.Border, 1, 0), lsFont).AppendLine()
                For lr = 0 To lvItem.Rows.Count - 1
                    Dim lsTag As String = If(lvItem.RowIsHeader(lr), "th", "td")
                    lvSB.Append("<tr>")
                    For lc = 0 To lvItem.ColWidths.Count - 1
                        If lvItem.ColWidths(lc) < 20 Then Continue For   ' a width of a twip or so hides the column
                        Dim lsCell As String = If(lc < lvItem.Rows(lr).Length, lvItem.Rows(lr)(lc), "")
                        Dim lsStyle As String = String.Format("width:{0}px;text-align:{1}", mfPx(lvItem.ColWidths(lc)), mfCss(mfCellAlign(lvItem.ColAligns(lc))))
                        If Not lvItem.RowShade(lr).IsEmpty Then lsStyle &= ";background:" & ColorTranslator.ToHtml(lvItem.RowShade(lr))
                        lvSB.AppendFormat("<{0} style=""{1}"">{2}</{0}>", lsTag, lsStyle, mfEncode(If(lsCell, "")))
                    Next
                    lvSB.AppendLine("</tr>")
                Next
                lvSB.AppendLine("</table>")
            Next
            lvSB.AppendLine("</body></html>")
            Return lvSB.ToString()
        End Function

        ''' <summary>Escapes the HTML characters; other text is written as it is (UTF-8).</summary>
        Private Shared Function mfEncode(ByVal ps As String) As String
            Return (ps & "").Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;")
        End Function

        Private Shared Function mfCss(ByVal pv As HorizontalAlignment) As String
            Return If(pv = HorizontalAlignment.Right, "right", If(pv = HorizontalAlignment.Center, "center", "left"))
        End Function
#End Region

#Region "Preview"
        Private Shared Function mfPx(ByVal pvTwips As Double) As Integer
            Return CInt(pvTwips / TWIPS_PER_PIXEL)
        End Function

        ''' <summary>Draws the page and the document on it.</summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim lvG = e.Graphics
            lvG.TranslateTransform(AutoScrollPosition.X + 10, AutoScrollPosition.Y + 10)
            Dim liPageH As Integer = Math.Max(AutoScrollMinSize.Height - 20, mfPx(PageWidth * 1.414))
            lvG.FillRectangle(Brushes.White, 0, 0, mfPx(PageWidth), liPageH)
            Dim liLeft As Integer = mfPx(MarginLeft), liWidth As Integer = mfPx(PageWidth - MarginLeft - MarginRight)
            For Each lvItem In mvItems
                Using lvFont As New Font(lvItem.FontName, lvItem.FontSize, If(lvItem.FontBold, FontStyle.Bold, FontStyle.Regular))
                    If Not lvItem.IsTable Then
                        mpDrawText(lvG, lvItem.Text, lvFont, New Rectangle(liLeft, mfPx(lvItem.Y), liWidth, mfPx(lvItem.Height)), mfHAlign(lvItem.Align))
                        Continue For
                    End If
                    Dim lvY As Double = lvItem.Y
                    Dim liRowH As Integer = mfPx(lvItem.Height / Math.Max(1, lvItem.Rows.Count))
                    For lr = 0 To lvItem.Rows.Count - 1
                        Dim liX As Integer = liLeft
                        For lc = 0 To lvItem.ColWidths.Count - 1
                            Dim lvCell As New Rectangle(liX, mfPx(lvY), mfPx(lvItem.ColWidths(lc)), liRowH)
                            If Not lvItem.RowShade(lr).IsEmpty Then
                                Using lvBrush As New SolidBrush(lvItem.RowShade(lr))
                                    lvG.FillRectangle(lvBrush, lvCell)
                                End Using
                            End If
                            If lvItem.Border Then lvG.DrawRectangle(Pens.Black, lvCell)
                            If lc < lvItem.Rows(lr).Length Then mpDrawText(lvG, lvItem.Rows(lr)(lc), lvFont, lvCell, mfCellAlign(lvItem.ColAligns(lc)))
                            liX += lvCell.Width
                        Next
                        lvY += lvItem.Height / lvItem.Rows.Count
                    Next
                End Using
            Next
        End Sub

        Private Shared Sub mpDrawText(ByVal poG As Graphics, ByVal psText As String, ByVal poFont As Font, ByVal poRect As Rectangle, ByVal pvAlign As HorizontalAlignment)
            If String.IsNullOrEmpty(psText) OrElse poRect.Width <= 1 Then Exit Sub
            Using lvFormat As New StringFormat
                lvFormat.Alignment = If(pvAlign = HorizontalAlignment.Right, StringAlignment.Far, If(pvAlign = HorizontalAlignment.Center, StringAlignment.Center, StringAlignment.Near))
                lvFormat.LineAlignment = StringAlignment.Center
                poG.DrawString(psText, poFont, Brushes.Black, poRect, lvFormat)
            End Using
        End Sub
#End Region

    End Class

End Namespace
