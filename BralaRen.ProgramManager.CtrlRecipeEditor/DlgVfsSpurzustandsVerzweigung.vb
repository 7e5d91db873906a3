' Shows a dialog where the user picks the off or on state of one control track at a branch, and
' each state leads to its own next element. The constructor copies the two exit pointers, labels
' the radio buttons from the recipe's track configuration and preselects the state given in the
' before-segment list. On OK, the chosen pointer's target number goes into Tag and the state is
' written into the program section, so the caller should read Tag only after DialogResult is OK.
Imports BralaRen.ProgramManager.ProgramManagerCommon

Public Class DlgVfsSpurzustandsVerzweigung


    Dim m_next_element_zeiger As New List(Of AnwVerfahrensschritt.VZeiger)
    Dim m_programmabschnitt As HlpProgrammabschnitt

    Dim m_steuerspur_no As Int16 = -1

    Dim m_ECS_Sprachkuerzel As String

    Sub New(ByRef steuerspur_no As Int16, ByRef p_recipe As AnwRezept, _
            ByRef p_next_element_zeiger As List(Of AnwVerfahrensschritt.VZeiger), _
            ByRef p_programmabschnitt As HlpProgrammabschnitt, ByVal ecs_sprachkuerzel As String, _
            ByVal before_segment_or_default_steuerspur As List(Of HlpIntBooleanInfo), _
            ByVal p_fenstertext As String)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        m_ECS_Sprachkuerzel = ecs_sprachkuerzel
        m_programmabschnitt = p_programmabschnitt
        m_steuerspur_no = steuerspur_no

        'Titel
        Dim zugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance

        Me.Text = _
        zugriff.translateText(3806, m_ECS_Sprachkuerzel, "Programm-Manager") & _
          "  -  " & My.Application.Info.CompanyName


        'Fenstertext einsetzen
        Me.lb_fenstertext.Text = p_fenstertext

        Me.lb_steuerspur.Text = p_recipe.KonfigDeprecatedDontUseIt.Steuerspur(m_steuerspur_no).Name & ":"
        Me.rb_AUS.Text = p_recipe.KonfigDeprecatedDontUseIt.Steuerspur(m_steuerspur_no).DeactivText
        Me.rb_EIN.Text = p_recipe.KonfigDeprecatedDontUseIt.Steuerspur(m_steuerspur_no).ActivText

        ' The state list is indexed by track number minus one, while the recipe configuration
        ' above uses the number itself, so track 3 reads entry 2 here.
        If before_segment_or_default_steuerspur(m_steuerspur_no - 1).Wert = True Then
            Me.rb_EIN.Checked = True
        Else
            Me.rb_AUS.Checked = True
        End If

        m_next_element_zeiger.Clear()
        For Each z As AnwVerfahrensschritt.VZeiger In p_next_element_zeiger
            m_next_element_zeiger.Add(z)
        Next


        ' Exactly two exit pointers are required, off first and on second, because OK selects
        ' between them by index 0 or 1.
        If p_next_element_zeiger.Count <> 2 Then

            Debug.WriteLine("SteuerspurNo: " & m_steuerspur_no)
            For Each z As AnwVerfahrensschritt.VZeiger In p_next_element_zeiger
                Debug.WriteLine("z_no: " & z.Ziel_No)
            Next

            Throw New Exception("Anzahl der Spuren entspricht nicht der Anzahl der ExitZeiger")
        End If
    End Sub

    Private Sub DlgSpurzustandsVerzweigung_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Size = New Size(396, 179)
    End Sub


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        If Me.rb_AUS.Checked = True Then
            ' Off maps to pointer 0 and on maps to pointer 1.
            Me.Tag = m_next_element_zeiger(0).Ziel_No
        Else
            Me.Tag = m_next_element_zeiger(1).Ziel_No
        End If

        ' Stores the chosen state at the same minus-one index that was used for the preselection.
        m_programmabschnitt.Steuerspur(m_steuerspur_no - 1) = rb_EIN.Checked

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
