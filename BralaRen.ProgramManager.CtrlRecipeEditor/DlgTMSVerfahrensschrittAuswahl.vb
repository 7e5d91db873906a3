' A modal dialog that lets the user pick one process step from the TMS step list of the recipe's
' configuration. The constructor only stores flags, and the list is filled in Load. Load keeps a
' step if its follower type passes the segment filter and, when a previous step is given, if it is
' one of that step's followers. The ShowDialog overload can return without showing the form. After
' an OK result, the caller reads the chosen step from Verfahrensschritt, which stays Nothing on
' Cancel.
Imports BralaRen.ProgramManager.ProgramManagerCommon

Public Class DlgTMSVerfahrensschrittAuswahl

#Region "Membervariablen"
    Private m_recipe As AnwRezept
    ''' <summary>
    ''' Set only by OK_Button_Click or by the init-section shortcut in ShowDialog, and exposed
    ''' through the Verfahrensschritt property.
    ''' </summary>
    Private m_verfahrensschritt As AnwVerfahrensschritt.VVerfahrensschritt
    Private m_ist_Init_Abschnitt As Boolean = False
    Private m_ist_AufkohlProgramm As Boolean = True
    Private m_ECS_Sprachkuerzel As String
    ''' <summary>
    ''' Chooses the filter in Load: True drops steps whose follower type is STARTSEGMENT, and False
    ''' drops steps whose type is SEGMENT.
    ''' </summary>
    Private m_ist_startsegment As Boolean = False
    ''' <summary>
    ''' The default of -1, or any value of zero or below, turns off the follower filter in Load.
    ''' </summary>
    Private m_vorheriger_procstep_no As Int16 = -1
    ''' <summary>
    ''' Used only in the carburising branch, where it decides whether labels come from the
    ''' translated step name or from the configured name.
    ''' </summary>
    Private m_ist_Offline_Diff As Boolean
#End Region

#Region "Konstruktor"
    Public Sub New(ByRef p_recipe As AnwRezept, ByVal ist_Init_Abschnitt As Boolean, ByVal ecs_sprachkuerzel As String, ByVal ist_AufkohlProgramm As Boolean, ByVal p_ist_startsegment As Boolean, ByVal p_vorheriger_procstep_no As Int16, ByVal p_ist_Offline_Diff As Boolean)

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_ist_AufkohlProgramm = ist_AufkohlProgramm

        m_ECS_Sprachkuerzel = ecs_sprachkuerzel
        m_recipe = p_recipe
        m_ist_Init_Abschnitt = ist_Init_Abschnitt

        m_ist_startsegment = p_ist_startsegment

        m_vorheriger_procstep_no = p_vorheriger_procstep_no

        m_ist_Offline_Diff = p_ist_Offline_Diff
    End Sub
#End Region

#Region "Öffentliche Eigenschaften"
    Public ReadOnly Property Verfahrensschritt() As AnwVerfahrensschritt.VVerfahrensschritt
        Get
            Return m_verfahrensschritt
        End Get
    End Property
#End Region

#Region "Private Methoden"
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        ' If nothing is selected, this stores Nothing while the result is still OK. Load prevents
        ' this by disabling OK when the list is empty.
        m_verfahrensschritt = CType(lbo_verfahrensschritte.SelectedItem, AnwVerfahrensschritt.VVerfahrensschritt)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
#End Region

    Private Sub DlgVfsAuswahl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sprachzugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

        ' The window title joins the translated program name with the company name taken from the
        ' assembly info.
        Me.Text = sprachzugriff.translateText(3806, m_ECS_Sprachkuerzel, "Programm-Manager") & "  -  " & My.Application.Info.CompanyName
        lb_fenster.Text = sprachzugriff.translateText(1306, m_ECS_Sprachkuerzel, "Verfahrensschritt auswählen")
        OK_Button.Text = sprachzugriff.translateText(301, m_ECS_Sprachkuerzel, "OK")
        Cancel_Button.Text = sprachzugriff.translateText(303, m_ECS_Sprachkuerzel, "Zurück")

        Dim previous_startsegment_followers As List(Of UInteger) = Nothing
        ' Example: if the previous step is 5 and its followers are {7, 9}, only steps 7 and 9 can
        ' be listed. If the previous step is -1, this list stays Nothing and no follower filter
        ' applies.
        If m_vorheriger_procstep_no > 0 Then
            previous_startsegment_followers = m_recipe.KonfigDeprecatedDontUseIt.Proctep(m_vorheriger_procstep_no).Followers.ProcstepNos
        End If

        If m_ist_AufkohlProgramm Then
            lbo_verfahrensschritte.Items.Clear()

            '==============================================================================================================================================================='
            For Each vfs As AnwVerfahrensschritt.VVerfahrensschritt In m_recipe.KonfigDeprecatedDontUseIt.TMSVerfahrensschritte

                ' Nur die Startsegmente zulassen die du nutzen kannst
                If m_ist_startsegment And Not m_recipe.KonfigDeprecatedDontUseIt.Proctep(vfs.ProcstepNo).Followers.ProcstepType = AnwECSRecipeAndConfig.ICProcstepFollower.enRecipeProcstepType.STARTSEGMENT _
                     Or Not m_ist_startsegment And Not m_recipe.KonfigDeprecatedDontUseIt.Proctep(vfs.ProcstepNo).Followers.ProcstepType = AnwECSRecipeAndConfig.ICProcstepFollower.enRecipeProcstepType.SEGMENT Then


                    If previous_startsegment_followers IsNot Nothing Then
                        ' ProcstepNo is converted to UInteger so that Contains compares values of
                        ' the same type as the follower list.
                        If Not previous_startsegment_followers.Contains(CType(vfs.ProcstepNo, UInteger)) Then
                            Continue For
                        End If
                    End If

                    ' Steps whose value ID is CDiff_Init are never offered in carburising
                    ' programs.
                    If m_recipe.KonfigDeprecatedDontUseIt.Proctep(vfs.ProcstepNo).WerteID <> AnwKonfiguration.enProcessStepWerteID.CDiff_Init Then
                        If m_ist_Offline_Diff Then
                            ' The label is assigned on the configuration's step object before the
                            ' object is added to the list.
                            vfs.Bezeichnung = AnwKonfiguration.ICProcStep.getTranslatedProcstepNameForAufkohlkonfig(sprachzugriff, m_ECS_Sprachkuerzel, vfs.Bezeichnung, m_recipe.KonfigDeprecatedDontUseIt.Proctep(vfs.ProcstepNo).WerteID)
                        Else
                            vfs.Bezeichnung = m_recipe.KonfigDeprecatedDontUseIt.Proctep(vfs.ProcstepNo).Name
                        End If

                        lbo_verfahrensschritte.Items.Add(vfs)
                    End If
                End If
            Next '=========================================================================================================================================================='

        Else
            lbo_verfahrensschritte.Items.Clear()

            '==============================================================================================================================================================='
            For Each vfs As AnwVerfahrensschritt.VVerfahrensschritt In m_recipe.KonfigDeprecatedDontUseIt.TMSVerfahrensschritte
                ' Unlike the carburising branch, every step is relabelled before filtering, and
                ' CDiff_Init steps are not excluded.
                vfs.Bezeichnung = m_recipe.KonfigDeprecatedDontUseIt.Proctep(vfs.ProcstepNo).Name

                ' Nur die Startsegmente zulassen die du nutzen kannst 
                If m_ist_startsegment And Not m_recipe.KonfigDeprecatedDontUseIt.Proctep(vfs.ProcstepNo).Followers.ProcstepType = AnwECSRecipeAndConfig.ICProcstepFollower.enRecipeProcstepType.STARTSEGMENT _
                    Or Not m_ist_startsegment And Not m_recipe.KonfigDeprecatedDontUseIt.Proctep(vfs.ProcstepNo).Followers.ProcstepType = AnwECSRecipeAndConfig.ICProcstepFollower.enRecipeProcstepType.SEGMENT Then

                    If previous_startsegment_followers IsNot Nothing Then
                        If Not previous_startsegment_followers.Contains(CType(vfs.ProcstepNo, UInteger)) Then
                            Continue For
                        End If
                    End If

                    lbo_verfahrensschritte.Items.Add(vfs)
                End If
            Next '=========================================================================================================================================================='

        End If


        ' Preselecting the first entry means pressing OK immediately returns that step. An empty
        ' list disables OK instead.
        If lbo_verfahrensschritte.Items.Count > 0 Then
            lbo_verfahrensschritte.SelectedIndex = 0
        Else
            OK_Button.Enabled = False
        End If

        ' The size is fixed after the list is filled, so it overrides the designer size on every
        ' load.
        Me.Size = New System.Drawing.Size(369, 253)
    End Sub

    ''' <summary>
    ''' Overloads hides only the parameterless base ShowDialog, so this shortcut runs only when the
    ''' call is made through this type.
    ''' </summary>
    Public Overloads Function ShowDialog() As System.Windows.Forms.DialogResult
        If m_ist_Init_Abschnitt Then

            ' bei einer vorgeschriebenen Verfahrensschleife entfällt auswahl der Verfahrensschritte
            ' es wird automatisch der erste Verfahrensschritt der Verfahrensschleife gewählt
            If m_recipe.KonfigDeprecatedDontUseIt.TMSVerfahrensschritte.Count > 0 Then
                ' In the init section, the first TMS step is taken without the segment or follower
                ' filters, and the form and its Load handler never run.
                m_verfahrensschritt = m_recipe.KonfigDeprecatedDontUseIt.TMSVerfahrensschritte(0)
                Return DialogResult.OK
            Else
                ' With no TMS steps configured, Cancel is returned and Verfahrensschritt stays
                ' Nothing.
                Return DialogResult.Cancel
            End If
        End If

        Return MyBase.ShowDialog()
    End Function

    Private Sub DlgAufkohlVfsAuswahl_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

    End Sub

    Private Sub lbo_verfahrensschritte_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbo_verfahrensschritte.MouseDoubleClick
        ' A double-click on empty list space leaves SelectedIndex at -1, so the dialog closes only
        ' when an item is selected.
        If lbo_verfahrensschritte.SelectedIndex <> -1 Then
            OK_Button_Click(Nothing, Nothing)
        End If
    End Sub
End Class
