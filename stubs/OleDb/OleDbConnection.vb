' Stand-in for System.Data.OleDb with the Jet provider (Microsoft.Jet.OLEDB.4.0), which Mono
' does not implement. The .mdb named by "Data Source" is an SQLite file at that path; the work is
' handed to Mono.Data.Sqlite. Linked as source into each project that uses OleDb (Friend types).
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Friend Class OleDbConnection
        Implements IDisposable

        Private m_sConnectionString As String
        Friend Inner As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            m_sConnectionString = connectionString
        End Sub

        Public ReadOnly Property ConnectionString() As String
            Get
                Return m_sConnectionString
            End Get
        End Property

        ' The file named by Data Source; the Jet keys beside it are ignored.
        Public ReadOnly Property DataSource() As String
            Get
                Dim oBuilder As New Common.DbConnectionStringBuilder()
                oBuilder.ConnectionString = m_sConnectionString
                If oBuilder.ContainsKey("Data Source") Then Return CStr(oBuilder("Data Source"))
                Return ""
            End Get
        End Property

        Public ReadOnly Property State() As ConnectionState
            Get
                If Inner Is Nothing Then Return ConnectionState.Closed
                Return Inner.State
            End Get
        End Property

        ' Like Jet, a database that does not exist is an error, not a new file.
        Friend Shared Function SqliteConnectionString(ByVal sFile As String) As String
            Return "Data Source=" & sFile & ";FailIfMissing=True;BinaryGUID=False"
        End Function

        ' SQLite opens the file natively, past MONO_IOMAP: Windows separators and the case of a
        ' file name that Jet would ignore are resolved here.
        Friend Shared Function LocalFile(ByVal sFile As String) As String
            Dim sPath As String = sFile.Replace("\"c, IO.Path.DirectorySeparatorChar)
            Dim sFolder As String = IO.Path.GetDirectoryName(sPath)
            If sFolder <> "" AndAlso IO.Directory.Exists(sFolder) Then
                Dim aFiles() As String = IO.Directory.GetFiles(sFolder)
                If Array.IndexOf(aFiles, sPath) >= 0 Then Return sPath
                For Each sCandidate As String In aFiles
                    If String.Equals(IO.Path.GetFileName(sCandidate), IO.Path.GetFileName(sPath), StringComparison.OrdinalIgnoreCase) Then Return sCandidate
                Next
            End If
            Return sPath
        End Function

        Public Sub Open()
            Inner = New SqliteConnection(SqliteConnectionString(LocalFile(DataSource)))
            Inner.Open()
        End Sub

        Public Sub Close()
            If Inner IsNot Nothing Then
                Inner.Close()
                Inner.Dispose()
                Inner = Nothing
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        Public Function CreateCommand() As OleDbCommand
            Return New OleDbCommand("", Me)
        End Function

        Public Function BeginTransaction() As OleDbTransaction
            Return New OleDbTransaction(Inner.BeginTransaction())
        End Function
    End Class

    Friend Class OleDbTransaction
        Friend Inner As SqliteTransaction

        Friend Sub New(ByVal oTransaction As SqliteTransaction)
            Inner = oTransaction
        End Sub

        Public Sub Commit()
            Inner.Commit()
        End Sub

        Public Sub Rollback()
            Inner.Rollback()
        End Sub
    End Class

End Namespace
