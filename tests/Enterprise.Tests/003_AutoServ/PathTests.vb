Imports System.Globalization
Imports System.IO
Imports System.IO.Compression
Imports System.Reflection
Imports System.Threading
Imports bkLib
Imports fpsGlobal
Imports Npgsql
Imports Xunit
Imports AutoServ
Imports AP303

''' <summary>
''' 003_AutoServ's jobs on the fixed "C:\..." paths, which lie under the working folder here: each
''' job run through fmMain as the program starts it, on files the test puts under its own "C:"
''' folder; nothing may land in a folder whose name holds the backslashes.
''' </summary>
Public Class PathTests
    Implements IDisposable

    ''' <summary>
    ''' The tag names the test's temporary folder, its store ID (gStoreID and gsAP7CID) and the
    ''' menuitem row that the picture-sync test inserts, so Dispose can remove exactly what this
    ''' test made.
    ''' </summary>
    Private ReadOnly msTag As String = UniqueTag("P")
    Private ReadOnly msDir As String
    Private ReadOnly msFtpDir As String
    Private ReadOnly msOldDir As String
    Private ReadOnly moFtp As TestHost
    Private mvForm As fmMain
    ''' <summary>
    ''' These are paths in the program's own folder that a job is expected to create. AppFile
    ''' records each one, and Dispose deletes it whether it turned out to be a file or a folder.
    ''' </summary>
    Private ReadOnly mvAppFiles As New List(Of String)

    Public Sub New()
        TestDb.EnsureOpen()
        ' The invariant culture keeps the dates and numbers written by the test and parsed by the
        ' program independent of the machine's regional settings.
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        msDir = Path.Combine(Path.GetTempPath(), msTag)
        msFtpDir = Path.Combine(msDir, "ftproot")
        Directory.CreateDirectory(msFtpDir)
        ' The FTP login given here matches the FTPLoginID and FTPLoginPWD lines that WriteIni
        ' writes, so the program's uploads and downloads reach msFtpDir.
        moFtp = TestHost.Ftp(msFtpDir, "ap7", "ap7")
        ' The old working folder is saved before it is switched, so that Dispose can put it back
        ' for the tests that run afterwards.
        msOldDir = Environment.CurrentDirectory
        Environment.CurrentDirectory = msDir
        ' This call must come after moFtp is assigned, because the settings file carries the
        ' server's port.
        WriteIni(TestDb.CntStr)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The form is disposed before anything else, so that it lets go of the working folder and
        ' the database before both are cleaned up.
        If mvForm IsNot Nothing Then mvForm.Dispose()
        Environment.CurrentDirectory = msOldDir
        ' EnsureOpen is called again because the test body may have switched the program's
        ' connection, for example to the Access database in the compaction test.
        TestDb.EnsureOpen()
        Using lc As New NpgsqlConnection(TestDb.CntStr)
            lc.Open()
            Using lo As New NpgsqlCommand("DELETE FROM menuitem WHERE itemname = @p0", lc)
                lo.Parameters.AddWithValue("p0", msTag)
                lo.ExecuteNonQuery()
            End Using
        End Using
        ' Each entry is checked both as a file and as a folder, since a job may make either under
        ' the recorded name, as with CustData and CustData.zip.
        For Each ls In mvAppFiles
            If File.Exists(ls) Then File.Delete(ls)
            If Directory.Exists(ls) Then Directory.Delete(ls, True)
        Next
        moFtp.Dispose()
        ' An IOException only leaves the temporary folder behind. It does not fail a test that has
        ' already passed.
        Try
            Directory.Delete(msDir, True)
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>
    ''' The fixed lines come first and any psLines are appended after them. Calling this again
    ''' overwrites the whole file, which is how the compaction test swaps in a Jet connection
    ''' string.
    ''' </summary>
    Private Sub WriteIni(ByVal psCnt As String, ParamArray psLines() As String)
        File.WriteAllLines(Path.Combine(msDir, App.EXEName & ".ini"), {"[PARAM]", "GCNT=" & psCnt, "Calendar=yyyy/MM/dd",
            "FTPLoginID=ap7", "FTPLoginPWD=ap7", "FTPPort=" & moFtp.Port, "AP7Host=127.0.0.1", "BackupHost=127.0.0.1"}.Concat(psLines))
    End Sub

    ''' <summary>A file of the test's "C:" folder, written with its folder.</summary>
    Private Function CFile(ByVal psPath As String, ByVal psText As String) As String
        ' The path is built the same way the assertions build it, from msDir, a "C:" segment and
        ' the forward-slash path given. Its parent folders are created first so that any depth can
        ' be written.
        Dim ls As String = Path.Combine(msDir, "C:", psPath)
        Directory.CreateDirectory(Path.GetDirectoryName(ls))
        File.WriteAllText(ls, psText)
        Return ls
    End Function

    ''' <summary>
    ''' Only the name is recorded here, and nothing is created. The file is expected to come from
    ''' the job under test.
    ''' </summary>
    Private Function AppFile(ByVal psName As String) As String
        Dim ls As String = Path.Combine(App.Path, psName)
        mvAppFiles.Add(ls)
        Return ls
    End Function

    ''' <summary>Starts fmMain as the program does (Load runs initForm), with the store's settings.</summary>
    Private Sub Start()
        ' Show raises Load, so the program's own start-up runs here, as it does when the program
        ' is launched.
        mvForm = New fmMain()
        mvForm.Show()
        ' The start timer is turned off straight after Load, so that no timed job runs while the
        ' test drives the form.
        mvForm.TimerStart.Enabled = False
        mvForm.WindowState = FormWindowState.Normal
        ' DoEvents drains the messages queued by showing and resizing the form before the test
        ' goes on.
        Application.DoEvents()
        ' The store globals are set after Load, so they replace whatever Load read from settings.
        ' The jobs then work under this test's own tag.
        bmBK3.gStoreID = msTag
        bmBK3.gsAP7CID = "09" & msTag
        bmBK3.gsAP7UpDir = ""
        bmBK3.gsAP7Host = "127.0.0.1"
    End Sub

    ''' <summary>
    ''' Reflection reaches the form's non-public methods by name, with pvArgs passed in order. A
    ''' method that throws surfaces as a TargetInvocationException.
    ''' </summary>
    Private Function Run(ByVal psName As String, ParamArray pvArgs() As Object) As Object
        Return GetType(fmMain).GetMethod(psName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(mvForm, pvArgs)
    End Function

    ''' <summary>No file or folder of the working folder is named with a backslash.</summary>
    Private Sub AssertNoStrayEntries()
        ' Only the direct entries of the working folder are checked. An entry whose name contains
        ' a backslash means a whole path was used as a single file or folder name.
        Assert.Empty(Directory.GetFileSystemEntries(msDir).Where(Function(ls) Path.GetFileName(ls).Contains("\")))
    End Sub

    <Fact>
    Public Sub Start_OnTheAccessDatabase_CompactsItAndKeepsTheOldFileAsBak()
        ' BK3_tmp.MDB stands in for a leftover from an earlier run, and the test expects it to be
        ' gone after the start.
        CFile("BK35/DB/BK3.MDB", "data " & msTag)
        CFile("BK35/DB/BK35MENU.MDB", "menu")
        CFile("BK35/DB/BK3_tmp.MDB", "left by an earlier run")
        WriteIni("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=C:\BK35\DB\BK3.MDB;")
        Start()
        Dim lsDB As String = Path.Combine(msDir, "C:", "BK35", "DB")
        ' Both files must still hold the original text, so the database file's content survives
        ' the compaction and the same content is kept as BK3.Bak.
        Assert.Equal("data " & msTag, File.ReadAllText(Path.Combine(lsDB, "BK3.MDB")))
        Assert.Equal("data " & msTag, File.ReadAllText(Path.Combine(lsDB, "BK3.Bak")))
        Assert.False(File.Exists(Path.Combine(lsDB, "BK3_tmp.MDB")))
        Assert.Contains("MDB壓縮備份完成", File.ReadAllText(Path.Combine(msDir, App.EXEName & ".LOG")))
    End Sub

    <Fact>
    Public Sub SendLog_ZipsTheLogsAndSettingsOfTheFixedFolders()
        ' All four names are registered up front, so whatever the send job leaves in the program's
        ' folder is removed after the test.
        AppFile("DSR.txt") : AppFile("DSR2.txt") : AppFile("CustData") : AppFile("CustData.zip")
        ' The log line starts with today's date in the yyyy/MM/dd form set by Calendar in the
        ' settings file.
        CFile("BK35/LOG/AP03.Log", Today.ToString("yyyy/MM/dd") & " 10:00:00 today")
        CFile("BK35/Dat/AP03.INI", "[PARAM]")
        CFile("AutoServ/AutoServ.LOG", "log")
        Start()
        ' The button's tab is selected first because PerformClick raises Click only when the
        ' button can be selected, and a button on a hidden tab cannot.
        mvForm.tabPage.SelectedTab = CType(mvForm.cmdSendLog.Parent, TabPage)
        Application.DoEvents()
        mvForm.cmdSendLog.PerformClick()
        ' The archive is read from the FTP root. Its entry names are sorted ordinally so the
        ' comparison does not depend on the order in which they were added.
        Using lz As New ZipArchive(File.OpenRead(Path.Combine(msFtpDir, "CustData.zip")))
            Assert.Equal({"AP03.INI", "AP03.Log", "AutoServ.LOG", "CustAPLog.txt"},
                         lz.Entries.Select(Function(en) en.Name).OrderBy(Function(ls) ls, StringComparer.Ordinal).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub MPOSyncFromHost_MakesThePictureFoldersItLacks()
        Using lc As New NpgsqlConnection(TestDb.CntStr)
            lc.Open()
            ' The row is named with the test's tag so that MenuItem.json can be checked for it.
            ' Dispose deletes it again.
            Using lo As New NpgsqlCommand("INSERT INTO menuitem (typeno, itemno, itemname) VALUES (1, 1, @p0)", lc)
                lo.Parameters.AddWithValue("p0", msTag)
                lo.ExecuteNonQuery()
            End Using
        End Using
        ' The server is given an Upload folder holding MenuExt.mdb and an ItemJPG folder holding
        ' one picture, which are the two sources the sync reads.
        Directory.CreateDirectory(Path.Combine(msFtpDir, "Upload"))
        Directory.CreateDirectory(Path.Combine(msFtpDir, "ItemJPG"))
        OperatorButtonTests.WriteMenuExt(Path.Combine(msFtpDir, "Upload", "MenuExt.mdb"), "")
        File.WriteAllText(Path.Combine(msFtpDir, "ItemJPG", "101.jpg"), "jpg")
        ' Only the settings file of APItemImg exists locally. Its ItemJPG and Upload subfolders
        ' are missing, so the sync has to create them.
        CFile("APItemImg/APItemImg.ini", "[PARAM]" & vbCrLf & "BIG5JP=N")
        AppFile("MenuExt.mdb")
        Start()
        Run("MPOSyncFromHost", "127.0.0.1", "ap7")
        Dim lsImg As String = Path.Combine(msDir, "C:", "APItemImg")
        Assert.Equal("jpg", File.ReadAllText(Path.Combine(lsImg, "ItemJPG", "101.jpg")))
        ' The tag is checked with its surrounding quotes, as a JSON string value.
        Assert.Contains("""" & msTag & """", File.ReadAllText(Path.Combine(lsImg, "Upload", "MenuItem.json")))
        AssertNoStrayEntries()
    End Sub

    <Fact>
    Public Sub AQUpload_TheStartMakesTheUploadFolder_ItsFilesAreSent()
        ' The AP7 folder exists but its Upload subfolder does not, so the assertion after Start
        ' shows that the start creates it.
        Directory.CreateDirectory(Path.Combine(msDir, "C:", "BK35", "AP7"))
        Directory.CreateDirectory(Path.Combine(msFtpDir, "upload"))
        Start()
        Assert.True(Directory.Exists(Path.Combine(msDir, "C:", "BK35", "AP7", "Upload")))
        Dim lsFile As String = CFile("BK35/AP7/Upload/q1.html", "<p>" & msTag & "</p>")
        ' The upload is called by name after the file is placed, so it runs on a folder that Start
        ' made.
        Run("uploadHtml2AQ")
        Assert.Equal("<p>" & msTag & "</p>", File.ReadAllText(Path.Combine(msFtpDir, "upload", "q1.html")))
        ' The local copy must be gone once it has been sent.
        Assert.False(File.Exists(lsFile))
        AssertNoStrayEntries()
    End Sub

End Class
