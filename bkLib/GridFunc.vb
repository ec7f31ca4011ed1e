Imports C1.Win.C1FlexGrid.Classic
Imports fpsGlobal

Namespace bkLib

    ''' <summary>Grid helpers: header captions, and rows loaded from the database.</summary>
    Public Module GridFunc

        ''' <summary>
        ''' Makes the grid one column per "|"-separated caption and writes the captions into row 0.
        ''' A caption's leading &lt; aligns its column left, ^ centres it, &gt; aligns it right.
        ''' </summary>
        Public Sub FGSetHeader(ByVal poGrid As C1FlexGridClassic, ByVal psCaptions As String)
            poGrid.Cols = psCaptions.Split("|"c).Length
            SetCaptions(poGrid, psCaptions)
        End Sub

        ''' <summary>Writes the captions into row 0 (growing Cols when there are more captions).</summary>
        Friend Sub SetCaptions(ByVal poGrid As C1FlexGridClassic, ByVal psCaptions As String)
            Dim lsCap As String() = psCaptions.Split("|"c)
            If poGrid.Cols < lsCap.Length Then poGrid.Cols = lsCap.Length
            If poGrid.Rows < 1 Then poGrid.Rows = 1
            For i As Integer = 0 To lsCap.Length - 1
                Dim ls As String = lsCap(i)
                Dim liAlign As Integer = If(ls = "", -1, "<^>".IndexOf(ls(0)))
                If liAlign >= 0 Then
                    ls = ls.Substring(1)
                    Dim lv As AlignmentSettings = {AlignmentSettings.flexAlignLeftCenter, AlignmentSettings.flexAlignCenterCenter,
                                                   AlignmentSettings.flexAlignRightCenter}(liAlign)
                    poGrid.set_ColAlignment(i, lv)
                    poGrid.set_FixedAlignment(i, lv)
                End If
                poGrid(0, i) = ls
            Next
        End Sub

        ''' <summary>
        ''' Runs psSQL and puts its records below the header row (the rows there before go), one row
        ''' a record, the fields in select order as text (NULL is "").
        ''' </summary>
        Public Sub FGLoad(ByVal poGrid As C1FlexGridClassic, ByVal psSQL As String, ByVal ParamArray pvValues() As Object)
            Dim lrs As FitsRS = If(pvValues.Length = 0, FitsDB.goFC.Execute(psSQL), FitsDB.goFC.ExecParams(psSQL, pvValues))
            poGrid.Rows = Math.Max(poGrid.FixedRows, 1)
            If poGrid.Cols < lrs.FieldCount Then poGrid.Cols = lrs.FieldCount
            Do Until lrs.EOF
                poGrid.Rows += 1
                For i As Integer = 0 To lrs.FieldCount - 1
                    poGrid(poGrid.Rows - 1, i) = lrs(i)
                Next
                lrs.MoveNext()
            Loop
        End Sub

        ''' <summary>Runs psSQL and writes the fields of its first record into the grid's current row, from column piCol.</summary>
        Public Sub FGLoadRow(ByVal poGrid As C1FlexGridClassic, ByVal psSQL As String, ByVal piCol As Integer)
            Dim lrs As FitsRS = FitsDB.goFC.Execute(psSQL)
            If lrs.EOF OrElse poGrid.Row < poGrid.FixedRows Then Exit Sub
            For i As Integer = 0 To Math.Min(lrs.FieldCount, poGrid.Cols - piCol) - 1
                poGrid(poGrid.Row, piCol + i) = lrs(i)
            Next
        End Sub

    End Module

End Namespace
