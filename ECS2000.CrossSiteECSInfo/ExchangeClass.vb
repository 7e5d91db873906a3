''' <summary>
''' A serializable message object that carries a single text command; ExchangeSyncManager sends and
''' receives these whole.
''' </summary>
<Serializable()> _
Public Class ExchangeClass
    Public Command$
End Class
