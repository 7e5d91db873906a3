' Resolves an ECS unit, given by number and label, to the name of the OPC server that serves it,
' and keeps one connected OPCClient per server name. The lookup goes through two Access databases
' in the configured database folder: the unit's row in ECS_Config.MDB gives an instrument GUID,
' and the matching row in ECS_Instruments.MDB gives the server name. Connect opens a client only
' for a server not yet in the list, so units on the same server share one client.
' CloseAllConnections clears every client and empties the list.
Imports ECS2000.OPCConnectionKeeper.OLEDBAccess

Public Class OPCConnect
    ''' <summary>
    ''' Keyed by server name; an entry exists only after its client connected successfully.
    ''' </summary>
    Private m_colOPCConnects As New Generic.SortedList(Of String, OPCClient)

    Public Sub New()


    End Sub
    ' ********************************************************************************
    ' Connect to OPC Server servicing the given ECS unit
    ' throws Eceptions on error
    ' ********************************************************************************
    Public Sub Connect(ByVal iECSUnitNo As Integer, ByVal sECSUnitLabel As String)
        Dim sOPCServerName As String

        sOPCServerName = p_sGetOPCServerNameByECSUnitNo(iECSUnitNo, sECSUnitLabel)
        Call p_addConnectIfNotExisting(sOPCServerName)

    End Sub
    ' ********************************************************************************
    ' Connect to OPC Server servicing the given ECS unit
    ' throws Eceptions on error
    ' Check if the connection is already open
    ' ********************************************************************************
    Public Function IsConnected(ByVal iECSUnitNo As Integer, ByVal sECSUnitLabel As String) As Boolean
        Dim sOPCServerName As String

        ' Runs the full database lookup, so for an unknown unit or a mismatched label it throws
        ' the same exceptions as Connect instead of returning False.
        sOPCServerName = p_sGetOPCServerNameByECSUnitNo(iECSUnitNo, sECSUnitLabel)
        Return m_colOPCConnects.ContainsKey(sOPCServerName)
    End Function

    Public Sub CloseAllConnections(Optional ByVal bUseNewThread As Boolean = False)
        If bUseNewThread = True Then
            ' The new thread calls this method again, and the caller returns without waiting for
            ' the disconnects.
            Dim cThread As New Threading.Thread(AddressOf CloseAllConnections)
            cThread.Start()
        Else
            Call p_DisconnectAllConnections()
        End If
    End Sub
    ' ********************************************************************************
    ' Disconnect all opened connection
    ' throws Eceptions on error
    ' ********************************************************************************
    Private Sub p_DisconnectAllConnections()
        Dim sOPCServerName As String
        ' Entries are removed only after the loop, since changing the list while enumerating its
        ' keys would throw.
        For Each sOPCServerName In m_colOPCConnects.Keys
            Call p_DisconnectOPCServer(sOPCServerName)
        Next
        m_colOPCConnects.Clear()
    End Sub

    Private Function p_sGetOPCServerNameByECSUnitNo(ByVal iECSUnitNo As Integer, ByVal sECSUnitLabel As String) As String
        Dim sInstrumentGUID As String = ""
        Dim sOPCServerName As String = ""
        Dim oDBAccess As TableAccess
        oDBAccess = New TableAccess(p_sGetPathOfConfigMDB())
        ' The numeric unit number goes into the filter without quotes. Exactly one Anlagen row
        ' must match, and its AnlagenLabel must equal the given label, otherwise an exception is
        ' thrown.
        oDBAccess.OpenDS("Anlagen", "*", "[AnlagenNr]=" & iECSUnitNo.ToString())
        If (oDBAccess.Rows().Count = 1) Then
            If oDBAccess.Rows(0).Item("AnlagenLabel").ToString() = sECSUnitLabel Then
                sInstrumentGUID = oDBAccess.Rows(0).Item("InstrGUID").ToString()
                sOPCServerName = p_sGetOPCServerNameFromIntrumentsMDB(sInstrumentGUID)
            Else
                Throw New Exception("Unit no and name does not match")
            End If
        Else
            Throw New Exception("Unit with this number not found")
        End If
        oDBAccess.CloseDS()
        oDBAccess = Nothing
        Return sOPCServerName
    End Function

    Private Function p_sGetOPCServerNameFromIntrumentsMDB(ByVal sInstrumentGUID As String) As String
        Dim sOPCServerName As String = ""
        Dim oDBAccess As TableAccess
        oDBAccess = New TableAccess(p_sGetPathOfInstrumentsMDB())
        ' Single quotes in the GUID are doubled so it stays one string literal, e.g. a'b becomes
        ' 'a''b'.
        oDBAccess.OpenDS("ECS_InstrDefinition", "*", "[InstrGUID]='" & sInstrumentGUID.Replace("'", "''") & "'")
        If (oDBAccess.Rows().Count = 1) Then
            sOPCServerName = oDBAccess.Rows(0).Item("InstrOPCServer").ToString()
        Else
            Throw New Exception("Unit not found in Instruments.MDB")
        End If
        oDBAccess.CloseDS()
        oDBAccess = Nothing
        Return sOPCServerName

    End Function

    Private Function p_sGetPathOfConfigMDB() As String
        Dim oClsFile As New Config.CLS_File
        ' Both database files sit in the folder read from the System.Path.Database setting.
        Return System.IO.Path.Combine(oClsFile.StrValue("System.Path.Database"), "ECS_Config.MDB")
    End Function

    Private Function p_sGetPathOfInstrumentsMDB() As String
        Dim oClsFile As New Config.CLS_File
        Return System.IO.Path.Combine(oClsFile.StrValue("System.Path.Database"), "ECS_Instruments.MDB")
    End Function
    ' ********************************************************************************
    ' Add connect if there is no any active connection to this OPC server
    ' throws Eceptions on error
    ' ********************************************************************************
    Private Sub p_addConnectIfNotExisting(ByVal sOPCServerName As String)
        If m_colOPCConnects.ContainsKey(sOPCServerName) = False Then
            Call p_AddOPCConnect(sOPCServerName)
        End If
    End Sub

    Private Sub p_AddOPCConnect(ByVal sOPCServerName As String)
        Dim oOPCClient As OPCClient
        ' The client is stored only after Connect returns, so a failed connect leaves no entry and
        ' a later call tries again.
        oOPCClient = New OPCClient()
        oOPCClient.ServerName = sOPCServerName
        oOPCClient.Connect()
        m_colOPCConnects.Add(sOPCServerName, oOPCClient)
    End Sub
    ' ********************************************************************************
    ' Disconnect OPC server if connection is openned
    ' throws Eceptions on error
    ' ********************************************************************************
    Private Sub p_DisconnectOPCServer(ByVal sOPCServerName As String)

        If m_colOPCConnects.ContainsKey(sOPCServerName) Then
            Dim oOPCClient As OPCClient
            oOPCClient = m_colOPCConnects(sOPCServerName)
            ' The entry stays in the list; p_DisconnectAllConnections empties the list after
            ' clearing every client.
            oOPCClient.Clear()
            oOPCClient = Nothing
        End If
    End Sub


End Class
