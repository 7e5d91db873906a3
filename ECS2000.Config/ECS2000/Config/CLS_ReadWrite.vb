Imports System.Xml

Namespace ECS2000.Config
''' <summary>
''' Handles reading/writing of values from an external config-file.
''' </summary>
''' <seealso cref="CLS_StringInterface"/>
Friend Class CLS_ReadWrite
    '-- Interface for accessing the XML content.
    Dim m_cStrInterface As CLS_StringInterface

    ''' <summary>
    ''' Initializes the reading/writing handler.
    ''' </summary>
    ''' <param name="sNamespaceFolder">Root element of the used namespace-folder (see <see cref="CLS_StringInterface/GetNamespaceFolder"/>)</param>
    ''' <param name="sConfigFolderFullName">Your configuration folder</param>
    ''' <param name="sConfigFileName">Your config-file name</param>
    ''' <param name="sRootElement">Root element of the used config-file.</param>
    ''' <param name="sVersion">The number of version.</param>
    Public Sub Initialize(ByVal sNamespaceFolder As String,
                          ByVal sConfigFolderFullName As String,
                          ByVal sConfigFileName As String,
                          ByVal sRootElement As String,
                          ByVal sVersion As String)

        ' Each Initialize builds a new interface object. Calling it again replaces the previous
        ' one without calling Clear on it.
        m_cStrInterface = New CLS_StringInterface(sNamespaceFolder, sConfigFolderFullName, sConfigFileName,
                                                  sRootElement, sVersion, "")


    End Sub
    ''' <summary>
    ''' Initializes the reading/writing handler.
    ''' </summary>
    ''' <param name="sConfigFolderFullName">Your configuration folder</param>
    ''' <param name="sConfigFileName">Your config-file name</param>
    ''' <param name="sRootElement">Root element of the used config-file.</param>
    ''' <param name="sVersion">The number of version.</param>
    ''' <param name="sPassword">The password for encrypting/decrypting the XML file.</param>
    ''' <remarks>Here is overload function that allows to provide password value.</remarks>
    Public Sub Initialize(ByVal sNamespaceFolder As String,
                          ByVal sConfigFolderFullName As String,
                          ByVal sConfigFileName As String,
                          ByVal sRootElement As String,
                          ByVal sVersion As String,
                          ByVal sPassword As String)

        m_cStrInterface = New CLS_StringInterface(sNamespaceFolder, sConfigFolderFullName, sConfigFileName,
                                                  sRootElement, sVersion, sPassword)

    End Sub

    ''' <summary>
    ''' Clears all objects from memory.
    ''' </summary>
    Public Sub Clear()
        ' Before Initialize the field is Nothing, so Clear does nothing then.
        If m_cStrInterface IsNot Nothing Then
            'Clear data.
            m_cStrInterface.Clear()
        End If
    End Sub



    ''' <summary>
    ''' The entire path of configure file.
    ''' </summary>
    ''' <value>The string of configure file.</value>
    ''' <returns>The string of entire path of configure file.</returns>
    Public ReadOnly Property ConfigFile() As String
        Get
            ' Requires Initialize to have run, because m_cStrInterface is only assigned there.
            Return m_cStrInterface.ConfigFile
        End Get
    End Property

    ''' <summary>
    ''' Reads/writes or sets a string value.
    ''' </summary>
    ''' <param name="iIndex">Index value: -1...Item-Value, >=0:Array in Item-Value</param>
    Default Public Property StrValue(ByVal sItem As String, ByVal iIndex As Integer, ByVal sDefValue As String) As String
        Get
            ' As the default property, obj(item, index, default) reads and writes this string
            ' setting.
            Return p_ReadStrValue(sItem, iIndex, sDefValue)
        End Get
        '-- Does't required the read-only property.
        Set(ByVal sValue As String)
            ' On assignment the default argument is not used; only sItem, iIndex and the new value
            ' reach the file.
            p_WriteValue(sItem, iIndex, GetType(String), sValue)
        End Set
    End Property
    ''' <summary>
    ''' Reads/writes or sets a single value.
    ''' </summary>
    ''' <param name="iIndex">Index value: -1...Item-Value, >=0:Array in Item-Value</param>
    Public Property SngValue(ByVal sItem As String, ByVal iIndex As Integer, ByVal sngDefValue As Single) As Single
        Get
            ' Numbers round-trip through XmlConvert text, so a stored value that does not parse
            ' throws instead of returning the default.
            Return p_ReadSngValue(sItem, iIndex, sngDefValue)
        End Get
        '-- Does't required the read-only property.
        Set(ByVal sngValue As Single)
            p_WriteValue(sItem, iIndex, GetType(Single), sngValue)
        End Set
    End Property
    ''' <summary>
    ''' Reads/writes or sets a double value.
    ''' </summary>
    ''' <param name="iIndex">Index value: -1...Item-Value, >=0:Array in Item-Value</param>
    Public Property DblValue(ByVal sItem As String, ByVal iIndex As Integer, ByVal dblDefValue As Double) As Double
        Get
            Return p_ReadDblValue(sItem, iIndex, dblDefValue)
        End Get
        '-- Does't required the read-only property.
        Set(ByVal dblValue As Double)
            p_WriteValue(sItem, iIndex, GetType(Double), dblValue)
        End Set
    End Property
    ''' <summary>
    ''' Reads/writes or sets an integer value.
    ''' </summary>
    ''' <param name="iIndex">Index value: -1...Item-Value, >=0:Array in Item-Value</param>
    Public Property IntValue(ByVal sItem As String, ByVal iIndex As Integer, ByVal iDefValue As Integer) As Integer
        Get
            Return p_ReadIntValue(sItem, iIndex, iDefValue)
        End Get
        '-- Does't required the read-only property.
        Set(ByVal iValue As Integer)
            p_WriteValue(sItem, iIndex, GetType(Integer), iValue)
        End Set
    End Property
    ''' <summary>
    ''' Reads/writes or sets a long value.
    ''' </summary>
    ''' <param name="iIndex">Index value: -1...Item-Value, >=0:Array in Item-Value</param>
    Public Property LngValue(ByVal sItem As String, ByVal iIndex As Integer, ByVal lDefValue As Long) As Long
        Get
            Return p_ReadLngValue(sItem, iIndex, lDefValue)
        End Get
        '-- Does't required the read-only property.
        Set(ByVal lValue As Long)
            p_WriteValue(sItem, iIndex, GetType(Long), lValue)
        End Set
    End Property

    ''' <summary>
    ''' Reads/writes or sets a logical value.
    ''' </summary>
    ''' <param name="iIndex">Index value: -1...Item-Value, >=0:Array in Item-Value</param>
    Public Property BoolValue(ByVal sItem As String, ByVal iIndex As Integer, ByVal bDefValue As Boolean) As Boolean
        Get
            Return p_ReadBoolValue(sItem, iIndex, bDefValue)
        End Get
        '-- Does't required the read-only property.
        Set(ByVal bValue As Boolean)
            p_WriteValue(sItem, iIndex, GetType(Boolean), bValue)
        End Set
    End Property

    ''' <summary>
    ''' Reads/writes or sets a byte array value.
    ''' </summary>
    ''' <param name="iIndex">Index value: -1...Item-Value, >=0:Array in Item-Value</param>
    ''' <remarks>Converts byte array to string value (hex-values).</remarks>
    Public Property ByteArray(ByVal sItem As String, ByVal iIndex As Integer, ByVal aryByteDef() As Byte) As Byte()
        Get
            ' A default of Nothing makes p_ReadValue throw, so callers need a non-Nothing array
            ' even when they expect no value.
            Return p_ReadByteArray(sItem, iIndex, aryByteDef)
        End Get
        '-- Does't required the read-only property.
        Set(ByVal aryByte() As Byte)
            ' Stored as comma-separated hex, for example {10, 255, 0} as "A,FF,0".
            p_WriteValue(sItem, iIndex, GetType(Byte()), aryByte)
        End Set
    End Property


    ''' <summary>
    ''' Reads a value from the config-file (or array in value).
    ''' </summary>
    ''' <param name="sItem">Item-Value</param>
    ''' <param name="iIndex">Index value: -1...Item-Value, >=0:Array in Item-Value</param>
    ''' <param name="cDefValueType">Provides the 'default-value' data-type.</param>
    ''' <param name="cDefValue">Provides the default-value or sets the new read value.</param>
    ''' <returns>The read value; an exception is thrown on error.</returns>
    Private Function p_ReadValue(ByVal sItem As String, ByVal iIndex As Integer,
                                 ByVal cDefValueType As System.Type, ByVal cDefValue As Object) As Object
        ' Rules: Nothing for sItem or for the default throws. Any iIndex of 0 or more reads an
        ' array slot, and any negative index reads the plain item value. The default is handed
        ' over in its string form together with the CLR type name.
        Dim cValue As Object            'Read value
        Dim sDefValue As String
        Dim sError As String = Nothing
        Dim sType As String = Nothing
        Dim sValue As String = Nothing

        cValue = Nothing
        If sItem Is Nothing Then
            sError = "It's not allowed to set the item to NOTHING!"
        ElseIf cDefValue Is Nothing Then
            sError = "It's not allowed to set default-value to NOTHING! Item='" & sItem & "'"
        Else
            'Convert the default value to a string value.
            sDefValue = p_ConvertObjectToString(cDefValueType, cDefValue)
            'Is the value an array-value?
            If iIndex >= 0 Then
                If m_cStrInterface.ReadArrayValue(sItem, iIndex, cDefValueType.Name, sDefValue, sType, sValue) Then
                    ' XmlConvert failures such as FormatException or OverflowException escape as
                    ' they are, not wrapped in the message built below.
                    cValue = p_ConvertStringToObject(cDefValueType, sValue)
                Else
                    sError = m_cStrInterface.GetLastError
                End If
            Else
                'Value is a simple value.
                If m_cStrInterface.ReadValue(sItem, cDefValueType.Name, sDefValue, sType, sValue) Then
                    'Convert the string-value to an object value.
                    cValue = p_ConvertStringToObject(cDefValueType, sValue)
                Else
                    sError = m_cStrInterface.GetLastError
                End If
            End If
        End If

        ' Every failure, including one reported by the interface through GetLastError, ends as one
        ' generic Exception carrying the collected message.
        If sError IsNot Nothing Then
            Throw New Exception(sError)
        End If

        Return cValue
    End Function
    ''' <summary>
    ''' Writes a value to the config-file (or array in value).
    ''' </summary>
    ''' <param name="sItem">Item-Value</param>
    ''' <param name="iIndex">Index value: -1...Item-Value, >=0:Array in Item-Value</param>
    ''' <param name="cValueType">Data-type of the write value.</param>
    ''' <param name="cValue">The value to write</param>
    Private Sub p_WriteValue(ByVal sItem As String, ByVal iIndex As Integer,
                             ByVal cValueType As System.Type, ByVal cValue As Object)
        Dim sError As String = Nothing
        Dim sType As String
        Dim sValue As String

        If cValueType Is Nothing Then
            sError = "p_WriteValue: Parameter cValueType is NOTHING!"
        ElseIf cValue Is Nothing Then
            sError = "p_WriteValue: Parameter cValue is NOTHING!"
        Else
            ' The CLR Name is used, for example "Int32", "Int64" or "Byte[]", so these exact
            ' strings are the type names passed for storage.
            sType = cValueType.Name      'Get the data-type name.
            sValue = p_ConvertObjectToString(cValueType, cValue)  'Convert the value to a string.
            ' Nothing here means an unsupported type, or a numeric type whose value failed
            ' IsNumeric, for example "abc" for Int32.
            If sValue IsNot Nothing Then
                If iIndex >= 0 Then
                    If Not m_cStrInterface.WriteArrayValue(sItem, iIndex, sType, sValue) Then
                        sError = "Cannot write array-value to item: '" & sItem & " (Index=" & iIndex.ToString & ")' = " &
                                 sValue & ", Type = '" & cValueType.Name & "'! (" & m_cStrInterface.GetLastError & ")"
                    End If
                Else
                    'It's a single value.
                    If Not m_cStrInterface.WriteValue(sItem, sType, sValue) Then
                        sError = "Cannot write value to item: '" & sItem & "' = " & sValue & ", Type = '" &
                                 cValueType.Name & "'! (" & m_cStrInterface.GetLastError & ")"
                    End If
                End If
            Else
                sError = "Unknown value data-type: '" & sItem & "' = " & sValue & ", Type = '" & cValueType.Name & "'!"
            End If
        End If

        If sError IsNot Nothing Then
            Throw New Exception(sError)
        End If
    End Sub

    ''' <summary>
    ''' Reads a string value from the config-file (or array in value).
    ''' </summary>
    ''' <param name="sItem">Item-Value</param>
    ''' <param name="iIndex">Index value: -1...Item-Value, >=0:Array in Item-Value</param>
    ''' <param name="sDefValue">Provides the default-value or sets the new read string value.</param>
    ''' <returns>The read string value.</returns>
    Private Function p_ReadStrValue(ByVal sItem As String, ByVal iIndex As Integer, ByVal sDefValue As String) As String
        'Read a 'string' value and gets the object-value of the retrieved value.
        Dim sValue As String = CType(p_ReadValue(sItem, iIndex, GetType(String), sDefValue), String)

        'Convert the object to a string value.
        Return CType(sValue, String)
    End Function
    ''' <summary>
    ''' Reads a single value from the config-file (or array in value).
    ''' </summary>
    ''' <param name="sItem">Item-Value</param>
    ''' <param name="iIndex">Index value: -1...Item-Value, >=0:Array in Item-Value</param>
    ''' <param name="sngDefValue">Provides the default-value or sets the new read single value.</param>
    ''' <returns>The read single value.</returns>
    Private Function p_ReadSngValue(ByVal sItem As String, ByVal iIndex As Integer, ByVal sngDefValue As Single) As Single
        'Read a 'single' value and gets the object-value of the retrieved value.
        Dim sngValue As Single = CType(p_ReadValue(sItem, iIndex, GetType(Single), sngDefValue), Single)

        'Convert the object to a single value.
        Return CType(sngValue, Single)
    End Function

    ''' <summary>
    ''' Reads a double value from the config-file (or array in value).
    ''' </summary>
    ''' <param name="sItem">Item-Value</param>
    ''' <param name="iIndex">Index value: -1...Item-Value, >=0:Array in Item-Value</param>
    ''' <param name="dblDefValue">Provides the default-value or sets the new read double value.</param>
    ''' <returns>The read double value.</returns>
    Private Function p_ReadDblValue(ByVal sItem As String, ByVal iIndex As Integer, ByVal dblDefValue As Double) As Double
        'Read a 'double' value and gets the object-value of the retrieved value.
        Dim dblValue As Double = CType(p_ReadValue(sItem, iIndex, GetType(Double), dblDefValue), Double)

        'Convert the object to a double value.
        Return CType(dblValue, Double)
    End Function

    ''' <summary>
    ''' Reads an integer value from the config-file (or array in value).
    ''' </summary>
    ''' <param name="sItem">Item-Value</param>
    ''' <param name="iIndex">Index value: -1...Item-Value, >=0:Array in Item-Value</param>
    ''' <param name="iDefValue">Provides the default-value or sets the new read integer value.</param>
    ''' <returns>The read integer value.</returns>
    Private Function p_ReadIntValue(ByVal sItem As String, ByVal iIndex As Integer, ByVal iDefValue As Integer) As Integer
        'Read an 'integer' value and gets the object-value of the retrieved value.
        Dim iValue As Integer = CType(p_ReadValue(sItem, iIndex, GetType(Integer), iDefValue), Integer)

        'Convert the object to an integer value.
        Return CType(iValue, Integer)
    End Function

    ''' <summary>
    ''' Reads an long value from the config-file (or array in value).
    ''' </summary>
    ''' <param name="sItem">Item-Value</param>
    ''' <param name="iIndex">Index value: -1...Item-Value, >=0:Array in Item-Value</param>
    ''' <param name="lDefValue">Provides the default-value or sets the new read long value.</param>
    ''' <returns>The read long value.</returns>
    Private Function p_ReadLngValue(ByVal sItem As String, ByVal iIndex As Integer, ByVal lDefValue As Long) As Long
        'Read an 'long' value and gets the object-value of the retrieved value.
        Dim lValue As Long = CType(p_ReadValue(sItem, iIndex, GetType(Long), lDefValue), Long)

        'Convert the object to an long value.
        Return CType(lValue, Long)
    End Function

    ''' <summary>
    ''' Reads a logical value from the config-file (or array in value).
    ''' </summary>
    ''' <param name="sItem">Item-Value</param>
    ''' <param name="iIndex">Index value: -1...Item-Value, >=0:Array in Item-Value</param>
    ''' <param name="bDefValue">Provides the default-value or sets the new read logical value.</param>
    ''' <returns>The read logical value.</returns>
    Private Function p_ReadBoolValue(ByVal sItem As String, ByVal iIndex As Integer, ByVal bDefValue As Boolean) As Boolean
        ' The read Boolean comes back as "True" or "False" text, which is why the checks below
        ' compare with ToLower. False is returned when neither read yields such text.
        Dim bLocValue As Boolean = False
        'Read a 'boolean' value and gets the object-value of the retrieved value.
        Dim sLocValue As String = CType(p_ReadValue(sItem, iIndex, GetType(Boolean), bDefValue), String)

        'Convert the object to a boolean value.
        If sLocValue.ToLower = "false" Or sLocValue.ToLower = "true" Then
            ' CBool parses the "true" or "false" text into a Boolean.
            bLocValue = CBool(sLocValue)
        Else
            'Try to set default-value.
            p_WriteValue(sItem, iIndex, Nothing, bDefValue)
            sLocValue = CType(p_ReadValue(sItem, iIndex, GetType(Boolean), bDefValue), String)
            If sLocValue.ToLower = "false" Or sLocValue.ToLower = "true" Then
                bLocValue = CBool(sLocValue)
            End If
        End If

        Return bLocValue
    End Function

    ''' <summary>
    ''' Reads an byte value from the config-file (or array in value).
    ''' </summary>
    ''' <param name="sItem">Item-Value</param>
    ''' <param name="iIndex">Index value: -1...Item-Value, >=0:Array in Item-Value</param>
    ''' <param name="aryByteDef">Provides the default-value or sets the new read byte array.</param>
    ''' <returns>The read byte array.</returns>
    Private Function p_ReadByteArray(ByVal sItem As String, ByVal iIndex As Integer, ByVal aryByteDef As Byte()) As Byte()
        'Read a byte value.
        Return CType(p_ReadValue(sItem, iIndex, GetType(Byte()), aryByteDef), Byte())
    End Function


    ''' <summary>
    ''' Convert an object type to string value.
    ''' </summary>
    ''' <param name="cValueType">The data-type of the value.</param>
    ''' <param name="cValue">The value to convert.</param>
    ''' <returns>The string value.</returns>
    ''' <remarks>
    ''' Supports: Single, Double, Boolean, Integer, Long and String
    ''' </remarks>
    Private Function p_ConvertObjectToString(ByVal cValueType As System.Type, ByVal cValue As Object) As String
        ' Matching is on Type.Name, so only the exact names below are handled. Types such as Int16
        ' or Decimal give Nothing.
        Dim sValue As String = Nothing

        Select Case cValueType.Name
            Case "Single"
                ' The IsNumeric guard turns a non-numeric value into Nothing instead of an
                ' exception. Boolean has no such guard, so an unconvertible value makes CBool
                ' throw.
                If IsNumeric(cValue) Then
                    ' XmlConvert formats culture-independently, so 1.5 is always stored as "1.5"
                    ' even where the locale uses a decimal comma.
                    sValue = XmlConvert.ToString(CSng(cValue))
                End If
            Case "Double"
                If IsNumeric(cValue) Then
                    sValue = XmlConvert.ToString(CDbl(cValue))
                End If
            Case "Boolean"
                ' XmlConvert writes lowercase "true" or "false".
                sValue = XmlConvert.ToString(CBool(cValue))
            Case "Int32"
                If IsNumeric(cValue) Then
                    sValue = XmlConvert.ToString(CInt(cValue))
                End If
            Case "Int64"
                If IsNumeric(cValue) Then
                    sValue = XmlConvert.ToString(CLng(cValue))
                End If
            Case "String"
                sValue = CStr(cValue)
            Case "Byte[]"
                sValue = p_ConvertByteArrayToString(CType(cValue, Byte()))
        End Select

        Return sValue
    End Function

    ''' <summary>
    ''' Converts a string to an object value.
    ''' </summary>
    ''' <param name="cValueType">The read data-type.</param>
    ''' <param name="sValue">The read string value.</param>
    ''' <returns>The converted object.</returns>
    ''' <remarks>
    ''' Supports: Single, Double, Boolean, Integer, Long and String
    ''' </remarks>
    Private Function p_ConvertStringToObject(ByVal cValueType As System.Type, ByVal sValue As String) As Object
        Dim cValue As Object = Nothing

        ' An unsupported type name falls through and returns Nothing.
        Select Case cValueType.Name
            Case "Single"
                '-- Exception ArgNullException:
                cValue = XmlConvert.ToSingle(sValue)
            Case "Double"
                cValue = XmlConvert.ToDouble(sValue)
            Case "Boolean"
                ' Besides "true" and "false", XmlConvert also accepts "1" and "0".
                cValue = XmlConvert.ToBoolean(sValue)
            Case "Int32"
                ' Text outside the Int32 range throws OverflowException.
                cValue = XmlConvert.ToInt32(sValue)
            Case "Int64"
                cValue = XmlConvert.ToInt64(sValue)
            Case "String"
                cValue = sValue
            Case "Byte[]"
                cValue = p_ConvertStringToByteArray(sValue)
        End Select

        Return cValue
    End Function

    ''' <summary>
    ''' Writes a byte array to string value.
    ''' </summary>
    ''' <param name="aryByte">The HEX number of value</param>
    ''' <returns>The string of hex number.</returns>
    Private Function p_ConvertByteArrayToString(ByVal aryByte() As Byte) As String
        'Sanity checks.
        Dim sValue As String = Nothing

        ' Nothing stays Nothing, while an empty array gives an empty string.
        If aryByte IsNot Nothing Then
            sValue = ""
            For Each iValue As Byte In aryByte
                If sValue.Length > 0 Then sValue += ","
                ' Hex gives uppercase digits without a leading zero. For example, {10, 255, 0}
                ' becomes "A,FF,0", and the comma keeps single-digit values apart.
                sValue += Hex(iValue)
            Next
        End If

        Return sValue
    End Function

    ''' <summary>
    ''' Writes a string value to a byte array.
    ''' </summary>
    ''' <param name="sValue">String value 'hex value separated by comma'.</param>
    ''' <returns>Byte array.</returns>
    Private Function p_ConvertStringToByteArray(ByVal sValue As String) As Byte()
        Dim aryByte() As Byte = Nothing

        ' Nothing in gives Nothing out.
        If sValue IsNot Nothing Then
            '-- Split the string into an array.
            Dim aryStr() As String = sValue.Split(CChar(","))
            ' Split always returns at least one element, so an empty string (one empty token)
            ' stands for an empty array.
            If sValue.Length = 0 Then
                aryByte = New Byte() {}
            ElseIf aryStr.Length > 0 Then
                ReDim aryByte(aryStr.Length - 1)
                For iStr As Integer = 0 To aryStr.Length - 1
                    ' Each token is read as base 16, so "FF" gives 255. A token above FF throws
                    ' OverflowException.
                    aryByte(iStr) = Convert.ToByte(aryStr(iStr), 16)  '16 = Convert from hex to byte.
                Next
            End If
        End If

        Return aryByte
    End Function

End Class

End Namespace
