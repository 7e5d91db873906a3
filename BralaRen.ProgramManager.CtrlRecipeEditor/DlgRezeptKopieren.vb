' Collects the number, name and optional material choice for copying a recipe, and reports them
' back through read-only properties once the dialog closes with OK. The constructor loads the
' material database, proposes a new recipe number for the furnace group and prefills the name and
' the material boxes from the editor. Load translates the captions and enables the material group
' only for carburizing recipes without optimization. The material button fills the selected
' material object, after which edits in the three material boxes are written back into it. OK runs
' the overwrite check before closing.
Imports BralaRen.ProgramManager.ProgramManagerCommon

Public Class DlgRezeptKopieren
    Dim m_ist_Aufkohlungsrezept As Boolean
    Dim m_nutzt_Optimierung As Boolean = False
    Dim m_ist_DiffSiumulation As Boolean
    Dim m_recipe As AnwRezept
    Dim m_werkstoffe As New XMLMaterial
    ''' <summary>
    ''' Stays Nothing until a material is confirmed in the material dialog; the TextChanged handlers
    ''' and WerkstoffAuswahl depend on this.
    ''' </summary>
    Dim m_werkstoff As XMLMaterial.ICWerkstoff = Nothing
    Dim m_dateiname As String = ""
    Dim m_ofengruppe As String = ""
    Dim m_rezept_guid As Guid
    Dim m_ECS_Sprachkuerzel As String
    Dim m_ecs_export As AnwECSExport

    ''' <summary>
    ''' Preselection handed to the material dialog so it can open on the current material.
    ''' </summary>
    Dim m_select_ws_name As String = Nothing
    Dim m_select_ws_norm As String = Nothing
    Dim m_select_ws_intern As String = Nothing

    Public Sub New(ByVal ist_Aufkohlungsrezept As Boolean, ByRef p_frmMain As CtrlRecipeEditor, ByVal kopie_von_anhaengen As Boolean, ByRef p_recipe As AnwRezept, ByVal ecs_export As AnwECSExport, ByVal ofengruppe As String, ByVal ECS_Sprachkuerzel As String, ist_DiffSiumulation As Boolean, nutzt_optimierung As Boolean, ByVal select_ws_name As String, ByVal select_ws_norm As String, ByVal select_ws_intern As String)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_ECS_Sprachkuerzel = ECS_Sprachkuerzel
        m_recipe = p_recipe
        m_ist_DiffSiumulation = ist_DiffSiumulation

        ' Einlesen des XMLMaterial
        Dim ecs_spr As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        Dim myXMLMaterialReadedSuccesfully As Boolean = True
        ' The success flag starts as True and is read back afterwards; a failed read shows an
        ' error and closes the dialog with Cancel from inside the constructor.
        m_werkstoffe.readXMLMaterial(myXMLMaterialReadedSuccesfully, Nothing)
        If myXMLMaterialReadedSuccesfully = False Then
            MessageBox.Show(ecs_spr.translateText(3502, m_ECS_Sprachkuerzel, "Die Werkstoff-Datenbank konnte nicht eingelesen werden") & "! (CRC-Check-C)", ecs_spr.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If

        m_ofengruppe = ofengruppe
        m_ecs_export = ecs_export
        m_ist_Aufkohlungsrezept = ist_Aufkohlungsrezept
        m_nutzt_Optimierung = nutzt_optimierung

        m_select_ws_name = select_ws_name
        m_select_ws_norm = select_ws_norm
        m_select_ws_intern = select_ws_intern

        Me.ii_no.MinValue = 0
        Me.ii_no.MaxValue = 9999
        ' The proposal comes from the editor's furnace-group text box rather than the ofengruppe
        ' parameter, and RezeptNo later returns exactly this value.
        Dim vorschlag_neue_nr As Integer = ecs_export.getNeueRezeptNrFuerOfengruppe(p_frmMain.tb_ofengruppe.Text)
        Me.ii_no.Value = vorschlag_neue_nr
        Me.ii_no.Text = vorschlag_neue_nr.ToString
        ' The number field is disabled, so the user cannot change the proposed number.
        Me.ii_no.Enabled = False


        Me.tb_rezeptname.MaxLength = m_recipe.KonfigDeprecatedDontUseIt.MaximaleRezeptnamensLaenge
        ' With kopie_von_anhaengen the translated prefix and a space go in front of the editor's
        ' recipe name, e.g. "Kopie von" plus " " plus the old name.
        If kopie_von_anhaengen = True Then
            Me.tb_rezeptname.Text = ecs_spr.translateText(1402, m_ECS_Sprachkuerzel, "Kopie von") & " " & p_frmMain.tb_rezeptbezeichnung.Text
        Else
            Me.tb_rezeptname.Text = p_frmMain.tb_rezeptbezeichnung.Text
        End If

        ' Only carburizing recipes show material data, read from the editor's material grid
        ' through the carburizing configuration mapping. Other recipes get empty, disabled boxes.
        If (m_ist_Aufkohlungsrezept = True) Then
            Me.tb_werkstoff_intern.Text = p_frmMain.fg_werkstoff.getValueByAufkohlenKonfigMappingAsString(AnwKonfiguration.enAufkohlenKonfigMapping.Interne_Bezeichnung)
            Me.tb_werkstoff_name.Text = p_frmMain.fg_werkstoff.getValueByAufkohlenKonfigMappingAsString(AnwKonfiguration.enAufkohlenKonfigMapping.Werkstoffbezeichnung)
            Me.tb_werkstoff_norm.Text = p_frmMain.fg_werkstoff.getValueByAufkohlenKonfigMappingAsString(AnwKonfiguration.enAufkohlenKonfigMapping.WerkstoffNr)
            Me.tb_werkstoff_intern.Enabled = True
            Me.tb_werkstoff_name.Enabled = True
            Me.tb_werkstoff_norm.Enabled = True
        Else
            Me.tb_werkstoff_norm.Text = ""
            Me.tb_werkstoff_name.Text = ""
            Me.tb_werkstoff_intern.Text = ""
            Me.tb_werkstoff_intern.Enabled = False
            Me.tb_werkstoff_name.Enabled = False
            Me.tb_werkstoff_norm.Enabled = False
        End If

    End Sub

    Private Sub DlgRezeptKopieren_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Übersetzen der Ribbonsteuerelemente
        Dim ecs_spr As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        Me.Text = ecs_spr.translateText(1403, m_ECS_Sprachkuerzel, "Rezept kopieren")
        Me.lb_no.Text = ecs_spr.translateText(700, m_ECS_Sprachkuerzel, "Nr.")
        Me.lb_name.Text = ecs_spr.translateText(1606, m_ECS_Sprachkuerzel, "Rezeptname")
        Me.gp_werkstoffauswahl.Text = ecs_spr.translateText(1404, m_ECS_Sprachkuerzel, "Werkstoffauswahl ändern")
        Me.bt_werkstoffDB.Text = ecs_spr.translateText(828, m_ECS_Sprachkuerzel, "Werkstoff auswählen")
        Me.lb_werkstoff_norm.Text = ecs_spr.translateText(829, m_ECS_Sprachkuerzel, "Wertkstoff-Nr. nach DIN")
        Me.lb_werkstoff_name.Text = ecs_spr.translateText(830, m_ECS_Sprachkuerzel, "Werkstoffbezeichnung")
        Me.lb_werkstoff_intern.Text = ecs_spr.translateText(3304, m_ECS_Sprachkuerzel, "Interne Bezeichnung")
        Me.OK_Button.Text = ecs_spr.translateText(301, m_ECS_Sprachkuerzel, "OK")
        Me.Cancel_Button.Text = ecs_spr.translateText(300, m_ECS_Sprachkuerzel, "Abbrechen")

        Debug.WriteLine("# Me.gp_werkstoffauswahl.Enabled -> IstAK: " & Me.m_ist_Aufkohlungsrezept.ToString & ", istOptimierung: " & Me.m_nutzt_Optimierung.ToString)

        ' The group is enabled only when both conditions hold. A carburizing recipe that uses
        ' optimization gives True And False, so material selection stays locked.
        Me.gp_werkstoffauswahl.Enabled = (Me.m_ist_Aufkohlungsrezept And (Not Me.m_nutzt_Optimierung))
        Me.Size = New Size(530, 376)    'Saeule816 Neustart
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim ecs_spr As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        Dim eindeutigkeit As AnwECSExport.enRezeptEindeutigkeit  '!!!!ggf Referenz übergeben, da nie überschreiben abgesichert
        ' The dialog closes with OK only when the check returns True. Otherwise it stays open so
        ' the user can adjust the input.
        If AnwRezeptverwaltung.sollRezeptWennNichtEindeutigUeberschriebenWerden(m_ecs_export, m_ECS_Sprachkuerzel, m_recipe, m_dateiname, True, eindeutigkeit) Then
            ' The file name and GUID are cleared before closing, so Dateiname returns an empty
            ' string after OK.
            m_dateiname = ""
            m_rezept_guid = System.Guid.Empty
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DlgRezeptKopieren_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

    End Sub

    Private Sub bt_werkstoffDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_werkstoffDB.Click

        Dim ecs_spr As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        Dim allowWSChange As Boolean = False
        ' allowWSChange is passed to the material dialog's constructor and tested afterwards; the
        ' dialog is shown only when it is True.
        Dim dlgWStoffDB As New DlgWerkstoffe(Me.m_ECS_Sprachkuerzel, allowWSChange, m_select_ws_name, m_select_ws_norm, m_select_ws_intern)
        If allowWSChange = True Then
            If dlgWStoffDB.ShowDialog() = Windows.Forms.DialogResult.OK Then

                ' Kappe falls nötig die Werte an den maximal zulässigen Wert des Aufkohlen-Kalibrierungs der Konfig!!
                dlgWStoffDB.WerkstoffAuswahl.kappeMaxWerteNachKonfig(Me.m_recipe.KonfigDeprecatedDontUseIt)

                ' zuweisen des ausgesuchten Werkstoffs
                m_werkstoff = dlgWStoffDB.WerkstoffAuswahl

                'Anzeige aktuallisieren
                Me.tb_werkstoff_norm.Text = Me.m_werkstoff(Me.m_ECS_Sprachkuerzel)
                Me.tb_werkstoff_name.Text = Me.m_werkstoff.Name(Me.m_ECS_Sprachkuerzel)
                Me.tb_werkstoff_intern.Text = Me.m_werkstoff.Intern(Me.m_ECS_Sprachkuerzel)

            Else
                ' A cancelled selection drops any earlier choice, but the text boxes keep their
                ' previous text.
                m_werkstoff = Nothing
            End If
        Else
            m_werkstoff = Nothing
        End If
        ' The material dialog is disposed on every path, because it is created before the
        ' allowWSChange check.
        dlgWStoffDB.Dispose()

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

    Public ReadOnly Property Dateiname() As String
        Get
            Return m_dateiname
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing unless a material was confirmed. Text prefilled from the editor is not
    ''' reflected here.
    ''' </summary>
    Public ReadOnly Property WerkstoffAuswahl() As XMLMaterial.ICWerkstoff
        Get
            Return m_werkstoff
        End Get
    End Property

    ''' <summary>
    ''' Edits made before a material is selected only change the text box; afterwards each change is
    ''' written into the selected material for the current language code.
    ''' </summary>
    Private Sub tb_werkstoff_norm_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tb_werkstoff_norm.TextChanged
        If Not Me.m_werkstoff Is Nothing Then
            Me.m_werkstoff(Me.m_ECS_Sprachkuerzel) = Me.tb_werkstoff_norm.Text
        End If
    End Sub

    Private Sub tb_werkstoff_name_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tb_werkstoff_name.TextChanged
        If Not Me.m_werkstoff Is Nothing Then
            Me.m_werkstoff.Name(Me.m_ECS_Sprachkuerzel) = Me.tb_werkstoff_name.Text
        End If
    End Sub

    Private Sub tb_werkstoff_intern_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tb_werkstoff_intern.TextChanged
        If Not Me.m_werkstoff Is Nothing Then
            Me.m_werkstoff.Intern(Me.m_ECS_Sprachkuerzel) = Me.tb_werkstoff_intern.Text
        End If
    End Sub

End Class
