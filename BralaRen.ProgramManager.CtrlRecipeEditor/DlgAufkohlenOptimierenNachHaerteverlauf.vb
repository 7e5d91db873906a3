' Runs a carburizing optimization against a hardness curve on a background thread and lets the
' user keep or discard what it changes in the recipe and process. The constructor stores the
' grids, material, workpiece, process, recipe and diffusion objects. Load starts the worker, which
' calls optimiereDiffusionNachHaerteverlauf on the program grid and then starts the timer. Each
' timer tick reads the shared step and segment fields; once the thread has stopped and a result
' exists, it shows the result and enables OK. OK keeps the changes, while Cancel, closing the
' window or a tick error aborts the worker and calls the undo method with the recorded segment and
' prior value.
Imports C1.Win.C1FlexGrid
Imports Se.Monitor
Imports System.Threading
Public Class DlgAufkohlenOptimierenNachHaerteverlauf

#Region "Felder"
    Private fg_programm As ProgrammFlexGrid
    Private fg_kopfdaten As FGBerechnungsdatenFlexGrid
    Private fg_werkstoff As FGWerkstoffFlexGrid
    Private m_Werkstoff As Diffusion.SEWerkstoff
    Private m_Werkstueck As Diffusion.SEWerkstueck
    Private m_Prozess As Diffusion.SEProzess
    Private m_recipe As AnwRezept
    Private m_DiffSim As Diffusion.SEDiffusion
    Private cb_legierungsfaktor As Boolean
    Private cb_carbidgrenze_Checked As Boolean

    ''' <summary>
    ''' -1 means no segment has been recorded yet. The tick shows the segment only once it differs,
    ''' and Cancel passes it, counted from 1 as the undo call counts, with m_PvAt_before_result.
    ''' </summary>
    Private m_PvAt_abschnitt As Integer = -1
    ''' <summary>
    ''' Starts at -1 and is passed both to the worker call and to every undo call, which run in
    ''' Cancel, FormClosing and the tick error path.
    ''' </summary>
    Private m_PvAt_before_result As Double = -1
    ''' <summary>
    ''' Progress counter passed to the worker call; while the thread runs, each tick copies it into
    ''' the progress bar, so it must stay within the bar's Minimum and Maximum.
    ''' </summary>
    Private m_berechnungsschritt As Integer = 0
    Private m_result As HlpOptimiererRueckgabe
    ''' <summary>
    ''' Bound to berechnung at construction. A Thread can be started only once, so each dialog
    ''' instance runs a single calculation.
    ''' </summary>
    Private m_Thread As New Thread(AddressOf Me.berechnung)
    Private m_ECS_Sprachkuerzel As String
#End Region

    Public Sub New(ByRef fg As ProgrammFlexGrid, ByRef pfg_kopfdaten As FGBerechnungsdatenFlexGrid, ByRef pfg_werkstueck As FGWerkstoffFlexGrid, _
ByRef p_Werkstoff As Diffusion.SEWerkstoff, ByRef p_Werkstueck As Diffusion.SEWerkstueck, ByRef p_Prozess As Diffusion.SEProzess, _
ByRef p_recipe As AnwRezept, ByRef p_DiffSim As Diffusion.SEDiffusion, ByVal Csteuerung As Diffusion.SEProzess.ProzessSchritt.C_Pegel_Steuerung, _
ByVal p_cb_legierungsfaktor As Boolean, ByVal p_cb_carbidgrenze_Checked As Boolean, _
ByVal ecs_sprachkuerzel As String)

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        Me.m_ECS_Sprachkuerzel = ecs_sprachkuerzel
        Me.pgb_fortschritt.Minimum = 0
        ' Maximum is the number of steps of width OptimierungsSchrittweite(Csteuerung, True) from
        ' the lowest "% of At" setpoint up to 100, plus the ratio of the True step width to the
        ' False one. For example, a low range of 40 with widths 5 and 1 gives 60 / 5 + 5 / 1 = 17.
        ' The Double result is converted to Integer on assignment.
        Me.pgb_fortschritt.Maximum = (100 - p_recipe.KonfigDeprecatedDontUseIt(p_recipe.KonfigDeprecatedDontUseIt.SollwertNoByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Sollwert_Prozent_von_At)).LowRange) / ImpAufkohlungProgrammEingabe.OptimierungsSchrittweite(Csteuerung, True) + ImpAufkohlungProgrammEingabe.OptimierungsSchrittweite(Csteuerung, True) / ImpAufkohlungProgrammEingabe.OptimierungsSchrittweite(Csteuerung, False)

        Me.fg_programm = fg
        Me.fg_kopfdaten = pfg_kopfdaten
        Me.fg_werkstoff = pfg_werkstueck
        Me.m_Werkstoff = p_Werkstoff
        Me.m_Werkstueck = p_Werkstueck
        Me.m_Prozess = p_Prozess
        Me.m_recipe = p_recipe
        Me.m_DiffSim = p_DiffSim
        Me.cb_legierungsfaktor = p_cb_legierungsfaktor
        Me.cb_carbidgrenze_Checked = p_cb_carbidgrenze_Checked

        ' Sets a height of 25 on every row the result grid has at this point, including header row
        ' 0, which Load fills with labels.
        For Each fgRow As Row In Me.fg_result.Rows
            fgRow.Height = 25
        Next
    End Sub

