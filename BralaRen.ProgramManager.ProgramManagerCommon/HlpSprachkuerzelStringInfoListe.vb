' Keeps language-code/label pairs and matches codes case-insensitively. addSprachString keeps each
' code unique by replacing the label of an existing code or appending a copy. The default Text
' property reads or overwrites a label by code. The clone overloads replace the whole contents
' with copies of another list. Texte returns the inner list itself, so changes made through it
' bypass the uniqueness check.
Option Explicit On
Option Strict On


Public Class HlpSprachkuerzelStringInfoListe
    ''' <summary>
    ''' ToString returns the label, so list controls bound to these items show the label rather than
    ''' the code.
    ''' </summary>
    Public Class ICHlpSprachkuerzelStringInfo
        Private m_ecs_sprachkuerzel As String
        Private m_bezeichnung As String

        Public Sub New(ecs_sprachkuerzel As String, bezeichnung As String)
            m_ecs_sprachkuerzel = ecs_sprachkuerzel
            m_bezeichnung = bezeichnung
        End Sub

        Public ReadOnly Property ECS_Sprachkuerzel() As String
            Get
                Return m_ecs_sprachkuerzel
            End Get
        End Property
        Public Property Bezeichnung() As String
            Get
                Return m_bezeichnung
            End Get
            Set(value As String)
                m_bezeichnung = value
            End Set
        End Property
        Public Overrides Function ToString() As String
            Return m_bezeichnung
        End Function
    End Class

    Dim m_liste As New List(Of ICHlpSprachkuerzelStringInfo)

    ''' <summary>
    ''' Copies each entry, so later label edits do not affect the source. Passing this same instance
    ''' empties it, because the list is cleared before it is read.
    ''' </summary>
    Public Sub clone(p_liste As HlpSprachkuerzelStringInfoListe)
        m_liste.Clear()
        For Each sp As ICHlpSprachkuerzelStringInfo In p_liste.Texte
            m_liste.Add(New ICHlpSprachkuerzelStringInfo(sp.ECS_Sprachkuerzel, sp.Bezeichnung))
        Next
    End Sub
    Public Sub clone(p_liste As List(Of ICHlpSprachkuerzelStringInfo))
        m_liste.Clear()
        For Each sp As ICHlpSprachkuerzelStringInfo In p_liste
            m_liste.Add(New ICHlpSprachkuerzelStringInfo(sp.ECS_Sprachkuerzel, sp.Bezeichnung))
        Next
    End Sub

    Public Function Count() As Integer
        Return m_liste.Count
    End Function

    ''' <summary>
    ''' An existing entry keeps its code's casing. For example, with "DE" present, adding ("de",
    ''' "Deutsch") changes only the label of "DE".
    ''' </summary>
    Public Sub addSprachString(p_sprstr As ICHlpSprachkuerzelStringInfo)
        For Each sp As ICHlpSprachkuerzelStringInfo In m_liste
            If sp.ECS_Sprachkuerzel.ToLower.Equals(p_sprstr.ECS_Sprachkuerzel.ToLower) Then
                sp.Bezeichnung = p_sprstr.Bezeichnung
                Exit Sub
            End If
        Next
        ' A new object is stored, so the caller's instance is not shared with the list.
        m_liste.Add(New ICHlpSprachkuerzelStringInfo(p_sprstr.ECS_Sprachkuerzel, p_sprstr.Bezeichnung))
    End Sub

    Public Sub addSprachString(p_ecs_sprachkuerzel As String, p_text As String)
        addSprachString(New ICHlpSprachkuerzelStringInfo(p_ecs_sprachkuerzel, p_text))
    End Sub

    Public Sub clearList()
        m_liste.Clear()
    End Sub
    ''' <summary>
    ''' Get returns Nothing for an unknown code; Set ignores an unknown code and adds nothing.
    ''' </summary>
    Default Public Property Text(p_ecs_sprachkuerzel As String) As String
        Get
            For Each sp As ICHlpSprachkuerzelStringInfo In m_liste
                If sp.ECS_Sprachkuerzel.ToLower.Equals(p_ecs_sprachkuerzel.ToLower) Then
                    Return sp.Bezeichnung
                End If
            Next
            Return Nothing
        End Get
        Set(value As String)
            For Each sp As ICHlpSprachkuerzelStringInfo In m_liste
                If sp.ECS_Sprachkuerzel.ToLower.Equals(p_ecs_sprachkuerzel.ToLower) Then
                    sp.Bezeichnung = value
                    Return
                End If
            Next
        End Set
    End Property
    Public Function istSpracheVorhanden(p_ecs_sprachkuerzel As String) As Boolean
        For Each sp As ICHlpSprachkuerzelStringInfo In m_liste
            If sp.ECS_Sprachkuerzel.ToLower.Equals(p_ecs_sprachkuerzel.ToLower) Then
                Return True
            End If
        Next
        Return False
    End Function

    Public ReadOnly Property Texte() As List(Of ICHlpSprachkuerzelStringInfo)
        Get
            Return m_liste
        End Get
    End Property

    ''' <summary>
    ''' Removes only the first matching entry and does nothing when no entry matches.
    ''' </summary>
    Public Sub removeSprachEintrag(p_ecs_sprachkuerzel As String)
        For i As Integer = 0 To m_liste.Count - 1
            If m_liste(i).ECS_Sprachkuerzel.ToLower.Equals(p_ecs_sprachkuerzel.ToLower) Then
                m_liste.RemoveAt(i)
                Return
            End If
        Next
    End Sub
End Class
