' Lets the user pick a new device group for a recipe from the group list that m_ecs_export
' supplies, and can write that change into the recipe file. The constructor fills the list and
' preselects its first entry. Load sets the localized captions and closes with Cancel if the list
' is empty. OK asks for confirmation, optionally saves through AnwRezeptverwaltung, and returns
' OK. The caller then reads the Anlagengruppe property.
Option Explicit On

Imports Se.Monitor
Imports BralaRen.ProgramManager.ProgramManagerCommon


Public Class DlgGeraetezuordnung


    ''' <summary>
    ''' Default language code, replaced in the constructor by AnwECSRegistry.Sprachkuerzel and
    ''' passed to every translateText call.
    ''' </summary>
    Private m_ecs_sprachkuerzel As String = "eng"

    Private m_ecs_export As AnwECSExport

    Private m_rezept_dateiname_inkl_pfad As String = ""

    Private m_ref_anlagen_no As Integer = 0

    ''' <summary>
    ''' When True, OK saves the new group to the recipe file itself. When False the dialog only
    ''' returns OK, and the caller applies Anlagengruppe.
    ''' </summary>
    Private m_aenderung_direkt_speichern As Boolean = False

    Public Sub New(ByVal rezeptname As String, ByVal p_anlagengruppe As String, ByVal rezept_dateiname_inkl_pfad As String, ByVal ecs_export As AnwECSExport, ByVal refAnlagenNo As Integer, ByVal aenderung_direkt_speichern As Boolean)
        InitializeComponent()
        m_ecs_sprachkuerzel = AnwECSRegistry.Sprachkuerzel
        m_ecs_export = ecs_export
        m_rezept_dateiname_inkl_pfad = rezept_dateiname_inkl_pfad
        m_ref_anlagen_no = refAnlagenNo
        m_aenderung_direkt_speichern = aenderung_direkt_speichern

        tb_rezeptname.Text = rezeptname
        tb_gruppe.Text = p_anlagengruppe
        lv_gruppen.Clear()
        ' Each group's Bezeichnung becomes one list item's text, and that text is what
        ' Anlagengruppe later returns.
        For Each gruppe As HlpIntInfo In m_ecs_export.OfengruppenListe(True)
            lv_gruppen.Items.Add(gruppe.Bezeichnung)
        Next

        Dim ecs_sprachzugriff = ProgramManagerCommon.ECS_Sprachzugriff.getInstance()
        If lv_gruppen.Items.Count <= 0 Then
            MessageBox.Show(ecs_sprachzugriff.translateText(3729, m_ecs_sprachkuerzel, "Gerätezuordnung ändern"), ecs_sprachzugriff.translateText(1705, m_ecs_sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The form is not shown yet, so this does not close it. Load repeats the empty check
            ' and closes the dialog with Cancel.
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Else
            ' Preselecting the first entry keeps Anlagengruppe non-empty unless the user clears
            ' the selection.
            lv_gruppen.Items(0).Selected = True
        End If
    End Sub

    Private Sub DlgGeraetezuordnung_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ecs_sprachzugriff = ProgramManagerCommon.ECS_Sprachzugriff.getInstance()

        Me.Text = ecs_sprachzugriff.translateText(3729, m_ecs_sprachkuerzel, "Gerätezuordnung ändern")
        lb_geraetezuordnung.Text = ecs_sprachzugriff.translateText(3730, m_ecs_sprachkuerzel, "Neue Gerätezuordnung")
        OK_Button.Text = ecs_sprachzugriff.translateText(301, m_ecs_sprachkuerzel, "OK")
        Cancel_Button.Text = ecs_sprachzugriff.translateText(300, m_ecs_sprachkuerzel, "Abbrechen")
        lb_rezept.Text = ecs_sprachzugriff.translateText(3723, m_ecs_sprachkuerzel, "Programm")
        lb_gruppe.Text = ecs_sprachzugriff.translateText(100, m_ecs_sprachkuerzel, "Anlagengruppe")

        ' Fixed client size applied at every load, overriding the designer size.
        Me.Size = New Size(499, 333)
        If lv_gruppen.Items.Count <= 0 Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    Public ReadOnly Property Anlagengruppe() As String
        Get
            ' Uses the first selected item and returns "" when nothing is selected. The OK handler
            ' passes this value unchanged to the save call.
            If lv_gruppen.SelectedItems.Count > 0 Then
                Return lv_gruppen.SelectedItems(0).Text
            Else
                Return ""
            End If
        End Get
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim ecs_sprachzugriff = ProgramManagerCommon.ECS_Sprachzugriff.getInstance()

        ' Only Yes continues. No leaves the dialog open with nothing changed.
        If MessageBox.Show(ecs_sprachzugriff.translateText(3731, m_ecs_sprachkuerzel, "Sind Sie sicher, dass Sie die Gerätezuordnung ändern wollen") & "?", ecs_sprachzugriff.translateText(3715, m_ecs_sprachkuerzel, "Gerätezuordnung"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
            If m_aenderung_direkt_speichern = True Then
                Try
                    ' A False result and an exception both show the same error and close with
                    ' Cancel, so the caller sees Cancel whenever the save fails.
                    If AnwRezeptverwaltung.aendereAnlagengruppeUndSpeichere(m_rezept_dateiname_inkl_pfad, Anlagengruppe, m_ref_anlagen_no) = False Then
                        MessageBox.Show(ecs_sprachzugriff.translateText(3732, m_ecs_sprachkuerzel, "Das Rezept konnte nicht geändert werden") & "!", ecs_sprachzugriff.translateText(1705, m_ecs_sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                        Me.Close()
                        Exit Sub
                    End If
                Catch ex As Exception
                    ' The exception goes to the debug output and to Se.Monitor before the user
                    ' sees the message.
                    Debug.WriteLine(ex.ToString)
                    Se.Monitor.Write(ex)
                    MessageBox.Show(ecs_sprachzugriff.translateText(3732, m_ecs_sprachkuerzel, "Das Rezept konnte nicht geändert werden") & "!", ecs_sprachzugriff.translateText(1705, m_ecs_sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                    Me.Close()
                    Exit Sub
                End Try
            End If
            ' Reached after a successful save, or directly when saving was not requested.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Cancel closes without touching the recipe file.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
