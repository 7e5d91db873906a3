''' <summary>
''' Asks for the number and name under which the recipe is saved, prefilled with the values the
''' editor shows. OK closes the dialog only when the name is not empty and the number is free in
''' the furnace group, or the user agreed to overwrite the recipe that holds it.
''' </summary>
Public Class DlgRezeptSpeichern
    Dim m_ofengruppe As String
    Dim m_ecs_export As AnwECSExport
    Dim m_dateiname As String
    Dim m_rezept_guid As Guid
    Dim m_ECS_Sprachkuerzel As String
    Dim m_speichern_unter As Boolean

    Public Sub New(ByRef p_recipe As AnwRezept, ByVal rezept_no As UInt16, ByVal rezeptname As String, ByVal ofengruppe As String, ByVal ecs_export As AnwECSExport, ByVal dateiname As String, ByVal rezept_guid As Guid, ByVal ECS_Sprachkuerzel As String, ByVal ist_DiffSiumulation As Boolean, ByVal speichern_unter As Boolean)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        m_ofengruppe = ofengruppe
        m_ecs_export = ecs_export
        m_dateiname = dateiname
        m_rezept_guid = rezept_guid
        m_ECS_Sprachkuerzel = ECS_Sprachkuerzel
        m_speichern_unter = speichern_unter

        ' Same number range as the editor's number box.
        Me.ii_no.MinValue = 0
        Me.ii_no.MaxValue = 9999
        Me.ii_no.Value = rezept_no
        Me.tb_rezeptname.MaxLength = p_recipe.KonfigDeprecatedDontUseIt.MaximaleRezeptnamensLaenge
        Me.tb_rezeptname.Text = rezeptname
    End Sub

    Private Sub DlgRezeptSpeichern_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ecs_spr As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        If m_speichern_unter Then
            Me.Text = ecs_spr.translateText(4201, m_ECS_Sprachkuerzel, "Speichern unter")
        Else
            Me.Text = ecs_spr.translateText(902, m_ECS_Sprachkuerzel, "Rezept speichern")
        End If
        Me.lb_no.Text = ecs_spr.translateText(700, m_ECS_Sprachkuerzel, "Nr.")
        Me.lb_name.Text = ecs_spr.translateText(1606, m_ECS_Sprachkuerzel, "Rezeptname")
        Me.OK_Button.Text = ecs_spr.translateText(301, m_ECS_Sprachkuerzel, "OK")
        Me.Cancel_Button.Text = ecs_spr.translateText(300, m_ECS_Sprachkuerzel, "Abbrechen")
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim eindeutigkeit As AnwECSExport.enRezeptEindeutigkeit
        ' The check writes the file name and ID of a clashing recipe into its ByRef arguments, so
        ' it gets copies; the caller runs the check again to find the file it replaces.
        Dim dateiname As String = m_dateiname
        Dim rezept_guid As Guid = m_rezept_guid
        If AnwRezeptverwaltung.sollRezeptWennNichtEindeutigUeberschriebenWerden(m_ecs_export, m_ECS_Sprachkuerzel, Me.ii_no.Value, Me.tb_rezeptname.Text, m_ofengruppe, rezept_guid, dateiname, True, eindeutigkeit) Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public ReadOnly Property RezeptNo() As Integer
        Get
            Return Me.ii_no.Value
        End Get
    End Property

    Public ReadOnly Property Rezeptname() As String
        Get
            Return Me.tb_rezeptname.Text
        End Get
    End Property

    ''' <summary>
    ''' The file name passed in; empty for a recipe that gets a new file.
    ''' </summary>
    Public ReadOnly Property Dateiname() As String
        Get
            Return m_dateiname
        End Get
    End Property

End Class
