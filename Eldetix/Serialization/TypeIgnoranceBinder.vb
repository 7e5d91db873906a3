Namespace Serialization
''' <summary>
''' Findet den Typ unter den geladenen Assemblies ohne Rücksicht auf Assembly-Name und Version.
''' </summary>
Friend Class TypeIgnoranceBinder
    Inherits System.Runtime.Serialization.SerializationBinder

    Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
        For Each oAssembly As Reflection.Assembly In AppDomain.CurrentDomain.GetAssemblies()
            Dim oType As Type = oAssembly.GetType(typeName)
            If Not oType Is Nothing Then Return oType
        Next
        Return Nothing
    End Function
End Class
End Namespace
