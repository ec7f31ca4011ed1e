Imports System.IO
Imports System.Text
Imports bkLib

Namespace fpsGlobal

    ''' <summary>The programs' database connection and the helpers that work through it.</summary>
    Public Module FitsDB

        ''' <summary>The connection every program works through.</summary>
        Public goFC As FitsConnection

        ''' <summary>The value of parameter psName into pvValue; False when there is none. poFC Nothing means goFC.</summary>
        Public Function GetParamValue(ByVal psName As String, ByRef pvValue As Object, Optional ByVal poFC As FitsConnection = Nothing) As Boolean
            Return If(poFC, goFC).GetParamValue(psName, pvValue)
        End Function

        ''' <summary>Creates parameter psName or gives it the new value. poFC Nothing means goFC.</summary>
        Public Sub SetParamValue(ByVal psName As String, ByVal pvValue As Object, Optional ByVal poFC As FitsConnection = Nothing)
            Call If(poFC, goFC).SetParamValue(psName, pvValue)
        End Sub

        ''' <summary>Adds a line to the application log xxAPLog. poFC Nothing means goFC.</summary>
        Public Sub WriteAPLog(ByVal psProg As String, ByVal psTitle As String, ByVal psMsg As String, Optional ByVal poFC As FitsConnection = Nothing)
            Call If(poFC, goFC).WriteAPLog(psProg, psTitle, psMsg)
        End Sub

        ''' <summary>
        ''' Writes every row of poRS to psFile as a JSON array of objects named by the fields;
        ''' numbers unquoted, every other value a string. UTF-8.
        ''' </summary>
        Public Sub Rst2JSON(ByVal poRS As FitsRS, ByVal psFile As String)
            Dim lb As New StringBuilder("[")
            poRS.MoveFirst()
            Do Until poRS.EOF
                If lb.Length > 1 Then lb.Append(",")
                lb.Append("{")
                For i As Integer = 0 To poRS.FieldCount - 1
                    If i > 0 Then lb.Append(",")
                    lb.Append(bmBase.QuotDStr(poRS.FieldName(i))).Append(":")
                    If poRS.DataType(i) = AP303.FitsDataType.Numeric AndAlso poRS(i) <> "" Then
                        lb.Append(poRS(i))
                    Else
                        lb.Append(bmBase.QuotDStr(poRS(i)))
                    End If
                Next
                lb.Append("}")
                poRS.MoveNext()
            Loop
            lb.Append("]")
            File.WriteAllText(psFile, lb.ToString(), New UTF8Encoding(False))
        End Sub

        ''' <summary>
        ''' Writes one table section of a transaction file: psTag (TABLECSV_name), a header of the
        ''' field names, then one line a row, comma-separated.
        ''' </summary>
        Public Sub SaveDDTable(ByVal psTag As String, ByVal poRS As FitsRS, ByVal poSW As StreamWriter)
            poSW.WriteLine(psTag)
            WriteCSV(poRS, poSW)
        End Sub

        ''' <summary>A header of the field names, then every row, comma-separated; a value is quoted only when it holds a comma, quote or line break.</summary>
        Private Sub WriteCSV(ByVal poRS As FitsRS, ByVal poSW As TextWriter)
            Dim ls(poRS.FieldCount - 1) As String
            For i As Integer = 0 To poRS.FieldCount - 1
                ls(i) = poRS.FieldName(i)
            Next
            poSW.WriteLine(String.Join(",", ls))
            poRS.MoveFirst()
            Do Until poRS.EOF
                For i As Integer = 0 To poRS.FieldCount - 1
                    ls(i) = poRS(i)
                    If ls(i).IndexOfAny({","c, """"c, ChrW(10), ChrW(13)}) >= 0 Then ls(i) = """" & ls(i).Replace("""", """""") & """"
                Next
                poSW.WriteLine(String.Join(",", ls))
                poRS.MoveNext()
            Loop
        End Sub

        ''' <summary>Writes poRS to psFile as SaveDDTable's lines without the tag; pbAppend adds to the file.</summary>
        Public Function SaveRST2CSV(ByVal poRS As FitsRS, ByVal psFile As String, ByVal pbAppend As Boolean) As Boolean
            Try
                Using lw As New StreamWriter(psFile, pbAppend, Encoding.Default)
                    WriteCSV(poRS, lw)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Writes the business day's transaction file psFile: a SaveDDTable section for each table
        ''' with rows of that day. The M_SLIP and MATORDER sections carry the store ID as an extra
        ''' leading column. False when the file cannot be written.
        ''' </summary>
        Public Function DailyTXNbackup(ByVal pvOPDate As Object, ByVal psFile As String) As Boolean
            Try
                Dim lvDate As Object = FitsConnection.ToDate(pvOPDate)
                Using lw As New StreamWriter(psFile, False, Encoding.Default)
                    For Each lsSec As String In {"OCHECK opdate", "ORDERH opdate", "ORDERI opdate", "INVOICE opdate", "INVE opdate",
                                                 "M_CHECK opdate", "M_SLIP slipdate", "VCARDLOG txndate", "MATIO opdate",
                                                 "MATORDER orderdate", "MATRPT scdate"}
                        Dim lsTable As String = lsSec.Split(" "c)(0)
                        If Not goFC.TableExists(lsTable) Then Continue For
                        Dim lrs As FitsRS = goFC.ExecParams("SELECT column_name FROM information_schema.columns WHERE table_schema = current_schema()" &
                                                            " AND table_name = lower(@p0) AND column_name <> 'rno' ORDER BY ordinal_position", lsTable)
                        Dim lsCols As New List(Of String)
                        If lsTable = "M_SLIP" OrElse lsTable = "MATORDER" Then lsCols.Add("@p0 AS StoreID")
                        Do Until lrs.EOF
                            lsCols.Add(lrs(0))
                            lrs.MoveNext()
                        Loop
                        lrs = goFC.ExecParams("SELECT " & String.Join(", ", lsCols) & " FROM " & lsTable &
                                              " WHERE " & lsSec.Split(" "c)(1) & " = @p1 ORDER BY rno", gStoreID, lvDate)
                        If Not lrs.EOF Then SaveDDTable("TABLECSV_" & lsTable, lrs, lw)
                    Next
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

    End Module

End Namespace
