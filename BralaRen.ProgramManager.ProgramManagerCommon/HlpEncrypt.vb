Imports System.Security.Cryptography
Imports System.IO

Public Class HlpEncrypt

    ''' <summary>
    ''' Verschlüsselt einen Text (System.String) mit dem RijndaelManaged-Algo (FiPS-197)
    ''' 
    ''' Die Methode kann einen verschlüsselten Text aus einem normalen Text mit Hilfe eines
    ''' Kennworts generieren. Dies Kennwort muss mit der Methode Decrypt wieder angegeben
    ''' werden, wenn man den Text wieder entschlüsseln will.
    ''' </summary>
    ''' <param name="Text">zu verschlüsselnder Text</param>
    ''' <param name="p_key_id">Optionale Parameter mit der Guid, auf die verschlüsselt wird</param>
    ''' <param name="p_Password">Optionale Parameter mit einem Passwort, das zum Verschlüsseln verwendet wird</param>
    ''' <returns>verschlüsselte Daten</returns>
    Public Shared Function Encrypt(ByVal Text As String, ByVal p_key_id As Guid,
                                   Optional ByVal p_Password As String = Nothing) As String

        If String.IsNullOrEmpty(p_Password) Then
            Return do_Encrypt(Text, p_key_id)
        End If

        dim encryptor As RijndaelManaged = New RijndaelManaged()

        Dim MD5 As New MD5CryptoServiceProvider
        Dim bArrKey() As Byte
        bArrKey = MD5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(p_Password))
        MD5.Clear()

        encryptor.Key = bArrKey
        encryptor.GenerateIV()

        Dim IV() As Byte = encryptor.IV

        Dim btArrText() As Byte
        Dim btEncryptedData() As Byte

        Dim MemStr As New IO.MemoryStream

        MemStr.Write(IV, 0, IV.Length)

        Dim encStream As New CryptoStream(MemStr, encryptor.CreateEncryptor, CryptoStreamMode.Write)

        btArrText = System.Text.Encoding.UTF8.GetBytes(Text)
        encStream.Write(btArrText, 0, btArrText.Length)

        encStream.FlushFinalBlock()
        btEncryptedData = MemStr.ToArray
        encStream.Close()

        ' Aufräumen
        encryptor.Clear()

        Return Convert.ToBase64String(btEncryptedData)
    End Function

    ''' <summary>
    ''' Verschlüsselt einen Text (System.String) mit dem RijndaelManaged-Algo (FiPS-197)
    ''' </summary>
    Private Shared Function do_Encrypt(ByVal Text As String, ByVal p_key_id As Guid) As String

        Dim encryptor As RijndaelManaged = New RijndaelManaged

        Dim MD5 As New MD5CryptoServiceProvider
        Dim bArrKey() As Byte
        bArrKey = MD5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(p_key_id.ToString("B").ToUpperInvariant))
        MD5.Clear()

        encryptor.Key = bArrKey
        encryptor.GenerateIV()

        Dim IV() As Byte = encryptor.IV

        Dim btArrText() As Byte
        Dim btEncryptedData() As Byte

        Dim MemStr As New IO.MemoryStream

        MemStr.Write(IV, 0, IV.Length)

        Dim encStream As New CryptoStream(MemStr, encryptor.CreateEncryptor, CryptoStreamMode.Write)

        btArrText = System.Text.Encoding.UTF8.GetBytes(Text)
        encStream.Write(btArrText, 0, btArrText.Length)

        encStream.FlushFinalBlock()
        btEncryptedData = MemStr.ToArray
        encStream.Close()

        ' Aufräumen
        encryptor.Clear()

        Return Convert.ToBase64String(btEncryptedData)
    End Function

    ''' <summary>
    ''' Entschlüsselt einen Text der mit dem RijDaelManaged-Algo (FiPS-197) verschlüsselt wurde
    ''' </summary>
    ''' <param name="EncryptedData">String-Daten, die verschlüsselt wurden.</param>
    ''' <param name="p_Password">Nur erforderlich wenn auch ein Kennwort beim
    ''' verschlüsseln zum einsatz kam</param>
    ''' <returns>Der entschlüsselte Text</returns>
    Public Shared Function Decrypt(ByVal EncryptedData As String,
                                   ByVal p_key_id As Guid,
                                   Optional ByVal p_Password As String = Nothing) As String

        If String.IsNullOrEmpty(p_Password) Then
            Return do_Decrypt(EncryptedData, p_key_id)
        End If

        Dim decryptor As RijndaelManaged = New RijndaelManaged
        Dim numIVvalues As Integer = 16

        Dim MD5 As New MD5CryptoServiceProvider
        Dim bArrKey() As Byte
        bArrKey = MD5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(p_Password))
        MD5.Clear()

        Dim bArrEncrypted() As Byte = Convert.FromBase64String(EncryptedData)
        Dim memStr As New IO.MemoryStream(bArrEncrypted)

        Dim bArrIV((numIVvalues - 1)) As Byte

        memStr.Read(bArrIV, 0, numIVvalues)

        decryptor.IV = bArrIV
        decryptor.Key = bArrKey

        Dim decStream As New CryptoStream(memStr, decryptor.CreateDecryptor, CryptoStreamMode.Read)

        Dim bArrText(CInt(memStr.Length - numIVvalues)) As Byte
        Dim length As Integer = decStream.Read(bArrText, 0, bArrText.Length)

        decStream.Close()
        decryptor.Clear()

        Dim zt As String = System.Text.Encoding.UTF8.GetString(bArrText)
        Return (zt.Trim(Char.Parse(Chr(0))))
    End Function

    ''' <summary>
    ''' Entschlüsselt einen Text der mit dem RijDaelManaged-Algo (FiPS-197) verschlüsselt wurde
    ''' </summary>
    Private Shared Function do_Decrypt(ByVal EncryptedData As String, ByVal p_key_id As Guid) As String
        Dim decryptor As RijndaelManaged = New RijndaelManaged
        Dim numIVvalues As Integer = 16

        Dim MD5 As New MD5CryptoServiceProvider
        Dim bArrKey() As Byte
        bArrKey = MD5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(p_key_id.ToString("B").ToUpperInvariant))
        MD5.Clear()

        Dim bArrEncrypted() As Byte = Convert.FromBase64String(EncryptedData)
        Dim memStr As New IO.MemoryStream(bArrEncrypted)

        Dim bArrIV((numIVvalues - 1)) As Byte

        memStr.Read(bArrIV, 0, numIVvalues)

        decryptor.IV = bArrIV
        decryptor.Key = bArrKey

        Dim decStream As New CryptoStream(memStr, decryptor.CreateDecryptor, CryptoStreamMode.Read)

        Dim bArrText(CInt(memStr.Length - numIVvalues)) As Byte
        Dim length As Integer = decStream.Read(bArrText, 0, bArrText.Length)

        decStream.Close()
        decryptor.Clear()

        Dim zt As String = System.Text.Encoding.UTF8.GetString(bArrText)
        Return (zt.Trim(Char.Parse(Chr(0))))
    End Function
End Class
