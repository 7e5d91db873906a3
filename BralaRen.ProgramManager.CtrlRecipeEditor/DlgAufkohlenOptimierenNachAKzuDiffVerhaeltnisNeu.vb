' Runs a recipe optimization for one process section on a background thread and shows its progress
' and outcome in a modal dialog. The constructor stores the grids, material, workpiece, process
' and recipe objects. Load starts the worker, whose berechnung method starts m_Timer and then
' makes a single call to fg_programm.optimiereNachAKzuDiffVerhaeltnis. The timer polls the worker
' and copies m_berechnungsschritt onto the progress bar; once the worker has ended, it fills the
' result grid and enables OK. Result passes the optimizer's Boolean return to the caller.
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.Diffusion

Public Class DlgAufkohlenOptimierenNachAKzuDiffVerhaeltnisNeu

    'private variables
    Private fg_programm As ProgrammFlexGrid
    Private fg_kopfdaten As FGBerechnungsdatenFlexGrid
    Private fg_werkstoff As FGWerkstoffFlexGrid
    Private m_Werkstoff As SEWerkstoff
    Private m_Werkstueck As SEWerkstueck
    Private m_Prozess As SEProzess
    Private m_recipe As AnwRezept
    Private m_DiffSim As SEDiffusion

    Private m_cb_legierungsfaktor As Boolean
    Private m_cb_carbidgrenze_Checked As Boolean
    ''' <summary>
    ''' Starting value handed to the optimizer call in berechnung; this class never assigns it after
    ''' that.
    ''' </summary>
    Private m_CSteuerung_before_result As Double = -1.0
    Private m_c_steuerung As SEProzess.ProzessSchritt.C_Pegel_Steuerung
    ''' <summary>
    ''' Section number, passed to the optimizer and written into the first column of the result row.
    ''' </summary>
    Private m_abschnitts_nr As Integer = -1

    ''' <summary>
    ''' Target and reached value for the section, read by m_Timer_Tick after the worker ends; the
    ''' target is shown as it is, the reached value is multiplied by 100 first.
    ''' </summary>
    Private m_ziel_sollwert As Double
    Private m_ziel_istwert As Double
    Private m_berechnungsschritt As Integer = 0 'Zeigt an, welcher Schritt aktuell berechnet wird


    'private variables
    Private m_result As Boolean = False

    ''' <summary>
    ''' Bound to berechnung when the dialog is built, so each dialog instance can start it only
    ''' once, which Load does.
    ''' </summary>
    Private m_Thread As New Threading.Thread(AddressOf berechnung)

    Private m_DORDANOR_Sprachkuerzel As String

    'constructor
    Public Sub New(ByRef fg As ProgrammFlexGrid, _
                   ByRef pfg_kopfdaten As FGBerechnungsdatenFlexGrid, _
                   ByRef pfg_werkstueck As FGWerkstoffFlexGrid, _
                   ByRef p_Werkstoff As SEWerkstoff, ByRef p_Werkstueck As SEWerkstueck, ByRef p_Prozess As SEProzess, ByRef p_recipe As AnwRezept, ByRef p_DiffSim As SEDiffusion, ByVal Csteuerung As SEProzess.ProzessSchritt.C_Pegel_Steuerung, ByVal abschnitts_nr As Integer, ByVal c_steuerung As SEProzess.ProzessSchritt.C_Pegel_Steuerung, ByVal p_cb_legierungsfaktor As Boolean, ByVal p_cb_carbidgrenze_Checked As Boolean, ByVal dordanor_sprachkuerzel As String)
        MyBase.New()

        ' Der Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()
        m_DORDANOR_Sprachkuerzel = dordanor_sprachkuerzel

        pgb_fortschritt.Minimum = 0
        ' The worker's step counter is used directly as the bar value, so it has to stay within 0
        ' to 20, otherwise setting Value throws.
        pgb_fortschritt.Maximum = 20

        Me.fg_programm = fg
        Me.fg_kopfdaten = pfg_kopfdaten
        Me.fg_werkstoff = pfg_werkstueck
        Me.m_Werkstoff = p_Werkstoff
        Me.m_Werkstueck = p_Werkstueck
        Me.m_Prozess = p_Prozess
        Me.m_recipe = p_recipe
        Me.m_DiffSim = p_DiffSim
        Me.m_cb_legierungsfaktor = p_cb_legierungsfaktor
        Me.m_cb_carbidgrenze_Checked = p_cb_carbidgrenze_Checked
        Me.m_abschnitts_nr = abschnitts_nr
        Me.m_c_steuerung = c_steuerung

    End Sub



    Private Sub DlgAufkohlenOptimierenNachAKzuDiffVerhaeltnisNeu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The calculation starts before the texts are localized, so it runs while the rest of Load
        ' sets up the dialog.
        m_Thread.Start()

        'Übertragen
        Dim dordanor_sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        Me.Text = dordanor_sprache.translateText(1901, m_DORDANOR_Sprachkuerzel, "Optimieren")
        Me.OK_Button.Text = dordanor_sprache.translateText(301, m_DORDANOR_Sprachkuerzel, "OK")
        Me.Cancel_Button.Text = dordanor_sprache.translateText(300, m_DORDANOR_Sprachkuerzel, "Abbrechen")

        fg_result.Rows(0)(0) = dordanor_sprache.translateText(1307, m_DORDANOR_Sprachkuerzel, "Abschnitt")
        fg_result.Rows(0)(1) = dordanor_sprache.translateText(1215, m_DORDANOR_Sprachkuerzel, "Soll") & " [%]"
        fg_result.Rows(0)(2) = dordanor_sprache.translateText(1207, m_DORDANOR_Sprachkuerzel, "Optimiert") & " [%]"
        ' Selects rows 0 and 1, columns 0 to 2, so both the header cells and the result cells are
        ' centered.
        fg_result.Select(0, 0, 1, 2)
        fg_result.Selection.StyleNew.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        Me.Size = New Size(376, 181)
    End Sub

    Private Sub DlgAufkohlenOptimierenNachAKzuDiffVerhaeltnisNeu_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

    End Sub

    Private Sub DlgAufkohlenOptimierenNachAKzuDiffVerhaeltnisNeu_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Stops worker and timer on every way of closing, including closing from the title bar,
        ' which bypasses both buttons.
        m_Thread.Abort()
        m_Timer.Stop()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Clears this dialog's references to the caller's grids and data objects; m_DiffSim and
        ' m_c_steuerung are left set.
        fg_programm = Nothing
        fg_kopfdaten = Nothing
        fg_werkstoff = Nothing
        m_Werkstoff = Nothing
        m_Werkstueck = Nothing
        m_Prozess = Nothing
        m_recipe = Nothing
        m_Thread.Abort()
        m_Timer.Stop()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        m_Thread.Abort()
        m_Timer.Stop()
        fg_programm = Nothing
        fg_kopfdaten = Nothing
        fg_werkstoff = Nothing
        m_Werkstoff = Nothing
        m_Werkstueck = Nothing
        m_Prozess = Nothing
        m_recipe = Nothing
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on the UI thread, which is where the progress bar and result grid are updated; the
    ''' worker thread only runs the optimizer call.
    ''' </summary>
    Private Sub m_Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_Timer.Tick
        ' Once the worker is no longer alive the bar is filled, OK is enabled
        ' and the results are shown.
        If m_Thread.IsAlive Then
            pgb_fortschritt.Value = m_berechnungsschritt
        Else
            pgb_fortschritt.Value = pgb_fortschritt.Maximum
            m_Timer.Stop()
            Me.OK_Button.Enabled = True
            Me.fg_result.Rows(1)(0) = m_abschnitts_nr
            Me.fg_result.Rows(1)(1) = Math.Round(CDbl(Me.m_ziel_sollwert), CInt(m_recipe.KonfigDeprecatedDontUseIt.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Aufkohlanteil).Nachkommastellen))
            ' Example: with a reached value of 0.4567 and Nachkommastellen of 1, 100 × 0.4567 =
            ' 45.67 is shown as 45.7; the target column uses the same digit count without scaling.
            Me.fg_result.Rows(1)(2) = Math.Round(CDbl(100 * Me.m_ziel_istwert), CInt(m_recipe.KonfigDeprecatedDontUseIt.SollwertKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Aufkohlanteil).Nachkommastellen))
        End If

    End Sub

    ''' <summary>
    ''' False until the optimizer call has returned True.
    ''' </summary>
    Public ReadOnly Property Result() As Boolean
        Get
            Return m_result
        End Get
    End Property

    Private Sub berechnung()
        m_Timer.Start()
        ' The step counter and the target and reached values that the timer reads are passed into
        ' this call; nothing else in the class assigns them.
        m_result = fg_programm.optimiereNachAKzuDiffVerhaeltnis(Me.fg_kopfdaten, Me.fg_werkstoff, Me.m_Werkstoff, Me.m_Werkstueck, Me.m_Prozess, Me.m_recipe, False, Me.m_abschnitts_nr, Me.m_CSteuerung_before_result, Me.m_ziel_sollwert, Me.m_ziel_istwert, Me.m_berechnungsschritt, Me.m_cb_legierungsfaktor, Me.m_cb_carbidgrenze_Checked)
    End Sub

    Private Sub bt_hilfe_prozessverlauf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_hilfe_prozessverlauf.Click
        Try
            ' The help dialog is shown modally and disposed by Using; any exception is only
            ' logged, and this dialog stays open.
            Using d = New DlgHelpOptimierungAufkohlanteil
                d.ShowDialog()
            End Using
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine(ex.ToString())
            Se.Monitor.Write(ex)
        End Try
    End Sub
End Class
