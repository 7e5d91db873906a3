' Wizard dialog that sends one or more recipes to a furnace unit. The constructor turns the passed
' HlpRezeptInfo list into a queue of AnwDownload.ICProgramInfo entries and fills the unit combo
' from the first recipe's furnace group. Load then checks the group, the configuration,
' permissions and module availability before any page is used. Choosing a unit and a slot adds or
' removes wizard pages, depending on single or multiple download, on whether slot 0 (operating
' program) is chosen and on the unit's ist6xxerGeraet flag. The transfer itself runs in
' AnwDownload helpers driven by the m_download_timer and m_upload_timer ticks; in multiple mode
' m_multiple_rezepte_schleife_timer polls both timer statuses and takes the next entry off the
' queue until it is empty, then enables Finish.
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports DevComponents.DotNetBar

''' <summary>
''' The dialog passes itself (Me) into the AnwDownload start and tick routines, which is why it
''' implements InfAnwendungsstatus.
''' </summary>
Public Class DlgRezeptDownload
    Implements InfAnwendungsstatus


#Region "ATTRIBUTE"
    ''' <summary>
    ''' Supplies furnace lists per group, the reference furnace ID per group and furnace objects via
    ''' OfenByID; it is also handed to every AnwDownload.DownloadStarten call.
    ''' </summary>
    Private m_ecs_export As AnwECSExport
    ''' <summary>
    ''' Pending downloads. getNextToDownload removes entries from the front, so in multiple mode
    ''' Count is the number of recipes not yet started; in single mode entry 0 is never removed and
    ''' carries the chosen unit and slot into the download.
    ''' </summary>
    Private m_download_programs As List(Of AnwDownload.ICProgramInfo) = New List(Of AnwDownload.ICProgramInfo)
    ''' <summary>
    ''' Total number of recipes passed in, kept so updateFortschrittsLabel can show "done / total"
    ''' after the queue has shrunk.
    ''' </summary>
    Private m_programs_anzahl As UInt32 = 0
    Private m_ECS_Sprachkuerzel As String
    ''' <summary>
    ''' Download and upload processes are created and driven by the AnwDownload routines; the dialog
    ''' only holds them so beendeAnwendung can end them on Finish or Cancel.
    ''' </summary>
    Private m_download_Prozess As System.Diagnostics.Process
    Private m_upload_Prozess As System.Diagnostics.Process
    ''' <summary>
    ''' Copy of the queue entry now being transferred; only getNextToDownload assigns it, and the
    ''' timer ticks read unit, unit ID, slot and file path from it in multiple mode.
    ''' </summary>
    Private m_aktuelles_download_programm As AnwDownload.ICProgramInfo = Nothing
    ''' <summary>
    ''' Must not be Nothing: the constructor throws in that case, which leads Load to cancel the
    ''' dialog.
    ''' </summary>
    Private m_OPCConnectionKeeper As ECS2000.OPCConnectionKeeper.OPCConnect = Nothing

    ''' <summary>
    ''' One shared list instance handed to every download, upload and cleanup call, so
    ''' beendeAnwendung receives everything the other calls put into it.
    ''' </summary>
    Private m_zu_loeschende_temporaere_Dateien As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Built in Load from the reference furnace's ConfigXML; getMaxProgramsAnzahl bounds every slot
    ''' number in the combo and in the slot grid.
    ''' </summary>
    Private m_konfig As CtrlRecipeEditor.AnwKonfiguration = New CtrlRecipeEditor.AnwKonfiguration
    ''' <summary>
    ''' While True, the two combo SelectedIndexChanged handlers return at once; it is set around
    ''' programmatic refills so they do not react to half-built item lists.
    ''' </summary>
    Private m_sperre_controlevents As Boolean = False
    Private m_procstep_catalog As CtrlRecipeEditor.XMLProcstepCatalog
    Private m_ecs_username As String = ""
    ''' <summary>
    ''' Set when the constructor fails or Load finds mixed furnace groups or an unusable
    ''' configuration; Load closes the dialog with Cancel once it sees it.
    ''' </summary>
    Private m_beende_Anwendung As Boolean = False

    ''' <summary>
    ''' The default 2 is replaced by the constructor argument and only feeds the trial-program
    ''' permission check in Load.
    ''' </summary>
    Private m_loginLevel As Integer = 2
    ''' <summary>
    ''' True when more than one recipe is passed; it decides page layout, where the timer ticks read
    ''' the target, and whether Start runs the loop timer or a single download.
    ''' </summary>
    Private m_ist_multipler_download As Boolean = False
#End Region 'Attribute
    Private m_close_frm As Boolean = False
    ''' <summary>
    ''' Set True at the start of initDownloadStartenAndReturnProgramNo and reset only after all its
    ''' checks pass, so bt_download_starten_Click can tell a refusal from a go-ahead.
    ''' </summary>
    Private m_download_verweigert As Boolean = False
#Region "KONSTRUKTOR"

    ''' <summary>
    ''' Any exception here, for example a Nothing connection keeper or an empty recipe list
    ''' (p_rezepte(0) then throws), is logged and only sets m_beende_Anwendung; the dialog still
    ''' opens and Load then closes it with Cancel.
    ''' </summary>
    Public Sub New(ByVal p_ecs_export As AnwECSExport, ByVal p_rezepte As List(Of HlpRezeptInfo), ByVal p_ecs_sprachkuerzel As String,
                   ByVal p_ecs_username As String, ByRef p_OPCConnectionKeeper As ECS2000.OPCConnectionKeeper.OPCConnect,
                   ByRef p_procstep_catalog As CtrlRecipeEditor.XMLProcstepCatalog,
                   ByVal p_loginLevel As Integer)

        ' Dieser Aufruf ist für den Designer erforderlich.
        Try
            InitializeComponent()
            Dim ecs_sprache As ECS_Sprachzugriff
            ecs_sprache = ECS_Sprachzugriff.getInstance

            ' The read-permission timer is kept off; its Tick handler is empty.
            tim_leseberechtigung.Enabled = False
            tim_leseberechtigung.Stop()
            If (p_OPCConnectionKeeper Is Nothing) Then Throw New Exception("Couldn't get an instance to OPCConnectionKeeper")
            m_OPCConnectionKeeper = p_OPCConnectionKeeper
            m_ECS_Sprachkuerzel = p_ecs_sprachkuerzel
            m_ecs_export = p_ecs_export


            ' Stored before the queue is built so the total stays fixed while entries are removed
            ' later.
            m_programs_anzahl = p_rezepte.Count
            m_download_programs.Clear()
            For Each Rezept As HlpRezeptInfo In p_rezepte
                ' Each recipe becomes an entry with an empty unit name and unit ID -1 (unit and
                ' slot are set later), with RezeptNo used both as ProgNo and as the starting
                ' Programspeicherplatz.
                m_download_programs.Add(New AnwDownload.ICProgramInfo("", -1, CType(Rezept.RezeptNo, UInt32), Rezept.Rezeptname, Rezept.DateinamePlusPfad, Nothing, CType(Rezept.RezeptNo, UInt32), Rezept.Versuchsrezept, Rezept.Ofengruppe))
            Next
            ' Decided once here from the count; nothing later changes it.
            m_ist_multipler_download = m_download_programs.Count > 1

            m_ecs_username = p_ecs_username
            m_procstep_catalog = p_procstep_catalog

            ' Both transfer timers are enabled at 100 ms but stopped at once with status
            ' not_initialized; the loop timer reads not_initialized on m_download_timer as "start
            ' the next queued download".
            Me.m_download_timer.Interval = 100
            Me.m_download_timer.Enabled = True
            Me.m_download_timer.stopTimer(ProgramManagerCommon.InfECSTimer.enStatus.not_initialized)

            Me.m_upload_timer.Interval = 100
            Me.m_upload_timer.Enabled = True
            Me.m_upload_timer.stopTimer(ProgramManagerCommon.InfECSTimer.enStatus.not_initialized)

            Me.pgb_fortschritt.Minimum = 0
            ' The progress bar is only configured here; the AnwDownload tick routines receive it
            ' and advance it within 0..230.
            Me.pgb_fortschritt.Maximum = 230

            Me.tb_programm_speicher.Text = ""
            Me.tb_anlage.Text = ""
            ' The summary fields always show the first recipe, even in multiple mode.
            Me.tb_programmnr.Text = p_rezepte(0).RezeptNo.ToString
            Me.tb_programm_name.Text = p_rezepte(0).Rezeptname

            ' Guard on while the unit combo is filled, so no selection logic runs before Load has
            ' built m_konfig.
            Me.m_sperre_controlevents = True
            Me.cob_anlagen.Items.Clear()


            ' Only furnaces of the first recipe's group are offered; Load rejects a recipe list
            ' whose groups differ, so this list fits every entry.
            For Each ICRezeptInfo As HlpIntInfo In p_ecs_export.getOfenListeFromOfengruppe(p_rezepte(0).Ofengruppe)
                Me.cob_anlagen.Items.Add(New HlpIntInfo(ICRezeptInfo.Index, ICRezeptInfo.Bezeichnung, False))
            Next
            Me.m_sperre_controlevents = False
            Me.m_loginLevel = p_loginLevel
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
            Me.m_beende_Anwendung = True
        End Try
    End Sub

    Private Sub DlgRezeptDownload_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    ''' <summary>
    ''' ermittelt die 5er Grundkonfiguration des Ofens
    ''' initialisiert das form
    ''' </summary>
    Private Sub DlgRezeptDownload_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles Me.Load

        Try
            ' The form size is fixed in code regardless of the designer size.
            Me.Size = New System.Drawing.Size(721, 500)
            Dim ecs_sprache As ECS_Sprachzugriff
            ecs_sprache = ECS_Sprachzugriff.getInstance

            Dim p_anlagengruppe As String = Nothing
            ' The first entry defines the group; the first entry with a different group shows a
            ' message, sets the close flag and stops the loop.
            For Each ICProgramInfo As AnwDownload.ICProgramInfo In m_download_programs
                If p_anlagengruppe Is Nothing Then p_anlagengruppe = ICProgramInfo.Anlagengruppe
                'die anlagengruppe darf beim download nicht wechseln

                Dim akt_anlagengruppe As String = ICProgramInfo.Anlagengruppe
                If Not akt_anlagengruppe.Equals(p_anlagengruppe) Then
                    MessageBox.Show(ecs_sprache.translateText(9999999, AnwECSRegistry.Sprachkuerzel, "Wenn Sie mehrere Programme downloaden wollen, müssen alle von der gleichen Anlagengruppe sein") & "!", ecs_sprache.translateText(1813, AnwECSRegistry.Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    m_beende_Anwendung = True
                    Exit For
                End If
            Next
            ' Also catches a flag set by a failed constructor, so a broken dialog never reaches
            ' the wizard pages.
            If m_beende_Anwendung Then
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Close()
                Exit Sub
            End If

            Dim m_ofen_kennung As Integer
            Dim m_ofen_Configxml As String
            Try
                ' The configuration comes from the group's reference furnace, taken from the first
                ' entry; the group check above makes it valid for all entries.
                m_ofen_kennung = m_ecs_export.getReferenzofenIDByGruppe(Me.m_download_programs(0).Anlagengruppe)
                m_ofen_Configxml = Me.m_ecs_export.OfenByID(m_ofen_kennung).ConfigXML

                Dim datenSindAuswertbar As Boolean = False
                ' A False result means no configuration could be built, and the dialog is
                ' cancelled before any page is used.
                If Not Me.m_konfig.initKonfigAndBuildTMSStep(m_ecs_export.OfenByID(m_ofen_kennung).ConfigXML, False, m_ECS_Sprachkuerzel, datenSindAuswertbar, Nothing, False, False) Then
                    Me.m_beende_Anwendung = True
                    MessageBox.Show(ecs_sprache.translateText(3784, m_ECS_Sprachkuerzel, "Die Konfigiguration konnte nicht erzeugt werden oder ist fehlerhaft") & "!", ecs_sprache.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    Me.Close()
                    Exit Sub
                End If
                ' Or is not short-circuit, so both conditions are evaluated; unusable data or
                ' fewer than one program slot cancels, which guarantees at least slots 0 and 1 in
                ' the slot combo later.
                If Not datenSindAuswertbar Or m_konfig.getMaxProgramsAnzahl < 1 Then
                    Me.m_beende_Anwendung = True
                    MessageBox.Show(ecs_sprache.translateText(3702, m_ECS_Sprachkuerzel, "Die Anzahl der möglichen Programmplätze konnte nicht ermittelt werden") & "!", ecs_sprache.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    Me.Close()
                    Exit Sub
                End If
            Catch ex As Exception
                System.Diagnostics.Debug.WriteLine(ex.ToString)
                Se.Monitor.Write(ex)
                Me.m_beende_Anwendung = True
                MessageBox.Show(ecs_sprache.translateText(3784, m_ECS_Sprachkuerzel, "Die Konfigiguration konnte nicht erzeugt werden oder ist fehlerhaft") & "!", ecs_sprache.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Close()
                Exit Sub
            End Try


            Try
                ' The trial-program permission is checked only for a single download; a multiple
                ' download skips this check here.
                If Not Me.m_ist_multipler_download Then
                    If Me.m_download_programs(0).IstVersuchsprogramm Then
                        If Not AnwECSRegistry.darfVersuchsprogrammAnsGeraetSenden(m_loginLevel) Then
                            MessageBox.Show(ecs_sprache.translateText(4607, m_ECS_Sprachkuerzel, "Sie haben nicht die Berechtigung um ein Versuchsprogramm ans Gerät zu senden") & "!", ecs_sprache.translateText(1813, AnwECSRegistry.Sprachkuerzel, "Fehler"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Me.DialogResult = Windows.Forms.DialogResult.Cancel
                            Me.Close()
                            Exit Sub
                        End If
                    End If
                End If
                ' An exception in the permission check is only logged and Load continues.
                System.Diagnostics.Debug.WriteLine("DlgRezeptDownload_Load -> Versuchsr: " & Me.m_download_programs(0).IstVersuchsprogramm.ToString & ", loginlevel: " & m_loginLevel)
            Catch ex As Exception
                System.Diagnostics.Debug.WriteLine(ex.ToString)
                Se.Monitor.Write(ex)
            End Try

            Me.lb_akt_rezeptname.Text = ""
            Me.lb_rezeptstatus.Text = ""

            ' From here on only captions, page texts and images are set; none of it affects the
            ' flow.
            Me.Text = ecs_sprache.translateText(628, m_ECS_Sprachkuerzel, "Download-Assistent")
            Me.wiz_download.CancelButtonText = ecs_sprache.translateText(300, m_ECS_Sprachkuerzel, "Abbrechen")
            Me.wiz_download.BackButtonText = ecs_sprache.translateText(303, m_ECS_Sprachkuerzel, "Zurück")
            Me.wiz_download.FinishButtonText = ecs_sprache.translateText(3410, m_ECS_Sprachkuerzel, "Schliessen")
            Me.wiz_download.NextButtonText = ecs_sprache.translateText(653, m_ECS_Sprachkuerzel, "Weiter")

            Me.wiz_download.HelpButtonVisible = False

            Me.lb_willkomnen_header.Text = ecs_sprache.translateText(654, m_ECS_Sprachkuerzel, "Willkommen")
            Me.lb_willkommen.Text = ecs_sprache.translateText(655, m_ECS_Sprachkuerzel, "Willkommen beim Assistenten zum Download von Programmen") & ". " & ecs_sprache.translateText(608, m_ECS_Sprachkuerzel, "Bitte folgen Sie Schritt für Schritt den Anweisungen") & "."

            Me.pag_anlage_aussuchen.PageTitle = ecs_sprache.translateText(604, m_ECS_Sprachkuerzel, "Anlage auswählen") & " ..."
            Me.pag_anlage_aussuchen.PageDescription = ecs_sprache.translateText(612, m_ECS_Sprachkuerzel, "Bitte wählen Sie die Anlage aus, an die das Rezept gesendet werden soll") & "."
            Me.pb_anlage.Image = My.Resources.Pic_Geraete
            Me.lb_anlage.Text = ecs_sprache.translateText(603, m_ECS_Sprachkuerzel, "Anlage") & ":"

            Me.pag_programmplatz.PageTitle = ecs_sprache.translateText(644, m_ECS_Sprachkuerzel, "Programmspeicherplatz auswählen")
            Me.pag_programmplatz.PageDescription = ecs_sprache.translateText(610, m_ECS_Sprachkuerzel, "Bitte wählen Sie den Programmspeicherplatz im Gerät aus") & "."
            Me.pag_5er_programmplaetze.PageTitle = ecs_sprache.translateText(644, m_ECS_Sprachkuerzel, "Programmspeicherplatz auswählen")
            Me.pag_5er_programmplaetze.PageDescription = ecs_sprache.translateText(610, m_ECS_Sprachkuerzel, "Bitte wählen Sie den Programmspeicherplatz im Gerät aus") & "."
            Me.lb_programm_speicher.Text = ecs_sprache.translateText(643, m_ECS_Sprachkuerzel, "Programmspeicherplatz") & ":"
            Me.pb_programmplatz.Image = My.Resources.Pic_Programminhaltsverzeichnis
            Me.lb_programmplatz.Text = ecs_sprache.translateText(643, m_ECS_Sprachkuerzel, "Programmspeicherplatz") & ":"

            Me.pag_uebersicht_vorm_start.PageTitle = ecs_sprache.translateText(629, m_ECS_Sprachkuerzel, "Download starten") & " ..."
            Me.pag_uebersicht_vorm_start.PageDescription = ecs_sprache.translateText(609, m_ECS_Sprachkuerzel, "Bitte überprüfen Sie nochmals Ihre Eingaben") & "! "
            Me.lb_anlage2.Text = ecs_sprache.translateText(603, m_ECS_Sprachkuerzel, "Anlage") & ":"
            Me.lb_programm_nr.Text = ecs_sprache.translateText(104, m_ECS_Sprachkuerzel, "Programm-Nr") & ":"
            Me.lb_programm_name.Text = ecs_sprache.translateText(641, m_ECS_Sprachkuerzel, "Programmname") & ":"
            Me.lb_programm_speicher.Text = ecs_sprache.translateText(640, m_ECS_Sprachkuerzel, "Programm-Speicher") & ":"
            Me.bt_download.Text = ecs_sprache.translateText(629, m_ECS_Sprachkuerzel, "Download starten")
            Me.pb_freigabe.Image = My.Resources.Pic_Programminhaltsverzeichnis_mit_Geraet

            Me.pag_resultat.PageTitle = ecs_sprache.translateText(600, m_ECS_Sprachkuerzel, "Aktueller Downloadstatus") & " ..."
            Me.pag_resultat.PageDescription = ecs_sprache.translateText(636, m_ECS_Sprachkuerzel, "Mit der Taste 'Download starten' wird das Rezept ins Gerät gesendet")
            Me.bt_download_starten.Text = ecs_sprache.translateText(629, m_ECS_Sprachkuerzel, "Download starten")

            Me.pb_betriebsspeicher.Image = My.Resources.Pic_Betriebsprog_Warnung
            Me.pag_betriebsspeicher_warnung.PageTitle = ecs_sprache.translateText(607, m_ECS_Sprachkuerzel, "Betriebsspeicher") & " ..."
            Me.pag_betriebsspeicher_warnung.PageDescription = ecs_sprache.translateText(646, m_ECS_Sprachkuerzel, "Sie haben den Betriebsspeicher als Zielort ausgewählt") & ". "
            Me.lb_betriebsspeicher.Text = ecs_sprache.translateText(23, m_ECS_Sprachkuerzel, "Sie sind sich bewusst, dass Änderungen am laufenden Betriebsprogramm") & " " & ecs_sprache.translateText(26, m_ECS_Sprachkuerzel, "direkten Einfluss auf Ihren Laufenden Prozess haben") & ". " & ecs_sprache.translateText(24, m_ECS_Sprachkuerzel, "Wollen Sie trotzdem das Programm in den Betriebsspeicher der Anlage senden") & "? " & ecs_sprache.translateText(12, m_ECS_Sprachkuerzel, "Bitte bestätigen Sie dies durch Drücken auf die Taste 'Freigabe'") & "!"
            Me.bt_freigabe.Text = ecs_sprache.translateText(20, m_ECS_Sprachkuerzel, "Freigabe")


            ' If another device communication is running, the dialog is cancelled through the
            ' Cancel handler so timers, processes and temporary files are released the same way as
            ' on a user cancel.
            If Not AnwDownload.istDownloadModulVerfuegbar(True, m_ECS_Sprachkuerzel) Then
                MessageBox.Show(ecs_sprache.translateText(3781, AnwECSRegistry.Sprachkuerzel, "Es findet bereits eine Gerätekommunikaqtion statt") & ". " & ecs_sprache.translateText(3782, AnwECSRegistry.Sprachkuerzel, "Warten Sie solange, bis diese beendet ist") & ".", ecs_sprache.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                wiz_download_CancelButtonClick(sender, Nothing)
                Exit Sub
            End If
            System.Diagnostics.Debug.WriteLine("Me.fg_result.init(9)")
            ' An empty unit list ends the dialog; it can happen when the first recipe's group has
            ' no furnaces or the constructor failed before filling the combo.
            If Me.cob_anlagen.Items.Count <= 0 Then
                Me.m_beende_Anwendung = True
                MessageBox.Show(ecs_sprache.translateText(3724, m_ECS_Sprachkuerzel, "Es konnte keine Anlagen-Konfiguration gefunden werden") & "!", ecs_sprache.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Close()
                Exit Sub
            Else
                ' Selecting index 0 raises cob_anlagen_SelectedIndexChanged now that the guard is
                ' off, which builds the slot combo; it must run after m_konfig is built because
                ' that handler reads getMaxProgramsAnzahl.
                Me.cob_anlagen.SelectedIndex = 0
            End If

            Try
                ' Projects for which AnwECSRegistry.IstEinHOTProjekt is True may not download at
                ' all; an exception in this check is only logged and loading continues.
                If AnwECSRegistry.IstEinHOTProjekt Then
                    MessageBox.Show(ecs_sprache.translateText(4608, m_ECS_Sprachkuerzel, "Ein Download ist in diesem Projekt-Modus nicht erlaubt") & "!", ecs_sprache.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    Me.Close()
                    Exit Sub
                End If
            Catch ex As Exception
                System.Diagnostics.Debug.WriteLine(ex.ToString)
                Se.Monitor.Write(ex)
            End Try


            ' The result grid is set up with 9 and a mode matching single or multiple download,
            ' before any result rows are added.
            If Not Me.m_ist_multipler_download Then
                Me.fg_result.init(9, InfFGResult.enModus.normal)
            Else
                Me.fg_result.init(9, InfFGResult.enModus.multipler_download)
            End If
            Me.tim_leseberechtigung.Enabled = False
            Me.tim_leseberechtigung.Stop()
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Checks the command-line download executable and the empty recipe database file. On a missing
    ''' file it shows the file name, then cancels the whole dialog (cleanup and close) before
    ''' returning False, so callers only need to stop.
    ''' </summary>
    Private Function pruefeObAlleNotwendigenFilesExistierenUndBereiteSchliessenDerAnwendungVor() As Boolean
        Dim ecs_sprache As ECS_Sprachzugriff
        ecs_sprache = ECS_Sprachzugriff.getInstance
        If Not AnwDownload.istDownloadCMDExeVorhanden Then
            MessageBox.Show(ecs_sprache.translateText(3783, m_ECS_Sprachkuerzel, "Die folgende Datei konnte nicht gefunden werden") & ": " & AnwECSRegistry.ECS_RecipeDownloadCMDDateiname, ecs_sprache.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.wiz_download_CancelButtonClick(Nothing, Nothing)
            Return False
        End If
        If Not AnwDownload.istEmptyRecipeMDBVorhanden Then
            MessageBox.Show(ecs_sprache.translateText(3783, m_ECS_Sprachkuerzel, "Die folgende Datei konnte nicht gefunden werden") & ": " & AnwECSRegistry.ECSEmptyRecipeMDBDateiiname, ecs_sprache.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.wiz_download_CancelButtonClick(Nothing, Nothing)
            Return False
        End If
        Return True
    End Function
#End Region 'Konstruktor

#Region "WIZARD_EVENTs "
    Private Sub wiz_download_FinishButtonClick(ByVal sender As Object, ByVal e As _
        System.ComponentModel.CancelEventArgs) _
        Handles wiz_download.FinishButtonClick
        'die Methode sollte eigentlich nie aufgerufen werden
        System.Diagnostics.Debug.WriteLine("wiz_download_FinishButtonClick")
        ' Same cleanup as Cancel, but the dialog result is OK.
        AnwDownload.beendeAnwendung(Me.m_download_Prozess, Me.m_upload_Prozess, Me.m_download_timer, Me.m_upload_timer, m_zu_loeschende_temporaere_Dateien, Me.m_multiple_rezepte_schleife_timer)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub wiz_download_CancelButtonClick(ByVal sender As Object, ByVal e As _
        System.ComponentModel.CancelEventArgs) Handles _
        wiz_download.CancelButtonClick
        System.Diagnostics.Debug.WriteLine("wiz_download_CancelButtonClick")
        ' Also called directly with Nothing arguments from Load, the file check and a failed
        ' single download start, so this handler must not use sender or e.
        AnwDownload.beendeAnwendung(Me.m_download_Prozess, Me.m_upload_Prozess, Me.m_download_timer, Me.m_upload_timer, m_zu_loeschende_temporaere_Dateien, Me.m_multiple_rezepte_schleife_timer)
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Rebuilds the slot combo for the chosen unit: index 0 is the operating program, then either
    ''' numbered slots 1..max or a single 6xxer slot.
    ''' </summary>
    Private Sub cob_anlagen_SelectedIndexChanged(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles cob_anlagen.SelectedIndexChanged
        ' Ignored while the constructor or this handler itself refills combos.
        If m_sperre_controlevents Then Exit Sub
        Dim ecs_sprache As ECS_Sprachzugriff
        ecs_sprache = ECS_Sprachzugriff.getInstance
        'anlagen tb setzen ...
        If Me.cob_anlagen.SelectedIndex >= 0 Then
            Me.tb_anlage.Text = Me.cob_anlagen.SelectedItem.ToString
        End If
        '... anlagen tb setzen

        'Programmspeicherplaetze(IC_RezeptInfos Combo):
        Dim ist_6xxer As Boolean = Me.ist6xxerGeraetAusgewaehlt()
        ' The debug line prints the slot count and the 6xxer flag used for the rebuild below.
        System.Diagnostics.Debug.WriteLine("Anzahl ermittelter Programmplätze: " & Me.m_konfig.getMaxProgramsAnzahl & ", ist_6xxer: " & ist_6xxer.ToString)
        ' The guard stays on while the slot combo is cleared and refilled so
        ' cob_programmspeicherplatz_SelectedIndexChanged does not run on a partly built list.
        Me.m_sperre_controlevents = True
        Me.cob_programmspeicherplatz.Items.Clear()
        ' Slot index 0 is always the operating program; the other handlers treat Index 0 as
        ' "operating memory".
        Me.cob_programmspeicherplatz.Items.Add(New HlpIntInfo(0, ecs_sprache.translateText(606, m_ECS_Sprachkuerzel, "Betriebsprogramm"), False))
        If Not ist_6xxer Then
            ' Item position i holds slot number i, so combo index and slot number are the same;
            ' Items.Count ends at max+1.
            For i As Integer = 1 To Me.m_konfig.getMaxProgramsAnzahl
                Me.cob_programmspeicherplatz.Items.Add(New HlpIntInfo(i, ecs_sprache.translateText(104, m_ECS_Sprachkuerzel, "Programm-Nr") & ".: " & i, False))
            Next
            ' With no slots configured the dialog closes; the guard is left on because the form is
            ' closing anyway.
            If Me.m_konfig.getMaxProgramsAnzahl <= 0 Then
                System.Diagnostics.Debug.WriteLine("Me.m_konfig.getMaxProgramsAnzahl: " & Me.m_konfig.getMaxProgramsAnzahl)
                MessageBox.Show(ecs_sprache.translateText(3702, m_ECS_Sprachkuerzel, "Die Anzahl der möglichen Programmplätze konnte nicht ermittelt werden") & "!", ecs_sprache.translateText(1705, m_ECS_Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Close()
                Exit Sub
            End If
            Me.m_sperre_controlevents = False
            ' Preselects the recipe's own number when it exists as a slot, else slot 1. Example
            ' with max 20: ProgNo 7 selects slot 7, ProgNo 25 (25 >= 21 items) selects slot 1,
            ' ProgNo 0 selects the operating program.
            If CType(Me.m_download_programs(0).ProgNo, Integer) >= Me.cob_programmspeicherplatz.Items.Count Then
                Me.cob_programmspeicherplatz.SelectedIndex = 1
            Else
                ' The guard was released just before, so this selection runs the slot handler,
                ' which updates the number field and the warning page.
                Me.cob_programmspeicherplatz.SelectedIndex = Me.m_download_programs(0).ProgNo
            End If
        Else
            ' For a 6xxer unit there is exactly one slot entry, and its Index is the recipe's
            ' ProgNo rather than a position, so position 1 is selected.
            Me.cob_programmspeicherplatz.Items.Add(New HlpIntInfo(Me.m_download_programs(0).ProgNo, ecs_sprache.translateText(643, m_ECS_Sprachkuerzel, "Programmspeicherplatz"), False))
            Me.m_sperre_controlevents = False
            Me.cob_programmspeicherplatz.SelectedIndex = 1
        End If
    End Sub
    ''' <summary>
    ''' Returns False when there is no export object, no unit selected or no furnace for the
    ''' selected ID; otherwise it returns the furnace's ist6xxerGeraet value.
    ''' </summary>
    Private Function ist6xxerGeraetAusgewaehlt() As Boolean

        ' Or evaluates both operands; neither one can fail here, so the combined check is
        ' harmless.
        If Me.m_ecs_export Is Nothing Or Me.cob_anlagen.SelectedIndex < 0 Then
            Return False
        End If
        If Me.m_ecs_export.OfenByID(CType(Me.cob_anlagen.SelectedItem, HlpIntInfo).Index) Is Nothing Then
            Return False
        End If
        Return Me.m_ecs_export.OfenByID(CType(Me.cob_anlagen.SelectedItem, HlpIntInfo).Index).ist6xxerGeraet
    End Function
    ''' <summary>
    ''' Updates the program number field and, in single mode, inserts or removes the
    ''' operating-memory warning page depending on whether slot 0 is chosen.
    ''' </summary>
    Private Sub cob_programmspeicherplatz_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cob_programmspeicherplatz.SelectedIndexChanged
        If m_sperre_controlevents Then Exit Sub
        ' The operating program has no program number, so "-" is shown.
        If CType(Me.cob_programmspeicherplatz.SelectedItem, HlpIntInfo).Index = 0 Then
            Me.tb_programmnr.Text = "-"
        Else
            If Me.ist6xxerGeraetAusgewaehlt Then
                ' On a 6xxer unit the number shown is the recipe's ProgNo, which matches the Index
                ' of the single slot entry.
                Me.tb_programmnr.Text = Me.m_download_programs(0).ProgNo
            Else
                Me.tb_programmnr.Text = CType(Me.cob_programmspeicherplatz.SelectedItem, HlpIntInfo).Index
            End If
        End If

        'tb programm speicher
        Dim ecs_sprache As ECS_Sprachzugriff
        ecs_sprache = ECS_Sprachzugriff.getInstance
        If Not Me.m_ist_multipler_download Then
            If CType(Me.cob_programmspeicherplatz.SelectedItem, HlpIntInfo).Index = 0 Then
                'Anlage
                System.Diagnostics.Debug.WriteLine("cob_programmspeicherplatz_SelectedIndexChanged.Betriebsspeicher")
                ' The warning page is inserted right after the page now shown, so it appears next
                ' when slot 0 is chosen; the Contains check keeps it from being added twice.
                If Not Me.wiz_download.WizardPages.Contains(Me.pag_betriebsspeicher_warnung) Then
                    Me.wiz_download.WizardPages.Insert(Me.wiz_download.SelectedPageIndex + 1, Me.pag_betriebsspeicher_warnung)
                End If
                Me.tb_programm_speicher.Text = ecs_sprache.translateText(607, m_ECS_Sprachkuerzel, "Betriebsspeicher")
            Else
                ' Choosing a numbered slot removes the warning again, so going back and changing
                ' the slot keeps the page list consistent.
                If Me.wiz_download.WizardPages.Contains(Me.pag_betriebsspeicher_warnung) Then
                    Me.wiz_download.WizardPages.Remove(Me.pag_betriebsspeicher_warnung)
                End If
                Me.tb_programm_speicher.Text = ecs_sprache.translateText(643, m_ECS_Sprachkuerzel, "Programmspeicherplatz")
            End If
        Else
            ' In multiple mode neither the overview page nor the warning page is shown; slots come
            ' from the slot grid instead.
            If Me.wiz_download.WizardPages.Contains(Me.pag_uebersicht_vorm_start) Then
                Me.wiz_download.WizardPages.Remove(Me.pag_uebersicht_vorm_start)
            End If
            If Me.wiz_download.WizardPages.Contains(Me.pag_betriebsspeicher_warnung) Then
                Me.wiz_download.WizardPages.Remove(Me.pag_betriebsspeicher_warnung)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs the pre-download checks for a single download. m_download_verweigert stays True on
    ''' every early return, so the caller must check that flag.
    ''' </summary>
    Private Function initDownloadStartenAndReturnProgramNo(ByVal p_ofenID As UInt32, ByVal p_ofen As String,
                ByVal p_ist_6er As Boolean, ByVal p_programNo As UInt32, ByVal p_selektierter_programmplatz As UInt32) As UInt32
        m_download_verweigert = True
        ' On a missing file the dialog has already been cancelled by the check.
        If Not Me.pruefeObAlleNotwendigenFilesExistierenUndBereiteSchliessenDerAnwendungVor Then
            Return 0
        End If
        ' Only slot 0 (operating program) is tied to the unit's state. If the registry does not
        ' allow sending to a running unit, the unit must be in end or reset state or the download
        ' is refused.
        If p_selektierter_programmplatz = 0 Then
            If Not AnwECSRegistry.allowRecipeDownloadToOperatingProgramIfUnitStateIsSomethingLikeRunning Then
                If Not CtrlRecipeEditor.AnwGeraeteConnection.istAnlagenStatusAufEndeOderResetPruefen(CType(p_ofenID, Integer)) Then
                    Dim ecs_sprache As ECS_Sprachzugriff
                    ecs_sprache = ECS_Sprachzugriff.getInstance
                    MessageBox.Show(ecs_sprache.translateText(4609, AnwECSRegistry.Sprachkuerzel, "Der Anlagenstatus erlaubt es im Moment nicht, ein Programm an die Anlage zu senden") & "!", ecs_sprache.translateText(1705, AnwECSRegistry.Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return 0
                End If
            End If
        End If
        ' Reached only when the file and unit-state checks have passed.
        m_download_verweigert = False
        If p_ist_6er Then
            ' For a 6er unit a program number of 0 returns 0.
            If p_programNo = 0 Then
                Return 0
            Else
                'es gibt nur einen
            End If
        Else
            ' For other units the selected slot number is returned unchanged.
            Return p_selektierter_programmplatz
        End If
    End Function
    ''' <summary>
    ''' Works out the target (unit name, unit ID, slot) for the current tick and hands it, with both
    ''' process/timer pairs, to the shared AnwDownload download tick routine.
    ''' </summary>
    Private Sub m_downloadtimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_download_timer.Tick
        Dim p_anlagenname As String = ""
        Dim p_anlagenID As Integer = 0
        Dim p_progspeicherplatz As Integer = 1
        ' In multiple mode the target comes from the current queue entry, because the combos only
        ' hold the values used for the page layout.
        If Me.m_ist_multipler_download Then
            p_anlagenname = m_aktuelles_download_programm.Anlage
            p_anlagenID = m_aktuelles_download_programm.AnlagenID
            p_progspeicherplatz = m_aktuelles_download_programm.Programspeicherplatz
        Else
            p_anlagenname = CType(Me.cob_anlagen.SelectedItem, HlpIntInfo).Bezeichnung
            p_anlagenID = CType(Me.cob_anlagen.SelectedItem, HlpIntInfo).Index
            ' Both branches give the selected item's Index, so the slot number is the same for
            ' 6xxer and other units.
            If Me.ist6xxerGeraetAusgewaehlt Then
                If CType(Me.cob_programmspeicherplatz.SelectedItem, HlpIntInfo).Index = 0 Then
                    p_progspeicherplatz = 0
                Else
                    p_progspeicherplatz = CType(Me.cob_programmspeicherplatz.SelectedItem, HlpIntInfo).Index
                End If
            Else
                Dim p_progplatznr As Integer = CType(Me.cob_programmspeicherplatz.SelectedItem, HlpIntInfo).Index
                p_progspeicherplatz = p_progplatznr
            End If
        End If
        ' Program number and name come from the download timer itself.
        AnwDownload.DownloadTimerTickMitUploadVergleichStartenBeiErfolg(Me.pgb_fortschritt, Me.m_download_timer, Me.fg_result, Me.m_download_Prozess, p_progspeicherplatz, Me.m_zu_loeschende_temporaere_Dateien, Me.m_upload_Prozess, Me.m_upload_timer, Me.bt_download_starten, Me.pag_resultat, p_anlagenID, p_anlagenname, Me, CInt(Me.m_download_timer.Programmnr), Me.m_download_timer.Programmname, True, False, Me.m_ecs_username, Me.m_ist_multipler_download)
    End Sub

    ''' <summary>
    ''' Works like the download tick: it finds unit, slot and recipe file either from the current
    ''' queue entry or from the combos and entry 0, then calls AnwDownload.UploadTimerTick.
    ''' </summary>
    Private Sub m_upload_timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_upload_timer.Tick
        Dim p_instanzID As Integer = 0
        Dim p_Programmspeicherplatz As Integer = 1  'wird nur beim 5er benötigt
        Dim p_DateinameInklPfad As String = ""
        If Me.m_ist_multipler_download Then
            p_instanzID = m_aktuelles_download_programm.AnlagenID
            p_Programmspeicherplatz = m_aktuelles_download_programm.Programspeicherplatz
            p_DateinameInklPfad = m_aktuelles_download_programm.DateinameInklPfad
        Else
            p_instanzID = CType(Me.cob_anlagen.SelectedItem, HlpIntInfo).Index
            ' Both branches again give the selected item's Index.
            If Me.ist6xxerGeraetAusgewaehlt Then
                If CType(Me.cob_programmspeicherplatz.SelectedItem, HlpIntInfo).Index = 0 Then
                    p_Programmspeicherplatz = 0
                Else
                    p_Programmspeicherplatz = CType(Me.cob_programmspeicherplatz.SelectedItem, HlpIntInfo).Index
                End If
            Else
                p_Programmspeicherplatz = CType(Me.cob_programmspeicherplatz.SelectedItem, HlpIntInfo).Index
            End If
            ' In single mode the recipe file is the one from the only entry, which
            ' getNextToDownload never removes in this mode.
            p_DateinameInklPfad = m_download_programs(0).DateinameInklPfad
        End If
        AnwDownload.UploadTimerTick(Me.pgb_fortschritt, p_instanzID, Me.m_zu_loeschende_temporaere_Dateien, p_Programmspeicherplatz, p_DateinameInklPfad, False, Me.fg_result, Me.m_upload_Prozess, Me.m_upload_timer, Me.bt_download_starten, Me.pag_resultat, Me, Nothing, Me.m_procstep_catalog, False, Me.m_ist_multipler_download, -1, Nothing)
    End Sub

    ''' <summary>
    ''' Clears the result grid and shows the start hint each time the result page is about to be
    ''' shown, so rows from an earlier attempt disappear.
    ''' </summary>
    Private Sub pag_resultat_BeforePageDisplayed(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles pag_resultat.BeforePageDisplayed
        Dim ecs_sprache As ECS_Sprachzugriff
        ecs_sprache = ECS_Sprachzugriff.getInstance
        Me.fg_result.clearContent()
        Me.fg_result.addResultRow(True, ecs_sprache.translateText(636, m_ECS_Sprachkuerzel, "Mit der Taste 'Download starten' wird das Rezept ins Gerät gesendet") & ".")
    End Sub
    ''' <summary>
    ''' Sets the Next button state of the warning page to Auto, while both page events set it to
    ''' True.
    ''' </summary>
    Private Sub bt_freigabe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_freigabe.Click
        Me.pag_betriebsspeicher_warnung.NextButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto
    End Sub

    ''' <summary>
    ''' Entering the warning page sets the Next button state to True.
    ''' </summary>
    Private Sub pag_betriebsspeicher_warnung_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pag_betriebsspeicher_warnung.Enter
        Me.pag_betriebsspeicher_warnung.NextButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.True
    End Sub


    Public Sub setzteAnwendungsstatus(ByVal status As AnwDownload.DownloadStatus) Implements InfAnwendungsstatus.setzteAnwendungsstatus

    End Sub

    ''' <summary>
    ''' Entering the result page clears the grid again.
    ''' </summary>
    Private Sub pag_resultat_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pag_resultat.Enter
        Me.fg_result.clearContent()
    End Sub

    Private Sub tim_leseberechtigung_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tim_leseberechtigung.Tick

    End Sub

    ''' <summary>
    ''' Sets the same Next button state as the Enter handler, before the page is displayed.
    ''' </summary>
    Private Sub pag_betriebsspeicher_warnung_BeforePageDisplayed(ByVal sender As Object, ByVal e As DevComponents.DotNetBar.WizardCancelPageChangeEventArgs) Handles pag_betriebsspeicher_warnung.BeforePageDisplayed
        Me.pag_betriebsspeicher_warnung.NextButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.True
    End Sub

    ''' <summary>
    ''' Starts the transfer. Multiple mode only starts the loop timer, which then works through the
    ''' queue; single mode checks, stores the target on entry 0 and starts one download.
    ''' </summary>
    Private Sub bt_download_starten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_download_starten.Click
        If Me.m_ist_multipler_download Then
            ' The loop timer polls every 50 ms.
            Me.m_multiple_rezepte_schleife_timer.Interval = 50
            Me.pag_resultat.CancelButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto
            ' The start button is disabled so a second loop cannot be started; the loop timer is
            ' then started with the recipe download timeout, program number 0 and an empty name.
            ' Its first tick sees m_download_timer still at not_initialized and starts the first
            ' queued recipe.
            Me.bt_download_starten.Enabled = False
            'rezept upload wird gleich gestartet anstatte der uebergebe einer referenz addTimer

            Me.m_multiple_rezepte_schleife_timer.startTimer(DlgRezeptUpload.RecipeDownloadTimeoutInSekunden, 0UI, "")

        Else
            ' The unit comes from the combo.
            Dim progspeicherplatz_anlagenID As Integer = CType(Me.cob_anlagen.SelectedItem, HlpIntInfo).Index
            Dim progspeicherplatz_anlagenName As String = CType(Me.cob_anlagen.SelectedItem, HlpIntInfo).Bezeichnung
            ' Slot 1 is used when nothing is selected in the slot combo.
            Dim progspeicherplatz_programplatznr As UInt32 = 1
            If Not Me.cob_programmspeicherplatz.SelectedItem Is Nothing Then
                progspeicherplatz_programplatznr = CType(Me.cob_programmspeicherplatz.SelectedItem, HlpIntInfo).Index
            End If
            Dim vorgesehene_programplatznr As UInt32 = Me.initDownloadStartenAndReturnProgramNo(CType(CType(Me.cob_anlagen.SelectedItem, HlpIntInfo).Index, UInt32), CType(Me.cob_anlagen.SelectedItem, HlpIntInfo).Bezeichnung, Me.ist6xxerGeraetAusgewaehlt, Me.m_download_programs(0).ProgNo, progspeicherplatz_programplatznr)
            ' A refusal has already shown its message, or cancelled the dialog, so nothing more is
            ' done.
            If Me.m_download_verweigert Then Exit Sub
            ' The target is written onto entry 0 because DownloadStarten gets that entry and the
            ' upload tick reads the recipe file from it.
            Me.m_download_programs(0).Anlage = progspeicherplatz_anlagenName
            Me.m_download_programs(0).AnlagenID = progspeicherplatz_anlagenID
            Me.m_download_programs(0).Programspeicherplatz = progspeicherplatz_programplatznr
            'rezept upload wird gleich gestartet anstatte der uebgabe einer Referenz addTimer
            If Not AnwDownload.DownloadStarten(Me.m_download_programs(0), Me.m_download_timer, Me.fg_result, Me.m_ecs_export, Me.m_download_Prozess, Me.m_zu_loeschende_temporaere_Dateien, Me.pag_resultat, Me.pgb_fortschritt, False, Me.bt_download_starten, Me, False, Me.m_OPCConnectionKeeper, False) Then
                Me.wiz_download_CancelButtonClick(sender, Nothing)
            Else
                ' keine sofortige Weiterschaltung auf Seite 8 => siehe Prozess-Timer!
            End If
        End If
    End Sub


    ''' <summary>
    ''' Adds a failure row to the result grid for the given program name and sends a monitor
    ''' warning, unless the timer ended normally. It does not change the timer's status.
    ''' </summary>
    Private Shared Sub doFehlerauswertung(ByVal p_progno As UInt32, ByVal p_progname As String,
                                   ByVal p_timer As CtrlRecipeEditor.HlpTimer, ByVal p_ecs_sprachkuerzel As String, ByVal p_fg_result As ImpFGResult)

        Dim ecs_sprache As ECS_Sprachzugriff
        ecs_sprache = ECS_Sprachzugriff.getInstance
        ' An expired timeout is reported first, whatever the status is.
        If p_timer.istTimeoutAbgelaufen Then
            p_fg_result.addResultRow(False, ecs_sprache.translateText(648, p_ecs_sprachkuerzel, "Timeout abgelaufen") & ".", p_progname)
            Se.Monitor.Msg(Se.Monitor.Type.warning, "Upload.Error.BralaRen.ProgramManager.ProgramManagerCommon.InfECSTimer.enStatus", New Object() {p_timer.Status.ToString, "Timeout: " & p_timer.istTimeoutAbgelaufen.ToString})
        Else
            ' Only two statuses pass silently when the timeout has not expired: timeout and
            ' abgeschloßen.
            Select Case p_timer.Status

                Case ProgramManagerCommon.InfECSTimer.enStatus.timeout
                    Return
                Case ProgramManagerCommon.InfECSTimer.enStatus.abgeschloßen
                    Return
                ' These four statuses are reported as an unexpected error.
                Case ProgramManagerCommon.InfECSTimer.enStatus.not_initialized, ProgramManagerCommon.InfECSTimer.enStatus.abgebrochen, ProgramManagerCommon.InfECSTimer.enStatus.test_lesen_ocx_ready, ProgramManagerCommon.InfECSTimer.enStatus.Fehler_beim_Dekomprimieren_erkannt
                    p_fg_result.addResultRow(False, ecs_sprache.translateText(1705, p_ecs_sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") & "!", p_progname)
                    Se.Monitor.Msg(Se.Monitor.Type.warning, "Upload.Error.BralaRen.ProgramManager.ProgramManagerCommon.InfECSTimer.enStatus", New Object() {p_timer.Status.ToString, "Timeout: " & p_timer.istTimeoutAbgelaufen.ToString})
                Case Else
                    ' Any other status is an error too, except noch_nicht_gestartet, which means
                    ' there was nothing to evaluate.
                    If p_timer.Status <> ProgramManagerCommon.InfECSTimer.enStatus.noch_nicht_gestartet Then
                        p_fg_result.addResultRow(False, ecs_sprache.translateText(1705, p_ecs_sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten") & "!", p_progname)
                        Se.Monitor.Msg(Se.Monitor.Type.warning, "Upload.Error.BralaRen.ProgramManager.ProgramManagerCommon.InfECSTimer.enStatus", New Object() {p_timer.Status.ToString, "Timeout: " & p_timer.istTimeoutAbgelaufen.ToString})
                    End If
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Called by the loop timer once an upload has finished or can no longer finish. It reports the
    ''' result of the program just handled, then either ends the loop or starts the next queued
    ''' download.
    ''' </summary>
    Private Sub endscheideObEndeOderNaechsterDownload()
        ' An empty queue means the entry just evaluated was the last one: the loop timer is
        ' stopped as abgeschloßen and Finish is enabled.
        If Me.m_download_programs.Count = 0 Then
            doFehlerauswertung(Me.m_upload_timer.Programmnr, Me.m_upload_timer.Programmname, Me.m_upload_timer, m_ECS_Sprachkuerzel, Me.fg_result)
            Me.m_multiple_rezepte_schleife_timer.stopTimer(ProgramManagerCommon.InfECSTimer.enStatus.abgeschloßen)
            Me.pag_resultat.FinishButtonEnabled = eWizardButtonState.Auto
        Else
            ' The upload timer still holds the finished program's number, name and status, so it
            ' is evaluated before the next start reuses the timers.
            doFehlerauswertung(Me.m_upload_timer.Programmnr, Me.m_upload_timer.Programmname, Me.m_upload_timer, m_ECS_Sprachkuerzel, Me.fg_result)
            Dim naechsterDownloadAuftrag As AnwDownload.ICProgramInfo = Me.getNextToDownload
            ' The queue is not empty here, so getNextToDownload returns an entry. If the start
            ' fails the method returns, and the loop timer keeps running to handle the next tick.
            If Not AnwDownload.DownloadStarten(naechsterDownloadAuftrag, Me.m_download_timer, Me.fg_result, Me.m_ecs_export, Me.m_download_Prozess, Me.m_zu_loeschende_temporaere_Dateien, Me.pag_resultat, Me.pgb_fortschritt, False, Me.bt_download_starten, Me, False, Me.m_OPCConnectionKeeper, True) Then
                Exit Sub
            End If
        End If
    End Sub
    ''' <summary>
    ''' State machine of the multiple download, run every 50 ms and driven by the status of
    ''' m_download_timer and m_upload_timer.
    ''' </summary>
    Private Sub m_multiple_rezepte_schleife_timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_multiple_rezepte_schleife_timer.Tick
        ' fehler_gefunden or noch_nicht_gestartet: wait; the upload side does the evaluation.
        If Me.m_download_timer.Status = ProgramManagerCommon.InfECSTimer.enStatus.fehler_gefunden _
        Or Me.m_download_timer.Status = ProgramManagerCommon.InfECSTimer.enStatus.noch_nicht_gestartet Then
            'Fehlerauswertung erfolgt dann im Uploader

        ElseIf Me.m_download_timer.Status = ProgramManagerCommon.InfECSTimer.enStatus.not_initialized Then
            ' Start des naechsten Downloads:
            Dim naechsterDownloadAuftrag As AnwDownload.ICProgramInfo = getNextToDownload()
            ' not_initialized is the status the constructor gives the timer, so the first tick
            ' lands here and starts the first queued recipe.
            If Not AnwDownload.DownloadStarten(naechsterDownloadAuftrag, Me.m_download_timer, Me.fg_result, Me.m_ecs_export, Me.m_download_Prozess, Me.m_zu_loeschende_temporaere_Dateien, Me.pag_resultat, Me.pgb_fortschritt, False, Me.bt_download_starten, Me, False, Me.m_OPCConnectionKeeper, True) Then
                ' A failed start is marked as timeout, and on the next tick the final Else branch
                ' moves on to evaluation and the next recipe.
                Me.m_download_timer.stopTimer(ProgramManagerCommon.InfECSTimer.enStatus.timeout)
            Else
                'erfolgreich gestartet  schleifentimer wartet jetzt auf upload-call
            End If

        ElseIf Me.m_download_timer.Status = ProgramManagerCommon.InfECSTimer.enStatus.Rezeptteil_Kopieren_gestartet Then
            ' While the download is copying, an upload that has not started yet means: wait.
            If Me.m_upload_timer.Status = ProgramManagerCommon.InfECSTimer.enStatus.noch_nicht_gestartet _
            Or Me.m_upload_timer.Status = ProgramManagerCommon.InfECSTimer.enStatus.not_initialized Then
                ' wird eh gleich gestartet
                Exit Sub
            ElseIf Me.m_upload_timer.Status = ProgramManagerCommon.InfECSTimer.enStatus.abgeschloßen Then
                'der download hat sauber geklappt 
                ' => auswertung erfolgt im download_timer_tick => aber die sequenz würd hier anhalten
                ' => also einfach hier tuen
                Me.endscheideObEndeOderNaechsterDownload()
            ElseIf Me.m_download_timer.Status = ProgramManagerCommon.InfECSTimer.enStatus.abgeschloßen Then
                'wird klappen , uploader macht auswertung
                Exit Sub
            Else
                'failback einfach weitermachen 
                Me.endscheideObEndeOderNaechsterDownload()
            End If
        Else
            ' Every other download status (for example abgeschloßen or timeout) leads to
            ' evaluation and to the next recipe or the end.
            Me.endscheideObEndeOderNaechsterDownload()
        End If
    End Sub
    ''' <summary>
    ''' In multiple mode shows "done / total", counting the recipe just taken from the queue as
    ''' done; in single mode the label stays empty.
    ''' </summary>
    Private Sub updateFortschrittsLabel()

        Dim p_anzahlGeladenderRezepte As UInt32 = Me.m_programs_anzahl
        Dim p_uebrigeGeladeneRezepte As Integer = Me.m_download_programs.Count

        If m_ist_multipler_download Then
            ' Example: 5 recipes, the third just taken by getNextToDownload leaves 2 in the queue,
            ' so the label shows "3 / 5". The difference cannot go below zero because the queue
            ' never holds more than the total.
            Me.lb_rezeptstatus.Text = p_anzahlGeladenderRezepte - p_uebrigeGeladeneRezepte & " / " & p_anzahlGeladenderRezepte.ToString
        Else
            Me.lb_rezeptstatus.Text = ""
        End If

    End Sub


    ''' <summary>
    ''' Takes the front entry of the queue and returns it, or returns Nothing on an empty queue, in
    ''' which case m_aktuelles_download_programm keeps its last value.
    ''' </summary>
    Private Function getNextToDownload() As AnwDownload.ICProgramInfo

        If Me.m_download_programs.Count > 0 Then
            ' A new ICProgramInfo is built from the front entry's fields before removal, so the
            ' timer ticks can keep reading unit, slot and file path from
            ' m_aktuelles_download_programm after the list has shrunk.
            m_aktuelles_download_programm = New AnwDownload.ICProgramInfo(Me.m_download_programs.Item(0).Anlage, Me.m_download_programs.Item(0).AnlagenID, Me.m_download_programs.Item(0).ProgNo, Me.m_download_programs.Item(0).ProgName, Me.m_download_programs.Item(0).DateinameInklPfad, Me.m_download_programs.Item(0).ProgramAlsXML, Me.m_download_programs.Item(0).Programspeicherplatz, Me.m_download_programs.Item(0).IstVersuchsprogramm, Me.m_download_programs.Item(0).Anlagengruppe)
            If Me.m_ist_multipler_download Then
                Me.lb_akt_rezeptname.Text = m_aktuelles_download_programm.ProgName & " ..."
            Else
                Me.lb_rezeptstatus.Text = ""
            End If
            ' Removing after copying keeps the count used by updateFortschrittsLabel in step with
            ' the recipe now being transferred.
            Me.m_download_programs.RemoveAt(0)
            updateFortschrittsLabel()
            Return m_aktuelles_download_programm
        Else
            Return Nothing
        End If

    End Function
    ''' <summary>
    ''' After the unit page is shown, the page sequence is set up for the current mode, and in
    ''' multiple mode the selected unit is copied onto every queued entry.
    ''' </summary>
    Private Sub pag_anlage_aussuchen_AfterPageDisplayed(ByVal sender As Object, ByVal e As _
        DevComponents.DotNetBar.WizardPageChangeEventArgs) Handles pag_anlage_aussuchen.AfterPageDisplayed
        If Me.m_ist_multipler_download Then
            ' Selecting slot 1 runs the slot handler, which in multiple mode removes the overview
            ' and warning pages. Load has made sure there are at least two slot entries.
            Me.cob_programmspeicherplatz.SelectedIndex = 1

            '### 1. RefErr-064
            'wenn vorher(!) ein einzelprogramm gewaehlt wird, ist die page 3 noch vorhanden und wird im multiple beim laufenden Download angezeigt
            'SOLL: die page muss aus der pageliste entfernt werden
            If Me.wiz_download.WizardPages.Contains(Me.pag_programmplatz) Then
                ' Multiple mode uses the slot grid page instead of the single slot page.
                Me.wiz_download.WizardPages.Remove(Me.pag_programmplatz)
            End If
            If Me.wiz_download.WizardPages.Contains(Me.pag_uebersicht_vorm_start) Then
                Me.wiz_download.WizardPages.Remove(Me.pag_uebersicht_vorm_start)
            End If

            'set anlage
            Dim selektierteAnlagenID As Int32 = CType(Me.cob_anlagen.SelectedItem, HlpIntInfo).Index
            ' The unit as selected when the page is shown is written onto every queued entry; the
            ' loop timer reads it from there.
            Dim selektierteInstanzName As String = CType(Me.cob_anlagen.SelectedItem, HlpIntInfo).Bezeichnung

            For Each RezeptInfo As AnwDownload.ICProgramInfo In Me.m_download_programs
                RezeptInfo.Anlage = selektierteInstanzName
                RezeptInfo.AnlagenID = selektierteAnlagenID
            Next
            '### 2. RefErr-064
            'wenn das rezept vorher(!) nach 5er gewaehlt wird, ist die page 4 noch vorhanden und wird im multiple beim laufenden Download angezeigt
            'SOLL: die page muss in die pageliste oder nicht, muss von hier geregelt werden
            If Me.ist6xxerGeraetAusgewaehlt Then
                ' 6xxer units get no slot grid page; other units get it inserted right after the
                ' current page, with a Contains check so it is not added twice.
                If Me.wiz_download.WizardPages.Contains(Me.pag_5er_programmplaetze) Then
                    Me.wiz_download.WizardPages.Remove(Me.pag_5er_programmplaetze)
                End If
            Else
                If Not Me.wiz_download.WizardPages.Contains(Me.pag_5er_programmplaetze) Then
                    Me.wiz_download.WizardPages.Insert(Me.wiz_download.SelectedPageIndex + 1, Me.pag_5er_programmplaetze)
                End If
            End If
        Else
            'programmspeicherplaetze 5er wiz page wieder loeschen im einzeldowload
            If Me.wiz_download.WizardPages.Contains(Me.pag_5er_programmplaetze) Then
                ' A single download picks its slot in the combo, so the slot grid page is removed.
                Me.wiz_download.WizardPages.Remove(Me.pag_5er_programmplaetze)
            End If

        End If

    End Sub
    ''' <summary>
    ''' The slot grid is rebuilt from the queue each time its page is about to be shown.
    ''' </summary>
    Private Sub pag_5er_programmplaetze_BeforePageDisplayed(ByVal sender As Object, ByVal e As DevComponents.DotNetBar.WizardCancelPageChangeEventArgs) Handles pag_5er_programmplaetze.BeforePageDisplayed
        Me.init5erProgrammplaetzeGrid()
    End Sub
    ''' <summary>
    ''' Fills the slot grid: row 0 holds the headers, and row n shows queue entry n-1 with name,
    ''' program number and target slot.
    ''' </summary>
    Private Sub init5erProgrammplaetzeGrid()
        Dim ecs_sprache As ECS_Sprachzugriff
        ecs_sprache = ECS_Sprachzugriff.getInstance
        ' One extra row for the headers, so grid row r maps to m_download_programs(r - 1); the
        ' edit handlers rely on this.
        Me.fg_5er_programmplaetze.Rows.Count = Me.m_download_programs.Count + 1
        Me.fg_5er_programmplaetze.Rows(0).Item(0) = ecs_sprache.translateText(641, m_ECS_Sprachkuerzel, "Programmname") & ":"
        Me.fg_5er_programmplaetze.Rows(0).Item(1) = ecs_sprache.translateText(104, m_ECS_Sprachkuerzel, "Programm-Nr") & ":"
        Me.fg_5er_programmplaetze.Rows(0).Item(2) = ecs_sprache.translateText(640, m_ECS_Sprachkuerzel, "Programm-Speicher") & ":"

        Me.fg_5er_programmplaetze.AllowEditing = True

        Dim download_programmindex As Integer = 1
        ' Only entries still in the queue are listed, so grid rows match the queue order.
        For Each Rezept As AnwDownload.ICProgramInfo In Me.m_download_programs
            Me.fg_5er_programmplaetze.Rows(download_programmindex).Item(0) = Rezept.ProgName
            Me.fg_5er_programmplaetze.Rows(download_programmindex).Item(1) = Rezept.ProgNo

            '<?> ist eher ein Workaround als Hack
            '#############################################################################################
            ' die Eintraege stehen nach dem Rezept-Matching richtig in der prog-Nr Spalte aber die 
            ' anlage-durch oberstruktur-config-parameter-max anzahl programmplaetze-wert konfigurierten
            ' Programmplaetze muessen nach der reihenfolge durchnummeriert sein, damit die Auswahl funktioniert
            If Rezept.ProgNo <= Me.m_konfig.getMaxProgramsAnzahl Then
                ' Example with max 20: ProgNo 7 shows slot 7, and the entry keeps the slot it
                ' already has. ProgNo 25 shows slot 1 and the entry's slot is set to 1, so no slot
                ' outside 1..max reaches the download.
                Me.fg_5er_programmplaetze.Rows(download_programmindex).Item(2) = Rezept.ProgNo
            Else
                Me.fg_5er_programmplaetze.Rows(download_programmindex).Item(2) = 1
                Rezept.Programspeicherplatz = 1
            End If
            '#############################################################################################
            download_programmindex += 1
        Next
    End Sub

    ''' <summary>
    ''' Allows editing only in the slot column (2) of data rows, so names, numbers and headers stay
    ''' fixed.
    ''' </summary>
    Private Sub fg_5er_programmplaetze_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fg_5er_programmplaetze.BeforeEdit
        If e.Row > 0 And e.Col = 2 Then Me.fg_5er_programmplaetze.AllowEditing = True Else Me.fg_5er_programmplaetze.AllowEditing = False
    End Sub

    ''' <summary>
    ''' Checks a slot cell after editing and writes the result both to the cell and to the matching
    ''' queue entry (row r maps to entry r - 1). Exceptions are only logged.
    ''' </summary>
    Private Sub fg_5er_programmplaetze_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fg_5er_programmplaetze.AfterEdit
        Try
            If e.Col = 2 Then
                '#############################################################################################
                ' die prog-plaetze-nr kann durch das prog-plaetze-matching grösser sein als der erlaubte
                ' wert der anlagen-oberstruktur => _db_fix
                Dim vorher_geparste_programmplatznummer As UInt32 = 1
                ' The fallback is the recipe's own number if it is a valid slot, else 1. Example
                ' with max 20: ProgNo 7 falls back to 7, ProgNo 25 falls back to 1.
                If Me.m_download_programs(e.Row - 1).ProgNo <= Me.m_konfig.getMaxProgramsAnzahl Then
                    vorher_geparste_programmplatznummer = Me.m_download_programs(e.Row - 1).ProgNo
                Else
                    vorher_geparste_programmplatznummer = 1
                End If
                Dim programmplatznummer As UInt32 = 0
                ' An emptied cell gets the fallback back.
                If Me.fg_5er_programmplaetze.Rows(e.Row)(2) Is Nothing Then
                    Me.fg_5er_programmplaetze.Rows(e.Row)(2) = vorher_geparste_programmplatznummer
                    m_download_programs(e.Row - 1).Programspeicherplatz = vorher_geparste_programmplatznummer
                    Exit Sub
                End If
                ' Text that cannot be read as an unsigned number, such as "abc" or "-3", gets the
                ' fallback; with ProgNo 7 and max 20 that is 7.
                If UInt32.TryParse(Me.fg_5er_programmplaetze.Rows(e.Row).Item(2), programmplatznummer) Then
                    ' A number in 1..max is kept (for example "12"); 0 or a number above max (for
                    ' example "30") becomes slot 1, not the fallback.
                    If programmplatznummer <= Me.m_konfig.getMaxProgramsAnzahl And programmplatznummer > 0 Then
                        Me.fg_5er_programmplaetze.Rows(e.Row)(2) = programmplatznummer
                        Me.m_download_programs(e.Row - 1).Programspeicherplatz = programmplatznummer
                    Else
                        Me.fg_5er_programmplaetze.Rows(e.Row)(2) = 1
                        Me.m_download_programs(e.Row - 1).Programspeicherplatz = 1
                    End If
                Else
                    Me.fg_5er_programmplaetze.Rows(e.Row)(2) = vorher_geparste_programmplatznummer
                    Me.m_download_programs(e.Row - 1).Programspeicherplatz = vorher_geparste_programmplatznummer
                End If
            End If
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
        End Try
    End Sub
#End Region 'wiz_download events

End Class
