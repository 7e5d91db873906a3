' Implements the recipe editor user control: construction, first loading, set-up for a given
' language and parent form, read-only switching, status reporting, process-step catalog reloading,
' hardness-axis scaling and the step of a live diffusion simulation. initControl must run after
' construction; it fills the fields that aktualisiereStatus, reorganisiereProcstepCatalog and
' changeData later rely on, resets the simulation timer and charts, and reports the Initialisiert
' status. The sperreControlEvents flag is raised while controls are being built or reset. Each
' changeData call advances the SEDiffusion object created in Load by about an hour of simulated
' time and appends the results to the chart series. It also writes segment durations back into
' m_Prozess and stops the timer when the run ends, reaches a requested section or exceeds the time
' limit.
Imports Steema.TeeChart
Imports Steema.TeeChart.Styles
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.Diffusion
Imports System.Data.OleDb
Imports Monitor = Se.Monitor
Imports C1.Win.C1Input
Imports ECS2000.Config

Partial Public Class CtrlRecipeEditor
    Inherits System.Windows.Forms.UserControl

#Region "Members"

    ''' <summary>
    ''' Current application status; read through AktuellerAnwStatus and handed, together with each
    ''' newly requested status, to HlpRezeptEditor.aktualisiereStatus.
    ''' </summary>
    Private m_aktueller_Status As AnwECSRegistry.enAnwStatus

    Public ReadOnly Property AktuellerAnwStatus() As AnwECSRegistry.enAnwStatus
        Get
            Return m_aktueller_Status
        End Get
    End Property

#End Region

