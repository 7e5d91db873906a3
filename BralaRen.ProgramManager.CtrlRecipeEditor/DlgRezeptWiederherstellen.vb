' Restores recipes from the given file list on a background thread while this dialog shows
' progress and messages. Loading the form translates the captions and starts the restore at once.
' The worker calls AnwRezeptverwaltung.stelleXMLRezepteWiederher, handing it the cancel flag, the
' message list and the progress counter, and sets a finished flag when the call returns. A 200 ms
' UI timer polls this shared state: it adds new messages to the result grid, moves the progress
' bar, and on completion adds a summary row and enables OK. Cancel sets the cancel flag, waits two
' timer intervals, and aborts the worker if it is still running.
Imports BralaRen.ProgramManager.ProgramManagerCommon

Public Class DlgRezeptWiederherstellen
    Private m_ecs_sprachkuerzel As String = "eng"
    ''' <summary>
    ''' Created once per dialog and bound to wiederherstellen. It is started only from the start
    ''' button handler.
    ''' </summary>
    Private m_thread_rezepte_wiederherstellen As New Threading.Thread(AddressOf wiederherstellen)
    Private m_counter_rezepte_wiederhergestellt As Int32 = 0
    Private m_wiederherstell_OK As Boolean = False
    Private m_abbrechen_rezepte_wiederherstellen As Boolean = False
    Private m_wiederherstellen_fehlertexte As New List(Of ProgramManagerCommon.HlpBooleanInfo)
    ''' <summary>
    ''' Index of the first message in the list that the grid does not show yet. The tick handler
    ''' moves it forward.
    ''' </summary>
    Private m_counter_wiederherstell_fehler As Int32 = 0
    Private m_ecs_export As ProgramManagerCommon.AnwECSExport
    ''' <summary>
    ''' Set only by the worker, after the restore call has returned. Both the tick handler and
    ''' Cancel read it to tell whether the work is done.
    ''' </summary>
    Private m_ist_Rezepte_wiederherstellen_fertig As Boolean = False
    Private m_file_liste() As String
    Private m_ist_DiffSim As Boolean
    

    Public Sub New(ByVal ecs_sprachkuerzel As String, ByVal ecs_export As ProgramManagerCommon.AnwECSExport, ByVal file_liste() As String, ByVal ist_DiffSim As Boolean)
        MyBase.New()
        InitializeComponent()

        ' This timer stays off until Load has started the restore. Its tick handler does nothing.
        Me.tim_leseberechtigung.Enabled = False
        Me.tim_leseberechtigung.Stop()


        m_file_liste = file_liste
        m_ecs_sprachkuerzel = ecs_sprachkuerzel
        m_ecs_export = ecs_export
        m_ist_DiffSim = ist_DiffSim

        Me.fg_result.init(13, InfFGResult.enModus.Edit)
        tim_rezepte_einlesen.Interval = 200
        tim_rezepte_einlesen.Enabled = True
        ' Enabling and then stopping the timer leaves it idle until the start handler starts it.
        tim_rezepte_einlesen.Stop()


        Me.pgb_rezepte.Minimum = 0
        ' The maximum equals the file count, so the restored counter maps straight onto the bar.
        ' For example, with 10 files a counter of 4 fills 40 percent.
        Me.pgb_rezepte.Maximum = m_file_liste.Length
        Debug.WriteLine("Me.pgb_rezepte.Maximum: " & Me.pgb_rezepte.Maximum)

        Me.Size = New Size(797, 433)

    End Sub


