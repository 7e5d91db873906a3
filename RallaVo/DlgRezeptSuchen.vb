' A modal recipe-search dialog that hosts the embedded recipe search control. The constructor
' hands the export object to the control, and the remaining session settings are passed to the
' control once the form is shown. If the constructor fails, the error is logged and a flag is set,
' so the Shown handler cancels and closes the dialog instead of initialising it. OK returns
' DialogResult.OK only when the control yields a first recipe, which callers read through Rezept.
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.CtrlRecipeEditor
Imports BralaRen.ProgramManager.CtrlRecipeSelection
Imports ECS2000.OPCConnectionKeeper

Public Class DlgRezeptSuchen
    Inherits DevComponents.DotNetBar.Office2007RibbonForm

    Implements InfRezepteSuchenEvents

    Private m_ist_offline_simulationsmodus As Boolean = True
    ''' <summary>
    ''' Set only by the constructor's catch block. Shown checks it before touching the control.
    ''' </summary>
    Private m_schliesse_Fenster_sobald_wie_moeglich As Boolean = False
    Private m_DORDANOR_Export As AnwECSExport
    Private m_username As String
    Private m_procstep_catalog As XMLProcstepCatalog

    Private m_OPCConnectionKeeper As OPCConnect = Nothing
    ''' <summary>
    ''' Default used only if the constructor fails before the parameter is copied.
    ''' </summary>
    Private m_loginLevel As Integer = 2

    Public Sub New(ByRef dordanor_export As AnwECSExport, ByVal ist_offline_simulationsmodus As Boolean, ByVal username As String, ByVal OPCConnectionKeeper As OPCConnect, ByRef procstep_catalog As XMLProcstepCatalog, ByVal p_loginLevel As Integer)

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        Try
            InitializeComponent()
            ' Stopped at once and again in Shown. Its Tick handler does nothing.
            tim_lesemodus.Stop()

            ' Throwing lands in the catch below. The fields after this line stay unset, and the
            ' dialog closes itself in Shown rather than passing the exception to the caller.
            If OPCConnectionKeeper Is Nothing Then
                Throw New System.Exception("Couldn't get an instance to OPCConnectionKeeper")
            End If

            m_loginLevel = p_loginLevel
            m_OPCConnectionKeeper = OPCConnectionKeeper

            m_procstep_catalog = procstep_catalog

            m_ist_offline_simulationsmodus = ist_offline_simulationsmodus
            m_DORDANOR_Export = dordanor_export
            m_username = username

            Me.my_ctrlRezepteSuchenLaden.setECSExport(dordanor_export)
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine(ex.ToString())
            Se.Monitor.Write(ex)
            m_schliesse_Fenster_sobald_wie_moeglich = True
        End Try

    End Sub


    ''' <summary>
    ''' Any exception while reading the first entry, such as an empty list, gives Nothing. The OK
    ''' handler treats Nothing as Cancel.
    ''' </summary>
    Public ReadOnly Property Rezept() As HlpRezeptInfo
        Get
            Try
                Return Me.my_ctrlRezepteSuchenLaden.Rezepte(0)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Private Sub DlgRezeptSuchen_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        If m_schliesse_Fenster_sobald_wie_moeglich Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        Else
            Dim dordanor_sprachzugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

            ' The numeric text id is resolved for the current language code, with the German text
            ' as fallback.
            Me.Text = dordanor_sprachzugriff.translateText(3716, AnwECSRegistry.Sprachkuerzel, "Rezeptübersicht")

            ' Runs only after a successful construction. This form, which implements
            ' InfRezepteSuchenEvents, is passed as the first argument.
            Me.my_ctrlRezepteSuchenLaden.initCtrlParameter(Me, AnwECSRegistry.Sprachkuerzel, True, m_ist_offline_simulationsmodus, m_username, Me.m_OPCConnectionKeeper, Me.m_procstep_catalog, Me.m_loginLevel, My.Settings.Sicherungspfad, True, True)

            Me.OK_Button.Text = dordanor_sprachzugriff.translateText(301, AnwECSRegistry.Sprachkuerzel, "OK")
            Me.Cancel_Button.Text = dordanor_sprachzugriff.translateText(303, AnwECSRegistry.Sprachkuerzel, "Zurück")

            Me.tim_lesemodus.Enabled = False
            Me.tim_lesemodus.Stop()

        End If
    End Sub

    Private Sub OK_Button_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Rezept is read twice here, and each read indexes the control's list again.
        If Me.Rezept Is Nothing Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Else
            System.Diagnostics.Debug.WriteLine("RezeptLaden Dateiname: " & Me.Rezept.DateinamePlusPfad)
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Me.Close()
    End Sub

    Public Sub DoErgebnisListeDoubleClick()

    End Sub

    ''' <summary>
    ''' Reuses the OK handler with Nothing arguments, so a missing recipe still yields Cancel.
    ''' </summary>
    Public Sub RezeptSelektiertUndOKgedrueckt() Implements InfRezepteSuchenEvents.RezeptSelektiertUndOKgedrueckt
        Me.OK_Button_Click_1(Nothing, Nothing)
    End Sub

    Public Sub RezeptSelektiert() Implements InfRezepteSuchenEvents.RezeptSelektiert

    End Sub

    Private Sub tim_lesemodus_Tick(sender As System.Object, e As System.EventArgs) Handles tim_lesemodus.Tick

    End Sub
End Class
