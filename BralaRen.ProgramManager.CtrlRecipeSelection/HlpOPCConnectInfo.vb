''' <summary>
''' Keeps a list of connected device arguments with the "-CONNECT" marker stripped and no
''' duplicates, and returns them with "-DISCONNECT" in front so the same devices can be disconnected
''' later; removeAllItems empties the list.
''' </summary>
Public Class HlpOPCConnectInfo
#Region "Member property"

    ''' <summary>
    ''' IST:Arguments to connect with the devices
    ''' </summary>
    Private m_liste As List(Of String)

#End Region

#Region "Publich property"

#End Region

#Region "Constructor"

    Public Sub New()
        MyBase.New()

        m_liste = New List(Of String)
    End Sub

#End Region

#Region "Public method"

    ''' <summary>
    ''' Add Devicestring
    ''' </summary>
    Public Sub addArgumentsAfterConnection(ByVal arg As String)
        Debug.WriteLine("HlpOPCConnectInfo -> want to add: " & arg)
        ' Duplicates are checked against the stripped value. For example, "-CONNECTDev1" is stored
        ' as "Dev1", and adding "-CONNECTDev1" again stores nothing new.
        Dim valueToAdd As String = arg.Replace("-CONNECT", "")
        For Each _arg As String In m_liste
            If _arg.Equals(valueToAdd) Then
                Return
            End If
        Next
        Debug.WriteLine("HlpOPCConnectInfo -> added: " & arg)
        m_liste.Add(valueToAdd)
    End Sub

    ''' <summary>
    ''' Returns all Connections in disconnect format
    ''' </summary>
    Public Function getDisconnectArgumentsListe() As List(Of String)
        Dim list As New List(Of String)

        For Each connectedDevice As String In m_liste
            ' Example: stored "Dev1" becomes "-DISCONNECTDev1".
            list.Add("-DISCONNECT" & connectedDevice)
        Next

        Return list
    End Function

    Public Sub removeAllItems()
        If m_liste.Count > 0 Then
            m_liste.RemoveRange(0, m_liste.Count)
        End If
    End Sub

#End Region

End Class
