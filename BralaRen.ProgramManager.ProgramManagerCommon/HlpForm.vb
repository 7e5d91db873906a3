''' <summary>
''' An empty public class that declares no members and adds no behaviour.
''' </summary>
Public Class HlpForm

End Class