#Region "Form- UND Control - Events"

    Private Sub DlgAufkohlenOptimieren_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim sprache_cl As BralaRen.ProgramManager.ProgramManagerCommon.ECS_Sprachzugriff = BralaRen.ProgramManager.ProgramManagerCommon.ECS_Sprachzugriff.getInstance()
            ' Each label is requested from the shared ECS_Sprachzugriff instance by text number,
            ' using the language code passed to the constructor.
            Me.Text = sprache_cl.translateText(1901, Me.m_ECS_Sprachkuerzel, "Optimieren")
            Me.OK_Button.Text = sprache_cl.translateText(301, Me.m_ECS_Sprachkuerzel, "OK")
            Me.Cancel_Button.Text = sprache_cl.translateText(300, Me.m_ECS_Sprachkuerzel, "Abbrechen") '"Abbrechen"

            Me.fg_result.Rows(0)(0) = sprache_cl.translateText(1307, Me.m_ECS_Sprachkuerzel, "Abschnitt")
            Me.fg_result.Rows(0)(1) = sprache_cl.translateText(2100, Me.m_ECS_Sprachkuerzel, "% von At")
            Me.fg_result.Rows(0)(2) = sprache_cl.translateText(4002, Me.m_ECS_Sprachkuerzel, "Fehlermaß")

            ' Selects header row 0 and result row 1 across columns 0 to 2, then centres their text
            ' through a new style on that selection.
            Me.fg_result.Select(0, 0, 1, 2)
            Me.fg_result.Selection.StyleNew.TextAlign = TextAlignEnum.CenterCenter

            Me.Size = New System.Drawing.Size(375, 182)

            Me.m_Timer.Interval = 2000

            ' The worker is started here, after the labels and the timer interval are set up; it
            ' is the one start this thread allows.
            Me.m_Thread.Start()

        Catch ex As Exception
            Se.Monitor.Write(ex)
            System.Diagnostics.Debug.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            ' Clearing m_recipe makes the FormClosing handler, fired by Close below, return before
            ' its undo, so OK keeps the optimized recipe and process.
            fg_programm = Nothing
            fg_kopfdaten = Nothing
            fg_werkstoff = Nothing
            m_Werkstoff = Nothing
            m_Werkstueck = Nothing
            m_Prozess = Nothing
            m_recipe = Nothing
            Me.m_Thread.Abort()
            Me.m_Timer.Stop()

        Catch ex As Exception
            Write(ex)
            System.Diagnostics.Debug.WriteLine(ex.ToString)
        End Try
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Try
            Me.m_Thread.Abort()
            Me.m_Thread.Join()
            Me.m_Timer.Stop()
            ' Abort and Join come first so the worker has stopped before its changes to recipe and
            ' process are reverted.
            Me.fg_programm.macheHaerteverlaufOptimierungRueckgaengig(Me.m_recipe, Me.m_PvAt_abschnitt + 1, Me.m_PvAt_before_result, Me.m_Prozess, Me.m_DiffSim)

            ' Clearing m_recipe after the undo stops FormClosing from reverting a second time when
            ' Close runs.
            fg_programm = Nothing
            fg_kopfdaten = Nothing
            fg_werkstoff = Nothing
            m_Werkstoff = Nothing
            m_Werkstueck = Nothing
            m_Prozess = Nothing
            m_recipe = Nothing
        Catch ex As Exception
            Write(ex)
            System.Diagnostics.Debug.WriteLine(ex.ToString)
        End Try
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DlgAufkohlenOptimieren_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Returns early after OK or a tick error, and after a Cancel whose undo went through,
        ' because those paths clear m_recipe first; otherwise, closing the window reverts here.
        If Me.m_recipe Is Nothing Then Return
        Try
            Me.m_Thread.Abort()
            Me.m_Thread.Join()
            Me.m_Timer.Stop()
            ' Passing m_PvAt_abschnitt + 1 turns a recorded segment 2 into 3 for the undo call,
            ' and the unrecorded -1 into 0.
            Me.fg_programm.macheHaerteverlaufOptimierungRueckgaengig(Me.m_recipe, Me.m_PvAt_abschnitt + 1, Me.m_PvAt_before_result, Me.m_Prozess, Me.m_DiffSim)
        Catch ex As Exception
            Write(ex)
            System.Diagnostics.Debug.WriteLine(ex.ToString)
        End Try
        m_recipe = Nothing
        ' Marks a window closed from the title bar as cancelled; OK clears m_recipe before Close,
        ' so its OK result is not overwritten here.
        Me.DialogResult = DialogResult.Cancel
    End Sub

