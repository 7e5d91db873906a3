''' <summary>
''' Declares the class HlpFrmMain, which has no members here.
''' </summary>
Public Class HlpFrmMain
   
End Class
