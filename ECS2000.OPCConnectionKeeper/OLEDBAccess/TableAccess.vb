' Wraps one OLE DB connection to an Access database file and one DataSet holding a single table,
' which OpenDS loads, callers edit through Rows, DataTable and AddRow, and Update writes back.
' OpenDS also keeps a copy of the loaded data as the original snapshot and records each column's
' provider type in m_colTypes. Update reads both when it builds per-row INSERT, UPDATE and DELETE
' statements with positional parameters. Connect must succeed before OpenDS, and OpenDS must run
' before any row access or Update. When the table has no single-column primary key, a numbered
' temporary column links edited rows to their snapshot rows.
Imports System.Data.OleDb

Namespace OLEDBAccess
<System.Runtime.InteropServices.ComVisible(False)> Friend Class TableAccess
	Dim m_cnConnection As OleDbConnection
	Dim m_oCMD As OleDbCommand
	''' <summary>
	''' Working data; only Tables(0) is ever used, so every member other than the connection methods
	''' assumes OpenDS has run.
	''' </summary>
	Dim m_dsData As DataSet
	''' <summary>
	''' Snapshot of m_dsData taken after OpenDS and after each successful Update; p_GetWhereClause
	''' reads original column values from it.
	''' </summary>
	Dim m_dsDataOrg As DataSet
	Dim m_sPrimaryKey As String = ""

    Public Sub New()
    End Sub

    Public Sub New(ByVal sDataBasePath As String)
        Connect(sDataBasePath)
    End Sub

    ''' <summary>
    ''' Connects and loads in one step; any failure in Connect or OpenDS propagates out of the
    ''' constructor.
    ''' </summary>
    Public Sub New(ByVal sDataBasePath As String, ByVal sTableName As String, Optional ByVal sFields As String = "*", Optional ByVal sWhereClause As String = "")
        Connect(sDataBasePath)
        OpenDS(sTableName, sFields, sWhereClause)
    End Sub

    Public ReadOnly Property Rows() As System.Data.DataRowCollection
        Get
            Rows = m_dsData.Tables(0).Rows
        End Get
    End Property 

    ''' <summary>
    ''' NewRow only creates a detached row with the table's columns; the caller must add it with
    ''' Rows.Add before Update sees it as Added. When the temporary key column exists, the row gets
    ''' its auto-increment value here.
    ''' </summary>
    Public Function AddRow() As DataRow
        AddRow = m_dsData.Tables(0).NewRow()
    End Function

    Public Sub Connect(ByVal sDataBasePath As String)
        ' Closing first means calling Connect again switches to another database file without
        ' leaving the old connection open.
        p_CloseConnection()
        m_cnConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sDataBasePath & ";")
        m_cnConnection.Open()

    End Sub

    Public Sub DisConnect()
        p_CloseConnection()

    End Sub

    Public Sub OpenDS(ByVal sTableName As String, Optional ByVal sFields As String = "*", Optional ByVal sWhereClause As String = "", Optional ByVal sPrimaryKey As String = "")
        Dim oAdapter As OleDbDataAdapter
        Dim bRC As Boolean

        ' Both checks throw before the existing DataSet is touched, so a failed call leaves the
        ' previous data loaded.
        If (m_cnConnection Is Nothing) Then
            Throw (New Exception("No connection instance"))
        End If
        If m_cnConnection.State <> ConnectionState.Open Then
            Throw (New Exception("No open connection"))
        End If
        Try
            If (Not m_dsData Is Nothing) Then
                m_dsData.Clear()
                m_dsData.Dispose()
                m_dsData = Nothing
            End If
            m_dsData = New DataSet
            ' Fields and where clause are inserted verbatim and only the table name is bracketed,
            ' e.g. ("Anlagen", "*", "[AnlagenNr]=3") gives SELECT * FROM [Anlagen] WHERE
            ' [AnlagenNr]=3.
            Dim sSQL = "SELECT " & sFields & " FROM [" & sTableName & "]"
            If Len(sWhereClause) > 0 Then
                sSQL = sSQL & " WHERE " & sWhereClause
            End If
            ' The adapter gets its own connection string built from the open connection's data
            ' source, so Fill opens and closes a separate connection instead of using
            ' m_cnConnection.
            oAdapter = New OleDbDataAdapter(sSQL, "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & m_cnConnection.DataSource)
            ' AddWithKey makes Fill copy the database's primary key into the DataTable, and that
            ' key decides below whether the temporary key is needed.
            oAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
            oAdapter.Fill(m_dsData, sTableName)
            ' The caller's key column is applied only when the database did not already supply a
            ' single-column key; a compound key is replaced by it.
            If Len(sPrimaryKey) > 0 AndAlso m_dsData.Tables(0).PrimaryKey.Length <> 1 Then
                m_dsData.Tables(0).PrimaryKey = New DataColumn() {m_dsData.Tables(0).Columns(sPrimaryKey)}
            End If
            ' Re-reads the schema of the same query so m_colTypes holds the provider type of each
            ' selected column.
            p_GenerateTableDefinition(sSQL)
            ' Without a single-column key, the rows are numbered in an auto-increment Int32
            ' column, and p_GetWhereClause later uses that number to find the matching snapshot
            ' row. Example: three loaded rows get 1, 2 and 3.
            If m_dsData.Tables(0).PrimaryKey.Length <> 1 Then
                Dim col As System.Data.DataColumn
                Dim iCNT As Integer
                col = New DataColumn
                col.ColumnName = "TEMP_KEY_9DED4198-9E14-4CE6-8E88-874E6690F2EA"
                col.DataType = System.Type.GetType("System.Int32")
                col.AllowDBNull = False
                col.AutoIncrement = True
                m_dsData.Tables(0).Columns.Add(col)
                col = Nothing
                iCNT = Nothing
                Dim row As DataRow
                For Each row In m_dsData.Tables(0).Rows
                    iCNT += 1
                    row("TEMP_KEY_9DED4198-9E14-4CE6-8E88-874E6690F2EA") = iCNT
                Next
                ' Accepting here keeps the numbering from counting as modifications, so HasChanges
                ' stays false until the caller edits something.
                m_dsData.Tables(0).AcceptChanges()
            End If
            ' The copy includes the temporary column, so snapshot rows can be matched by it.
            m_dsDataOrg = m_dsData.Copy()
            bRC = True

        Finally
            oAdapter = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Drops only the data; the connection stays open for further OpenDS calls.
    ''' </summary>
    Public Sub CloseDS()
        If m_dsData Is Nothing = False Then
            m_dsData.Clear()
            m_dsData.Dispose()
            m_dsData = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Writes all pending changes, by default as one transaction. On success the changes are
    ''' accepted and the snapshot is refreshed, so the next Update compares against what was just
    ''' written. On any failure the transaction is rolled back, any rollback error is ignored and
    ''' the original exception is wrapped; the DataSet keeps its pending changes because
    ''' AcceptChanges is not reached.
    ''' </summary>
    Public Sub Update(Optional ByVal bForceOverwriteForeignChanges As Boolean = False, Optional ByVal bUseTransaction As Boolean = True)
        Dim oTrans As OleDbTransaction = Nothing

        Try
            If bUseTransaction = True Then
                oTrans = m_cnConnection.BeginTransaction()
            End If
            Call p_Update(bForceOverwriteForeignChanges, oTrans)
            If bUseTransaction = True Then
                oTrans.Commit()
            End If
            m_dsData.AcceptChanges()
            m_dsDataOrg = m_dsData.Copy()
        Catch ex As Exception
            If bUseTransaction = True Then
                Try
                    oTrans.Rollback()
                Catch ex2 As Exception

                End Try
            End If
            Throw New Exception("Database update faild.", ex)
        Finally
            If bUseTransaction = True Then
                oTrans = Nothing
            End If
        End Try

    End Sub

    Public ReadOnly Property DataTable() As DataTable
        Get
            DataTable = m_dsData.Tables.Item(0)
        End Get
    End Property

	Private Sub p_CloseConnection()
        If m_cnConnection Is Nothing = False Then
            If (m_cnConnection.State = ConnectionState.Open) Then
                m_cnConnection.Close()
            End If
            m_cnConnection.Dispose()
            m_cnConnection = Nothing
        End If

    End Sub

	''' <summary>
	''' Runs the query again through the open connection and reads the schema table, mapping each
	''' ColumnName to its ProviderType, which the statement builders later assign to OleDbType. The
	''' map is rebuilt on each call, and Hashtable.Add throws if the query returns the same column
	''' name twice.
	''' </summary>
	Private Sub p_GenerateTableDefinition(ByVal sSQL As String)
        Dim oCmd As OleDbCommand
        Dim oReader As OleDbDataReader
        Dim oDT As DataTable
        Dim oRow As DataRow

        'Create Command
        oCmd = m_cnConnection.CreateCommand
        oCmd.CommandType = CommandType.Text
        oCmd.CommandText = sSQL
        oReader = oCmd.ExecuteReader()
        Try

        ' Get Db Stucture
        oDT = oReader.GetSchemaTable
        If (m_colTypes Is Nothing) Then
            m_colTypes = New Hashtable()
        Else
            m_colTypes.Clear()
        End If
        For Each oRow In oDT.Rows
            Call m_colTypes.Add(CStr(oRow("ColumnName")), oRow("ProviderType"))
        Next
        oDT.Clear()
        oDT = Nothing

        Finally
        ' The reader is closed even when reading the schema fails, freeing the connection for
        ' later commands.
        oReader.Close()
        End Try
        oReader = Nothing

    End Sub

    ''' <summary>
    ''' One command object is reused for every changed row. Each builder appends parameters in the
    ''' same order as its ? placeholders, because OLE DB text commands bind by position, not by
    ''' name. After each row runs, the parameters are cleared so the next row starts empty.
    ''' </summary>
    Private Sub p_Update(Optional ByVal bForceOverwriteForeignChanges As Boolean = False, Optional ByVal oTransaction As OleDbTransaction = Nothing)
        Dim dsChanges As DataSet = Nothing
        Dim oCmd As OleDbCommand
        Dim iCounter As Integer
        Dim oRowC As DataRow
        Dim oCol As DataColumn
        Dim sSQL As String
        Dim oParam As OleDbParameter

        Try
            If m_dsData.HasChanges Then

                oCmd = m_cnConnection.CreateCommand()
                oCmd.CommandType = CommandType.Text
                oCmd.Transaction = oTransaction
                ' GetChanges copies only Added, Modified and Deleted rows, so unchanged rows
                ' produce no statement.
                dsChanges = m_dsData.GetChanges
                For Each oRowC In dsChanges.Tables(0).Rows
                    If (oRowC.RowState = DataRowState.Modified) Then
                        sSQL = p_GetModifySQL(oCmd, dsChanges, oRowC, bForceOverwriteForeignChanges)
                    ElseIf (oRowC.RowState = DataRowState.Deleted) Then
                        sSQL = p_GetDeleteSQL(oCmd, dsChanges, oRowC, bForceOverwriteForeignChanges)
                    ElseIf (oRowC.RowState = DataRowState.Added) Then
                        sSQL = p_GetAddSQL(oCmd, dsChanges, oRowC, bForceOverwriteForeignChanges)
                    Else
                        Throw New Exception("Database update faild")
                    End If
                    oCmd.CommandText = sSQL
                    ' Zero affected rows means the WHERE clause matched nothing: without forcing,
                    ' some compared column differs from the snapshot; with forcing, the key no
                    ' longer exists.
                    If oCmd.ExecuteNonQuery() = 0 Then
                        If bForceOverwriteForeignChanges Then
                            Throw New Exception("Original row not found for update. Deleted form outside ?")
                        Else
                            Throw New Exception("Data changed by other user. Not updated.")
                        End If
                    End If
                    oCmd.Parameters.Clear()
                Next

            End If
        Catch ex As Exception
            Throw New Exception("Database update faild.", ex)
        Finally
            oRowC = Nothing
            oCol = Nothing
            If dsChanges Is Nothing = False Then
                dsChanges.Dispose()
                dsChanges = Nothing
            End If
            oParam = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Example: columns Id (auto-increment key), Name and Value give UPDATE [T] SET [Name] = ? ,
    ''' [Value] = ? followed by the key WHERE, with parameters Name, Value and Id in that order.
    ''' </summary>
    Private Function p_GetModifySQL(ByRef oCmd As OleDbCommand, ByVal dsChanges As DataSet, ByVal oRow As DataRow, ByVal bForceOverwriteForeignChanges As Boolean) As String
        Dim sPrimaryKey As String = ""

        Dim oCol As DataColumn
        Dim sSQL As String
        Dim oParam As OleDbParameter
        Dim sSep As String

        If (m_dsData.Tables(0).PrimaryKey.Length = 1) Then
            sPrimaryKey = m_dsData.Tables(0).PrimaryKey(0).ColumnName
        End If

        sSep = ""
        ' Build Update statement
        sSQL = "UPDATE [" & dsChanges.Tables(0).TableName & "] SET "
        For Each oCol In dsChanges.Tables(0).Columns
            ' Auto-increment columns are left to the database, and the temporary column does not
            ' exist in the database table.
            If (oCol.AutoIncrement = False) And (oCol.ColumnName <> "TEMP_KEY_9DED4198-9E14-4CE6-8E88-874E6690F2EA") Then
                sSQL = sSQL & sSep & "[" & oCol.ColumnName & "] = ? "
                sSep = ", "
                            ' Add Params
                oParam = New OleDbParameter
                oParam.OleDbType = m_colTypes.Item(oCol.ColumnName)
                Console.WriteLine(oParam.OleDbType.ToString() + oCol.ColumnName.ToString())
                oParam.ParameterName = "@" & oCol.ColumnName
                ' The changed row's current values fill the SET parameters; original values for a
                ' keyless table come later from the snapshot.
                oParam.Value = oRow.Item(oCol.ColumnName)
                oCmd.Parameters.Add(oParam)

                oParam = Nothing
            End If
        Next
        ' --> where
        sSQL = sSQL & p_GetWhereClause(oCmd, oRow, sSQL, bForceOverwriteForeignChanges, sPrimaryKey)
        ' <-- where
        Return sSQL
    End Function

	Private Function p_GetDeleteSQL(ByRef oCmd As OleDbCommand, ByVal dsChanges As DataSet, ByVal oRow As DataRow, ByVal bForceOverwriteForeignChanges As Boolean) As String
        Dim sPrimaryKey As String = ""
        If m_dsData.Tables(0).PrimaryKey.Length = 1 Then
            sPrimaryKey = m_dsData.Tables(0).PrimaryKey(0).ColumnName
        End If
        Dim sSQL As String

        sSQL = "DELETE FROM [" & dsChanges.Tables(0).TableName & "]"
        ' A Deleted row's values cannot be read, so this row in the change copy is restored to let
        ' p_GetWhereClause read its key and temporary number; m_dsData itself is not touched.
        oRow.RejectChanges() ' SQL Bug
        ' --> where
        sSQL = sSQL & p_GetWhereClause(oCmd, oRow, sSQL, bForceOverwriteForeignChanges, sPrimaryKey)
        ' <-- where

        Return (sSQL)
    End Function

	''' <summary>
	''' Builds one ? per written column, e.g. INSERT INTO [T] ( [Name] , [Value] ) VALUES (?, ?). No
	''' WHERE is added, so a successful insert affects one row.
	''' </summary>
	Private Function p_GetAddSQL(ByRef oCmd As OleDbCommand, ByVal dsChanges As DataSet, ByVal oRow As DataRow, ByVal bForceOverwriteForeignChanges As Boolean) As String

        Dim sParams As String = ""
        Dim oCol As DataColumn
        Dim sSQL As String
        Dim oParam As OleDbParameter
        Dim sSep As String
        Dim sPrimaryKey As String

        If m_dsData.Tables(0).PrimaryKey.Length = 1 Then
            sPrimaryKey = m_dsData.Tables(0).PrimaryKey(0).ColumnName
        End If
        sSep = ""
        ' Build Update statement
        sSQL = "INSERT INTO [" & dsChanges.Tables(0).TableName & "] ( "
        For Each oCol In dsChanges.Tables(0).Columns
            If (oCol.AutoIncrement = False) And (oCol.ColumnName <> "TEMP_KEY_9DED4198-9E14-4CE6-8E88-874E6690F2EA") Then
                sSQL = sSQL & sSep & "[" & oCol.ColumnName & "] "
                sParams = sParams & sSep & "?"
                sSep = ", "

                ' Add Params
                oParam = New OleDbParameter
                oParam.OleDbType = m_colTypes.Item(oCol.ColumnName)

                oParam.ParameterName = "@" & oCol.ColumnName
                oParam.Value = oRow.Item(oCol.ColumnName)
                oCmd.Parameters.Add(oParam)

                oParam = Nothing
            End If
        Next
        sSQL = sSQL & ") VALUES (" & sParams & ")"
        Return sSQL
    End Function

    ''' <summary>
    ''' Its parameters are appended after any SET parameters already on the command, keeping the
    ''' positional order.
    ''' </summary>
    Private Function p_GetWhereClause(ByRef oCmd As OleDbCommand, ByVal oRow As DataRow, ByVal sSql As String, ByVal bForceOverwriteForeignChanges As Boolean, ByVal sPrimaryKey As String) As String

        Dim sAddSQL As String = " WHERE "
        Dim oRows() As DataRow
        Dim oCol As DataColumn

        Dim oParam As OleDbParameter
        Dim sAND As String
        

        ' --> where
        If bForceOverwriteForeignChanges = False Then
            ' Without a key, the snapshot row with the same temporary number supplies every
            ' original value, and all of them must still match in the database. If another user
            ' changed any column, the statement affects no rows. Exactly one snapshot row must
            ' match, otherwise the update is refused.
            If sPrimaryKey = "" Then
                ' Primary key unknown. Use all original values to find original rows
                ' But this always fail after index changes (if AutoIndex field changed)
                oRows = m_dsDataOrg.Tables(0).Select("[TEMP_KEY_9DED4198-9E14-4CE6-8E88-874E6690F2EA] = " & oRow("TEMP_KEY_9DED4198-9E14-4CE6-8E88-874E6690F2EA").ToString())
                If oRows.Length = 1 Then
                    sAND = ""
                    For Each oCol In m_dsDataOrg.Tables(0).Columns
                        If oCol.ColumnName <> "TEMP_KEY_9DED4198-9E14-4CE6-8E88-874E6690F2EA" Then
                            sAddSQL = sAddSQL & sAND
                            ' Null originals use IS NULL because = against a null parameter never
                            ' matches in SQL.
                            If oRows(0).IsNull(oCol.ColumnName) Then
                                sAddSQL = sAddSQL & " [" & oCol.ColumnName & "] IS NULL"

                            Else
                                sAddSQL = sAddSQL & " [" & oCol.ColumnName & "] = ? "
                                oParam = New OleDbParameter
                                oParam.OleDbType = CType(m_colTypes.Item(oCol.ColumnName), OleDb.OleDbType)
                                oParam.ParameterName = "_@" & oCol.ColumnName
                                oParam.Value = oRows(0).Item(oCol.ColumnName)
                                oCmd.Parameters.Add(oParam)
                            End If
                            sAND = " AND "
                        End If
                    Next
                Else
                    Throw New Exception("Update faild")
                End If
            Else
                ' --> Primary key used to find rows. Only unique index allowd in this mode. (Could work chaged index fields !! Bug by MS!)
                sAddSQL = sAddSQL & "[" & sPrimaryKey & "] "
                ' Parameter
                oParam = New OleDbParameter
                ' With a key and no forcing, only the key is compared, so the statement matches
                ' whatever other users changed in other columns.
                oParam.OleDbType = CType(m_colTypes.Item(sPrimaryKey), OleDb.OleDbType)
                oParam.ParameterName = "@" & sPrimaryKey
                oParam.Value = oRow.Item(sPrimaryKey)
                If oRow.IsNull(sPrimaryKey) Then
                    sAddSQL = sAddSQL & " IsNull "
                Else
                    sAddSQL = sAddSQL & " = ? "
                End If
                oCmd.Parameters.Add(oParam)
            End If
        Else
            ' Force overwrite by other user data
            ' Need primary key
            If (sPrimaryKey = "") Then
                ' Forcing compares no original values, so the single-column key is the only thing
                ' that identifies the row.
                Throw New Exception("Update faild. There must be a one field unique  primary index")
            Else
                sAddSQL = sAddSQL & "[" & sPrimaryKey & "]"
                ' Parameter
                oParam = New OleDbParameter
                oParam.OleDbType = CType(m_colTypes.Item(sPrimaryKey), OleDb.OleDbType)
                oParam.ParameterName = "@" & sPrimaryKey
                oParam.Value = oRow.Item(sPrimaryKey)
                If oRow.IsNull(sPrimaryKey) Then
                    sAddSQL = sAddSQL & " IsNull "
                Else
                    sAddSQL = sAddSQL & " = ? "
                End If
                oCmd.Parameters.Add(oParam)
            End If
        End If

        ' <-- where
        Return sAddSQL
    End Function

    ''' <summary>
    ''' Maps column name to provider type; it is filled by p_GenerateTableDefinition and is Nothing
    ''' until OpenDS has run.
    ''' </summary>
    Private m_colTypes As Hashtable
End Class
End Namespace