#End Region

    ''' <summary>
    ''' Holds the optimizer's return value once the worker has stored it. It is Nothing before then,
    ''' or if the calculation never returned.
    ''' </summary>
    Public ReadOnly Property Result() As HlpOptimiererRueckgabe
        Get
            Return Me.m_result
        End Get
    End Property

    Private Sub berechnung()
        ' Runs on the worker thread; the recipe, process, step and segment fields passed here are
        ' the same ones the tick handler and the undo calls read.
        Me.m_result = Me.fg_programm.optimiereDiffusionNachHaerteverlauf(Me.fg_kopfdaten, Me.fg_werkstoff, _
            Me.m_Werkstoff, Me.m_Werkstueck, Me.m_Prozess, Me.m_recipe, Me.m_berechnungsschritt, Me.m_PvAt_abschnitt, Me.m_PvAt_before_result, Me.cb_legierungsfaktor, Me.cb_carbidgrenze_Checked)

        ' The timer is started here, after m_result is assigned, so a tick that finds the thread
        ' no longer running can read the result.
        Me.m_Timer.Start()
    End Sub

    Private Sub m_Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_Timer.Tick
        Try
            ' While the worker runs, only the step counter and, once recorded, the segment are
            ' shown. Any other thread state falls to the finish branch, which waits for m_result
            ' before stopping the timer.
            If Me.m_Thread.ThreadState = Threading.ThreadState.Running Then

                ' Setting Value outside the bar's range throws, which leads to the catch block
                ' below and cancels the dialog.
                Me.pgb_fortschritt.Value = Me.m_berechnungsschritt
                If Me.m_PvAt_abschnitt <> -1 Then
                    Me.fg_result.Rows(1)(0) = Me.m_PvAt_abschnitt
                End If
            Else
                '------------- BERECHNUNG FERTIG -----------------
                If Me.m_result IsNot Nothing Then
                    Me.pgb_fortschritt.Value = Me.pgb_fortschritt.Maximum
                    Me.m_Timer.Stop()
                    Me.OK_Button.Enabled = True

                    ' Shows the segment number, percentage of At and error measure in row 1, under
                    ' the header labels set in Load.
                    Me.fg_result.Rows(1)(0) = Me.m_result.AbschnittsNr
                    Me.fg_result.Rows(1)(1) = Me.m_result.ProzentVonAT
                    Me.fg_result.Rows(1)(2) = Me.m_result.Mass
                End If
            End If

        Catch ex As Exception
            ' Reporting is wrapped in its own Try with an empty Catch, so a failure while logging
            ' cannot skip the undo and close that follow.
            Try
                If Me.m_result IsNot Nothing Then
                    Msg(Se.Monitor.Type.EnumerablesFailure, "Segment: " & Me.m_result.AbschnittsNr, "%fCDepth: " & Me.m_result.ProzentVonAT, "Error: " & Me.m_result.Mass, "CalcStep: " & Me.m_berechnungsschritt)
                Else
                    Msg(Se.Monitor.Type.EnumerablesFailure, "m_result is nothing", "CalcStep: " & Me.m_berechnungsschritt)
                End If

                If Me.m_Thread IsNot Nothing Then
                    Msg(Se.Monitor.Type.EnumerablesFailure, "Me.m_Thread.ThreadState: " & Me.m_Thread.ThreadState.ToString)
                Else
                    Msg(Se.Monitor.Type.EnumerablesFailure, "m_Thread is nothing")
                End If
            Catch ex1 As Exception
            End Try
            System.Diagnostics.Debug.WriteLine(ex.ToString)
            Write(ex)

            Me.m_Timer.Stop()
            Try
                ' The same undo as in Cancel runs next. m_recipe is cleared afterwards even if the
                ' undo throws, so the FormClosing triggered by Close does not try it again.
                Me.m_Thread.Abort()
                Me.m_Timer.Stop()
                Me.fg_programm.macheHaerteverlaufOptimierungRueckgaengig(Me.m_recipe, Me.m_PvAt_abschnitt + 1, Me.m_PvAt_before_result, Me.m_Prozess, Me.m_DiffSim)
            Catch ex2 As Exception
                System.Diagnostics.Debug.WriteLine(ex2.ToString)
                Write(ex2)
            End Try
            Me.m_recipe = Nothing
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        End Try

    End Sub

    Private Sub DlgAufkohlenOptimieren_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

    End Sub

    Private Sub bt_hilfe_prozessverlauf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_hilfe_prozessverlauf.Click
        Try
            ' Opens the help dialog modally; Using disposes it once it is closed.
            Using info As New DlgHelpOptimierungHaerteverlauf
                info.ShowDialog()
            End Using

        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine(ex.ToString)
            Write(ex)
        End Try

    End Sub
End Class