#Region "Event Handler"

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        m_abbrechen_rezepte_wiederherstellen = True

        ' The pause lasts twice the 200 ms interval, so 400 ms. This gives the worker time to see
        ' the cancel flag and finish before the check below.
        System.Threading.Thread.Sleep(Me.tim_rezepte_einlesen.Interval * 2)
        If (Me.m_ist_Rezepte_wiederherstellen_fertig = False) Then
            'der thread muss abgebrochen werden.
            Me.m_thread_rezepte_wiederherstellen.Abort()
            tim_rezepte_einlesen.Stop()
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DlgRezeptWiederherstellen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ecs_sprachzugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
        Me.Text = ecs_sprachzugriff.translateText(1814, m_ecs_sprachkuerzel, "Rezepte wiederherstellen")

        Me.OK_Button.Text = ecs_sprachzugriff.translateText(301, m_ecs_sprachkuerzel, "OK")
        Me.Cancel_Button.Text = ecs_sprachzugriff.translateText(300, m_ecs_sprachkuerzel, "Abbrechen")

        ' Load calls the start handler directly, so the restore begins without a click.
        Call bt_wiederherstellen_starten_Click(Nothing, Nothing)
        Me.tim_leseberechtigung.Enabled = True
        Me.tim_leseberechtigung.Start()
    End Sub

    Private Sub bt_wiederherstellen_starten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_wiederherstellen_starten.Click

        Me.OK_Button.Enabled = False
        Me.fg_result.clearContent()
        Me.m_ist_Rezepte_wiederherstellen_fertig = False
        Me.tim_rezepte_einlesen.Start()
        ' A Thread object can be started only once, so this button stays disabled from here on,
        ' even after completion.
        Me.bt_wiederherstellen_starten.Enabled = False
        m_thread_rezepte_wiederherstellen.Start()

    End Sub

    Private Sub wiederherstellen()

        Me.m_counter_wiederherstell_fehler = 0
        Me.m_counter_rezepte_wiederhergestellt = 0
        Me.tim_rezepte_einlesen.Start()
        Me.m_wiederherstellen_fehlertexte.Clear()
        m_abbrechen_rezepte_wiederherstellen = False

        ' The tick handler reads the message list and the counter passed here, and the finished flag
        ' set once the result is stored; it learns of progress and completion only through these.
        Dim ist_fertig As Boolean = False
        ' The returned Boolean decides which summary row the tick handler adds. The last argument
        ' is the counter the tick handler copies into the progress bar.
        Me.m_wiederherstell_OK = AnwRezeptverwaltung.stelleXMLRezepteWiederher( _
                    m_abbrechen_rezepte_wiederherstellen, _
                    m_wiederherstellen_fehlertexte, _
                    m_ecs_sprachkuerzel, _
                    m_ecs_export, _
                    ist_fertig, _
                    m_file_liste, _
                    m_ist_DiffSim, _
                    Me.m_counter_rezepte_wiederhergestellt _
                    )
        Me.m_ist_Rezepte_wiederherstellen_fertig = True


    End Sub


    Private Sub tim_rezepte_einlesen_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tim_rezepte_einlesen.Tick

        '================================================================================================================================
        'die meldungen eintragen.
        ' The worker adds to the list under the same lock, so no message is read half added.
        SyncLock Me.m_wiederherstellen_fehlertexte
            ' The loop starts at the count already shown, so each tick adds only the new messages.
            ' For example, with 3 shown and 5 in the list, rows for items 3 and 4 are added. The
            ' counter equals i on every pass.
            For i As Int32 = Me.m_counter_wiederherstell_fehler To Me.m_wiederherstellen_fehlertexte.Count - 1
                Me.fg_result.addResultRow(m_wiederherstellen_fehlertexte(Me.m_counter_wiederherstell_fehler).Wert, m_wiederherstellen_fehlertexte(Me.m_counter_wiederherstell_fehler).Bezeichnung)
                Me.m_counter_wiederherstell_fehler += 1
            Next
        End SyncLock

        '================================================================================================================================
        'die progress bar akutalisieren
        Me.pgb_rezepte.Value = Me.m_counter_rezepte_wiederhergestellt

        '================================================================================================================================
        'wenn das anwender level fertig ist, können die dialogknöpfe freigegeben werden. 
        If Me.m_ist_Rezepte_wiederherstellen_fertig = True Then
            Dim ecs_sprachzugriff As ProgramManagerCommon.ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
            ' A True result adds a success row, and anything else adds an error row.
            If Me.m_wiederherstell_OK = True Then
                Me.fg_result.addResultRow(True, ecs_sprachzugriff.translateText(3714, Me.m_ecs_sprachkuerzel, "Job erledigt") & ".")
            Else
                Me.fg_result.addResultRow(False, ecs_sprachzugriff.translateText(3713, Me.m_ecs_sprachkuerzel, "Es sind Fehler aufgetreten") & ".")
            End If

            Me.OK_Button.Enabled = True
            Me.bt_wiederherstellen_starten.Enabled = False
            ' Stopping the timer here means the summary row is added only once.
            Me.tim_rezepte_einlesen.Stop()
        End If
    End Sub

    Private Sub tim_leseberechtigung_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tim_leseberechtigung.Tick
    End Sub


#End Region
End Class
