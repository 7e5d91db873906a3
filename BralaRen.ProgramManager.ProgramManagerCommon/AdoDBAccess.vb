' Reads typed values from ADO recordset fields with caller-supplied fallbacks, loads a recordset
' from a source string and detaches it, and extracts a zip archive while reporting its first
' entry's name. The three getters share one pattern: the default comes back whenever the field is
' missing, null or non-numeric, or its lookup throws. Such failures only reach debug output. The
' loader returns Nothing on any failure, so callers must check its result.
Imports ADODB

Public Class AdoDBAccess
    Public Shared Function getAdoString(ByVal rs As ADODB.Recordset, ByVal field_name As String, Optional ByVal default_value As String = "") As String
        Dim ret As String = default_value
        Try
            ' An unknown field name makes Fields throw, which lands in the Catch and keeps the
            ' default.
            If rs.Fields(field_name) IsNot Nothing Then
                If Not IsDBNull(rs.Fields(field_name)) Then
                    ' A DBNull value leaves the default in place; any other value goes through
                    ' CStr whatever its stored type.
                    If Not IsDBNull(rs.Fields(field_name).Value) Then
                        ret = CStr(rs.Fields(field_name).Value)
                    End If
                End If
            End If
        Catch ex As Exception
            Dim s As String = ""
            s = s + "AdoDBAccess.getAdoString "
            s = s + "für Feld " + field_name + " "
            s = s + "nicht verfügbar! OK!!!"
            Diagnostics.Debug.WriteLine(s)
        End Try
        Return ret
    End Function

    Public Shared Function getAdoInteger(ByVal rs As ADODB.Recordset, ByVal field_name As String, Optional ByVal default_value As Integer = 0) As Integer
        Dim ret As Integer = default_value
        Try
            If rs.Fields(field_name) IsNot Nothing Then
                If Not IsDBNull(rs.Fields(field_name)) Then
                    ' IsNumeric guards CInt, so text such as "abc" keeps the default, while "3.6"
                    ' passes and becomes 4. A value too large for Integer overflows into the Catch
                    ' and also keeps the default.
                    If IsNumeric(rs.Fields(field_name).Value) Then
                        ret = CInt(rs.Fields(field_name).Value)
                    End If
                End If
            End If
        Catch ex As Exception
            Dim s As String = ""
            s = s + "AdoDBAccess.getAdoInteger "
            s = s + "für Feld " + field_name + " "
            s = s + "nicht verfügbar! OK!!!"
            Diagnostics.Debug.WriteLine(s)
        End Try
        Return ret
    End Function

    Public Shared Function getAdoDouble(ByVal rs As ADODB.Recordset, ByVal field_name As String, Optional ByVal default_value As Double = 0.0) As Double
        Dim ret As Double = default_value
        Try
            If rs.Fields(field_name) IsNot Nothing Then
                If Not IsDBNull(rs.Fields(field_name)) Then
                    ' As in getAdoInteger, non-numeric values keep the default instead of failing
                    ' the conversion.
                    If IsNumeric(rs.Fields(field_name).Value) Then
                        ret = CDbl(rs.Fields(field_name).Value)
                    End If
                End If
            End If
        Catch ex As Exception
            Dim s As String = ""
            s = s + "AdoDBAccess.getAdoDouble "
            s = s + "für Feld " + field_name + " "
            s = s + "nicht verfügbar! OK!!!"
            Diagnostics.Debug.WriteLine(s)
        End Try
        Return ret
    End Function

    Public Shared Function p_rsGetRS(ByVal sFile As String) As Recordset
        Try
            Dim rs As New ADODB.Recordset
            rs.Open(sFile)
            ' Clearing ActiveConnection detaches the recordset, so it is returned without a live
            ' connection.
            rs.ActiveConnection = Nothing
            Return rs
        Catch ex As Exception
            Diagnostics.Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
            If sFile IsNot Nothing Then
                Diagnostics.Debug.WriteLine("sFile: " & sFile)
            End If
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' The ByRef name is only assigned when the archive has at least one entry; otherwise the
    ''' caller's value stays unchanged.
    ''' </summary>
    Public Shared Sub p_UnzipFile(ByVal sZipFile As String, ByVal sDestFolder As String, ByRef rezept_dateiname_ohne_Endung As String)
        If My.Computer.FileSystem.FileExists(sZipFile) = True Then
            Dim z1 As New C1.C1Zip.C1ZipFile(sZipFile, False)
            If z1.Entries.Count > 0 Then
                rezept_dateiname_ohne_Endung = z1.Entries(0).FileName
                If rezept_dateiname_ohne_Endung IsNot Nothing Then
                    ' Drops the last four characters, e.g. "data.xml" becomes "data"; names of
                    ' four characters or fewer stay whole.
                    If rezept_dateiname_ohne_Endung.Length > 4 Then
                        rezept_dateiname_ohne_Endung = rezept_dateiname_ohne_Endung.Remove(rezept_dateiname_ohne_Endung.Length - 4, 4)
                    End If
                End If
            End If
            ' Extraction runs even when the archive has no entries.
            z1.Entries.ExtractFolder(sDestFolder)
            z1 = Nothing
        Else
            ' Unlike p_rsGetRS, a missing file raises an exception instead of returning quietly.
            Throw New Exception("File does not exist.")
        End If
    End Sub
End Class
