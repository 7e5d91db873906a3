Imports System.Xml.Serialization
Namespace Serialization
Public Class XML
    ''' <summary>
    ''' Wraps the text as an XML string document, and DeserializeText reverses it.
    ''' </summary>
    Public Shared Function SerializeText(ByVal Text As String) As Byte()
        Dim serializer As New XmlSerializer(GetType(String))
        Using myStream As New IO.MemoryStream(256)
            serializer.Serialize(myStream, Text)
            ' ToArray copies every written byte whatever the position, so no rewind is needed.
            ' Returning inside Using still disposes the stream.
            Return myStream.ToArray
        End Using
    End Function

    Public Shared Function DeserializeText(ByVal bytArray() As Byte) As String
        Dim serializer As New XmlSerializer(GetType(String))
        Using myStream As New IO.MemoryStream(256)
            myStream.Write(bytArray, 0, bytArray.Length)
            ' Write leaves the position at the end, so it must be reset before reading.
            myStream.Seek(0, IO.SeekOrigin.Begin)
            Return CStr(serializer.Deserialize(myStream))
        End Using

    End Function

    ''' <summary>
    ''' ClassType must match the runtime type SerializeClass used on the sending side, or
    ''' deserialization throws.
    ''' </summary>
    Public Shared Function DeserializeClass(ByVal bytArray() As Byte, ByVal ClassType As Type) As Object
        Dim serializer As New XmlSerializer(ClassType)
        Using myStream As New IO.MemoryStream(256)
            myStream.Write(bytArray, 0, bytArray.Length)
            myStream.Seek(0, IO.SeekOrigin.Begin)
            Return serializer.Deserialize(myStream)
        End Using
    End Function

    Public Shared Function SerializeClass(ByVal TheClass As Object) As Byte()
        ' Uses the runtime type, not the declared one. A Nothing argument throws here.
        Dim serializer As New XmlSerializer(TheClass.GetType)

        Using myStream As New IO.MemoryStream(256)
            serializer.Serialize(myStream, TheClass)
            serializer = Nothing
            Return myStream.ToArray
        End Using

    End Function

End Class
End Namespace
