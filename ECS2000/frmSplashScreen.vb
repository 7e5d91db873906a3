Imports Se.Monitor
Imports ECS2000.Config
Imports ECS2000.WellKnownResources

Public Class SplashScreen
    ''' <summary>
    ''' A single instance is created when the class is first used, and every shared member below
    ''' acts on it.
    ''' </summary>
    Private Shared m_frmSplashScreen As New FRM_SplashScreen
    Public Shared Sub Show(ByVal MainForm As Form, Optional ByVal ApplicationName As String = "")
        m_frmSplashScreen.ApplicationName = ApplicationName
        m_frmSplashScreen.Show(MainForm)
    End Sub
    Private Shared Sub p_BringToFront()
        m_frmSplashScreen.BringToFront()
    End Sub
    Public Shared Sub StartCloseTimer(Optional ByVal bBringToFront As Boolean = True)
        ' BeginInvoke queues the calls on the form's UI thread, whose message loop runs the timer,
        ' so this may be called from another thread, but only after Show has created the form's
        ' handle.
        If bBringToFront Then m_frmSplashScreen.BeginInvoke(New MethodInvoker(AddressOf p_BringToFront))
        m_frmSplashScreen.BeginInvoke(New MethodInvoker(AddressOf m_frmSplashScreen.tmrHide.Start))
    End Sub
    ''' <summary>
    ''' This is the hide timer's interval in milliseconds, which sets how long the splash stays up
    ''' after StartCloseTimer.
    ''' </summary>
    Public Shared Property SplashTime() As Integer
        Get
            Return m_frmSplashScreen.tmrHide.Interval
        End Get
        Set(ByVal value As Integer)
            m_frmSplashScreen.tmrHide.Interval = value
        End Set
    End Property
    Public Shared Sub Close()
        m_frmSplashScreen.Close()
    End Sub
End Class

Public NotInheritable Class FRM_SplashScreen
    Public ApplicationName As String = ""
    Private Sub FRM_SplashScreen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim oConfig As New CLS_File
        ' The resource set is chosen before any resource lookup below, so width, height and image
        ' all come from the same set, with 1 as the default.
        ResourcesAccess.ResourceSet = oConfig.IntValue("system.option.resourceset", 1)
        Me.Width = GetResourceText(WellKnownTextResources.SplashScreenApplicationWidth)
        Me.Height = GetResourceText(WellKnownTextResources.SplashScreenApplicationHeight)
        Me.BackgroundImage = GetResourceImage(WellKnownImageResources.SplashScreen)
        Dim sApp As String
        ' The name falls back in order: the caller's name, then the assembly title, then the
        ' assembly name.
        If ApplicationName <> "" Then
            sApp = ApplicationName
        ElseIf My.Application.Info.Title <> "" Then
            sApp = My.Application.Info.Title
        Else
            sApp = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        ' With the default of 0 and an assembly version of 3.2, the text reads "Version 3.2 R0".
        Dim sServicePack As String = oConfig.IntValue("System.ServicePack", 0)
        oConfig.Clear()
        oConfig = Nothing
        Dim sVersion As String = "Version " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & " R" & sServicePack
        PrintIntro(Me.BackgroundImage, sVersion, sApp, GetResourceText(WellKnownTextResources.IntroCopyRight))
        ' Repainting shows the text that was drawn into the background image.
        Me.Refresh()
    End Sub
    Private Sub tmrHide_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrHide.Tick
        ' The timer is stopped first so that no further tick arrives while the form closes.
        tmrHide.Enabled = False
        Me.Close()
    End Sub
    Private Sub FRM_SplashScreen_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        tmrHide.Enabled = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' This counts load-timer ticks. The logo is handled on tick 0, ticks 1 to 3 do nothing, and
    ''' tick 4 stops the timer.
    ''' </summary>
    Dim nCount As Integer
    Private Sub tmrLoad_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrLoad.Tick
        Select Case nCount
            Case 0
                Try
                    Dim oConfig As New CLS_File
                    Dim sLogoFile As String = System.IO.Path.Combine(oConfig.StrValue("system.path.layout", ""), "CustomerLogo.png")
                    ' A PNG takes precedence and is painted directly into the background image at
                    ' the resource offsets. A BMP is only tried when no PNG exists.
                    If System.IO.File.Exists(sLogoFile) Then
                        Panel1.Visible = False
                        ' Draw the image
                        Dim g As Graphics = Graphics.FromImage(Me.BackgroundImage)
                        Dim img As Image = Image.FromFile(sLogoFile)
                        g.DrawImage(img, CInt(GetResourceText(WellKnownTextResources.SplashScreenLogo_Customer_Left)), CInt(GetResourceText(WellKnownTextResources.SplashScreenLogo_Customer_Top)))
                        img.Dispose()
                        g.Dispose()
                    Else
                        sLogoFile = System.IO.Path.Combine(oConfig.StrValue("system.path.layout", ""), "CustomerLogo.bmp")
                        If System.IO.File.Exists(sLogoFile) Then
                            ' A BMP is shown in a panel placed by resource values, with magenta
                            ' treated as transparent. The bitmap stays referenced by the panel, so
                            ' it is not disposed here.
                            Dim img As Bitmap = Image.FromFile(sLogoFile)
                            img.MakeTransparent(Color.Magenta)
                            Panel1.Width = GetResourceText(WellKnownTextResources.SplashScreenLogo_Customer_Width)
                            Panel1.Height = GetResourceText(WellKnownTextResources.SplashScreenLogo_Customer_Height)
                            Panel1.Left = GetResourceText(WellKnownTextResources.SplashScreenLogo_Customer_Left)
                            Panel1.Top = GetResourceText(WellKnownTextResources.SplashScreenLogo_Customer_Top)
                            Panel1.BackgroundImage = img
                            Panel1.Visible = True
                        End If
                    End If
                    Me.Refresh()
                Catch ex As Exception
                    ' A failure is logged and the splash continues without a logo. The counter
                    ' still advances, so the logo load is not retried.
                    Write(ex)
                End Try
            Case 1
            Case 2
            Case 3
            Case 4
                tmrLoad.Enabled = False
        End Select
        nCount += 1
    End Sub
End Class
