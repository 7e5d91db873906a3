Imports System.Collections.Generic
Imports System.Diagnostics

Public Class HlpBereichString
    ''' <summary>
    ''' Only checks membership: this is True when no occurs anywhere in liste, however often.
    ''' </summary>
    Public Shared Function istNoVorhanden(ByVal no As Short, ByVal liste As List(Of Short)) As Boolean
        Return liste.Contains(no)
    End Function

    ''' <summary>
    ''' Copies the values into a new Short list, narrowing each one with CType, so the caller's
    ''' UInteger list is never reordered by the sort in the Short overload.
    ''' </summary>
    Public Shared Function erstelleBereichsString(ByRef p_liste As List(Of UInteger)) As String

        Dim Liste_short As New List(Of Short)
        For Each u As UInteger In p_liste
            Liste_short.Add(CType(u, Short))
        Next
        Return erstelleBereichsString(Liste_short)

    End Function

    ''' <summary>
    ''' Joins runs of consecutive values as first-last and separates everything else with commas.
    ''' Traced, 1,2,3,5,7,8 gives "1-3,5,7-8". An empty list gives an empty string, and duplicates
    ''' appear separately, as "1,1".
    ''' </summary>
    Public Shared Function erstelleBereichsString(ByRef liste As List(Of Short)) As String
        Dim ret As String = ""
        ' -20 marks that no earlier value has been seen yet.
        Dim valueBefore As Short = -20
        Dim valueBeforeBefore As Short = -20

        Dim checker As Boolean = False

        ' Sorts the caller's own list in place, because runs are detected only between neighbours
        ' in ascending order.
        liste.Sort()

        Dim sd As String = ""
        For Each s As Short In liste
            sd &= " ,sw: " & s
        Next

        For Each i As Short In liste
            If valueBefore = -20 Then
                ret = i
            Else
                ' A gap closes any open run: the run's last value is written, then a comma and the
                ' new value.
                If Not valueBefore + 1 = i Then
                    If checker Then
                        If valueBeforeBefore = -20 Then
                            ret &= i
                        Else
                            ret &= valueBeforeBefore & "," & i
                        End If
                        checker = False
                        valueBeforeBefore = -20
                    Else
                        ret &= "," & i
                    End If
                Else
                    ' Only the first step of a run writes the dash. Later consecutive values just
                    ' move the remembered run end in valueBeforeBefore.
                    If Not checker Then
                        ret &= "-"
                        checker = True
                        valueBeforeBefore = -20
                    End If
                End If

                If checker Then
                    valueBeforeBefore = i
                End If
            End If

            valueBefore = i
        Next


        ' A run still open at the end has only its dash written, so the last element closes it.
        If liste.Count > 1 And checker Then
            ret &= liste(liste.Count - 1)
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Appends to bereichListe without clearing it, and Nothing or an empty string leaves it
    ''' unchanged. Each comma-separated part goes to verarbeiteSubString, so "1-3,5" adds 1, 2, 3
    ''' and 5.
    ''' </summary>
    Public Shared Sub verarbeiteBereichStringZuListe(ByVal p_bereichStr As String, ByRef bereichListe As List(Of Short))
        Dim ki As Integer
        Dim sub_str As String
        Try
            If CObj(p_bereichStr) Is Nothing Then
                Exit Sub
            End If

            If p_bereichStr = "" Then
                Exit Sub
            End If

            Do
                ki = p_bereichStr.IndexOfAny(",")

                If ki >= 0 Then
                    sub_str = p_bereichStr.Substring(0, ki)
                    verarbeiteSubString(bereichListe, sub_str)
                    p_bereichStr = p_bereichStr.Remove(0, ki + 1)
                End If
            Loop While ki >= 0

            verarbeiteSubString(bereichListe, p_bereichStr)

        Catch ex As Exception
            ' The exception is logged and rethrown. An empty part, as in "1,,2", therefore reaches
            ' the caller as the failed CShort conversion.
            Se.Monitor.Write(ex)
            Debug.WriteLine(ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Parses into a temporary Short list, then replaces the whole contents of bereichListe,
    ''' whereas the Short overload only appends.
    ''' </summary>
    Public Shared Sub verarbeiteBereichStringZuListe(ByVal p_bereichStr As String, ByRef bereichListe As List(Of UInteger))
        Try
            Dim tempList As New List(Of Short)
            verarbeiteBereichStringZuListe(p_bereichStr, tempList)

            bereichListe.Clear()
            For Each temp As Short In tempList
                bereichListe.Add(CType(temp, UInt32))
            Next

        Catch ex As Exception
            Se.Monitor.Write(ex)
            Debug.WriteLine(ex)
            Throw
        End Try

    End Sub


    Private Shared Sub verarbeiteSubString(ByRef liste As List(Of Short), ByVal p_subStr As String)

        ' Splits at the first dash. A range whose start exceeds its end, such as "5-3", adds
        ' nothing because the For loop does not run.
        If p_subStr.Contains("-") Then
            Dim a As Short = 0
            Dim b As Short = 0
            a = CShort(p_subStr.Substring(0, p_subStr.IndexOfAny("-")))
            b = CShort(p_subStr.Remove(0, p_subStr.IndexOfAny("-") + 1))
            Dim i As Short
            For i = a To b
                liste.Add(i)
            Next
        Else
            liste.Add(CShort(p_subStr))
        End If
    End Sub
End Class
