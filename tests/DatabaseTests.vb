Imports System.Data.OleDb

' The Jet databases through the OleDb stand-in, the ECS 2000 host set-up (sample plant),
' MdbAccess and OPCConnectionKeeper.
Public Class DatabaseTests
  ''' <summary>
  ''' Path of the System folder under the host set-up's default base folder, which holds the sample
  ''' plant's configuration and instrument databases. xUnit makes a new instance for each test, so
  ''' each test sets it anew after the install.
  ''' </summary>
  Private ReadOnly m_sSystem As String

  Public Sub New()
    SampleHost.Install()
    m_sSystem = Path.Combine(EcsHost.HostSetup.DefaultBaseFolder, "System")
  End Sub

  ' A copy of the configuration database that a test may change.
  Private Function CopyOfConfig() As String
    ' The GUID in the file name gives each test its own copy in the temp folder. A test can then
    ' change the copy without touching the shared System database or another test's copy.
    Dim sFile As String = Path.Combine(Path.GetTempPath(), "ECS_CONFIG_" & Guid.NewGuid().ToString("N") & ".MDB")
    File.Copy(Path.Combine(m_sSystem, "ECS_CONFIG.MDB"), sFile)
    Return sFile
  End Function

  ''' <summary>
  ''' Opens both databases, reads every unit keyed by its unit number, and closes them in Finally.
  ''' The connection is therefore released even when GetAllData throws, before a caller deletes the
  ''' file.
  ''' </summary>
  Private Shared Function ReadUnits(ByVal sConfig As String, ByVal sInstruments As String) As Dictionary(Of Integer, MdbAccess.Ecs2000Data.Unit)
    Dim db As New MdbAccess.Ecs2000Data(sConfig, sInstruments)
    Try
      Return db.GetAllData()
    Finally
      db.Close()
    End Try
  End Function

  <Fact> Public Sub Ecs2000DataReadsTheSamplePlantUnits()
    Dim units = ReadUnits(Path.Combine(m_sSystem, "ECS_CONFIG.MDB"), Path.Combine(m_sSystem, "ECS_Instruments.MDB"))
    ' The keys are sorted so that the dictionary's order is not part of the check.
    Assert.Equal(New Integer() {1, 2}, units.Keys.OrderBy(Function(k) k).ToArray())
    Assert.Equal("Ofen 2", units(2).Label)
    Assert.Equal(EcsHost.HostSetup.Instrument2, units(2).InstrGUID)
    Assert.Equal(2, units(1).SetValues.Count)
    Assert.Equal(2, units(1).Programmer.ProcessSteps.Count)
  End Sub

  <Fact> Public Sub OPCConnectFindsTheServerOfAUnitAndClosesAllConnections()
    Dim keeper As New ECS2000.OPCConnectionKeeper.OPCConnect()
    keeper.Connect(1, "Ofen 1")
    Assert.True(keeper.IsConnected(1, "Ofen 1"))
    Assert.False(keeper.IsConnected(2, "Ofen 2"))
    ' ThrowsAny accepts any exception type, so only the message tells the two failures apart: a
    ' known number with the wrong label, and an unknown number.
    Dim exLabel = Assert.ThrowsAny(Of Exception)(Sub() keeper.Connect(1, "Ofen 2"))
    Assert.Equal("Unit no and name does not match", exLabel.Message)
    Dim exNo = Assert.ThrowsAny(Of Exception)(Sub() keeper.Connect(9, "Ofen 9"))
    Assert.Equal("Unit with this number not found", exNo.Message)
    keeper.CloseAllConnections()
    Assert.False(keeper.IsConnected(1, "Ofen 1"))
  End Sub

  ' Jet stores True as -1: "AnlagenAktiv = TRUE" in MdbAccess's SQL must still find the active units.
  <Fact> Public Sub JetTrueLiteralSelectsOnlyActiveUnits()
    Dim sFile As String = CopyOfConfig()
    Using conn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sFile & ";")
      conn.Open()
      ' OleDb parameters are positional with "?", so they must be added in the order of the
      ' placeholders: the active flag first, then the unit number.
      Dim cmd As New OleDbCommand("UPDATE [Anlagen] SET [AnlagenAktiv] = ? WHERE [AnlagenNr] = ?", conn)
      cmd.Parameters.Add(New OleDbParameter("@Aktiv", OleDbType.Boolean) With {.Value = False})
      cmd.Parameters.Add(New OleDbParameter("@Nr", OleDbType.Integer) With {.Value = 2})
      cmd.ExecuteNonQuery()
    End Using
    ' Unit 2 is now inactive in the copy, so only unit 1 is left in the result.
    Dim units = ReadUnits(sFile, Path.Combine(m_sSystem, "ECS_Instruments.MDB"))
    Assert.Equal(New Integer() {1}, units.Keys.ToArray())
    ' The copy is deleted only after ReadUnits has closed the database on it.
    File.Delete(sFile)
  End Sub
End Class
