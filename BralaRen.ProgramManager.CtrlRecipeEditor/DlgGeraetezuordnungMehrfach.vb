' Lets the user pick one group from a list view and returns the choice through two read-only
' properties after a confirmed OK. The constructor fills the list from the export object's group
' list, leaving out the group named by the optional argument. If nothing remains, it reports an
' error and Load closes the dialog with Cancel; otherwise the first item starts selected.
Imports BralaRen.ProgramManager.ProgramManagerCommon

Public Class DlgGeraetezuordnungMehrfach

    Private m_ecs_sprachkuerzel As String = "eng"
    Private m_ecs_export As AnwECSExport

    Public Sub New(ByVal ecs_export As AnwECSExport, Optional ByVal p_ohne_diese_anlagengruppe As String = "")

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        m_ecs_sprachkuerzel = AnwECSRegistry.Sprachkuerzel
        m_ecs_export = ecs_export
        lv_gruppen.Clear()
        ' Items.Add(text, imageIndex) stores hlp.Index as the item's image index, which is where
        ' AnlagenRefNo reads it back.
        For Each hlp As HlpIntInfo In m_ecs_export.OfengruppenListe(True)
            ' Equals is case-sensitive, so a name that differs only in case stays in the list;
            ' with the default empty argument, only a group with an empty name is left out.
            If Not p_ohne_diese_anlagengruppe.Equals(hlp.Bezeichnung) Then lv_gruppen.Items.Add(hlp.Bezeichnung, hlp.Index)
        Next
        Dim ecs_sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        If lv_gruppen.Items.Count <= 0 Then
            MessageBox.Show(ecs_sprache.translateText(3729, m_ecs_sprachkuerzel, "Gerätezuordnung ändern"), _
                            ecs_sprache.translateText(1705, m_ecs_sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Setting DialogResult here does not close the form yet; Load checks the empty list
            ' again and closes it.
            DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            lv_gruppen.Items(0).Selected = True
        End If
    End Sub

    Private Sub DlgGeraetezuordnung_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ecs_sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
        Me.Text = ecs_sprache.translateText(3729, m_ecs_sprachkuerzel, "Gerätezuordnung ändern")
        lb_geraetezuordnung.Text = ecs_sprache.translateText(3730, m_ecs_sprachkuerzel, "Neue Gerätezuordnung")
        OK_Button.Text = ecs_sprache.translateText(301, m_ecs_sprachkuerzel, "OK")
        Cancel_Button.Text = ecs_sprache.translateText(300, m_ecs_sprachkuerzel, "Abbrechen")
        Me.Size = New Size(499, 263)
        If lv_gruppen.Items.Count <= 0 Then
            DialogResult = Windows.Forms.DialogResult.Cancel
            Close()
        End If
    End Sub

    Public ReadOnly Property AnlagenRefNo() As Integer
        Get
            If lv_gruppen.SelectedItems.Count > 0 Then
                Return lv_gruppen.SelectedItems(0).ImageIndex
            Else
                ' With no selection, callers get ohneReferenzofenID here and an empty string from
                ' AnlagengruppeStr.
                Return AnwECSExport.ohneReferenzofenID
            End If
        End Get
    End Property

    Public ReadOnly Property AnlagengruppeStr() As String
        Get
            If lv_gruppen.SelectedItems.Count > 0 Then
                Return lv_gruppen.SelectedItems(0).Text
            Else
                Return ""
            End If
        End Get
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim ecs_sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance

        ' Only a Yes answer closes the dialog with OK; No leaves it open so the user can choose
        ' again.
        If (MessageBox.Show(ecs_sprache.translateText(3731, m_ecs_sprachkuerzel, "Sind Sie sicher, dass Sie die Gerätezuordnung ändern wollen") & "?", _
                            ecs_sprache.translateText(3715, m_ecs_sprachkuerzel, "Gerätezuordnung"), _
                            MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes) Then
            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

End Class
