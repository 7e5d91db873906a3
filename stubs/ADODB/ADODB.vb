' Stand-in for the ADODB COM library (Recordset, Fields, Field), with the members that AdoDBAccess calls.
' Open reads the first row of a record set saved as ADO XML (rs:data/z:row attributes); no COM is used.
Namespace ADODB

    Public Class Recordset
        Public Property ActiveConnection As Object
        Public ReadOnly Property Fields As New Fields

        Public Sub Open(ByVal source As Object)
            Fields.Clear()
            Dim row As XElement = XDocument.Load(CStr(source)).Descendants().FirstOrDefault(Function(e) e.Name.LocalName = "row")
            If row Is Nothing Then Return
            For Each a As XAttribute In row.Attributes()
                If Not a.IsNamespaceDeclaration Then Fields.Add(a.Name.LocalName, New Field With {.Value = a.Value})
            Next
        End Sub
    End Class

    ''' <summary>Fields by name; an unknown name throws, as in ADO.</summary>
    Public Class Fields
        Inherits Dictionary(Of String, Field)

        Public Sub New()
            MyBase.New(StringComparer.OrdinalIgnoreCase)
        End Sub
    End Class

    Public Class Field
        Public Property Value As Object
    End Class

End Namespace
