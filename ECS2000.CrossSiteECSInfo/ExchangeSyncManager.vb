Imports Eldetix.Network.TcpTransfer
Imports Monitor = Se.Monitor

Public Class ExchangeSyncManager
    Delegate Sub WizardConnectionStateChangedEventHandler(ByVal bConnected As Boolean)
    Event WizardConnectionStateChanged As WizardConnectionStateChangedEventHandler

    Delegate Sub ExchangeRequestAnswerEventHandler(ByVal bPermission As Boolean)
    Event ExchangeRequestAnswer As ExchangeRequestAnswerEventHandler


    Private WithEvents m_cTCpTransfer As ClassExchange.Listener
    Private m_bIsConnected As Boolean
    Private m_iClientID As Integer

    'If someone is already using their computer, the Download Wizard asks them whether they want to start the Download wizard in the background or in the
    'foreground. In Foreground it will tell the ECS to close the recipe editor to avoid any conflicting usage between the ECS Recipe editor and the
    'ECS Download Wizard.
    ' If WaitForExchangePermission = true then the ECS Manager cannot close the recipe editor.
    Private m_bWaitForExchangePermission As Boolean


    Sub New(ByVal iPortNo As Integer)
        m_cTCpTransfer = New ClassExchange.Listener(GetType(ExchangeClass), True)
        m_cTCpTransfer.Listen(iPortNo)

        Monitor.Msg(Se.Monitor.Type.info, "Listining for DownloadWizard on port: " & iPortNo)
    End Sub

    Sub Terminate()
        m_cTCpTransfer.StopListen()
        m_cTCpTransfer = Nothing
    End Sub

    Public ReadOnly Property IsWizardRunning() As Boolean
        Get
            Return m_bIsConnected
        End Get
    End Property

    Public Sub InformWizardAboutNewRecipesAvailable()
        If m_bIsConnected = False Then Return

        Dim oSend As New ExchangeClass
        oSend.Command = "NewRecipes. Please close dialog"
        m_bWaitForExchangePermission = True
        m_cTCpTransfer.SendClass(m_iClientID, oSend)
    End Sub

    Private Sub m_cTCpTransfer_NewClassReceived(ByVal TheClass As Object, ByVal iClientID As Integer) Handles m_cTCpTransfer.NewClassReceived
        Try
            Dim oExchangeclass As ExchangeClass = TheClass
            Select Case oExchangeclass.Command
                Case "Please wait"
                    Return
                Case "Recipe exchange denied"
                    m_bWaitForExchangePermission = False
                    RaiseEvent ExchangeRequestAnswer(False)
            End Select
        Catch ex As Exception
            Se.Monitor.Write(ex)
        End Try
    End Sub

    Private Sub m_cTCpTransfer_NewClient(ByVal iClientId As Integer, ByVal sClientIP As String) Handles m_cTCpTransfer.NewClient
        m_bIsConnected = True
        m_iClientID = iClientId
        RaiseEvent WizardConnectionStateChanged(m_bIsConnected)
    End Sub

    Private Sub m_cTCpTransfer_Disconnected(ByVal iClientId As Integer) Handles m_cTCpTransfer.Disconnected
        Try
            m_bIsConnected = False
            m_iClientID = 0
            RaiseEvent WizardConnectionStateChanged(m_bIsConnected)

            If m_bWaitForExchangePermission Then
                RaiseEvent ExchangeRequestAnswer(True)
                m_bWaitForExchangePermission = False
            End If
        Catch ex As Exception
            Se.Monitor.Write(ex)
        End Try
    End Sub

End Class
