' Infrastructure parts: the configuration store (ECS2000.Config), the monitor (Se), resources and splash screen (ECS2000).
Public Class InfraTests

  Private Shared Function NewTempFolder() As String
    ' Only builds the path; CLS_File works in that folder and each test deletes it in Finally.
    Return IO.Path.Combine(IO.Path.GetTempPath(), "InfraTests_" & Guid.NewGuid().ToString("N"))
  End Function

  <Fact> Public Sub ConfigValueWrittenIsReadBackByAnotherInstance()
    Dim sFolder As String = NewTempFolder()
    Try
      Dim cWrite As New ECS2000.Config.CLS_File(sFolder, "Test.Config", "", "")
      ' Written in lower case and read back below with other casing, so the keys are matched
      ' regardless of case; the default "en" goes unused because the value exists.
      cWrite.StrValue("rallavo.language") = "de"
      cWrite.IntValue("system.timeout") = 42
      cWrite.Clear()
      Dim cRead As New ECS2000.Config.CLS_File(sFolder, "Test.Config", "", "")
      Assert.Equal("de", cRead.StrValue("RallaVo.Language", "en"))
      Assert.Equal(42, cRead.IntValue("System.Timeout"))
      cRead.Clear()
    Finally
      IO.Directory.Delete(sFolder, True)
    End Try
  End Sub

  <Fact> Public Sub ConfigMissingItemStoresDefaultAndTypeIsFixed()
    Dim sFolder As String = NewTempFolder()
    Try
      Dim cFile As New ECS2000.Config.CLS_File(sFolder, "Test.Config", "", "")
      ' The missing item stores the default 7, so the second call returns 7 and ignores its
      ' default 9.
      Assert.Equal(7, cFile.IntValue("a.count", 7))
      Assert.Equal(7, cFile.IntValue("a.count", 9))
      ' Once stored as an integer, the item cannot be read as a Double.
      Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Function() cFile.DblValue("a.count"))
      Assert.Contains("Data types are not equal", ex.Message)
      cFile.Clear()
    Finally
      IO.Directory.Delete(sFolder, True)
    End Try
  End Sub

  <Fact> Public Sub MonitorWritesEntryToItsLog()
    Dim sText As String = "InfraTests " & Guid.NewGuid().ToString()
    ' The log line holds the type, the text and then the extra values joined by "; ".
    Se.Monitor.Msg(Se.Monitor.Type.Warning, sText, 1, "two")
    Dim sLog As String = IO.File.ReadAllText(Se.Monitor.LogFile)
    Assert.Contains("Warning " & sText & " 1; two", sLog)
  End Sub

  <Fact> Public Sub ResourceLookedUpInTheFileOfTheCurrentSet()
    ' ResourceSet is shared state, so the old set is put back in Finally.
    Dim eOld As ECS2000.ResourcesAccess.ResourceSets = ECS2000.ResourcesAccess.ResourceSet
    Try
      ECS2000.ResourcesAccess.ResourceSet = ECS2000.ResourcesAccess.ResourceSets.ELDETIX
      Assert.Equal("Eldetix", ECS2000.ResourcesAccess.GetTextFromResourceOfFile("str200"))
      Assert.NotNull(ECS2000.ResourcesAccess.GetBitmapFromResourceOfFile("bmp303"))
      ' An id missing from the set's file gives an empty string.
      Assert.Equal("", ECS2000.ResourcesAccess.GetTextFromResourceOfFile("str999"))
      ECS2000.ResourcesAccess.ResourceSet = ECS2000.ResourcesAccess.ResourceSets.TALDALOR
      Assert.Equal("TaldaLor", ECS2000.ResourcesAccess.GetTextFromResourceOfFile("str200"))
      Assert.Equal(622, ECS2000.WellKnownResources.GetResourceImage(ECS2000.WellKnownResources.WellKnownImageResources.SplashScreen).Width)
    Finally
      ECS2000.ResourcesAccess.ResourceSet = eOld
    End Try
  End Sub

  <Fact> Public Sub SplashScreenOpensOverItsMainFormAndClosesOnItsTimer()
    ' The shared form serves the one program of a process: a program that an earlier test started has closed it.
    Dim fSplash As Reflection.FieldInfo = GetType(ECS2000.SplashScreen).GetField("m_frmSplashScreen", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic)
    ' The close timer is started on the UI thread, then from another thread, as its comment allows.
    For Each bAndererThread As Boolean In {False, True}
      ' When an earlier test left the shared form disposed, a new form is placed in the private
      ' static field through reflection before each pass.
      If CType(fSplash.GetValue(Nothing), Form).IsDisposed Then fSplash.SetValue(Nothing, New ECS2000.FRM_SplashScreen)
      Using frmMain As New Form
        frmMain.Show()
        ECS2000.SplashScreen.SplashTime = 300
        ECS2000.SplashScreen.Show(frmMain, "InfraTests")
        Dim frmSplash As ECS2000.FRM_SplashScreen = Application.OpenForms.OfType(Of ECS2000.FRM_SplashScreen)().Single()
        Assert.True(frmSplash.Visible)
        Assert.Equal("InfraTests", frmSplash.ApplicationName)
        Assert.NotNull(frmSplash.BackgroundImage)
        If bAndererThread Then
          ' Join lets the call from the other thread return before the wait loop starts.
          Dim t As New Threading.Thread(Sub() ECS2000.SplashScreen.StartCloseTimer(True))
          t.Start()
          t.Join()
        Else
          ECS2000.SplashScreen.StartCloseTimer(True)
        End If
        ' Pumps messages for up to 10 seconds, so the close timer can fire and dispose the form on
        ' the UI thread.
        Dim dtEnd As Date = Now.AddSeconds(10)
        While Not frmSplash.IsDisposed AndAlso Now < dtEnd
          Application.DoEvents()
          Threading.Thread.Sleep(20)
        End While
        Assert.True(frmSplash.IsDisposed)
      End Using
    Next
  End Sub

End Class