#Region "Konstruktor,Load"

    ''' <summary>
    ''' Control events stay suppressed while the designer builds the controls and anchors are set,
    ''' so change handlers do not fire on a half-built control; any failure is logged and rethrown.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Try
            Me.sperreControlEvents = True 'true: es werden keine Control-spezifischen Events ausgelöst

            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            HlpRezeptEditor.setAnchors(Me)
            Me.sperreControlEvents = False 'false: Control-spezifische Events werden wieder ausgelöst
        Catch ex As Exception
            Monitor.Write(ex)
            Debug.WriteLine(ex.ToString)
            Throw ex
        End Try

        ' Runs only after a successful build and applies the editable state to every grid, button
        ' and text box listed in the NurLesemodus setter.
        NurLesemodus = False
    End Sub
    ''' <summary>
    ''' Loads the logo bitmaps, where a failure is only logged, and then creates the diffusion
    ''' engine.
    ''' </summary>
    Private Sub CtrlRecipeEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.pb_eldetix_logo.Image = Nothing
            Me.pb_eldetix_logo3.Image = Nothing

            Me.pb_eldetix_logo.Image = ECS2000.ResourcesAccess.GetBitmapFromResourceOfFile("bmp305")
            Me.pb_eldetix_logo3.Image = ECS2000.ResourcesAccess.GetBitmapFromResourceOfFile("bmp305")

            Me.pb_eldetix_logo.SizeMode = PictureBoxSizeMode.Zoom
            Me.pb_eldetix_logo3.SizeMode = PictureBoxSizeMode.Zoom
        Catch ex As Exception
            Monitor.Write(ex)
            Debug.WriteLine(ex.ToString)
        End Try

        Try
            Me.m_Diff = New SEDiffusion(False)
        Catch ex As Exception
            ' Without a valid licence the engine cannot be created, so m_Diff stays Nothing and
            ' only a warning is shown; loading the control still succeeds.
            Me.m_Diff = Nothing
            Monitor.Msg(Monitor.Type.Warning, "You have no valid license of this software-module / You haven't any dongle or the dongle is invalid")

        End Try
    End Sub


#End Region


#Region "Interne Property's der Gui-Komponenten"

    Private m_nur_Lesemodus As Boolean = False

    ''' <summary>
    ''' True makes the editor read-only: grid editing, the loop panel, the step buttons and the
    ''' automatic-limit check boxes are disabled, and the three recipe text boxes become read-only.
    ''' </summary>
    Public Property NurLesemodus() As Boolean
        Get
            Return m_nur_Lesemodus
        End Get
        Set(ByVal Value As Boolean)
            m_nur_Lesemodus = Value

            Me.fg_kopfdaten.AllowEditing = Not m_nur_Lesemodus

            Me.fg_werkstoff.AllowEditing = Not m_nur_Lesemodus

            Me.fg_programm.AllowEditing = Not m_nur_Lesemodus

            Me.p_loops.Enabled = Not m_nur_Lesemodus

            Me.bt_schritt_einfuegen.Enabled = Not m_nur_Lesemodus

            Me.bt_schritt_kopieren.Enabled = Not m_nur_Lesemodus

            Me.bt_schritt_loeschen.Enabled = Not m_nur_Lesemodus

            Me.bt_schritt_links_einfuegen.Enabled = Not m_nur_Lesemodus

            Me.cb_carbidgrenze_auto.Enabled = Not m_nur_Lesemodus
            Me.cb_legierungsfaktor_auto.Enabled = Not m_nur_Lesemodus

            ' es darf nichts mehr an den Werten geändert werden
            Me.tb_rezept_no.ReadOnly = m_nur_Lesemodus

            ' es darf nichts mehr an den Werten geändert werden
            Me.tb_rezeptbezeichnung.ReadOnly = m_nur_Lesemodus

            ' es darf nichts mehr an den Werten geändert werden
            Me.tb_rezept_bemerkung.ReadOnly = m_nur_Lesemodus
        End Set
    End Property

    Private m_sperre_Control_Events As Boolean = False

    ' Wert=true -> Events-werden nicht ausgelöst
    Public Property sperreControlEvents() As Boolean
        Get
            Return m_sperre_Control_Events
        End Get
        Set(ByVal Value As Boolean)
            m_sperre_Control_Events = Value
        End Set
    End Property

    ''' <summary>
    ''' Thirty days expressed in minutes: 30 * 24 * 60 = 43200.
    ''' </summary>
    Public Shared ReadOnly Property MaxSimMinuten() As Long
        Get
            Return 30 * 24 * 60
        End Get
    End Property

    ' wird nur für Rezept Editor genutzt
    Private m_offline_simulationsmodus As Boolean = False
    ''' <summary>
    ''' Setting this also switches both translation flags to the same value; initControl copies them
    ''' from the field again, so the result is the same whether the mode is set before or after
    ''' initControl.
    ''' </summary>
    Public Property OfflineSimulationsmodus() As Boolean
        Get
            Return m_offline_simulationsmodus
        End Get
        Set(ByVal Value As Boolean)
            m_offline_simulationsmodus = Value
            m_uebersetze_sollwerte_spuren_procsteps = m_offline_simulationsmodus
            m_uebersetze_spur_ein_aus = m_offline_simulationsmodus
        End Set
    End Property

    ''' <summary>
    ''' Passes straight through to the program grid; initControl overwrites it from the tab page
    ''' size, so a custom value only lasts if it is set after initControl.
    ''' </summary>
    Public Property MaxGridHoehe() As Integer
        Get
            Return Me.fg_programm.MaxGridHoehe
        End Get
        Set(ByVal Value As Integer)
            Me.fg_programm.MaxGridHoehe = Value
        End Set
    End Property

#End Region

#Region "Interne Variable's, unabhängig von Gui-Komponenten"

    Private m_Betriebsprogramm_wird_editiert As Boolean = False ' wenn true, so wird gerade das Betriebsprogramm editiert --> mit einer UUID_Charge
    Private m_ECS_Export As AnwECSExport
    Private m_Werkstueck As New SEWerkstueck
    Private m_Werkstoff As New SEWerkstoff
    Private m_Prozess As New SEProzess

    Private m_init_Diffusionsberechnung As Boolean = False
    Private m_Diffusionsberechnung_vorhanden As Boolean = False


#End Region

#Region "Öffentliche , (de)initialisierende Methoden"

    ' aktuelle Sprache

    Private m_sdt_procstep_catalog As New XMLProcstepCatalog

    ''' <summary>
    ''' Must be called before the editor is used: it stores the parent form, export object, language
    ''' code and editing mode, resets the timer, check boxes, texts and charts, and finally reports
    ''' Initialisiert. On failure the timer is stopped and disabled, the error is shown and the
    ''' status Geaendert is reported instead.
    ''' </summary>
    Public Sub initControl(ByVal aktuelles_ECS_Sprachkuerzel As String, ByVal ecs_export As AnwECSExport, ByVal p_form As InfRezeptEditorEvents, Optional ByVal betriebsprogramm_wird_editiert As Boolean = False)
        Try
            Me.sperreControlEvents = True
            m_parent_form = p_form
            m_ECS_Export = ecs_export
            m_ECS_Sprachkuerzel = aktuelles_ECS_Sprachkuerzel
            m_Betriebsprogramm_wird_editiert = betriebsprogramm_wird_editiert
            m_uebersetze_sollwerte_spuren_procsteps = m_offline_simulationsmodus
            m_uebersetze_spur_ein_aus = m_offline_simulationsmodus

            Debug.WriteLine("######################## S T A R T - E d i t o r #########################")

            Me.timer_diffsimulation.Stop()
            Me.timer_diffsimulation.Tag = 0

            Me.cb_disabled_sichtbar.Checked = False
            Me.cb_kopfdatensollwerte_anzeigen.Checked = False

            ' Lets the program grid grow down to the bottom of its tab page; for example, a tab
            ' page height of 500 with the grid at Y = 40 gives a maximum of 460.
            Me.fg_programm.MaxGridHoehe = Me.tcp_programmdaten.Height - Me.fg_programm.Location.Y

            HlpRezeptEditor.initControlTexte(Me, True, m_Werkstoff, m_Werkstueck, m_Prozess, Me.fg_programm.IstAufkohlungsprogramm, m_recipe, m_ECS_Sprachkuerzel, m_uebersetze_sollwerte_spuren_procsteps, m_uebersetze_spur_ein_aus, OfflineSimulationsmodus)

            Me.tb_simminute.Text = "00:00"
            Me.tb_abschnittsbezeichnung.Text = ""
            Me.lb_ch_haerte.Text = ""
            Me.lb_ch_prozessverlauf.Text = ""

            ' Both chart set-ups run before the section helper is created, because that helper
            ' wraps ch_prozessverlauf.Chart and s_upperbound.
            HlpRezeptEditor.initSimChart(Me.ch_prozessverlauf, Me.s_haerteverlauf, Me.ch_haerte, Me.s_cprofil, Me.s_russgrenze, Me.s_carbidgrenze, Me.s_upperbound, Me.s_grenzhaerte, Me.s_carbidgrenze_temperatur, Me.s_einsatzhaertetiefe, Me.s_aufkohlungstiefe, Me.s_cgehalt_grenzhaerte)
            HlpRezeptEditor.initStandardChart(Me.ch_sollwert_graph, Me.ch_steuerspur_graph, Me.ch_schleifen, 0, m_ECS_Sprachkuerzel)

            ' Simulation timer ticks every 100 ms; in this file, Tag is reset to 0 every time the
            ' timer is stopped.
            Me.timer_diffsimulation.Interval = 100
            Me.timer_diffsimulation.Stop()
            Me.timer_diffsimulation.Tag = 0

            m_start = System.DateTime.Now

            Me.m_prozessverlauf_abschnitte = New HlpChartAbschnitte(Me.ch_prozessverlauf.Chart, Me.s_upperbound)

            ' Places the initial selection on row 1, column 2 of both the material grid and the
            ' header-data grid.
            Me.fg_werkstoff.Select(1, 2)
            Me.fg_kopfdaten.Select(1, 2)

            aktualisiereStatus(AnwECSRegistry.enAnwStatus.Initialisiert, False, m_recipe, False, False)

            ' Tooltip delays in milliseconds for the setpoint max/min hints.
            Me.stt_sollwert_maxmin.AutomaticDelay = 1200
            Me.stt_sollwert_maxmin.InitialDelay = 1100

            Me.sperreControlEvents = False
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)
            Me.timer_diffsimulation.Stop()
            Me.timer_diffsimulation.Enabled = False
            Debug.WriteLine(ex.ToString)
            MessageBox.Show(ex.ToString, "-", MessageBoxButtons.OK, MessageBoxIcon.Error)
            aktualisiereStatus(AnwECSRegistry.enAnwStatus.Geaendert, False, m_recipe, False, False)
        End Try
    End Sub

    ''' <summary>
    ''' Loops are allowed only outside offline simulation mode, when a recipe with an Anlagengruppe
    ''' exists, and when m_ECS_Export confirms it for the current plants. The status is then applied
    ''' through HlpRezeptEditor and forwarded to the parent form if one is set.
    ''' </summary>
    Public Sub aktualisiereStatus(ByVal status As AnwECSRegistry.enAnwStatus, ByVal RezeptDatenWurdenGeaendert As Boolean, ByRef p_recipe As AnwRezept, Optional ByVal rezept_gespeichert As Boolean = False, Optional ByVal forciere_aenderung As Boolean = False)
        Dim schleifen_erlaubt As Boolean
        Try
            schleifen_erlaubt = False
            If Not OfflineSimulationsmodus AndAlso m_recipe IsNot Nothing Then
                If m_recipe.Anlagengruppe IsNot Nothing Then
                    schleifen_erlaubt = m_ECS_Export.getAllowLoopsBezogenAufAktuelleAnlagen(m_recipe.Anlagengruppe)
                End If
            End If

            HlpRezeptEditor.aktualisiereStatus(status, m_aktueller_Status, Me.fg_programm.IstAufkohlungsprogramm, Me, m_Betriebsprogramm_wird_editiert, m_Diff, m_Prozess, RezeptDatenWurdenGeaendert, p_recipe, Me.fg_werkstoff, m_ECS_Sprachkuerzel, schleifen_erlaubt, rezept_gespeichert, forciere_aenderung)

            If m_parent_form IsNot Nothing Then
                m_parent_form.aktualisiereStatus(status, RezeptDatenWurdenGeaendert, p_recipe)
            End If
        Catch ex As Exception
            ' Any failure is reported as Fehler, both locally, with loops, saved and forced all
            ' false, and to the parent form, so the parent never keeps the status that could not
            ' be applied.
            Monitor.Write(ex)
            HlpRezeptEditor.aktualisiereStatus(AnwECSRegistry.enAnwStatus.Fehler, m_aktueller_Status, Me.fg_programm.IstAufkohlungsprogramm, Me, m_Betriebsprogramm_wird_editiert, m_Diff, m_Prozess, RezeptDatenWurdenGeaendert, p_recipe, Me.fg_werkstoff, m_ECS_Sprachkuerzel, False, False, False)

            If m_parent_form IsNot Nothing Then
                m_parent_form.aktualisiereStatus(AnwECSRegistry.enAnwStatus.Fehler, RezeptDatenWurdenGeaendert, p_recipe)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Re-applies all control texts for a new language code and stores that code for later
    ''' translations.
    ''' </summary>
    Public Sub initControlTexte(ByVal first_init As Boolean, ByVal aktueller_ECS_Sprachkuerzel As String)
        m_ECS_Sprachkuerzel = aktueller_ECS_Sprachkuerzel
        HlpRezeptEditor.initControlTexte(Me, True, m_Werkstoff, m_Werkstueck, m_Prozess, Me.fg_programm.IstAufkohlungsprogramm, m_recipe, aktueller_ECS_Sprachkuerzel, m_uebersetze_sollwerte_spuren_procsteps, m_uebersetze_spur_ein_aus, OfflineSimulationsmodus)
    End Sub

    ''' <summary>
    ''' In offline mode the catalog is dropped and the call counts as successful. Without an export
    ''' object it fails. Otherwise the catalog is reread from its standard file and every process
    ''' step that fails the configuration check against the export object is invalidated. It returns
    ''' True only when reading and checking both complete without an exception.
    ''' </summary>
    Public Function reorganisiereProcstepCatalog() As Boolean
        Dim anzahl_invalidiert As UShort
        If m_offline_simulationsmodus Then
            m_sdt_procstep_catalog = Nothing
            Return True
        ElseIf m_ECS_Export Is Nothing Then
            Debug.WriteLine("reorganisiereProcstepCatalog() -> ECS_EXPORT is nix")
            Return False
        Else
            Try
                m_sdt_procstep_catalog = New XMLProcstepCatalog
                If Not m_sdt_procstep_catalog.readCatalog(XMLProcstepCatalog.StandardPathAndFilename) Then
                    Debug.WriteLine("readCatalog -> fehlgeschlagen")
                    Return False
                End If
                anzahl_invalidiert = m_sdt_procstep_catalog.invalidateAllProcstepsIfCheckRegardingConfigFails(m_ECS_Export)
                Return True
            Catch ex As Exception
                Monitor.Write(ex)
                Debug.WriteLine(ex.ToString)
            End Try
            ' Reached only when reading or checking threw an exception.
            Return False
        End If
    End Function

    ''' <summary>
    ''' Fixes the hardness chart's x axis starting at 0. When the target depth is at least the
    ''' actual depth, the maximum becomes the target rounded to one decimal plus 0.5; for example,
    ''' 1.23 gives 1.7 with steps of 0.25. Otherwise the axis only grows, once actual + 0.5 reaches
    ''' the current maximum; for example, actual 1.26 with maximum 1.5 gives 1.8. Values above 3 use
    ''' steps of 0.5.
    ''' </summary>
    Public Sub aktualisiereHaerteachse(ByVal p_ziel_at As Double, ByVal p_ist_at As Double)
        Me.ch_haerte.Axes.Bottom.Automatic = False
        Me.ch_haerte.Axes.Bottom.AutomaticMaximum = False
        Me.ch_haerte.Axes.Bottom.AutomaticMinimum = False
        Me.ch_haerte.Axes.Bottom.Minimum = 0
        If p_ziel_at >= p_ist_at Then
            Me.ch_haerte.Axes.Bottom.Maximum = Math.Round(p_ziel_at, 1) + 0.5
            If p_ziel_at <= 3 Then
                Me.ch_haerte.Axes.Bottom.Increment = 0.25
            Else
                Me.ch_haerte.Axes.Bottom.Increment = 0.5
            End If
        Else
            If p_ist_at + 0.5 >= Me.ch_haerte.Axes.Bottom.Maximum Then
                Me.ch_haerte.Axes.Bottom.Maximum = Math.Round(p_ist_at, 1) + 0.5
            End If
            If p_ist_at <= 3 Then
                Me.ch_haerte.Axes.Bottom.Increment = 0.25
            Else
                Me.ch_haerte.Axes.Bottom.Increment = 0.5
            End If
        End If
    End Sub

#End Region


#Region "Private Helferfunktionen"

    ''' <summary>
    ''' Remembers the last segment index seen by changeData; -1 guarantees that the first simulated
    ''' minute counts as a segment change.
    ''' </summary>
    Private m_tmp_schritt As Integer = -1 'wird benötigt um die Prozessabschnittsgrenzen ins Diagramm zu zeichnen
    ''' <summary>
    ''' Simulation minute at which the last segment change happened, used to measure how long the
    ''' previous step lasted.
    ''' </summary>
    Private m_tmp_minuten As Integer = 1  'wird benötigt um die Prozessabschnittsgrenzen ins Diagramm zu zeichnen

#End Region

#Region "Diffusions-Simulation Live(!)-Vorlage zum Kopieren 1"


    Private m_datafield_values As New List(Of HlpIntInfo)

    ''' <summary>
    ''' Advances the simulation by one block of minutes and plots each minute. When
    ''' b_breche_bei_diesem_abschnitt_ab is set, it keeps recursing until the simulation reaches
    ''' segment i_breche_bei_diesem_abschnitt_ab, which runs that part synchronously instead of one
    ''' block per call.
    ''' </summary>
    Private Sub changeData(ByVal b_breche_bei_diesem_abschnitt_ab As Boolean, ByVal i_breche_bei_diesem_abschnitt_ab As Integer)
        Dim anzahl_minuten As Byte
        Try
            ' An already finished run only stops the timer and refreshes the total recipe time.
            If m_Diff.SimulationsStatus = SEDiffusion.enSimulationsStatus.Beendet Then
                Me.timer_diffsimulation.Stop()
                Me.timer_diffsimulation.Tag = 0
                aktualisiereRezeptGesamtzeit()
                Debug.WriteLine("Sim.Finished!")
                Exit Sub
            End If

            ' A block is 60 minutes, or 61 while the simulation is still within its first hour;
            ' starting at minute 0, the first call therefore simulates 61 minutes.
            anzahl_minuten = 60
            If m_Diff.AktuelleSimulationsMinute <= 60 Then
                anzahl_minuten = CByte(anzahl_minuten + 1)
            End If

            ' The hardness-limit and carbon-limit markers are replaced by one point each at the
            ' workpiece's EHT on every call, so workpiece changes show up immediately.
            Me.s_grenzhaerte.Delete(0, Me.s_grenzhaerte.Count)
            Me.s_grenzhaerte.Add(m_Werkstueck.EHT, m_Werkstueck.Grenzhaerte)
            Me.s_cgehalt_grenzhaerte.Delete(0, Me.s_cgehalt_grenzhaerte.Count)
            Me.s_cgehalt_grenzhaerte.Add(m_Werkstueck.EHT, m_Werkstueck.GrenzKohlenstoff)

            For i As Integer = 1 To anzahl_minuten
                Try
                    m_Diff.berechneEineMinute(True)
                Catch ex As Exception
                    Debug.WriteLine(ex.ToString)
                    Monitor.Write(ex)
                    ' A failed minute pauses the run and shows a translated error instead of
                    ' continuing with inconsistent data.
                    bt_pause_Click(Nothing, Nothing)
                    Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
                    MessageBox.Show(sprache.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") & "!", sprache.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try

                ' On a segment change inside 1..ProzessSchritteAnzahl, the step before the new
                ' segment receives the elapsed minutes since the last change. For example, a
                ' change to segment 3 at minute 150 after a change at minute 90 gives the step at
                ' segment index 2 a duration of 60, while reaching segment 1 stores 0.
                If m_Diff.AktuellerSegmentIndex() <> m_tmp_schritt Then
                    If m_Diff.AktuellerSegmentIndex() > 0 And m_Diff.AktuellerSegmentIndex() <= m_Prozess.ProzessSchritteAnzahl Then
                        If m_Diff.AktuellerSegmentIndex() > 1 Then
                            m_Prozess.ProzessSchrittBySegIndex(m_Diff.AktuellerSegmentIndex() - 1).DauerInMinuten = m_Diff.AktuelleSimulationsMinute - m_tmp_minuten
                            Debug.WriteLine("Sim.Abschnittswechsel -> Seg: " & m_Diff.AktuellerSegmentIndex() & ", m_Diff.aktmin: " & m_Diff.AktuelleSimulationsMinute & ", m_tmp_minuten: " & m_tmp_minuten & ", differ: " & m_Prozess.ProzessSchrittBySegIndex(m_Diff.AktuellerSegmentIndex() - 1).DauerInMinuten)
                        Else
                            m_Prozess.ProzessSchrittBySegIndex(m_Diff.AktuellerSegmentIndex() - 1).DauerInMinuten = 0
                        End If
                    End If
                    m_prozessverlauf_abschnitte.nextAbschnittXValue(m_Diff.AktuelleSimulationsMinute)
                    m_tmp_minuten = m_Diff.AktuelleSimulationsMinute
                    m_tmp_schritt = m_Diff.AktuellerSegmentIndex()
                End If

                ' The upper-bound series is drawn at ten times the right axis maximum so it always
                ' lies above the visible range.
                Me.s_upperbound.Add(CDbl(m_Diff.AktuelleSimulationsMinute), Me.ch_prozessverlauf.Chart.Axes.Right.Maximum * 10)
                Me.s_temperatur.Add(CDbl(m_Diff.AktuelleSimulationsMinute), m_Diff.AktuellerTemperaturWert)
                Me.s_cpegel.Add(CDbl(m_Diff.AktuelleSimulationsMinute), m_Diff.AktuellerCPegelWert)
                Me.s_randC.Add(CDbl(m_Diff.AktuelleSimulationsMinute), m_Diff.AktuellerRandCWert)
                Me.s_russgrenze.Add(CDbl(m_Diff.AktuelleSimulationsMinute), SEDiffusion.berechneRussgrenze(m_Diff.AktuellerTemperaturWert, 100))
                ' Carbide limit equals the soot limit scaled by the carbide percentage; for
                ' example, a soot limit of 1.2 with 80 gives 0.96.
                Me.s_carbidgrenze_temperatur.Add(CDbl(m_Diff.AktuelleSimulationsMinute), SEDiffusion.berechneRussgrenze(m_Diff.AktuellerTemperaturWert, 100) * HlpRezeptEditor.getCarbidgrenze(Me.fg_werkstoff, m_Werkstoff, Me.cb_carbidgrenze_auto.Checked, m_recipe) / 100)

                ' When the run ends in the middle of a block, the simulated section times are
                ' copied into the program grid, and the status becomes Geaendert only if a value
                ' actually changed.
                If m_Diff.SimulationsStatus = SEDiffusion.enSimulationsStatus.Beendet Then
                    Dim geaendert As Boolean = False
                    Me.fg_programm.uebernehemeAbschnittszeitenVonSimualtionInGrid(m_Prozess, geaendert)
                    If geaendert Then
                        aktualisiereStatus(AnwECSRegistry.enAnwStatus.Geaendert, False, m_recipe, False, False)
                    End If
                    Me.timer_diffsimulation.Stop()
                    Me.timer_diffsimulation.Tag = 0
                    aktualisiereRezeptGesamtzeit()
                    Debug.WriteLine("FINISHED: " & m_Diff.AktuelleSimulationsMinute)
                    Exit For
                End If

                ' Stops as soon as the requested segment is reached, leaving the rest of the block
                ' unsimulated.
                If b_breche_bei_diesem_abschnitt_ab Then
                    If m_Diff.AktuellerSegmentIndex() = i_breche_bei_diesem_abschnitt_ab Then
                        Me.timer_diffsimulation.Stop()
                        Me.timer_diffsimulation.Tag = 0
                        Exit For
                    End If
                End If
            Next

            zeigeHaerteverlaufDiagrammAn()

            ' Minutes are converted to seconds before formatting the displayed simulation time.
            Me.tb_simminute.Text = ProgrammFlexGrid.getSekundenToTimeString(m_Diff.AktuelleSimulationsMinute * 60, True)
            If b_breche_bei_diesem_abschnitt_ab Then
                ' In break-at-section mode the label shows the section before the current segment
                ' index.
                Me.tb_abschnittsbezeichnung.Text = Me.fg_programm.getAktuelleAbschnittsbezeichnung(m_Diff.AktuellerSegmentIndex() - 1, m_ECS_Sprachkuerzel)
            Else
                Me.tb_abschnittsbezeichnung.Text = Me.fg_programm.getAktuelleAbschnittsbezeichnung(m_Diff.AktuellerSegmentIndex(), m_ECS_Sprachkuerzel)
            End If

            ' A finished run, or one beyond c_max_sim_minuten, finalises the section bounds in the
            ' chart. Exceeding the limit additionally restores the grid selection and focus and
            ' shows a translated error.
            If m_Diff.SimulationsStatus = SEDiffusion.enSimulationsStatus.Beendet Or m_Diff.AktuelleSimulationsMinute > c_max_sim_minuten Then
                m_prozessverlauf_abschnitte.gibAbschnittBoundsAus()
                Me.timer_diffsimulation.Stop()
                Me.timer_diffsimulation.Tag = 0
                If m_Diff.AktuelleSimulationsMinute > c_max_sim_minuten Then
                    Me.timer_diffsimulation.Stop()
                    Me.timer_diffsimulation.Tag = 0
                    Me.fg_programm.korrigiereSelektionBeiComboboxFokus(m_recipe)
                    Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
                    MessageBox.Show(sprache.translateText(1900, m_ECS_Sprachkuerzel, "Maximale Ausführungszeit überschritten") & "!", sprache.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    aktualisiereRezeptGesamtzeit()
                    Me.fg_programm.stelleFokusWiederHer()
                    Exit Sub
                End If
            End If

            If b_breche_bei_diesem_abschnitt_ab And m_Diff.AktuellerSegmentIndex() < i_breche_bei_diesem_abschnitt_ab Then
                changeData(True, i_breche_bei_diesem_abschnitt_ab)
            End If
        Catch ex As Exception
            ' Any unexpected failure resets the diffusion calculation first; a failure of that
            ' reset is only logged, so the user still gets the error message.
            Try
                reset_Diffberechnung(False)
            Catch ex2 As Exception
                Debug.WriteLine(ex2.ToString)
                Monitor.Write(ex2)
            End Try
            Debug.WriteLine(ex.ToString)
            Monitor.Write(ex)
            Dim sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
            MessageBox.Show(sprache.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") & "!", sprache.translateText(1813, m_ECS_Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

End Class
