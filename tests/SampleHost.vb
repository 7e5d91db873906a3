' The ECS 2000 host set-up with its sample plant, installed once for all tests that read it.
Friend Module SampleHost
  Private s_bInstalled As Boolean

  Public Sub Install()
    SyncLock GetType(SampleHost)
      If Not s_bInstalled Then EcsHost.HostSetup.Install(EcsHost.HostSetup.DefaultBaseFolder)
      s_bInstalled = True
    End SyncLock
  End Sub
End Module
