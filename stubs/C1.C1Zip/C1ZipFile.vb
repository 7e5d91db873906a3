' Stand-in for ComponentOne C1Zip (C1.C1Zip), no registry serves it: lists and unpacks a zip archive
' through System.IO.Compression. Written from its caller AdoDBAccess.p_UnzipFile.

Namespace C1.C1Zip

    Public Class C1ZipFile
        Public ReadOnly Property Entries As C1ZipEntryCollection

        ''' <summary>Opens an archive; with create = True a new empty one is written first.</summary>
        Public Sub New(fileName As String, create As Boolean)
            If create Then ZipFile.Open(fileName, ZipArchiveMode.Create).Dispose()
            Entries = New C1ZipEntryCollection(fileName)
        End Sub
    End Class

    Public Class C1ZipEntry
        ''' <summary>The name inside the archive, with its folders.</summary>
        Public ReadOnly Property FileName As String

        Friend Sub New(fileName As String)
            Me.FileName = fileName
        End Sub
    End Class

    Public Class C1ZipEntryCollection
        Private ReadOnly _zipFile As String
        Private ReadOnly _entries As New List(Of C1ZipEntry)

        Friend Sub New(archive As String)
            _zipFile = archive
            Using z As ZipArchive = ZipFile.OpenRead(archive)
                For Each e As ZipArchiveEntry In z.Entries
                    _entries.Add(New C1ZipEntry(e.FullName))
                Next
            End Using
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _entries.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As C1ZipEntry
            Get
                Return _entries(index)
            End Get
        End Property

        ''' <summary>Unpacks every entry below the folder, replacing files that are there.</summary>
        Public Sub ExtractFolder(folder As String)
            Using z As ZipArchive = ZipFile.OpenRead(_zipFile)
                For Each e As ZipArchiveEntry In z.Entries
                    Dim target As String = Path.Combine(folder, e.FullName)
                    Directory.CreateDirectory(Path.GetDirectoryName(target))
                    If e.Name <> "" Then e.ExtractToFile(target, True)
                Next
            End Using
        End Sub
    End Class
End Namespace
