' Lets the user pick an oven group and a recipe type, standard or carburizing, for a new recipe.
' The constructor fills the group list, flagging each entry by whether that group's configuration
' is a carburizing one, and sets the radio buttons for normal or simulation mode. Selecting a
' group then enables or disables the carburizing option. On OK the chosen type is stored for
' RezeptTyp, and the caller reads the selected entry through Ofengruppe. If a configuration check
' fails, the constructor marks the dialog invalid and the Load handler closes it with Cancel.
Imports System.Windows.Forms
Imports System.Drawing
Imports BralaRen.ProgramManager.ProgramManagerCommon

Public Class DlgNeuesRezept
    ''' <summary>
    ''' Defaults to Standard, so RezeptTyp reads Standard unless OK was pressed with the carburizing
    ''' option checked.
    ''' </summary>
    Dim m_rezepttyp As AnwKonfiguration.enRezeptTyp = AnwKonfiguration.enRezeptTyp.Standard
    Dim m_ECS_Sprachkuerzel As String
    ''' <summary>
    ''' Set by the constructor when a configuration check fails. Load reads it and closes the dialog
    ''' before the user can act.
    ''' </summary>
    Dim m_konfigUngueltig As Boolean = False


    Sub New(ByRef ecs_export As AnwECSExport, ecs_sprachkuerzel As String, ByVal simulationsmodus As Boolean)
        InitializeComponent()

        m_ECS_Sprachkuerzel = ecs_sprachkuerzel

        Dim ecs_sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        cob_gruppen.Items.Clear()
        Dim bOK As Boolean = True

        ' Each group except the one with ohneReferenzofenID becomes a combo entry holding its
        ' index, its name and a flag saying whether carburizing is allowed for it.
        For Each hlp In ecs_export.OfengruppenListe(True)
            If hlp.Index <> AnwECSExport.ohneReferenzofenID Then
                If AnwECSRegistry.istAufkohlenFuerDiesesReleasGesperrt() Then
                    ' With carburizing locked for this release and outside simulation, every group
                    ' gets False, so the carburizing option stays disabled whenever a group is
                    ' selected.
                    If simulationsmodus = False Then
                        cob_gruppen.Items.Add(New HlpIntBooleanInfo(False, hlp.Index, hlp.Bezeichnung))
                    Else
                        cob_gruppen.Items.Add(New HlpIntBooleanInfo(AnwKonfiguration.istAufkohlungsKonfig _
                                                                    (ecs_export.getGruppeByReferenzofenID(hlp.Index, hlp.Bezeichnung).ConfigXML, bOK, _
                                                                     False, 0, ""), hlp.Index, hlp.Bezeichnung))
                    End If
                Else
                    cob_gruppen.Items.Add(New HlpIntBooleanInfo(AnwKonfiguration.istAufkohlungsKonfig _
                                                                (ecs_export.getGruppeByReferenzofenID(hlp.Index, hlp.Bezeichnung).ConfigXML, bOK, _
                                                                 False, hlp.Index, hlp.Bezeichnung), hlp.Index, hlp.Bezeichnung))
                End If
            End If
            ' bOK is checked after each group, including skipped ones. The first failure shows the
            ' error, marks the dialog invalid and stops filling, so later groups are never added.
            If bOK = False Then
                MessageBox.Show(ecs_sprache.translateText(3500, m_ECS_Sprachkuerzel, "Die Geräte-Konfig ist ungültig") & "! (CRC-Check-B)", ecs_sprache.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                m_konfigUngueltig = True
                Exit For
            End If
        Next
        If simulationsmodus = False Then
            rb_standard_config.Enabled = True
            rb_aufkohlkonfig.Enabled = True

            rb_aufkohlkonfig.Checked = False
            rb_standard_config.Checked = True
            cob_gruppen.Enabled = True
        End If


        ' Setting SelectedIndex raises SelectedIndexChanged, so the first group's flag decides
        ' whether carburizing is enabled. With no groups, OK, the list and both options are
        ' disabled.
        If cob_gruppen.Items.Count > 0 Then
            cob_gruppen.SelectedIndex = 0
        Else
            OK_Button.Enabled = False
            cob_gruppen.Enabled = False
            rb_aufkohlkonfig.Enabled = False
            rb_standard_config.Enabled = False
        End If

        ' Runs after the selection above, so in simulation mode it overrides what the selection
        ' handler set. Carburizing is forced and the group cannot be changed.
        If simulationsmodus = True Then
            rb_standard_config.Enabled = False
            rb_aufkohlkonfig.Enabled = True
            rb_aufkohlkonfig.Checked = True
            rb_standard_config.Checked = False
            cob_gruppen.Enabled = False

        End If

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' Any state other than the standard option being checked yields Aufkohlen.
        If rb_standard_config.Checked = True Then
            m_rezepttyp = AnwKonfiguration.enRezeptTyp.Standard
        Else
            m_rezepttyp = AnwKonfiguration.enRezeptTyp.Aufkohlen
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cob_gruppen_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cob_gruppen.SelectedIndexChanged
        Dim hlp As HlpIntBooleanInfo = CType(cob_gruppen.SelectedItem, HlpIntBooleanInfo)
        ' In both branches the standard option ends up checked. The flag only controls whether the
        ' user may switch to carburizing.
        If hlp.Wert = False Then
            rb_standard_config.Checked = True
            rb_aufkohlkonfig.Enabled = False
        Else
            rb_aufkohlkonfig.Enabled = True
            rb_standard_config.Checked = True
        End If
    End Sub

    ReadOnly Property Ofengruppe() As HlpIntBooleanInfo
        Get
            ' Returns Nothing when no group is selected, for example when the list is empty.
            Return CType(cob_gruppen.SelectedItem, HlpIntBooleanInfo)
        End Get
    End Property

    ReadOnly Property RezeptTyp() As AnwKonfiguration.enRezeptTyp
        Get
            Return m_rezepttyp
        End Get
    End Property


    Private Sub DlgNeuesRezept_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim ecs_sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        Me.Text = ecs_sprache.translateText(1712, m_ECS_Sprachkuerzel, "Neues Rezept anlegen")
        OK_Button.Text = ecs_sprache.translateText(301, m_ECS_Sprachkuerzel, "OK")
        Cancel_Button.Text = ecs_sprache.translateText(300, m_ECS_Sprachkuerzel, "Abbrechen")
        rb_aufkohlkonfig.Text = ecs_sprache.translateText(900, m_ECS_Sprachkuerzel, "Neues Aufkohlungsrezept inkl. Simulation")
        rb_standard_config.Text = ecs_sprache.translateText(901, m_ECS_Sprachkuerzel, "Neues Standard-Rezept")

        lb_ofengruppen.Text = ecs_sprache.translateText(1709, m_ECS_Sprachkuerzel, "Gruppen")

        Me.Size = New Size(452, 198)

        ' Here the invalid-configuration case set in the constructor is closed as soon as the form
        ' loads, with Cancel as the result.
        If m_konfigUngueltig Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If

    End Sub

    Private Sub DlgNeuesRezept_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

    End Sub
End Class
