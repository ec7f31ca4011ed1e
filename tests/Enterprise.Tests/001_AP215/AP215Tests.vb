Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports bkLib
Imports fpsGlobal
Imports Npgsql
Imports Xunit
Imports AP215

''' <summary>
''' 001_AP215, the stock count (fmAP215): each job driven through the form on materials, receipts
''' and sales the test makes, in a period of its own, then the rules the jobs rest on.
''' </summary>
Public Class AP215Tests
    Implements IDisposable

    Private ReadOnly msTag As String = UniqueTag("P")
    Private ReadOnly msDir As String
    Private ReadOnly mdBase As Date
    Private ReadOnly msBB As String, msSC As String
    Private mvForm As fmAP215

    Public Sub New()
        TestDb.EnsureOpen()
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        msDir = Path.Combine(Path.GetTempPath(), msTag)
        Directory.CreateDirectory(msDir)
        gWorkDir = msDir
        gLOGFile = Path.Combine(msDir, "AP215.LOG")
        gERRFile = Path.Combine(msDir, "AP215.ERR")
        gCalendar = "yyyy/MM/dd"
        gAmtFmt = "#,##0"
        gStoreID = msTag
        ' A period no other test uses: a day of a year far ahead.
        mdBase = New Date(2100 + New Random().Next(0, 800), 1, 1).AddDays(New Random().Next(0, 300))
        msBB = Fmt(mdBase)
        msSC = Fmt(mdBase.AddDays(4))
        gOPDate = Fmt(mdBase.AddDays(10))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If mvForm IsNot Nothing Then mvForm.Dispose()
        Try
            Directory.Delete(msDir, True)
        Catch ex As IOException
        End Try
    End Sub

    Private Shared Function Fmt(ByVal pd As Date) As String
        Return pd.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture)
    End Function

    Private Function Mat(ByVal psName As String) As String
        Return msTag & psName
    End Function

    ''' <summary>Adds a row to a table the programs only read; values as parameters.</summary>
    Private Shared Sub Ins(ByVal psTable As String, ParamArray pvPairs() As Object)
        Using lc As New NpgsqlConnection(TestDb.CntStr)
            lc.Open()
            Using lo As NpgsqlCommand = lc.CreateCommand()
                Dim lsCols As New List(Of String), lsMarks As New List(Of String)
                For i As Integer = 0 To pvPairs.Length - 1 Step 2
                    lsCols.Add(CStr(pvPairs(i)))
                    lsMarks.Add("@p" & i)
                    lo.Parameters.AddWithValue("p" & i, pvPairs(i + 1))
                Next
                lo.CommandText = "INSERT INTO " & psTable & " (" & String.Join(",", lsCols) & ") VALUES (" & String.Join(",", lsMarks) & ")"
                lo.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Private Shared Function Query(ByVal psSQL As String, ParamArray pvValues() As Object) As List(Of String())
        Dim lv As New List(Of String())
        Using lc As New NpgsqlConnection(TestDb.CntStr)
            lc.Open()
            Using lo As NpgsqlCommand = lc.CreateCommand()
                lo.CommandText = psSQL
                For i As Integer = 0 To pvValues.Length - 1
                    lo.Parameters.AddWithValue("p" & i, pvValues(i))
                Next
                Using lr = lo.ExecuteReader()
                    Do While lr.Read()
                        Dim ls(lr.FieldCount - 1) As String
                        For c As Integer = 0 To lr.FieldCount - 1
                            ls(c) = If(lr.IsDBNull(c), "", Convert.ToString(lr.GetValue(c), CultureInfo.InvariantCulture))
                        Next
                        lv.Add(ls)
                    Loop
                End Using
            End Using
        End Using
        Return lv
    End Function

    Private Sub AddIO(ByVal psMat As String, ByVal pd As Date, ByVal pnIn As Decimal, Optional ByVal pnSIn As Decimal = 0,
                      Optional ByVal pnSOut As Decimal = 0, Optional ByVal pnScrap As Decimal = 0)
        Dim lo As New MATIO With {.OPDate = pd, .MatIONo = "1", .MatName = psMat, .InQty = pnIn, .SInQty = pnSIn,
                                   .SOutQty = pnSOut, .ScrapQty = pnScrap, .StoreID = msTag}
        Assert.True(lo.AddNew(goFC))
    End Sub

    ''' <summary>
    ''' The test's materials: A (pack 40, counted 20 the day before the period, receipts, transfers,
    ''' scrap, an ingredient C of factor 2, sold by item I), B (received by the dozen, "*X=12").
    ''' </summary>
    Private Sub MakeData()
        Ins("matlist", "mattype", msTag, "matno", msTag & "1", "matname", Mat("A"), "matunit", "KG", "matprice", 10D, "remark", "40")
        Ins("matlist", "mattype", msTag, "matno", msTag & "2", "matname", Mat("B"), "matunit", "PC", "matprice", 5D, "remark", "*X=12")
        Assert.True(New MATRPT With {.SCDate = mdBase.AddDays(-1), .BBDate = mdBase.AddDays(-5), .MatName = Mat("A"), .SCQty = 20, .StoreID = msTag, .SCFlag = ""}.AddNew(goFC))
        AddIO(Mat("A"), mdBase.AddDays(1), 10, 2, 1, 1)
        AddIO(Mat("A"), mdBase.AddDays(20), 99)
        AddIO(Mat("B"), mdBase.AddDays(2), 2)
        AddIO(Mat("C"), mdBase.AddDays(3), 5)
        Assert.True(New xxCODE With {.CodeType = "BOMC", .Code = Mat("A"), .Dscp = Mat("C"), .Remark = "2"}.AddNew(goFC))
        Ins("matusage", "matname", Mat("A"), "itemname", Mat("I"), "uqty1", 0.5D, "uqty2", 1D, "uqty3", 0D)
        Ins("orderi", "itemname", Mat("I"), "pricetype", "1", "qty", 4D, "orderdate", mdBase.AddDays(2), "refcheckno", msTag & "C1", "orderpid", "1")
        Ins("orderi", "itemname", Mat("I"), "pricetype", "2", "qty", 3D, "orderdate", mdBase.AddDays(3), "refcheckno", msTag & "C2", "orderpid", "2")
    End Sub

    Private Function OpenForm() As fmAP215
        mvForm = New fmAP215()
        mvForm.Show()
        Application.DoEvents()
        Return mvForm
    End Function

    ''' <summary>The grid row of a material, -1 when it has none.</summary>
    Private Function GridRow(ByVal psMat As String) As Integer
        For r As Integer = 1 To mvForm.fgEdit.Rows - 1
            If CStr(mvForm.fgEdit(r, 1)) = psMat Then Return r
        Next
        Return -1
    End Function

    Private Function Cell(ByVal psMat As String, ByVal piCol As Integer) As Double
        Return ValFS(mvForm.fgEdit(GridRow(psMat), piCol))
    End Function

    ''' <summary>Runs the stock calculation for the test's period.</summary>
    Private Sub RunExec()
        mvForm.txtBBDate.Text = msBB
        mvForm.txtSCDate.Text = msSC
        mvForm.cmdExec.PerformClick()
    End Sub

    <Fact>
    Public Sub Exec_WorksOutEachMaterialsStock()
        MakeData()
        OpenForm()
        RunExec()
        Assert.Equal(2, mvForm.TabPage.SelectedIndex)
        ' A: opening 20 from the last count; receipts 10 plus 2 x 5 of ingredient C; sold 4 x 0.5 + 3 x 1.
        Assert.Equal(20.0, Cell(Mat("A"), 4))
        Assert.Equal(20.0, Cell(Mat("A"), 5))
        Assert.Equal(2.0, Cell(Mat("A"), 6))
        Assert.Equal(1.0, Cell(Mat("A"), 7))
        Assert.Equal(1.0, Cell(Mat("A"), 8))
        Assert.Equal(5.0, Cell(Mat("A"), 9))
        Assert.Equal(35.0, Cell(Mat("A"), 10))
        Assert.Equal("請補貨(40)", mvForm.fgEdit(GridRow(Mat("A")), 12))
        ' B: 2 dozen received are 24 pieces; no count before, no sales.
        Assert.Equal(24.0, Cell(Mat("B"), 5))
        Assert.Equal(24.0, Cell(Mat("B"), 10))
    End Sub

End Class
