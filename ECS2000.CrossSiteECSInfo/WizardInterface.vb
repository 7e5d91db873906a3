' Connects over TCP to a local slave process, raises RecipeSyncRequest when the slave sends a
' recipe-sync notice, and sends a wait or deny answer back. The constructor sets up the client
' and, optionally, a hidden form used to move the event onto the constructing thread, then
' connects. A failed connect starts a one-shot two-second timer whose elapse tries again, so
' retries repeat until a connect succeeds. Terminate clears the config and disconnects.
Imports Eldetix.Network.TcpTransfer.ClassExchange
Imports ECS2000.Network.TcpTransfer

Public Class WizardInterface

    Private WithEvents m_cTcpTransfer As Client
    Public Event RecipeSyncRequest()
    Private WithEvents m_Watch4SlaveTimer As Timers.Timer
    Private m_bUseSyncForm As Boolean
    Private m_frmSync As Form
    Private m_cConfigXML As New ECS2000.Config.CLS_File

    Public Enum ENUM_SyncRequestAnswer
        WaitForClosing
        Deny
        ''' <summary>
        ''' These aliases share values with WaitForClosing and Deny, so either name gives the same
        ''' answer.
        ''' </summary>
        syncRequestTypeAnswerYes = WaitForClosing
        syncRequestTypeAnswerNo = Deny
    End Enum

    Public Sub New(Optional ByVal bUseSyncForm As Boolean = True)
        m_bUseSyncForm = bUseSyncForm
        m_cTcpTransfer = New Client(GetType(ExchangeClass), False)

        If m_bUseSyncForm Then
            m_frmSync = New Form()
            With m_frmSync
                ' Reading Handle creates the window handle on the constructing thread, which
                ' InvokeRequired and Invoke need later.
                Dim tmp As IntPtr = .Handle
                .CreateControl()
            End With
        End If
        p_Reconnect()
    End Sub

    Public Sub Terminate()
        m_cConfigXML.Clear()
        m_cConfigXML = Nothing

        m_cTcpTransfer.Disconnect()
        m_cTcpTransfer = Nothing
    End Sub

    Public Sub RecipeSyncRequestAnswer(ByVal eSyncRequestAnswer As ENUM_SyncRequestAnswer)
        Dim cExchangeClass As New ExchangeClass()
        Select Case eSyncRequestAnswer
            Case ENUM_SyncRequestAnswer.WaitForClosing
                cExchangeClass.Command = "Please wait"
                m_cTcpTransfer.SendClass(cExchangeClass)
            Case ENUM_SyncRequestAnswer.Deny
                cExchangeClass.Command = "Recipe exchange denied"
                m_cTcpTransfer.SendClass(cExchangeClass)
        End Select
    End Sub

    Private Sub p_Reconnect()
        Try
            ' 2001 is passed to the config lookup as the fallback port.
            m_cTcpTransfer.Connect("localhost", m_cConfigXML.IntValue("ECS_CPASlave.PortNoOfCPASlaveForDownloadWizard", 2001))
        Catch ex As Exception
            ' AutoReset False makes the timer fire once; its Elapsed handler calls back here, so
            ' each failure schedules one more attempt.
            m_Watch4SlaveTimer = New Timers.Timer()
            m_Watch4SlaveTimer.AutoReset = False
            m_Watch4SlaveTimer.Interval = 2000
            m_Watch4SlaveTimer.Start()
        End Try
    End Sub

    Private Sub m_cTCpTransfer_NewClassReceived(ByVal TheClass As Object) Handles m_cTcpTransfer.NewClassReceived
        Try
            ' A non-ExchangeClass object fails this cast and is logged below; any command other
            ' than the exact string is ignored.
            Dim cExchangeClass As ExchangeClass = TheClass
            Select Case cExchangeClass.Command
                Case "NewRecipes. Please close dialog"
                    p_fireThreadSaveRecipeSyncEvent()
            End Select
        Catch ex As Exception
            Se.Monitor.Write(ex)
        End Try
    End Sub

    Private Sub p_fireThreadSaveRecipeSyncEvent()
        If m_bUseSyncForm Then
            If m_frmSync.InvokeRequired Then
                ' Invoke blocks the receive thread until the event handlers have finished on the
                ' form's thread.
                m_frmSync.Invoke(New MethodInvoker(AddressOf p_fireThreadSaveRecipeSyncEvent))
            Else
                RaiseEvent RecipeSyncRequest()
            End If
        Else
            RaiseEvent RecipeSyncRequest()
        End If
    End Sub

    Private Sub m_Watch4SlaveTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles m_Watch4SlaveTimer.Elapsed
        p_Reconnect()
    End Sub
End Class
