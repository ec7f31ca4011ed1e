Imports System.Globalization
Imports System.IO
Imports System.Data.Common

Namespace bkLib

    ''' <summary>
    ''' A record set read in full from one statement. Every field comes back as String: NULL is "",
    ''' a date column is "yyyy/MM/dd", a date-time "yyyy/MM/dd HH:mm:ss", a number in invariant form
    ''' without trailing zeros. Fields are found by name without regard to case, or by position.
    ''' </summary>
    Public Class FitsRS
        Implements AP303.IRecordSetBase

        ''' <summary>
        ''' Both formats use the invariant culture in FieldText, so the "/" and ":" separators stay
        ''' as written whatever the machine's regional settings.
        ''' </summary>
        Public Const DateFormat As String = "yyyy/MM/dd"
        Public Const DateTimeFormat As String = "yyyy/MM/dd HH:mm:ss"

        ''' <summary>
        ''' mvNames keeps every field name in order, duplicates included, while mvIndex maps a name
        ''' to the first position that has it.
        ''' </summary>
        Private mvNames As New List(Of String)
        Private mvTypes As New List(Of AP303.FitsDataType)
        Private mvIndex As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        ''' <summary>
        ''' All values are held as text, already converted, so the record set does not change after
        ''' construction and keeps no link to the database.
        ''' </summary>
        Private mvRows As New List(Of String())
        ''' <summary>
        ''' The current row: 0 at start, mvRows.Count when past the end, -1 after stepping back
        ''' before the first row.
        ''' </summary>
        Private mvPos As Integer

        ''' <summary>An empty record set: no fields, no rows.</summary>
        Public Sub New()
        End Sub

        ''' <summary>Reads every row of the reader's current result.</summary>
        Friend Sub New(ByVal poReader As DbDataReader)
            Dim i As Integer
            For i = 0 To poReader.FieldCount - 1
                mvNames.Add(poReader.GetName(i))
                ' With two fields of the same name, e.g. "id" and "ID", lookups by name always
                ' find the first one; the second can only be reached by position.
                If Not mvIndex.ContainsKey(poReader.GetName(i)) Then mvIndex.Add(poReader.GetName(i), i)
                mvTypes.Add(TypeOfField(poReader.GetFieldType(i)))
            Next
            ' Reads the reader's current result to its end at construction.
            While poReader.Read()
                Dim lsRow(poReader.FieldCount - 1) As String
                For i = 0 To poReader.FieldCount - 1
                    ' The database type name is passed along so that a "date" column and a
                    ' date-time column, which both arrive as DateTime, get different text forms.
                    lsRow(i) = FieldText(poReader.GetValue(i), poReader.GetDataTypeName(i))
                Next
                mvRows.Add(lsRow)
            End While
        End Sub

        Private Shared Function TypeOfField(ByVal poType As Type) As AP303.FitsDataType
            ' Maps the column's .NET type to a FitsDataType: String is Text, DateTime and
            ' DateTimeOffset are DateTime, the integer and floating types and Decimal are Numeric,
            ' anything else such as Boolean or TimeSpan is Unknown.
            If poType Is GetType(String) Then Return AP303.FitsDataType.Text
            If poType Is GetType(DateTime) OrElse poType Is GetType(DateTimeOffset) Then Return AP303.FitsDataType.DateTime
            Select Case Type.GetTypeCode(poType)
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                     TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    Return AP303.FitsDataType.Numeric
            End Select
            Return AP303.FitsDataType.Unknown
        End Function

        ''' <summary>The text form of one value, as described on the class.</summary>
        Friend Shared Function FieldText(ByVal pvValue As Object, ByVal psDBTypeName As String) As String
            ' NULL and an empty string both become "", so the text cannot tell them apart.
            If pvValue Is Nothing OrElse TypeOf pvValue Is DBNull Then Return ""
            ' A DateTimeOffset is not a DateTime, so it skips these formats and goes through
            ' Convert.ToString at the end.
            If TypeOf pvValue Is DateTime Then
                If String.Equals(psDBTypeName, "date", StringComparison.OrdinalIgnoreCase) Then
                    Return CDate(pvValue).ToString(DateFormat, CultureInfo.InvariantCulture)
                End If
                Return CDate(pvValue).ToString(DateTimeFormat, CultureInfo.InvariantCulture)
            End If
            If TypeOf pvValue Is Decimal Then
                ' The optional '#' places drop trailing zeros and a bare point: 12.500 gives
                ' "12.5", 3.000 gives "3"; Double and Single values do not pass through this
                ' format.
                Return CDec(pvValue).ToString("0.############################", CultureInfo.InvariantCulture)
            End If
            ' "hh" is only the hours part of the span, so the days of a span of one day or more
            ' are not shown: 1.02:00:00 gives "02:00:00".
            If TypeOf pvValue Is TimeSpan Then Return CType(pvValue, TimeSpan).ToString("hh\:mm\:ss")
            Return Convert.ToString(pvValue, CultureInfo.InvariantCulture)
        End Function

        Private Function CurrentRow() As String()
            ' Reading fields is only allowed on a row; both the -1 position and the past-the-end
            ' position throw.
            If mvPos < 0 OrElse mvPos >= mvRows.Count Then
                Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
            End If
            Return mvRows(mvPos)
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Integer) As String Implements AP303.IRecordSetBase.Item
            Get
                Return CurrentRow()(Index)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal FieldName As String) As String Implements AP303.IRecordSetBase.Item
            Get
                Dim i As Integer = IndexOf(FieldName)
                ' An unknown name throws rather than returning "", so callers must check IndexOf
                ' first when a field may be absent.
                If i < 0 Then Throw New ArgumentException("Item cannot be found in the collection: " & FieldName)
                Return CurrentRow()(i)
            End Get
        End Property

        Public ReadOnly Property EOF() As Boolean Implements AP303.IRecordSetBase.EOF
            Get
                ' With no rows EOF is True from the start, since mvPos begins at 0.
                Return mvPos >= mvRows.Count
            End Get
        End Property

        Public Function MoveNext() As Boolean Implements AP303.IRecordSetBase.MoveNext
            ' Stops one past the last row, so repeated calls at EOF leave the position there; True
            ' only when it lands on a row.
            If mvPos < mvRows.Count Then mvPos += 1
            Return mvPos < mvRows.Count
        End Function

        Public Function MovePrevious() As Boolean Implements AP303.IRecordSetBase.MovePrevious
            ' Stops at -1; there EOF is False yet reading a field throws.
            If mvPos >= 0 Then mvPos -= 1
            Return mvPos >= 0
        End Function

        Public Function MoveLast() As Boolean Implements AP303.IRecordSetBase.MoveLast
            ' On an empty set this puts the position at 0, which equals the row count, so EOF is
            ' True and False is returned.
            mvPos = Math.Max(mvRows.Count - 1, 0)
            Return mvRows.Count > 0
        End Function

        Public Function MoveFirst() As Boolean Implements AP303.IRecordSetBase.MoveFirst
            ' Also resets a position left at -1 or past the end; True only when a first row
            ' exists.
            mvPos = 0
            Return mvRows.Count > 0
        End Function

        Public ReadOnly Property FieldCount() As Integer Implements AP303.IRecordSetBase.FieldCount
            Get
                Return mvNames.Count
            End Get
        End Property

        ''' <summary>The name of the field at that position, as the statement returned it.</summary>
        Public ReadOnly Property FieldName(ByVal Index As Integer) As String
            Get
                Return mvNames(Index)
            End Get
        End Property

        Public ReadOnly Property DataType(ByVal Index As Integer) As AP303.FitsDataType Implements AP303.IRecordSetBase.DataType
            Get
                Return mvTypes(Index)
            End Get
        End Property

        ''' <summary>The position of the field, found without regard to case; -1 when there is none.</summary>
        Public ReadOnly Property IndexOf(ByVal psFieldName As String) As Integer Implements AP303.IRecordSetBase.IndexOf
            Get
                Dim i As Integer
                ' A Nothing name gives -1 at once instead of being passed to the dictionary
                ' lookup.
                If psFieldName IsNot Nothing AndAlso mvIndex.TryGetValue(psFieldName, i) Then Return i
                Return -1
            End Get
        End Property

        ''' <summary>True when the statement returned no rows.</summary>
        Public ReadOnly Property IsNull() As Boolean Implements AP303.IRecordSetBase.IsNull
            Get
                ' Depends only on the row count, not on the current position or on any field
                ' holding NULL.
                Return mvRows.Count = 0
            End Get
        End Property

        ''' <summary>
        ''' Writes a header line of the field names, then every row from the first one; when
        ''' psTableName is given, a line with it comes first. Values are quoted with '"' (doubled
        ''' inside) when pbQuot is True. UTF-8.
        ''' </summary>
        Public Function WriteToFile(ByVal psFileName As String, Optional ByVal psTableName As String = "",
                                    Optional ByVal pbAppend As Boolean = False, Optional ByVal pbQuot As Boolean = True,
                                    Optional ByVal psSeparator As String = ",") As Boolean Implements AP303.IRecordSetBase.WriteToFile
            ' The encoding is UTF-8 without a byte-order mark.
            Return WriteToFile(psFileName, New System.Text.UTF8Encoding(False), psTableName, pbAppend, pbQuot, psSeparator)
        End Function

        Public Function WriteToFile(ByVal psFileName As String, ByVal pEncoding As System.Text.Encoding,
                                    Optional ByVal psTableName As String = "",
                                    Optional ByVal pbAppend As Boolean = False, Optional ByVal pbQuot As Boolean = True,
                                    Optional ByVal psSeparator As String = ",") As Boolean Implements AP303.IRecordSetBase.WriteToFile
            Try
                ' When appending, the optional table line and the header are written again before
                ' the rows.
                Using lw As New StreamWriter(psFileName, pbAppend, pEncoding)
                    If psTableName <> "" Then lw.WriteLine(psTableName)
                    lw.WriteLine(JoinLine(mvNames.ToArray(), pbQuot, psSeparator))
                    ' Every stored row is written whatever the current position, and the position
                    ' is left unchanged.
                    For Each lsRow As String() In mvRows
                        lw.WriteLine(JoinLine(lsRow, pbQuot, psSeparator))
                    Next
                End Using
                Return True
            Catch ex As Exception
                ' Any exception, such as a locked file or a bad path, is reported as False.
                Return False
            End Try
        End Function

        ''' <summary>The current row as one line.</summary>
        Public Function WriteToLine(Optional ByVal pbQuot As Boolean = True, Optional ByVal psSeparator As String = ",") As String Implements AP303.IRecordSetBase.WriteToLine
            ' Throws when not on a row, like the field properties.
            Return JoinLine(CurrentRow(), pbQuot, psSeparator)
        End Function

        ''' <summary>WriteToFile with quoted, comma-separated values: the form LoadText reads back.</summary>
        Public Function WriteToCSV(ByVal psFileName As String, Optional ByVal psTableName As String = "", Optional ByVal pbAppend As Boolean = False) As Boolean Implements AP303.IRecordSetBase.WriteToCSV
            Return WriteToFile(psFileName, psTableName, pbAppend, True, ",")
        End Function

        Friend Shared Function JoinLine(ByVal psValues As String(), ByVal pbQuot As Boolean, ByVal psSeparator As String) As String
            Dim lsOut(psValues.Length - 1) As String
            For i As Integer = 0 To psValues.Length - 1
                ' Quoting doubles each inner quote, so a"b becomes "a""b"; without pbQuot the
                ' values are joined as they are.
                lsOut(i) = If(pbQuot, """" & psValues(i).Replace("""", """""") & """", psValues(i))
            Next
            Return String.Join(psSeparator, lsOut)
        End Function

    End Class

End Namespace
