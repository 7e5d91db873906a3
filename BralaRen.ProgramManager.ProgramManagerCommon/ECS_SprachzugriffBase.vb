' Loads one table of a Jet/Access language database into an in-memory DataSet once, then answers
' lookups by language code and text number from memory. getInstance creates the shared instance on
' its first call, stores the table name and fills the DataSet. Later calls return that instance
' and ignore their arguments. verfuegbareSprachen derives and caches the distinct language codes
' from the loaded rows. translateText looks up a text and falls back to a caller-supplied default.
Option Explicit On
Option Strict On

Imports Monitor = Se.Monitor

Public Class ECS_SprachzugriffBase
    Protected Sub New()

    End Sub
    ''' <summary>
    ''' Typed as the derived class because getInstance always creates an ECS_Sprachzugriff, so the
    ''' cast in ECS_Sprachzugriff.getInstance succeeds.
    ''' </summary>
    Private Shared _instance As ECS_Sprachzugriff
    Private _dataset As New DataSet
    Public Const Zu_Uebersetzender_Text As Integer = 9999999

    Public Shared Function getInstance(sprachMDBmitPfad As String, tableName As String) As ECS_SprachzugriffBase
        If _instance Is Nothing Then
            _instance = New ECS_Sprachzugriff
            _instance._tableName = tableName
            ' _instance is set before loading, so if readDataset throws, later calls return this
            ' instance without loading again.
            _instance.readDataset(sprachMDBmitPfad)
        End If
        Return _instance
    End Function
    Private _verfuegbare_Sprachen As New List(Of String)
    Private _tableName As String = ""

    Public Function verfuegbareSprachen() As List(Of String)
        ' An empty list means not yet computed; if every row is "neu", the rows are scanned again
        ' on each call.
        If _verfuegbare_Sprachen.Count = 0 Then
            Dim rows() As DataRow = _dataset.Tables(_tableName).Select("")
            For Each rw As DataRow In rows
                ' Rows whose language is "neu" in any casing are excluded; kept codes are stored
                ' in their original casing.
                If Not (rw.Item("Language").ToString.ToLower.Equals("neu")) Then
                    If Not _verfuegbare_Sprachen.Contains(rw.Item("Language").ToString.ToLower) Then
                        addSprache(rw.Item("Language").ToString, _verfuegbare_Sprachen)
                    End If
                End If
            Next

        End If
        Return _verfuegbare_Sprachen
    End Function
    Private Shared Sub addSprache(spr As String, ByRef sprachen As List(Of String))
        For Each sp As String In sprachen
            If sp.Equals(spr) Then
                Exit Sub
            End If
        Next
        sprachen.Add(spr)

    End Sub

    Public Function translateText(ecs_text_no As Integer, ecs_sprachKuerzel As String, Optional str_text_wenn_nicht_gefunden As String = "") As String
        Dim rows() As DataRow
        Try
            ' Table 0 is the only table readDataset fills. For example, "de" and 12 give the
            ' filter Language='de' AND TextNo=12.
            rows = _dataset.Tables(0).Select("Language='" & ecs_sprachKuerzel & "' AND TextNo=" & ecs_text_no)
            If rows.Length > 0 Then
                ' When several rows match, the first row returned by Select wins.
                Return CStr(rows(0).Item("Text").ToString)
            Else
                Return str_text_wenn_nicht_gefunden
            End If
        Catch ex As Exception
            Monitor.Write(ex)
            ' kein Abbruch
            Debug.WriteLine(ex.ToString)
        End Try
        ' Reached only after an exception in the lookup.
        Debug.WriteLine("ECS_Sprachzugriff.translateText  ecs_text_no: " & ecs_text_no & ", str_sprachdatei: " & str_text_wenn_nicht_gefunden & ", sprachID: " & ecs_sprachKuerzel)
        Return str_text_wenn_nicht_gefunden
    End Function

    Private Sub readDataset(sprachMDBmitPfad As String)
        Dim conn As System.Data.OleDb.OleDbConnection = Nothing
        Try
            conn = New Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sprachMDBmitPfad & ";")
            conn.Open()
            Dim adapter As New System.Data.OleDb.OleDbDataAdapter("SELECT * FROM " & _tableName, conn)
            adapter.Fill(_dataset, _tableName)
            conn.Close()
        Catch ex As Exception
            Monitor.Write(ex)
            Debug.WriteLine(ex.ToString)
            Try
                ' Closes only a connection that was created and is still open, so the cleanup
                ' cannot mask the original error.
                If Not conn Is Nothing AndAlso Not conn.State = ConnectionState.Closed Then
                    conn.Close()
                End If
            Catch ex2 As Exception
                Debug.WriteLine(ex2.ToString)
            End Try
            ' The exception is rethrown, so the caller of getInstance sees a failed load.
            Throw ex
        End Try
    End Sub
End Class
