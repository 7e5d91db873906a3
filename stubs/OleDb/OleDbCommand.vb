' Stand-in for System.Data.OleDb (Jet): commands, parameters and the reader, run by SQLite.
' The given Jet SQL is passed on unchanged except for the Jet literals True and False, which
' become -1 and 0, the values Jet stores in a Yes/No column.
Imports Mono.Data.Sqlite
Imports System.Text.RegularExpressions

Namespace Global.System.Data.OleDb

    Friend Class OleDbCommand
        Implements IDisposable

        Public Property CommandText As String
        Public Property CommandType As CommandType = CommandType.Text
        Public Property Connection As OleDbConnection
        Public Property Transaction As OleDbTransaction
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
            Me.New("", Nothing)
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal oConnection As OleDbConnection)
            CommandText = cmdText
            Connection = oConnection
        End Sub

        ' Quoted strings and bracketed names are matched first so that only bare words change.
        Private Shared ReadOnly s_JetLiterals As New Regex("'(?:[^']|'')*'|""[^""]*""|\[[^\]]*\]|\b(?:TRUE|FALSE)\b", RegexOptions.IgnoreCase)

        Friend Shared Function ToSqlite(ByVal sJetSql As String) As String
            Return s_JetLiterals.Replace(sJetSql, Function(m As Match)
                                                      Select Case m.Value.ToUpperInvariant()
                                                          Case "TRUE" : Return "-1"
                                                          Case "FALSE" : Return "0"
                                                          Case Else : Return m.Value
                                                      End Select
                                                  End Function)
        End Function

        ' Jet stores True as -1; other values go to SQLite as they are. "?" binds by position.
        Friend Shared Function ToSqliteValue(ByVal oValue As Object) As Object
            If TypeOf oValue Is Boolean Then Return If(CBool(oValue), -1, 0)
            If oValue Is Nothing Then Return DBNull.Value
            Return oValue
        End Function

        Private Function p_CreateCommand() As SqliteCommand
            Dim oCmd As New SqliteCommand(ToSqlite(CommandText), Connection.Inner)
            If Transaction IsNot Nothing Then oCmd.Transaction = Transaction.Inner
            ' Only each parameter's value is passed on, by position; its name, OleDbType, Size and
            ' SourceColumn are ignored here, unlike System.Data.OleDb, which binds each value as
            ' the OleDbType given to it.
            For Each oParam As OleDbParameter In Parameters
                oCmd.Parameters.Add(New SqliteParameter() With {.Value = ToSqliteValue(oParam.Value)})
            Next
            Return oCmd
        End Function

        ''' <summary>
        ''' Does nothing in this stub, whereas the real OleDbCommand.Prepare creates a prepared
        ''' version of the command on the data source and needs an open connection.
        ''' </summary>
        Public Sub Prepare()
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Using oCmd As SqliteCommand = p_CreateCommand()
                Return oCmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return ExecuteReader(CommandBehavior.Default)
        End Function

        Public Function ExecuteReader(ByVal behavior As CommandBehavior) As OleDbDataReader
            Return New OleDbDataReader(p_CreateCommand().ExecuteReader(behavior))
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Friend Class OleDbParameter
        Public Property ParameterName As String
        Public Property OleDbType As OleDbType
        Public Property Size As Integer
        Public Property SourceColumn As String
        Public Property Value As Object

        Public Sub New()
        End Sub

        Public Sub New(ByVal name As String, ByVal dataType As OleDbType)
            ParameterName = name
            OleDbType = dataType
        End Sub

        Public Sub New(ByVal name As String, ByVal dataType As OleDbType, ByVal iSize As Integer, ByVal sSourceColumn As String)
            Me.New(name, dataType)
            Size = iSize
            SourceColumn = sSourceColumn
        End Sub
    End Class

    Friend Class OleDbParameterCollection
        Inherits List(Of OleDbParameter)
    End Class

    ' The OLE DB type codes of the columns that the stand-in reports.
    Friend Enum OleDbType
        Empty = 0
        SmallInt = 2
        [Integer] = 3
        [Single] = 4
        [Double] = 5
        Currency = 6
        [Date] = 7
        [Boolean] = 11
        [Variant] = 12
        [Decimal] = 14
        UnsignedTinyInt = 17
        BigInt = 20
        Guid = 72
        Binary = 128
        VarChar = 200
        VarWChar = 202
    End Enum

    Friend Class OleDbDataReader
        Implements IDisposable

        Private m_oReader As SqliteDataReader

        Friend Sub New(ByVal oReader As SqliteDataReader)
            m_oReader = oReader
        End Sub

        Public Function Read() As Boolean
            Return m_oReader.Read()
        End Function

        Public ReadOnly Property FieldCount() As Integer
            Get
                Return m_oReader.FieldCount
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal i As Integer) As Object
            Get
                Return m_oReader.GetValue(i)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return m_oReader.GetValue(m_oReader.GetOrdinal(name))
            End Get
        End Property

        Public Function GetName(ByVal i As Integer) As String
            Return m_oReader.GetName(i)
        End Function

        Public Function GetOrdinal(ByVal name As String) As Integer
            Return m_oReader.GetOrdinal(name)
        End Function

        Public Function IsDBNull(ByVal i As Integer) As Boolean
            Return m_oReader.IsDBNull(i)
        End Function

        ' SQLite reports DbType codes as ProviderType; callers expect OleDbType codes.
        Public Function GetSchemaTable() As DataTable
            Dim oTable As DataTable = m_oReader.GetSchemaTable()
            For Each oRow As DataRow In oTable.Rows
                oRow("ProviderType") = CInt(ToOleDbType(CType(oRow("DataType"), Type)))
            Next
            Return oTable
        End Function

        Friend Shared Function ToOleDbType(ByVal oType As Type) As OleDbType
            Select Case Type.GetTypeCode(oType)
                Case TypeCode.Boolean : Return OleDbType.Boolean
                Case TypeCode.Byte : Return OleDbType.UnsignedTinyInt
                Case TypeCode.Int16 : Return OleDbType.SmallInt
                Case TypeCode.Int32 : Return OleDbType.Integer
                Case TypeCode.Int64 : Return OleDbType.BigInt
                Case TypeCode.Single : Return OleDbType.Single
                Case TypeCode.Double : Return OleDbType.Double
                Case TypeCode.Decimal : Return OleDbType.Decimal
                Case TypeCode.DateTime : Return OleDbType.Date
                Case TypeCode.String : Return OleDbType.VarWChar
            End Select
            If oType Is GetType(Guid) Then Return OleDbType.Guid
            If oType Is GetType(Byte()) Then Return OleDbType.Binary
            Return OleDbType.[Variant]
        End Function

        Public Sub Close()
            m_oReader.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Friend Class OleDbDataAdapter
        Private m_sSelect As String
        Private m_oConnection As OleDbConnection
        Public Property MissingSchemaAction As MissingSchemaAction = MissingSchemaAction.Add

        Public Sub New(ByVal selectCommandText As String, ByVal oConnection As OleDbConnection)
            m_sSelect = selectCommandText
            m_oConnection = oConnection
        End Sub

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnectionString As String)
            Me.New(selectCommandText, New OleDbConnection(selectConnectionString))
        End Sub

        ' Opens the connection for the read when it is closed, and closes it again, like ADO.NET.
        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Dim bOpened As Boolean = (m_oConnection.State <> ConnectionState.Open)
            If bOpened Then m_oConnection.Open()
            Try
                Using oAdapter As New SqliteDataAdapter(OleDbCommand.ToSqlite(m_sSelect), m_oConnection.Inner)
                    oAdapter.MissingSchemaAction = MissingSchemaAction
                    Return oAdapter.Fill(dataSet, srcTable)
                End Using
            Finally
                If bOpened Then m_oConnection.Close()
            End Try
        End Function
    End Class

End Namespace
