Imports System.Runtime.Serialization.Formatters.Soap

Namespace Serialization
Public Class Soap
	Public Const ClassId As String = "14B7C6D1-F79E-4821-838E-445618C0810B"
	Public Const InterfaceId As String = "CB5DCCE9-ECFE-41DE-874E-F9E4B2C3B54E"
	Public Const EventsId As String = "DB42276D-5156-4668-A0D1-5CACE2CE9410"

	Public Shared Function SOAPDeSerialize(ByVal oStream As IO.Stream) As Object
		Dim myUnMarshaller As New SoapFormatter
		Dim result As Object

		' Rewinds first, so earlier reads or writes on the stream do not matter. The stream must
		' therefore be seekable.
		oStream.Seek(0, IO.SeekOrigin.Begin)

		result = myUnMarshaller.Deserialize(oStream)
		myUnMarshaller = Nothing

		Return result
	End Function

	''' <summary>
	''' Unlike the stream overload, this one installs TypeIgnoranceBinder and turns any failure into
	''' Nothing. A caller cannot tell a failure from a serialized Nothing.
	''' </summary>
	Public Shared Function SOAPDeSerialize(ByVal bytArray() As Byte) As Object
		Dim myUnMarshaller As New SoapFormatter
		Dim result As Object

		Try
			' 2000 is only the starting capacity, and the stream grows to fit larger arrays.
			Using myStream As New IO.MemoryStream(2000)
				myStream.Write(bytArray, 0, bytArray.Length)
				myStream.Seek(0, IO.SeekOrigin.Begin)

				myUnMarshaller.Binder = New TypeIgnoranceBinder
				result = myUnMarshaller.Deserialize(myStream)
				myUnMarshaller.Binder = Nothing

				myUnMarshaller = Nothing
			End Using
		Catch ex As Exception
			result = Nothing
		End Try

		Return result
	End Function

	''' <summary>
	''' The stream comes back positioned at 0, ready to read. The caller owns it and must dispose
	''' it.
	''' </summary>
	Public Shared Function SOAPSerialize_ToStream(ByVal obj As Object) As IO.Stream
		Dim myStream As New IO.MemoryStream(2000)
		Dim mySerializer As New SoapFormatter

		mySerializer.Serialize(myStream, obj)
		myStream.Seek(0, IO.SeekOrigin.Begin)
		mySerializer = Nothing

		Return myStream
	End Function

	Public Shared Function SOAPSerialize_ToByte(ByVal obj As Object) As Byte()
		Dim bytArray() As Byte

		Using myStream As New IO.MemoryStream(2000)
			Dim mySerializer As New SoapFormatter

			mySerializer.Serialize(myStream, obj)
			myStream.Seek(0, IO.SeekOrigin.Begin)

			' ReDim takes an upper bound, so a 500-byte stream gives bytArray(499).
			ReDim bytArray(CInt(myStream.Length - 1))
			myStream.Read(bytArray, 0, CInt(myStream.Length))
			mySerializer = Nothing
		End Using

		Return bytArray
	End Function

End Class
End Namespace
