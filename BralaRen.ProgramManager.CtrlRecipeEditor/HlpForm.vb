' Declares HlpForm with no members of its own.
Imports System.Windows.Forms

Public Class HlpForm
    
End Class
