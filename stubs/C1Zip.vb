' Stand-in for the ComponentOne C1Zip archive class (C1ZipFile), which can't be had here: it writes a
' real zip archive through System.IO.Compression.
Imports System.IO
Imports System.IO.Compression

Namespace C1.C1Zip

    ''' <summary>A zip archive: Create starts a new one (an old file is replaced), Close finishes it.</summary>
    Public Class C1ZipFile
        Private mvArchive As ZipArchive
        Private ReadOnly mvEntries As C1ZipEntryCollection

        Public Sub New()
            mvEntries = New C1ZipEntryCollection(Me)
        End Sub

        Public Sub Create(ByVal fileName As String)
            Close()
            mvArchive = New ZipArchive(New FileStream(fileName, FileMode.Create, FileAccess.ReadWrite), ZipArchiveMode.Create)
        End Sub

        Public ReadOnly Property Entries As C1ZipEntryCollection
            Get
                Return mvEntries
            End Get
        End Property

        Public Sub Close()
            If mvArchive Is Nothing Then Exit Sub
            mvArchive.Dispose()
            mvArchive = Nothing
        End Sub

        Friend ReadOnly Property Archive As ZipArchive
            Get
                If mvArchive Is Nothing Then Throw New InvalidOperationException("No zip file is open.")
                Return mvArchive
            End Get
        End Property
    End Class

    ''' <summary>The entries of the open archive.</summary>
    Public Class C1ZipEntryCollection
        Private ReadOnly mvZip As C1ZipFile

        Friend Sub New(ByVal poZip As C1ZipFile)
            mvZip = poZip
        End Sub

        ''' <summary>Adds every file of the folder and its sub folders, named by their path inside the folder.</summary>
        Public Sub AddFolder(ByVal path As String)
            Dim lvDir As New DirectoryInfo(path)
            Dim liRoot As Integer = lvDir.FullName.TrimEnd(IO.Path.DirectorySeparatorChar).Length + 1
            For Each lvFile In lvDir.GetFiles("*", SearchOption.AllDirectories)
                Dim lsName As String = lvFile.FullName.Substring(liRoot).Replace(IO.Path.DirectorySeparatorChar, "/"c)
                mvZip.Archive.CreateEntryFromFile(lvFile.FullName, lsName)
            Next
        End Sub
    End Class

End Namespace
