' Wizard dialog that converts legacy *.REZ recipes from a user-chosen folder into the new format
' by running AnwRezeptverwaltung.importiereECS2000Rezepte on a background thread. The start button
' sizes the progress bar from the number of candidate files, then starts a 200 ms UI timer and the
' worker thread. While the import runs, the worker and the timer share the counter, the error-text
' list and the done flag: the timer shows progress, appends new error rows and finally adds a
' summary row. A second timer polls the registry permission and enables or disables the whole
' wizard to match it.
Option Strict Off
Imports System.Xml
Imports System.Threading

Imports BralaRen.ProgramManager.ProgramManagerCommon


''' <summary>
''' Klasse dient als Dialog für den Import von Rezepte im alten ECS2000-Format
''' sind ins neue Format zu konvertieren.
''' </summary>
''' <remarks></remarks>
Public Class DlgECSRezeptImport
#Region "Properties"
    ''' <summary>
    ''' Language code used for every translateText call and passed on to the import; the constructor
    ''' replaces this default.
    ''' </summary>
    Private m_ecs_sprachkuerzel As String = "eng"
    Private m_Thread As New System.Threading.Thread(AddressOf Me.importieren)
    ''' <summary>
    ''' Passed into the import call and read by the timer as the progress bar value.
    ''' </summary>
    Private m_counter_rezepte_importiert As Integer = 0
    Private m_import_OK As Boolean = False
    Private m_abbrechen_rezepte_importieren As Boolean = False
    ''' <summary>
    ''' Filled during the import; the timer shows the entries starting at index
    ''' m_counter_import_fehler.
    ''' </summary>
    Private m_import_fehlertexte As New List(Of HlpBooleanInfo)
    ''' <summary>
    ''' Index of the next error entry the timer has not yet shown.
    ''' </summary>
    Private m_counter_import_fehler As Integer = 0
    Private m_ecs_export As AnwECSExport
    ''' <summary>
    ''' Set only after the import call returns; when the timer sees it true, it writes the summary
    ''' row and stops itself.
    ''' </summary>
    Private m_ist_Rezepte_importieren_fertig As Boolean = False
    Private m_standard_procstep_catalog As XMLProcstepCatalog

#End Region

#Region "Public Method"


#End Region

#Region " Windows Form-Designer generated code "
    ''' <summary>
    ''' Click-event - btn_OK_Click
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Click-event - btn_cancel_Click
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Constructor - Die Klasse dient als Dialog für den Import von Rezepte im alten ECS2000-Format
    ''' sind ins neue Format zu konvertieren.
    ''' </summary>
    ''' <param name="ecs_export"> Environtment der Anwendung ECSexport  </param>
    ''' <remarks></remarks>
    Public Sub New(ByVal ecs_sprachkuerzel As String, ByVal ecs_export As AnwECSExport, ByRef standard_procstep_catalog As XMLProcstepCatalog)
        ' This call is required by the Windows Form Designer.
        InitializeComponent() 'Always leave me on the top

        ' Add any initialization after the InitializeComponent() call

        tim_leseberechtigung.Enabled = False
        ' Permission polling stays off until the Load event starts it.
        tim_leseberechtigung.Stop()

        m_ecs_sprachkuerzel = ecs_sprachkuerzel

        m_ecs_export = ecs_export
        m_standard_procstep_catalog = standard_procstep_catalog

        fg_result.init(13, InfFGResult.enModus.ImpRecipe)

        ' Setting Enabled and then Stop leaves the 200 ms timer idle until the import is started.
        m_rezepte_einlesen_timer.Interval = 200
        m_rezepte_einlesen_timer.Enabled = True
        m_rezepte_einlesen_timer.Stop()

        ' Placeholder range; the start button replaces Maximum with the file count.
        pgb_upload.Minimum = 0
        pgb_upload.Maximum = 100

        pag_result.FinishButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.True

        pag_verzeichnis_auswaehlen.NextButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.True
        Me.Size = New System.Drawing.Size(647, 550)
    End Sub
#End Region

#Region "Methods"
    '''<summary>
    ''' Load-Event - Übersetzen
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DlgECSRezeptImport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sprachzugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance

        ' Each translateText call takes a text ID, the language code and a German fallback text.
        MyBase.Text = sprachzugriff.translateText(3703, m_ecs_sprachkuerzel, "Rezepte importieren") & " (*.REZ)"
        wiz_import.CancelButtonText = sprachzugriff.translateText(300, m_ecs_sprachkuerzel, "Abbrechen")
        wiz_import.BackButtonText = sprachzugriff.translateText(303, m_ecs_sprachkuerzel, "Zurück")
        wiz_import.FinishButtonText = sprachzugriff.translateText(645, m_ecs_sprachkuerzel, "Schliessen")
        wiz_import.NextButtonText = sprachzugriff.translateText(653, m_ecs_sprachkuerzel, "Weiter")
        wiz_import.HelpButtonVisible = False
        lb_willkomnen_header.Text = sprachzugriff.translateText(654, m_ecs_sprachkuerzel, "Willkommen")
        lb_welcome.Text = sprachzugriff.translateText(3711, m_ecs_sprachkuerzel, "Dieser Assistent ermöglicht Ihnen, vorhandene Rezepte im alten ECS2000-Format") _
            & " " & sprachzugriff.translateText(3712, m_ecs_sprachkuerzel, "(*.REZ) in das neue XML-Format für die neue Rezeptverwaltung zu konvertieren") _
            & ". " & sprachzugriff.translateText(608, m_ecs_sprachkuerzel, "Bitte folgen Sie Schritt für Schritt den Anweisungen.")
        pag_verzeichnis_auswaehlen.PageTitle = sprachzugriff.translateText(3708, m_ecs_sprachkuerzel, "Verzeichnis auswählen")
        pag_verzeichnis_auswaehlen.PageDescription = sprachzugriff.translateText(3706, m_ecs_sprachkuerzel, "Wählen Sie das Verzeichnis aus von wo Rezepte (*.REZ) importiert werden sollen") & "."
        bt_durchsuchen.Text = sprachzugriff.translateText(3707, m_ecs_sprachkuerzel, "Durchsuchen")
        pag_result.PageTitle = sprachzugriff.translateText(3703, m_ecs_sprachkuerzel, "Rezepte importieren")
        pag_result.PageDescription = sprachzugriff.translateText(3710, m_ecs_sprachkuerzel, "Die Rezepte werden ausgelesen und in das aktuelle Format konvertiert.")

        bt_importieren_starten.Text = sprachzugriff.translateText(3709, m_ecs_sprachkuerzel, "Importieren starten")

        ' From here on the wizard's enabled state follows AnwECSRegistry.UserDarfRezepteBearbeiten
        ' on every tick.
        tim_leseberechtigung.Enabled = True
        tim_leseberechtigung.Start()

    End Sub

    ''' <summary>
    ''' Importierung von alten Rezepten starten  
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub bt_importieren_starten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_importieren_starten.Click

        ' While the import runs, Back and Finish are forced on and Cancel returns to Auto; the
        ' timer switches them back after completion.
        pag_result.BackButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.True
        pag_result.FinishButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.True
        pag_result.CancelButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto

        fg_result.clearContent()
        pgb_upload.Minimum = 0
        ' Maximum equals the number of candidate recipes, so the imported count maps directly onto
        ' the bar: with 40 files, a count of 10 fills a quarter.
        pgb_upload.Maximum = AnwRezeptverwaltung.getAnzahlMoeglicherECS2000RezepteInPfad(tb_durchsuchen.Text)
        m_ist_Rezepte_importieren_fertig = False
        m_rezepte_einlesen_timer.Start()

        bt_importieren_starten.Enabled = False

        m_Thread.Start()
    End Sub

    ''' <summary>
    ''' Rezepte importieren
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub importieren()
        m_counter_import_fehler = 0
        m_counter_rezepte_importiert = 0
        ' The text box belongs to the UI thread, so the worker reads it through Invoke instead of
        ' touching it directly.
        Dim pfad As String = CStr(Me.Invoke(New Func(Of String)(Function() tb_durchsuchen.Text)))
        ' Calling Start on a WinForms timer that is already running only sets Enabled again, so
        ' starting it here as well as in the click handler is harmless.
        Me.Invoke(New MethodInvoker(AddressOf m_rezepte_einlesen_timer.Start))
        ' The error list and the cancel flag are reset before the import call so that it starts
        ' from an empty list and a cleared flag.
        m_import_fehlertexte.Clear()
        m_abbrechen_rezepte_importieren = False
        ' While this call runs, the timer reads m_counter_rezepte_importiert and m_import_fehlertexte.
        ' m_ist_Rezepte_importieren_fertig is set once the result has been assigned.
        Dim fertig As Boolean = False
        ' Runs the whole import synchronously on this worker thread; the result decides which
        ' summary row the timer writes.
        m_import_OK = AnwRezeptverwaltung.importiereECS2000Rezepte(pfad, m_abbrechen_rezepte_importieren, m_counter_rezepte_importiert, m_import_fehlertexte, m_ecs_sprachkuerzel, m_ecs_export, fertig, m_standard_procstep_catalog)
        ' Assigned after m_import_OK, so once the timer sees the done flag, the result it reads is
        ' already final.
        m_ist_Rezepte_importieren_fertig = fertig
    End Sub

    ''' <summary>
    ''' Timer wird zum aktualisieren der Zeit, der Progressbar sowie der importierten Schritte Rezepte verwendet.  
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub m_rezepte_einlesen_timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_rezepte_einlesen_timer.Tick
        pgb_upload.Value = m_counter_rezepte_importiert

        ' The body indexes with m_counter_import_fehler rather than i and advances it, so each
        ' entry is shown once. With 3 entries shown and the list grown to 5, the loop runs twice,
        ' adds entries 3 and 4, and leaves the counter at 5.
        For i As Integer = m_counter_import_fehler To m_import_fehlertexte.Count - 1
            fg_result.addResultRow(m_import_fehlertexte(m_counter_import_fehler).Wert, m_import_fehlertexte(m_counter_import_fehler).Bezeichnung)
            m_counter_import_fehler = m_counter_import_fehler + 1
        Next

        If m_ist_Rezepte_importieren_fertig Then
            Dim sprachzugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance

            ' The summary row is marked true or false according to the import's return value.
            If m_import_OK Then
                fg_result.addResultRow(True, sprachzugriff.translateText(3714, m_ecs_sprachkuerzel, "Job erledigt") & ".")
            Else
                fg_result.addResultRow(False, sprachzugriff.translateText(3713, m_ecs_sprachkuerzel, "Es sind Fehler aufgetreten") & ".")
            End If
            pag_result.BackButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto
            pag_result.FinishButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto
            pag_result.CancelButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.True

            ' Stopping here ends the polling, so the summary row is written only once.
            m_rezepte_einlesen_timer.Stop()


        End If
    End Sub

    ''' <summary>
    ''' FinishButtonClick-Event -Wird zum beenden des Prozesses verwendet.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub pag_result_FinishButtonClick(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles pag_result.FinishButtonClick
        ' The cancel flag is set before the thread is stopped, so the import can also see that it
        ' should quit.
        m_abbrechen_rezepte_importieren = True
        m_Thread.Abort()
        m_rezepte_einlesen_timer.Stop()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    '''CancelButtonClick-Event - Wird zum beenden des Prozesses verwendet.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub pag_result_CancelButtonClick(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles pag_result.CancelButtonClick
        m_Thread.Abort()
        m_rezepte_einlesen_timer.Stop()
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    '''Click-Event - Pfad wählen  
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub bt_durchsuchen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_durchsuchen.Click
        Dim ordner As New FolderBrowserDialog

        ' The legacy recipe path from the registry is offered only when no folder has been chosen
        ' yet.
        If tb_durchsuchen.Text.Equals("") Then
            ordner.SelectedPath = AnwECSRegistry.PfadAlteECS2000Rezepte
        End If

        If ordner.ShowDialog = Windows.Forms.DialogResult.OK Then
            tb_durchsuchen.Text = ordner.SelectedPath
            ' Next becomes usable only once a folder has actually been chosen; cancelling the
            ' folder dialog leaves the previous state.
            pag_verzeichnis_auswaehlen.NextButtonEnabled = DevComponents.DotNetBar.eWizardButtonState.Auto
        End If

    End Sub

    Private Sub tim_leseberechtigung_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tim_leseberechtigung.Tick
        ' The Enabled property is written only when the permission differs from the current state,
        ' not on every tick.
        If Not AnwECSRegistry.UserDarfRezepteBearbeiten = wiz_import.Enabled Then
            wiz_import.Enabled = AnwECSRegistry.UserDarfRezepteBearbeiten
        End If
    End Sub
#End Region
End Class
