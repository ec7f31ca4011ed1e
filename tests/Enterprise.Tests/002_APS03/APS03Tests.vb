Imports System.IO
Imports System.Reflection
Imports APS03
Imports bkLib
Imports fpsGlobal
Imports Xunit

''' <summary>
''' 002_APS03: the code table screen fmAPS03, driven as a user does it, on rows each test makes in
''' xxCODE (code type = a tag of its own).
''' </summary>
Public Class APS03Tests
    Implements IDisposable

    Private ReadOnly mvDir As String = Path.Combine(Path.GetTempPath(), TestDb.UniqueTag("aps03_"))
    ''' <summary>
    ''' The code type carried by every row a test makes or saves. Dispose deletes by this tag alone.
    ''' </summary>
    Private ReadOnly mvTag As String = TestDb.UniqueTag("T")

    Public Sub New()
        ' The connection is opened here because several tests call AddCode before OpenForm, and
        ' AddCode runs on goFC.
        TestDb.EnsureOpen()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Cleanup goes by code type, not by rno. It also removes the rows the form saved itself,
        ' because the add tests type mvTag into txtCodeType. Rows of other code types in the
        ' shared table are left alone.
        goFC.Execute("DELETE FROM xxcode WHERE codetype = " & QuotStr(mvTag))
    End Sub

    ''' <summary>The settings, logs and store values as the start sets them, in a folder of the test's own.</summary>
    Private Sub InitStart()
        Directory.CreateDirectory(mvDir)
        ' The ini holds only the connection string and the store id under [PARAM]. InitGlobal is
        ' then pointed at mvDir so the form starts with these settings.
        File.WriteAllText(Path.Combine(mvDir, "APS03.ini"), "[PARAM]" & vbCrLf & "GCNT=" & TestDb.CntStr & vbCrLf & "StoreID=S01" & vbCrLf)
        InitGlobal("APS03.ini", mvDir)
    End Sub

    Private Function OpenForm() As fmAPS03
        ' The order matters: settings first, then the open connection, then initBK3, and only then
        ' the form. Show runs its Load, and the tests read the filled grid right after this
        ' returns.
        InitStart()
        TestDb.EnsureOpen()
        initBK3()
        Dim frm As New fmAPS03
        frm.Show()
        Return frm
    End Function

    Private Function AddCode(ByVal psCode As String, Optional ByVal psDscp As String = "") As Long
        ' RETURNING rno makes the one-row result carry the new key in field 0. GridRowOf uses that
        ' key to find the record's grid row.
        Return CLng(goFC.Execute("INSERT INTO xxcode (codetype, code, dscp) VALUES (" & QuotStr(mvTag) & ", " & QuotStr(psCode) & ", " & QuotStr(psDscp) & ") RETURNING rno")(0))
    End Function

    Private Function GridRowOf(ByVal frm As fmAPS03, ByVal plRNo As Long) As Integer
        ' Row 0 is the header, so the search starts at 1. Column 0 holds the rno as text.
        For i As Integer = 1 To frm.fgList.Rows - 1
            If frm.fgList(i, 0) = CStr(plRNo) Then Return i
        Next
        ' The result is -1 when no row matches. The delete tests assert this after a record is
        ' removed.
        Return -1
    End Function

    Private Function CodeCount(Optional ByVal psWhere As String = "") As Integer
        ' psWhere is appended directly after the table name, so it must begin with a space, as in
        ' " WHERE rno = 5". An empty psWhere counts the whole table, which the grid lists in full.
        Return CInt(goFC.Execute("SELECT count(*) FROM xxcode" & psWhere)(0))
    End Function

    Private Shared Sub DoubleClick(ByVal poCtl As Control)
        ' OnDoubleClick is protected on Control, so it is invoked by reflection. This raises the
        ' control's DoubleClick handlers without a mouse.
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(poCtl, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub Start_LoadsTheCodeListSortedByTypeAndCode_QueryReloadsIt()
        ' This test does the start by hand instead of calling OpenForm. It connects with the
        ' gCntStr that InitGlobal read from the ini, then wraps that connection in a fresh goFC.
        InitStart()
        ConnectADO(gCntStr, gCnt, 7)
        goFC = New FitsConnection(gCnt, gCntStr)
        initBK3()
        Dim llB As Long = AddCode("B"), llA As Long = AddCode("A")
        Using frm As New fmAPS03
            frm.Show()
            Assert.Equal("APS03", frm.lblProgID.Text)
            Assert.Equal("代碼檔維護", frm.lblTitle.Text)
            ' Rows counts the header, so Rows - 1 must equal the count of all code types in the
            ' table, not just this test's tag.
            Assert.Equal(CodeCount(), frm.fgList.Rows - 1)
            Assert.True(GridRowOf(frm, llA) < GridRowOf(frm, llB))
            Assert.Equal("BROWSEMODE", frm.lblMode.Text)
            ' After the load, data row 1 is current, so the boxes show its record and the message
            ' reports position 1 of the total.
            Assert.Equal(frm.fgList(1, 0), frm.txtRNo.Text)
            Assert.Equal("第1/" & CodeCount() & "筆資料", frm.lblMsg.Text)
            Assert.Contains("APS03: U.200322", File.ReadAllText(gLOGFile))

            ' A row added after the load appears only once Query reloads the list. Column 4 holds
            ' the description.
            Dim llC As Long = AddCode("C", "查詢")
            frm.cmdQuery.PerformClick()
            Assert.Equal(CodeCount(), frm.fgList.Rows - 1)
            Assert.Equal("查詢", frm.fgList(GridRowOf(frm, llC), 4))
        End Using
    End Sub

    <Fact>
    Public Sub Navigation_ShowsTheRecordOfTheRowMovedTo_EndOfListSaysSo()
        AddCode("A") : AddCode("B") : AddCode("C")
        Using frm As fmAPS03 = OpenForm()
            ' Because row 0 is the header, the last index also equals the number of data rows.
            Dim liLast As Integer = frm.fgList.Rows - 1
            frm.cmdLast.PerformClick()
            Assert.Equal(frm.fgList(liLast, 0), frm.txtRNo.Text)
            ' Pressing Last again while already on the last row does not move; it only sets the
            ' end-of-list message.
            frm.cmdLast.PerformClick()
            Assert.Equal("RecEOF", frm.lblMsg.Text)
            frm.cmdFirst.PerformClick()
            Assert.Equal(frm.fgList(1, 0), frm.txtRNo.Text)
            frm.cmdNext.PerformClick()
            Assert.Equal(frm.fgList(2, 2), frm.txtCode.Text)
            frm.cmdPrevious.PerformClick()
            Assert.Equal(frm.fgList(1, 2), frm.txtCode.Text)
            ' Setting Row directly, as a click would, also loads that record into the boxes and
            ' updates the position message.
            frm.fgList.Row = 3
            Assert.Equal(frm.fgList(3, 1), frm.txtCodeType.Text)
            Assert.Equal("第3/" & liLast & "筆資料", frm.lblMsg.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Add_SavesTheCodeShowsItsRNoAndAddsItsRow()
        Using frm As fmAPS03 = OpenForm()
            ' The new row is appended at the old Rows value. For example, with Rows = 5 (header
            ' plus four), the row lands at index 5 and Rows becomes 6.
            Dim liRows As Integer = frm.fgList.Rows
            frm.fgList.Row = 2
            frm.cmdAddnew.PerformClick()
            ' AddNew starts from empty boxes.
            Assert.Equal("", frm.txtCode.Text)
            frm.txtCodeType.Text = mvTag
            frm.txtCode.Text = "N1"
            frm.txtProgCode.Text = "AP217"
            frm.txtDscp.Text = "新代碼"
            frm.txtRemark.Text = "備註"
            frm.cmdExec.PerformClick()

            ' Only the saved row carries mvTag, so the first record of this query is the one the
            ' form inserted.
            Dim lrs As FitsRS = goFC.Execute("SELECT rno, code, progcode, dscp, remark, filedate FROM xxcode WHERE codetype = " & QuotStr(mvTag))
            Assert.False(lrs.EOF)
            Assert.Equal({"N1", "AP217", "新代碼", "備註"}, {lrs("code"), lrs("progcode"), lrs("dscp"), lrs("remark")})
            Assert.Equal(lrs("rno"), frm.txtRNo.Text)
            Assert.Equal(liRows + 1, frm.fgList.Rows)
            Assert.Equal(lrs("rno"), frm.fgList(liRows, 0))
            Assert.Equal("新代碼", frm.fgList(liRows, 4))
            ' Column 6 must already be filled after the save, without any reload.
            Assert.NotEqual("", frm.fgList(liRows, 6))
            Assert.Equal("BROWSEMODE", frm.lblMode.Text)

            ' Back on the row shown before the add, its record comes back into the boxes.
            frm.fgList.Row = 2
            Assert.Equal(frm.fgList(2, 0), frm.txtRNo.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Update_SavesTheEditAndRefreshesItsRow()
        Dim llRNo As Long = AddCode("U1", "舊")
        Using frm As fmAPS03 = OpenForm()
            Dim liRow As Integer = GridRowOf(frm, llRNo)
            frm.fgList.Row = liRow
            ' Update mode locks the rno box, so only the other fields can be edited.
            frm.cmdUpdate.PerformClick()
            Assert.Equal("UPDATEMODE", frm.lblMode.Text)
            Assert.True(frm.txtRNo.ReadOnly)
            frm.txtDscp.Text = "新"
            frm.txtRemark.Text = "改"
            frm.cmdExec.PerformClick()

            Dim lrs As FitsRS = goFC.Execute("SELECT dscp, remark, upddate FROM xxcode WHERE rno = " & llRNo)
            Assert.Equal({"新", "改"}, {lrs("dscp"), lrs("remark")})
            Assert.NotEqual("", lrs("upddate"))
            Assert.Equal("新", frm.fgList(liRow, 4))
            ' Column 7 must equal the stored upddate, so the refreshed row shows the value
            ' actually saved.
            Assert.Equal(lrs("upddate"), frm.fgList(liRow, 7))
            Assert.Equal("BROWSEMODE", frm.lblMode.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Delete_Confirmed_RemovesTheRecordAndShowsTheNext()
        Dim llA As Long = AddCode("D1"), llB As Long = AddCode("D2")
        Using frm As fmAPS03 = OpenForm(), dlg As New Dialogs()
            Dim liRows As Integer = frm.fgList.Rows
            frm.fgList.Row = GridRowOf(frm, llA)
            ' The answer is queued before the click because frmSure is modal and would otherwise
            ' block PerformClick.
            dlg.Answer(Of frmSure)(Sub(f) f.cmdYes.PerformClick())
            frm.cmdDelete.PerformClick()
            ' Pending 0 proves the form did ask, since the queued answer was used.
            Assert.Equal(0, dlg.Pending)
            Assert.Equal(0, CodeCount(" WHERE rno = " & llA))
            Assert.Equal(liRows - 1, frm.fgList.Rows)
            Assert.Equal(-1, GridRowOf(frm, llA))
            ' D1 and D2 share the code type, so D2 sorts right after D1 and becomes the shown
            ' record once D1 is gone.
            Assert.Equal(CStr(llB), frm.txtRNo.Text)
            Assert.True(frm.cmdDelete.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Delete_DeclinedOrRefusedByTheDatabase_KeepsTheRecord()
        Dim llRNo As Long = AddCode("R1")
        ' The function and trigger are named after the tag, so concurrent tests do not collide.
        Dim lsTrg As String = "trg_" & mvTag.ToLower()
        goFC.Execute("CREATE FUNCTION " & lsTrg & "() RETURNS trigger LANGUAGE plpgsql AS $$ BEGIN RAISE EXCEPTION 'refused'; END $$")
        ' The trigger fires only for this tag's rows. The form's delete fails with a database
        ' error, while other tests' deletes still succeed.
        goFC.Execute("CREATE TRIGGER " & lsTrg & " BEFORE DELETE ON xxcode FOR EACH ROW WHEN (old.codetype = '" & mvTag & "') EXECUTE FUNCTION " & lsTrg & "()")
        Try
            Using frm As fmAPS03 = OpenForm(), dlg As New Dialogs()
                Dim liRows As Integer = frm.fgList.Rows
                frm.fgList.Row = GridRowOf(frm, llRNo)
                ' The first press is declined, so no message box is expected.
                dlg.Answer(Of frmSure)(Sub(f) f.cmdNo.PerformClick())
                frm.cmdDelete.PerformClick()

                Dim lsSaid As String = ""
                ' The second press is confirmed. The failure message is then captured from frmMsg
                ' before it is dismissed.
                dlg.Answer(Of frmSure)(Sub(f) f.cmdYes.PerformClick())
                dlg.Answer(Of frmMsg)(Sub(f)
                                          lsSaid = f.lblText.Text
                                          f.cmdOK.PerformClick()
                                      End Sub)
                frm.cmdDelete.PerformClick()
                Assert.Equal(0, dlg.Pending)
                Assert.Equal("刪除資料失敗", lsSaid)
                Assert.Equal(1, CodeCount(" WHERE rno = " & llRNo))
                Assert.Equal(liRows, frm.fgList.Rows)
                Assert.Equal(CStr(llRNo), frm.txtRNo.Text)
                Assert.True(frm.cmdDelete.Enabled)
            End Using
        Finally
            ' The drops run even when an assert fails, so the refusing trigger never stays on the
            ' shared table. The trigger goes before the function it calls.
            goFC.Execute("DROP TRIGGER " & lsTrg & " ON xxcode")
            goFC.Execute("DROP FUNCTION " & lsTrg & "()")
        End Try
    End Sub

    <Fact>
    Public Sub Cancel_InAddAndInUpdateMode_ReturnsToTheRecordShown()
        Dim llRNo As Long = AddCode("C1", "原")
        Using frm As fmAPS03 = OpenForm()
            frm.fgList.Row = GridRowOf(frm, llRNo)
            ' Cancel is pressed after typing in add mode; the record shown before the add comes
            ' back.
            frm.cmdAddnew.PerformClick()
            frm.txtCodeType.Text = mvTag
            frm.cmdCancel.PerformClick()
            Assert.Equal("BROWSEMODE", frm.lblMode.Text)
            Assert.Equal(CStr(llRNo), frm.txtRNo.Text)

            frm.cmdUpdate.PerformClick()
            frm.txtDscp.Text = "改了"
            frm.cmdCancel.PerformClick()
            Assert.Equal("BROWSEMODE", frm.lblMode.Text)
            Assert.Equal("原", frm.txtDscp.Text)
            Assert.Equal(1, CodeCount(" WHERE codetype = '" & mvTag & "'"))
            Assert.Equal(0, CodeCount(" WHERE rno = " & llRNo & " AND dscp <> '原'"))
        End Using
    End Sub

    <Fact>
    Public Sub EmptyList_OpensEmpty_CancelOfAnAddStaysEmpty_AnAddFillsIt()
        TestDb.EnsureOpen()
        Dim lsKeep As String = "keep_" & mvTag.ToLower()
        ' The screen lists every code type, so the whole table is copied aside and emptied. The
        ' Finally block puts it back.
        goFC.Execute("CREATE TABLE " & lsKeep & " AS SELECT * FROM xxcode")
        goFC.Execute("DELETE FROM xxcode")
        Try
            Using frm As fmAPS03 = OpenForm()
                ' One row means only the header.
                Assert.Equal(1, frm.fgList.Rows)
                Assert.Equal("INITMODE", frm.lblMode.Text)
                Assert.False(frm.cmdUpdate.Enabled)
                frm.cmdAddnew.PerformClick()
                ' Cancelling an add on an empty list returns to INITMODE, not BROWSEMODE.
                frm.cmdCancel.PerformClick()
                Assert.Equal("INITMODE", frm.lblMode.Text)
                Assert.True(frm.cmdAddnew.Enabled)

                frm.cmdAddnew.PerformClick()
                frm.txtCodeType.Text = mvTag
                frm.txtCode.Text = "E1"
                frm.cmdExec.PerformClick()
                Assert.Equal(2, frm.fgList.Rows)
                Assert.Equal("E1", frm.fgList(1, 2))
                Assert.Equal("BROWSEMODE", frm.lblMode.Text)
            End Using
        Finally
            ' The restore first deletes everything, including the E1 row saved under mvTag, so
            ' Dispose then finds nothing of this test's left.
            goFC.Execute("DELETE FROM xxcode")
            goFC.Execute("INSERT INTO xxcode SELECT * FROM " & lsKeep)
            goFC.Execute("DROP TABLE " & lsKeep)
        End Try
    End Sub

    <Fact>
    Public Sub Logs_OpenInTheViewer_AMissingFileIsSaid()
        Using frm As fmAPS03 = OpenForm()
            ' Double-clicking the date label opens the log file in a viewer form. The newest form
            ' with that name is taken.
            DoubleClick(frm.lblDate)
            Dim loView As Form = Application.OpenForms.Cast(Of Form)().Last(Function(f) f.Name = "frmTxtView")
            Try
                Assert.Equal(gLOGFile, loView.Text)
                Assert.Contains("APS03: U.200322", loView.Controls("txtView").Text)
            Finally
                ' The viewer is closed even when an assert fails.
                loView.Close()
            End Try

            ' gERRFile is pointed at a file that does not exist in the test folder.
            ' Double-clicking the mode label then only reports the missing path in lblMsg.
            gERRFile = Path.Combine(mvDir, "none.ERR")
            DoubleClick(frm.lblMode)
            Assert.Equal("沒找到檔案:" & gERRFile, frm.lblMsg.Text)
        End Using
    End Sub

End Class
