' A modal dialog that lets the user pick one process step from the recipe's configuration. On load
' it translates its captions and lists the steps allowed by the start-segment flag and, when a
' predecessor step number is given, by that step's follower list. OK or a double-click stores the
' selected item, which the caller reads through ProcStep after the dialog returns OK; after Cancel
' ProcStep stays Nothing.
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRecipeAndConfig
Imports BralaRen.ProgramManager.CtrlRecipeEditor.AnwKonfiguration

Public Class DlgVfsAuswahl
    Private m_recipe As AnwRezept
    ''' <summary>
    ''' Set only in OK_Button_Click and returned unchanged by ProcStep.
    ''' </summary>
    Private m_procstep As ICProcStep
    Private m_ECS_Sprachkuerzel As String
    Private m_ist_startsegment As Boolean = False
    ''' <summary>
    ''' A value of zero or below means there is no predecessor, so the follower filter is not
    ''' applied.
    ''' </summary>
    Private m_vorheriger_procstep_no As Short = -1

    Public Sub New(ByRef p_recipe As AnwRezept, ByVal ecs_sprachkuerzel As String, ByVal p_ist_startsegment As Boolean, ByVal p_vorheriger_procstep_no As Short)

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()
        m_recipe = p_recipe
        m_ECS_Sprachkuerzel = ecs_sprachkuerzel
        m_ist_startsegment = p_ist_startsegment
        m_vorheriger_procstep_no = p_vorheriger_procstep_no
    End Sub

    Public ReadOnly Property ProcStep() As ICProcStep
        Get
            Return m_procstep
        End Get
    End Property


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        m_procstep = CType(lbo_verfahrensschritte.SelectedItem, ICProcStep)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DlgVfsAuswahl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim SPRMan As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

        Me.Text = SPRMan.translateText(3806, m_ECS_Sprachkuerzel, "Programm-Manager") _
             & "  -  " & My.Application.Info.CompanyName


        lb_fenster.Text = SPRMan.translateText(1306, m_ECS_Sprachkuerzel, "Verfahrensschritt auswählen")
        OK_Button.Text = SPRMan.translateText(301, m_ECS_Sprachkuerzel, "OK")
        Cancel_Button.Text = SPRMan.translateText(303, m_ECS_Sprachkuerzel, "Zurück")


        Dim followers As List(Of UInteger) = Nothing

        ' Only a positive predecessor number restricts the list; otherwise followers stays Nothing
        ' and the Contains check below is skipped.
        If (m_vorheriger_procstep_no > 0) Then
            followers = m_recipe.KonfigDeprecatedDontUseIt.Proctep(m_vorheriger_procstep_no).Followers.ProcstepNos
        End If

        'Diese Listbox füllen:

        lbo_verfahrensschritte.Items.Clear()
        Dim i As Short
        ' Process steps are addressed from 1 up to and including the count.
        For i = 1 To m_recipe.KonfigDeprecatedDontUseIt.getProcStepAnzahl()
            ' In a start segment, MultiStartRecipe steps are left out; outside it, RecipeAndStart
            ' steps are left out. For example, with the flag False a RecipeAndStart step is
            ' skipped and a step of any other type is kept.
            If (m_ist_startsegment And Not m_recipe.KonfigDeprecatedDontUseIt.Proctep(i).Followers.ProcstepType = ICProcstepFollower.enRecipeProcstepType.MultiStartRecipe) _
                Or (Not m_ist_startsegment And Not m_recipe.KonfigDeprecatedDontUseIt.Proctep(i).Followers.ProcstepType = ICProcstepFollower.enRecipeProcstepType.RecipeAndStart) Then

                If Not followers Is Nothing Then
                    If Not followers.Contains(i) Then
                        Continue For
                    End If
                End If

                lbo_verfahrensschritte.Items.Add(m_recipe.KonfigDeprecatedDontUseIt.Proctep(i))

            End If


        Next

        ' Preselecting the first entry means OK always has an item to return; an empty list
        ' disables OK instead.
        If lbo_verfahrensschritte.Items.Count > 0 Then
            lbo_verfahrensschritte.SelectedIndex = 0
        Else
            OK_Button.Enabled = False
        End If

        Me.Size = New Size(357, 228)
    End Sub

    Private Sub lbo_verfahrensschritte_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbo_verfahrensschritte.MouseDoubleClick
        ' A double-click acts as OK only while a row is selected.
        If lbo_verfahrensschritte.SelectedIndex <> -1 Then
            OK_Button_Click(Nothing, Nothing)
        End If
    End Sub
End Class
