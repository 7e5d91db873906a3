' Maps symbolic image and text identifiers onto key names in the active embedded resource file,
' and fetches them through ResourcesAccess, which picks that file from its shared ResourceSet.
' Callers pass an enum member to GetResourceImage or GetResourceText, and a private Select Case
' turns it into a key such as "bmp101" or "str210". PrintIntro reads numeric positions and HTML
' colour strings this way, parses them, and draws captions onto an image the caller supplies.
' Every value it reads must be present and parseable in the chosen resource set.
Imports System.Drawing

Public MustInherit Class WellKnownResources
#Region "Enummerations"
  ''' <summary>
  ''' Alias members share the value of the member they equal, so both resolve to the same key;
  ''' SplashScreen is 1 and, like EcsIntroImage, gives "bmp101".
  ''' </summary>
  Public Enum WellKnownImageResources
    EcsIntroImage = 1
    LogoMenu
    LogoPrint
    LogoBackground
    LogoTransparent
    ' Names used by the splash screen and RallaVo's watermark.
    SplashScreen = EcsIntroImage
    DORDANORLogo256Color = LogoBackground
  End Enum
  ''' <summary>
  ''' Unassigned members count up from the previous one: IntroTextLine1_PositionY is 10, so
  ''' IntroTextVersionType_PositionY is 14, and IntroTextLine2 is 101. The numbers only serve as
  ''' identities, and the keys come from p_GetTextResourceName.
  ''' </summary>
  Public Enum WellKnownTextResources
    IntroText_PositionX = 1
    IntroTextLine1_PositionY = 10
    IntroTextLine2_PositionY
    IntroTextApplicationName_PositionY
    IntroTextVersion_PositionY
    IntroTextVersionType_PositionY

    IntroTextLine1 = 100
    IntroTextLine2
    IntroTextCopyright = 110

    IntroTextShadowColorLine1And2 = 200
    IntroTextColorLine1And2
    IntroTextShadowColorLine3
    IntroTextColorCopyright = 220

    IntroImageWidth = 260
    IntroImageHeigth = 261
    CustomerLogoX = 250
    CustomerLogoY = 251
    CustomerLogoWidth = 252
    CustomerLogoHeigth = 253
    ' Names used by the splash screen.
    SplashScreenApplicationWidth = IntroImageWidth
    SplashScreenApplicationHeight = IntroImageHeigth
    IntroCopyRight = IntroTextCopyright
    SplashScreenLogo_Customer_Left = CustomerLogoX
    SplashScreenLogo_Customer_Top = CustomerLogoY
    SplashScreenLogo_Customer_Width = CustomerLogoWidth
    SplashScreenLogo_Customer_Height = CustomerLogoHeigth
  End Enum
#End Region

#Region "IMAGES"
  Public Shared Function GetResourceImage(ByVal Resource As WellKnownResources.WellKnownImageResources) As Bitmap
    Return ResourcesAccess.GetBitmapFromResourceOfFile(WellKnownResources.p_GetImageResourceName(Resource))
  End Function
#End Region

#Region "TEXTS"
  ''' <summary>
  ''' Returns the raw stored string, or an empty string when the active file lacks the key, so
  ''' callers must parse numeric and colour entries themselves.
  ''' </summary>
  Public Shared Function GetResourceText(ByVal Resource As WellKnownResources.WellKnownTextResources) As String
    Return ResourcesAccess.GetTextFromResourceOfFile(WellKnownResources.p_GetTextResourceName(Resource))
  End Function
  ''' <summary>
  ''' Aliases such as IntroCopyRight land in the case of the member with the same value. Unmapped
  ''' values return an empty name.
  ''' </summary>
  Private Shared Function p_GetTextResourceName(ByVal Resources As WellKnownResources.WellKnownTextResources) As String
    Select Case Resources
      Case WellKnownTextResources.IntroText_PositionX
        Return "str220"
      Case WellKnownTextResources.IntroTextLine1_PositionY
        Return "str221"
      Case WellKnownTextResources.IntroTextLine2_PositionY
        Return "str222"
      Case WellKnownTextResources.IntroTextVersionType_PositionY
        Return "str223"
      Case WellKnownTextResources.IntroTextApplicationName_PositionY
        Return "str224"
      Case WellKnownTextResources.IntroTextVersion_PositionY
        Return "str225"

      Case WellKnownTextResources.IntroTextLine1
        Return "str210"
      Case WellKnownTextResources.IntroTextLine2
        Return "str211"
      Case WellKnownTextResources.IntroTextCopyright
        Return "str104"

      Case WellKnownTextResources.IntroTextShadowColorLine1And2
        Return "str230"
      Case WellKnownTextResources.IntroTextColorLine1And2
        Return "str231"
      Case WellKnownTextResources.IntroTextShadowColorLine3
        Return "str232"
      Case WellKnownTextResources.IntroTextColorCopyright
        Return "str233"

      Case WellKnownTextResources.CustomerLogoX
        Return "str400"
      Case WellKnownTextResources.CustomerLogoY
        Return "str401"
      Case WellKnownTextResources.CustomerLogoWidth
        Return "str402"
      Case WellKnownTextResources.CustomerLogoHeigth
        Return "str403"

      Case WellKnownTextResources.IntroImageWidth
        Return "str450"
      Case WellKnownTextResources.IntroImageHeigth
        Return "str451"

      Case Else
        Return ""
    End Select
  End Function
#End Region

#Region "INTRO"
  ''' <summary>
  ''' Writes the intro texts onto the splash image: text lines 1 and 2, the application name and the
  ''' version at the positions, colours and shadows of the current ResourceSet, the copyright at the
  ''' bottom.
  ''' </summary>
  Public Shared Sub PrintIntro(ByVal Intro As Image, ByVal sVersion As String, ByVal sApplication As String, ByVal sCopyright As String)
    If Intro Is Nothing Then Exit Sub
    Dim x As Single = CSng(GetResourceText(WellKnownTextResources.IntroText_PositionX))
    Dim cShadow12 As Color = ColorTranslator.FromHtml(GetResourceText(WellKnownTextResources.IntroTextShadowColorLine1And2))
    Dim cText As Color = ColorTranslator.FromHtml(GetResourceText(WellKnownTextResources.IntroTextColorLine1And2))
    Dim cShadow3 As Color = ColorTranslator.FromHtml(GetResourceText(WellKnownTextResources.IntroTextShadowColorLine3))
    Using g As Graphics = Graphics.FromImage(Intro)
      g.TextRenderingHint = Text.TextRenderingHint.AntiAlias
      p_PrintText(g, GetResourceText(WellKnownTextResources.IntroTextLine1), 24, FontStyle.Bold, x, WellKnownTextResources.IntroTextLine1_PositionY, cText, cShadow12)
      p_PrintText(g, GetResourceText(WellKnownTextResources.IntroTextLine2), 14, FontStyle.Bold, x, WellKnownTextResources.IntroTextLine2_PositionY, cText, cShadow12)
      p_PrintText(g, sApplication, 14, FontStyle.Regular, x, WellKnownTextResources.IntroTextApplicationName_PositionY, cText, cShadow3)
      p_PrintText(g, sVersion, 10, FontStyle.Regular, x, WellKnownTextResources.IntroTextVersion_PositionY, cText, cShadow3)
      Using f As New Font(FontFamily.GenericSansSerif, 8)
        Using b As New SolidBrush(ColorTranslator.FromHtml(GetResourceText(WellKnownTextResources.IntroTextColorCopyright)))
          g.DrawString(sCopyright, f, b, x, Intro.Height - 2 * f.GetHeight(g))
        End Using
      End Using
    End Using
  End Sub
  ''' <summary>
  ''' The shadow copy is drawn first, offset 2 pixels right and down, and the text is then drawn at
  ''' (x, y) on top, covering most of it.
  ''' </summary>
  Private Shared Sub p_PrintText(ByVal g As Graphics, ByVal sText As String, ByVal sngSize As Single, ByVal Style As FontStyle, ByVal x As Single, _
                                 ByVal PositionY As WellKnownTextResources, ByVal cText As Color, ByVal cShadow As Color)
    ' An empty text returns before its Y position is read, so an unused line needs no position
    ' entry.
    If String.IsNullOrEmpty(sText) Then Exit Sub
    Dim y As Single = CSng(GetResourceText(PositionY))
    Using f As New Font(FontFamily.GenericSansSerif, sngSize, Style)
      Using bShadow As New SolidBrush(cShadow), bText As New SolidBrush(cText)
        g.DrawString(sText, f, bShadow, x + 2, y + 2)
        g.DrawString(sText, f, bText, x, y)
      End Using
    End Using
  End Sub
#End Region

  ''' <summary>
  ''' DORDANORLogo256Color shares LogoBackground's value and resolves to "bmp304". Unknown values
  ''' return Nothing.
  ''' </summary>
  Private Shared Function p_GetImageResourceName(ByVal Resources As WellKnownResources.WellKnownImageResources) As String
    Select Case Resources
      Case WellKnownImageResources.EcsIntroImage
        Return "bmp101"
      Case WellKnownImageResources.LogoMenu
        Return "bmp303"
      Case WellKnownImageResources.LogoBackground
        Return "bmp304"
      Case WellKnownImageResources.LogoPrint
        Return "bmp305"
      Case WellKnownImageResources.LogoTransparent
        Return "fmt500_315"
      Case Else
        Return vbNullString
    End Select
  End Function

End Class
