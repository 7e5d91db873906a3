Imports System.Threading
Imports Eldetix.Network.TcpTransfer
Imports ECS2000.CrossSiteECSInfo

''' <summary>
''' The payload exchanged in both directions; after the round trip the test compares its Name and
''' Values fields.
''' </summary>
Public Class NetworkSample
  Public Name As String
  Public Values As Integer()
End Class

Public Class NetworkTests

  ''' <summary>
  ''' Binds loopback port 0 so the system assigns an unused port, reads that port back, then stops
  ''' the listener so the test's own listener can bind it.
  ''' </summary>
  Private Shared Function FreePort() As Integer
    Dim probe As New TcpListener(IPAddress.Loopback, 0)
    probe.Start()
    FreePort = DirectCast(probe.LocalEndpoint, IPEndPoint).Port
    probe.Stop()
  End Function

  ''' <summary>
  ''' Waits up to 10000 ms for the next event recorded by the handlers and fails the test instead of
  ''' blocking forever. Items come out in the order the handlers added them.
  ''' </summary>
  Private Shared Function Take(ByVal queue As BlockingCollection(Of Object)) As Object
    Dim item As Object = Nothing
    Assert.True(queue.TryTake(item, 10000), "nothing arrived")
    Return item
  End Function

  ' Pumps the test thread's messages (events marshalled to the creator thread) until done.
  Private Shared Sub PumpUntil(ByVal done As Func(Of Boolean))
    ' The deadline is fixed once, so the whole wait is capped at 10 seconds, not each pass.
    Dim until As Date = Now.AddSeconds(10)
    Do Until done()
      Assert.True(Now < until, "timed out")
      ' The sleep keeps the loop from spinning between pumps.
      Application.DoEvents()
      Thread.Sleep(10)
    Loop
  End Sub

  <Fact> Public Sub Message_ArrivesWhole_AtServer()
    Dim port As Integer = FreePort()
    Dim server As New Listener(False)
    Dim events As New BlockingCollection(Of Object)
    ' The handlers only add to a thread-safe queue, so the test thread can take events raised on
    ' any thread, in order.
    AddHandler server.NewClient, Sub(id As Integer, ip As String) events.Add("client " & id & " " & ip)
    AddHandler server.NewData, Sub(ByRef bytes As Byte(), id As Integer) events.Add(bytes)
    AddHandler server.Disconnected, Sub(id As Integer) events.Add("gone " & id)
    server.Listen(port)
    Dim client As New Client(False)
    Try
      client.Connect("localhost", port)
      ' The first client gets id 1 and is reported with its loopback address.
      Assert.Equal("client 1 127.0.0.1", Take(events))

      Dim small As Byte() = Text.Encoding.UTF8.GetBytes("Hallo")
      Dim large(99999) As Byte
      ' Bytes cycle through 0 to 250, so index 251 holds 0 again; lost or shifted bytes change the
      ' comparison.
      For i As Integer = 0 To large.Length - 1 : large(i) = CByte(i Mod 251) : Next
      client.SendData(small)
      client.SendData(large)
      ' Each SendData must arrive as exactly one NewData with the same bytes, even the 100000-byte
      ' message.
      Assert.Equal(small, DirectCast(Take(events), Byte()))
      Assert.Equal(large, DirectCast(Take(events), Byte()))

      client.Disconnect()
      Assert.Equal("gone 1", Take(events))
    Finally
      ' Runs even after a failed assertion, so the listener always stops.
      server.StopListen()
    End Try
  End Sub

  <Fact> Public Sub Class_PassesBothWays_AsXml()
    Dim port As Integer = FreePort()
    Dim server As New ClassExchange.Listener(GetType(NetworkSample), False)
    Dim atServer As New BlockingCollection(Of Object)
    Dim atClient As New BlockingCollection(Of Object)
    ' The sender's id is packed with the object so that one queue holds both; the id is needed for
    ' the reply.
    AddHandler server.NewClassReceived, Sub(o As Object, id As Integer) atServer.Add(New Object() {o, id})
    server.Listen(port)
    Dim client As New ClassExchange.Client(GetType(NetworkSample), False)
    AddHandler client.NewClassReceived, Sub(o As Object) atClient.Add(o)
    Try
      client.Connect("localhost", port)
      client.SendClass(New NetworkSample With {.Name = "Rezept 7", .Values = {3, 1, 4}})
      Dim received As Object() = DirectCast(Take(atServer), Object())
      Dim sample As NetworkSample = DirectCast(received(0), NetworkSample)
      Assert.Equal("Rezept 7", sample.Name)
      Assert.Equal({3, 1, 4}, sample.Values)

      ' The reply is addressed to the client id the server reported.
      server.SendClass(CInt(received(1)), New NetworkSample With {.Name = "Antwort"})
      Assert.Equal("Antwort", DirectCast(Take(atClient), NetworkSample).Name)
    Finally
      client.Disconnect()
      server.StopListen()
    End Try
  End Sub

  <Fact> Public Sub SyncRequest_DeniedThenAcceptedByClosing()
    Const portKey As String = "ECS_CPASlave.PortNoOfCPASlaveForDownloadWizard"
    Dim config As New ECS2000.Config.CLS_File
    ' The old value, or 2001 when the key is unset, is restored in the Finally block.
    Dim oldPort As Integer = config.IntValue(portKey, 2001)
    Dim port As Integer = FreePort()
    config.IntValue(portKey) = port

    Dim manager As New ExchangeSyncManager(port)
    Dim answers As New List(Of Boolean)
    Dim connected As New List(Of Boolean)
    AddHandler manager.ExchangeRequestAnswer, Sub(permission As Boolean) answers.Add(permission)
    AddHandler manager.WizardConnectionStateChanged, Sub(state As Boolean) connected.Add(state)
    Dim wizard As New WizardInterface(True)
    Dim requests As Integer = 0
    Dim answer As WizardInterface.ENUM_SyncRequestAnswer = WizardInterface.ENUM_SyncRequestAnswer.syncRequestTypeAnswerNo
    ' The lambda captures answer, so reassigning it later changes what the wizard replies to each
    ' request.
    AddHandler wizard.RecipeSyncRequest, Sub()
                                           requests += 1
                                           wizard.RecipeSyncRequestAnswer(answer)
                                         End Sub
    Try
      PumpUntil(Function() manager.IsWizardRunning)
      Assert.Equal({True}, connected)

      manager.InformWizardAboutNewRecipesAvailable()
      ' The first request is answered No, which the manager reports as a False answer.
      PumpUntil(Function() answers.Count = 1)
      Assert.Equal(1, requests)
      Assert.False(answers(0))

      ' "Please wait": no answer until the wizard closes, which grants the exchange.
      answer = WizardInterface.ENUM_SyncRequestAnswer.syncRequestTypeAnswerYes
      manager.InformWizardAboutNewRecipesAvailable()
      PumpUntil(Function() requests = 2)
      ' Waits 300 ms and pumps once more, so an answer already sent would have been raised before
      ' the count is checked.
      Thread.Sleep(300)
      Application.DoEvents()
      Assert.Equal(1, answers.Count)

      ' Closing the wizard must produce the second answer, True, and a False connection state.
      wizard.Terminate()
      PumpUntil(Function() answers.Count = 2)
      Assert.True(answers(1))
      Assert.Equal({True, False}, connected)
      Assert.False(manager.IsWizardRunning)
    Finally
      ' The manager is stopped before the configured port is restored.
      manager.Terminate()
      config.IntValue(portKey) = oldPort
    End Try
  End Sub
End Class
