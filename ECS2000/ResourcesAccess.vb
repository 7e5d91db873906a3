' Reads bitmaps and strings from .resources files embedded in the executing assembly. The file is
' chosen from the shared ResourceSet field unless the caller names one. Each lookup opens the
' stream, scans every entry for the key and then closes the reader, so nothing is cached between
' calls.
Imports System.IO
Imports System.Reflection
Imports System.Resources
Imports System.Drawing

Public MustInherit Class ResourcesAccess
  ''' <summary>
  ''' This field is shared across the process, so changing it redirects every later one-argument
  ''' lookup, including those in WellKnownResources, to another embedded file.
  ''' </summary>
  Public Shared ResourceSet As ResourcesAccess.ResourceSets = ResourceSets.ELDETIX
#Region "BITMAPS - Public Functions"
  Public Shared Function GetBitmapFromResourceOfFile(ByVal ResourceName As String) As Bitmap
    ' For ELDETIX this opens the embedded file "ECS2000.ECS_Resource_Eldetix.resources".
    Return GetBitmapFromResourceOfFile("ECS_Resource" & ResourcesAccess.p_getResourceName, ResourceName)
  End Function
  Private Shared Function p_getResourceName() As String
    Select Case ResourcesAccess.ResourceSet
      Case ResourceSets.ELDETIX
        Return "_Eldetix"
      Case ResourceSets.TALDALOR
        Return "_TaldaLor"
      Case Else
        Return [Enum].GetName(GetType(ResourceSets), ResourcesAccess.ResourceSet)
    End Select
  End Function
  Public Shared Function GetBitmapFromResourceOfFile(ByVal ResourceFileName As String, ByVal ResourceName As String) As Bitmap
    Dim rv As Bitmap = Nothing
    Dim das_Assembly As Assembly = Assembly.GetExecutingAssembly
    ' If no embedded resource has this name, the stream is Nothing and constructing the
    ' ResourceReader fails.
    Dim nix As IO.Stream = das_Assembly.GetManifestResourceStream("ECS2000." & ResourceFileName & ".resources")
    Dim dasRes As New ResourceReader(nix)
    Dim de As DictionaryEntry
    ' The loop does not stop at a match, so a later entry with the same key would overwrite rv.
    ' When nothing matches, the result stays Nothing.
    For Each de In dasRes
      If de.Key = ResourceName Then
        If de.Value.GetType Is GetType(Byte()) Then
          ' Byte arrays are decoded as image data through a MemoryStream. Other values are
          ' converted to Bitmap by late binding.
          rv = New Bitmap(New IO.MemoryStream(CType(de.Value, Byte())))
        Else
          rv = de.Value
        End If
      End If
    Next
    dasRes.Close()
    Return rv
  End Function
#End Region

#Region "TEXTS - Public Functions"
  Public Shared Function GetTextFromResourceOfFile(ByVal ResourceName As String) As String
    Return GetTextFromResourceOfFile("ECS_Resource" & ResourcesAccess.p_getResourceName, ResourceName)
  End Function
  Public Shared Function GetTextFromResourceOfFile(ByVal ResourceFileName As String, ByVal ResourceName As String) As String
    Dim rv As String = ""
    Dim das_Assembly As Assembly = Assembly.GetExecutingAssembly
    Dim nix As IO.Stream = das_Assembly.GetManifestResourceStream("ECS2000." & ResourceFileName & ".resources")
    Dim dasRes As New ResourceReader(nix)
    Dim de As DictionaryEntry
    For Each de In dasRes
      If de.Key = ResourceName Then
        ' Values convert to String implicitly, and a missing key leaves the empty default.
        rv = de.Value
      End If
    Next
    dasRes.Close()
    Return rv
  End Function
#End Region
#Region "ENUMS - PUBLIC"
#Region "Needed for determing the current ResourceSet"
  Public Enum ResourceSets
    ELDETIX = 1
    TALDALOR = 2
  End Enum
#End Region
#End Region
End Class
