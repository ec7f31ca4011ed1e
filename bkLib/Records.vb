Imports System.Globalization

Namespace bkLib

    ''' <summary>
    ''' What the record classes share. A field left Nothing is not written: AddNew leaves it to the
    ''' column's default, Update leaves the stored value. Dates may be Date or text (blank is
    ''' NULL); a number may be text ("" is 0). AddNew adds a new row on every call and hands back
    ''' its RNo; FileDate and UpdDate are set by the database.
    ''' </summary>
    Friend Module RecordIO

        Friend Function AddNew(ByVal poFC As FitsConnection, ByVal psTable As String, ByRef plRNo As Long, ByVal pvFields As Object()) As Boolean
            Try
                Dim lsCols As New List(Of String), lsMarks As New List(Of String), lvVals As New List(Of Object)
                For i As Integer = 0 To pvFields.Length - 1 Step 2
                    ' Only Nothing skips the pair. DBNull.Value, which D returns for a blank date,
                    ' is sent and stores NULL.
                    If pvFields(i + 1) Is Nothing Then Continue For
                    lsCols.Add(CStr(pvFields(i)))
                    ' Marks are numbered by how many values have been kept, not by i. Skipped
                    ' pairs therefore leave no gaps, and each mark matches its value's position in
                    ' lvVals.
                    lsMarks.Add("@p" & lvVals.Count)
                    lvVals.Add(pvFields(i + 1))
                Next
                ' Only the values travel as parameters. The table and column names are joined into
                ' the text, and every caller shown passes them as literals.
                Dim lrs As FitsRS = poFC.ExecParams("INSERT INTO " & psTable & " (" & String.Join(", ", lsCols) & ") VALUES (" &
                                                    String.Join(", ", lsMarks) & ") RETURNING rno", lvVals.ToArray())
                ' The first field of the returned record is the rno that the INSERT hands back.
                ' plRNo is set only once the insert has worked.
                plRNo = CLng(lrs(0))
                Return True
            Catch ex As Exception
                ' Any failure gives False and leaves plRNo as it was. This includes an odd-length
                ' pvFields, which reads past its end.
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Builds UPDATE psTable SET … WHERE rno = … from the same name/value pairs, setting only
        ''' the columns whose value is not Nothing. It reports True only when a row was changed.
        ''' </summary>
        Friend Function Update(ByVal poFC As FitsConnection, ByVal psTable As String, ByVal plRNo As Long, ByVal pvFields As Object()) As Boolean
            Try
                Dim lsSets As New List(Of String), lvVals As New List(Of Object)
                For i As Integer = 0 To pvFields.Length - 1 Step 2
                    If pvFields(i + 1) Is Nothing Then Continue For
                    ' As in AddNew, the mark's number is the count of values kept so far, so it
                    ' matches the value's index in lvVals.
                    lsSets.Add(CStr(pvFields(i)) & " = @p" & lvVals.Count)
                    lvVals.Add(pvFields(i + 1))
                Next
                ' This is always added, so upddate is refreshed on each update. It also keeps the
                ' SET list from being empty when every field is Nothing. Precision 0 stores whole
                ' seconds.
                lsSets.Add("upddate = localtimestamp(0)")
                Dim liCnt As Integer
                ' The key goes in last, so its mark is the highest: with two fields kept, the
                ' statement ends WHERE rno = @p2.
                lvVals.Add(plRNo)
                ' liCnt receives the count the call reports. An rno that matches no row leaves it
                ' at 0, and Update returns False.
                poFC.ExecParams("UPDATE " & psTable & " SET " & String.Join(", ", lsSets) & " WHERE rno = @p" & (lvVals.Count - 1), liCnt, lvVals.ToArray())
                Return liCnt > 0
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>A date field's value: Nothing stays Nothing, blank is NULL.</summary>
        Friend Function D(ByVal pv As Object) As Object
            ' Nothing is handed back unchanged, so AddNew and Update skip the column rather than
            ' writing NULL.
            If pv Is Nothing Then Return Nothing
            Dim ld As Date? = FitsConnection.ToDate(pv)
            ' A value ToDate cannot turn into a date, such as blank text, becomes DBNull.Value,
            ' which the record writers send and store as NULL.
            Return If(ld.HasValue, CObj(ld.Value), DBNull.Value)
        End Function

        ''' <summary>A number field's value: Nothing stays Nothing, blank or not a number is 0.</summary>
        Friend Function N(ByVal pv As Object) As Object
            ' DBNull counts as Nothing here, so unlike in D, a NULL number is skipped rather than
            ' written.
            If pv Is Nothing OrElse TypeOf pv Is DBNull Then Return Nothing
            If TypeOf pv Is String Then
                Dim ld As Decimal
                ' Invariant culture with Float is tried first, so "1.5" and "2E3" read the same on
                ' any machine. Float takes no group separators, so text like "1,234" falls through
                ' to the current-culture Number parse, which accepts them.
                If Decimal.TryParse(CStr(pv), NumberStyles.Float, CultureInfo.InvariantCulture, ld) Then Return ld
                If Decimal.TryParse(CStr(pv), NumberStyles.Number, CultureInfo.CurrentCulture, ld) Then Return ld
                ' Text that neither parse accepts is written as 0, not skipped.
                Return 0D
            End If
            ' Other values go through Convert.ToDecimal. N runs while the record class builds its
            ' field array, before RecordIO's Try. A value that cannot convert therefore throws to
            ' the class's caller instead of returning False.
            Return Convert.ToDecimal(pv)
        End Function

    End Module

    ''' <summary>A row of xxCODE, the code table.</summary>
    Public Class xxCODE
        Public Property RNo As Long
        Public Property CodeType As String
        Public Property Code As String
        Public Property ProgCode As String
        Public Property Dscp As String
        Public Property Remark As String

        ''' <summary>
        ''' Name/value pairs in the order AddNew and Update expect. RNo stays out because it is the
        ''' key, and string properties left Nothing are skipped.
        ''' </summary>
        Private Function Fields() As Object()
            Return {"codetype", CodeType, "code", Code, "progcode", ProgCode, "dscp", Dscp, "remark", Remark}
        End Function

        Public Function AddNew(ByVal poFC As FitsConnection) As Boolean
            ' The new row's rno is copied back into RNo when the call returns.
            Return RecordIO.AddNew(poFC, "xxcode", RNo, Fields())
        End Function

        Public Function Update(ByVal poFC As FitsConnection) As Boolean
            ' Finds the row by RNo, so RNo must hold the number AddNew handed back or one read
            ' from the table.
            Return RecordIO.Update(poFC, "xxcode", RNo, Fields())
        End Function
    End Class

    ''' <summary>A row of MATIO, the material movements.</summary>
    Public Class MATIO
        Public Property RNo As Long
        Public Property OPDate As Object
        Public Property MatIONo As String
        Public Property MatNo As String
        Public Property MatName As String
        Public Property MatType As String
        Public Property MatUnit As String
        Public Property MatPrice As Object
        Public Property InQty As Object
        Public Property SInQty As Object
        Public Property SOutQty As Object
        Public Property ScrapQty As Object
        Public Property Remark As String
        Public Property StoreID As String

        Public Function AddNew(ByVal poFC As FitsConnection) As Boolean
            ' Dates pass through D and amounts through N, so text values are accepted. This class
            ' only adds rows.
            Return RecordIO.AddNew(poFC, "matio", RNo, {"opdate", D(OPDate), "mationo", MatIONo, "matno", MatNo, "matname", MatName,
                "mattype", MatType, "matunit", MatUnit, "matprice", N(MatPrice), "inqty", N(InQty), "sinqty", N(SInQty),
                "soutqty", N(SOutQty), "scrapqty", N(ScrapQty), "remark", Remark, "storeid", StoreID})
        End Function
    End Class

    ''' <summary>A row of MATORDER, the material orders.</summary>
    Public Class MATORDER
        Public Property RNo As Long
        Public Property OrderDate As Object
        Public Property OrderNo As String
        Public Property MatNo As String
        Public Property MatName As String
        Public Property Qty As Object
        Public Property Remark As String

        Public Function AddNew(ByVal poFC As FitsConnection) As Boolean
            Return RecordIO.AddNew(poFC, "matorder", RNo, {"orderdate", D(OrderDate), "orderno", OrderNo, "matno", MatNo,
                "matname", MatName, "qty", N(Qty), "remark", Remark})
        End Function
    End Class

    ''' <summary>A row of MATRPT, the stock count.</summary>
    Public Class MATRPT
        Public Property RNo As Long
        Public Property StoreID As String
        Public Property SCDate As Object
        Public Property SCFlag As String
        Public Property BBDate As Object
        Public Property MatName As String
        Public Property StkNo As String
        Public Property Price As Object
        Public Property BBQty As Object
        Public Property InQty As Object
        Public Property SInQty As Object
        Public Property SOutQty As Object
        Public Property ScrapQty As Object
        Public Property SaleQty As Object
        Public Property SCQty As Object
        Public Property AdjustQty As Object
        Public Property Remark As String

        Public Function AddNew(ByVal poFC As FitsConnection) As Boolean
            ' Each date and quantity is converted as in MATIO. A string property left Nothing
            ' keeps the column's default.
            Return RecordIO.AddNew(poFC, "matrpt", RNo, {"storeid", StoreID, "scdate", D(SCDate), "scflag", SCFlag, "bbdate", D(BBDate),
                "matname", MatName, "stkno", StkNo, "price", N(Price), "bbqty", N(BBQty), "inqty", N(InQty), "sinqty", N(SInQty),
                "soutqty", N(SOutQty), "scrapqty", N(ScrapQty), "saleqty", N(SaleQty), "scqty", N(SCQty), "adjustqty", N(AdjustQty),
                "remark", Remark})
        End Function
    End Class

    ''' <summary>A row of CUST, the customers and members.</summary>
    Public Class CUST
        Public Property RNo As Long
        Public Property CUSTNO As String
        Public Property CustName As String
        Public Property CustSName As String
        Public Property CustSex As String
        Public Property IDNo As String
        Public Property IsuDate As Object
        Public Property FirstDate As Object
        Public Property GoodThru As Object
        Public Property BirthDate As Object
        Public Property PointValidDate As Object
        Public Property Tel1 As String
        Public Property Tel2 As String
        Public Property Fax As String
        Public Property Mobile As String
        Public Property Contact As String
        Public Property EMail As String
        Public Property Zip As String
        Public Property BillAddr1 As String
        Public Property BillAddr2 As String
        Public Property Title As String
        Public Property WWW As String
        Public Property Dept As String
        Public Property BNo As String
        Public Property CustMark As String
        Public Property FmComID As String
        Public Property Remark As String
        Public Property Remark1 As String
        Public Property PreAmt As Decimal
        Public Property DiscRate As Decimal
        Public Property TotalAmt As Long
        Public Property TBonusAmt As Long
        Public Property TPoint As Long
        Public Property Point As Long

        Private Function Fields() As Object()
            ' PreAmt, DiscRate and the four Long totals are value types and never Nothing, so they
            ' are always written. AddNew stores 0 for any left unset, and Update overwrites the
            ' stored amounts and points with whatever this object holds.
            Return {"custno", CUSTNO, "custname", CustName, "custsname", CustSName, "custsex", CustSex, "idno", IDNo,
                "isudate", D(IsuDate), "firstdate", D(FirstDate), "goodthru", D(GoodThru), "birthdate", D(BirthDate),
                "pointvaliddate", D(PointValidDate), "tel1", Tel1, "tel2", Tel2, "fax", Fax, "mobile", Mobile, "contact", Contact,
                "email", EMail, "zip", Zip, "billaddr1", BillAddr1, "billaddr2", BillAddr2, "title", Title, "www", WWW, "dept", Dept,
                "bno", BNo, "custmark", CustMark, "fmcomid", FmComID, "remark", Remark, "remark1", Remark1, "preamt", PreAmt,
                "discrate", DiscRate, "totalamt", TotalAmt, "tbonusamt", TBonusAmt, "tpoint", TPoint, "point", Point}
        End Function

        Public Function AddNew(ByVal poFC As FitsConnection) As Boolean
            Return RecordIO.AddNew(poFC, "cust", RNo, Fields())
        End Function

        Public Function Update(ByVal poFC As FitsConnection) As Boolean
            Return RecordIO.Update(poFC, "cust", RNo, Fields())
        End Function
    End Class

    ''' <summary>A row of VIPPointI, the members' point history.</summary>
    Public Class VIPPointI
        Public Property RNo As Long
        Public Property VIPNo As String
        Public Property VIPName As String
        Public Property ItemType As String
        Public Property TransDate As Object
        Public Property Point As Integer
        Public Property Remark As String

        Public Function AddNew(ByVal poFC As FitsConnection) As Boolean
            ' Point is an Integer, so it is always written, as 0 when unset.
            Return RecordIO.AddNew(poFC, "vippointi", RNo, {"vipno", VIPNo, "vipname", VIPName, "itemtype", ItemType,
                "transdate", D(TransDate), "point", Point, "remark", Remark})
        End Function
    End Class

End Namespace
