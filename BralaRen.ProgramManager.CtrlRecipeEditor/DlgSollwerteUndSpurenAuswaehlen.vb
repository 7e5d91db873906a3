''' <summary>
''' Modeless choice of the setpoints and control tracks that the charts show. Each check sets
''' InGraphAnzeigen in the recipe's configuration and redraws the editor's charts at once.
''' </summary>
Public Class DlgSollwerteUndSpurenAuswaehlen
    ''' <summary>
    ''' True while an instance is open; the editor then opens no second one.
    ''' </summary>
    Shared s_ist_offen As Boolean = False
    Dim m_recipe As AnwRezept
    Dim m_editor As CtrlRecipeEditor
    Dim m_ECS_Sprachkuerzel As String

    Public Sub New(ByRef p_recipe As AnwRezept, ByRef p_editor As CtrlRecipeEditor, ByVal ECS_Sprachkuerzel As String)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        m_recipe = p_recipe
        m_editor = p_editor
        m_ECS_Sprachkuerzel = ECS_Sprachkuerzel

        ' Setpoints hidden in the editor grid are not offered.
        For Each sw As AnwKonfiguration.ICSollwertKonfig In m_recipe.KonfigDeprecatedDontUseIt.Sollwerte
            If sw.IstSichtbar Then Me.clb_sollwerte.Items.Add(New HlpIntInfo(sw.No, sw.Name, False), sw.InGraphAnzeigenCheckstate)
        Next
        For Each sp As AnwKonfiguration.ICSteuerspurKonfig In m_recipe.KonfigDeprecatedDontUseIt.Steuerspuren
            Me.clb_steuerspuren.Items.Add(New HlpIntInfo(sp.No, sp.Name, False), sp.InGraphAnzeigenCheckstate)
        Next
    End Sub

    Public ReadOnly Property IsShown() As Boolean
        Get
            Return s_ist_offen
        End Get
    End Property

    Private Sub DlgSollwerteUndSpurenAuswaehlen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        s_ist_offen = True
        Dim ecs_spr As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        Me.Text = ecs_spr.translateText(210, m_ECS_Sprachkuerzel, "Sollwerte / Steuerspuren auswählen")
        Me.lb_sollwerte.Text = ecs_spr.translateText(112, m_ECS_Sprachkuerzel, "Rezeptverlauf-Sollwerte")
        Me.lb_steuerspuren.Text = ecs_spr.translateText(113, m_ECS_Sprachkuerzel, "Rezeptverlauf-Spuren")
        Me.Close_Button.Text = ecs_spr.translateText(3410, m_ECS_Sprachkuerzel, "Schließen")
    End Sub

    Private Sub DlgSollwerteUndSpurenAuswaehlen_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        s_ist_offen = False
    End Sub

    Private Sub Close_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Close_Button.Click
        Me.Close()
    End Sub

    Private Sub clb_sollwerte_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles clb_sollwerte.ItemCheck
        Dim sw As AnwKonfiguration.ICSollwertKonfig = m_recipe.KonfigDeprecatedDontUseIt.Sollwert(CType(Me.clb_sollwerte.Items(e.Index), HlpIntInfo).Index)
        ' Filling the list raises this event too, with the state the setpoint already has.
        If sw.InGraphAnzeigen = (e.NewValue = CheckState.Checked) Then Return
        sw.InGraphAnzeigen = (e.NewValue = CheckState.Checked)
        m_editor.cob_graph_SelectedIndexChanged(Nothing, Nothing)
    End Sub

    Private Sub clb_steuerspuren_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles clb_steuerspuren.ItemCheck
        Dim sp As AnwKonfiguration.ICSteuerspurKonfig = m_recipe.KonfigDeprecatedDontUseIt.Steuerspur(CType(Me.clb_steuerspuren.Items(e.Index), HlpIntInfo).Index)
        If sp.InGraphAnzeigen = (e.NewValue = CheckState.Checked) Then Return
        sp.InGraphAnzeigen = (e.NewValue = CheckState.Checked)
        m_editor.cob_graph_SelectedIndexChanged(Nothing, Nothing)
    End Sub

End Class
