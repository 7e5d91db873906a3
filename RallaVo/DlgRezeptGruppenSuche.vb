' Lets the user choose a recipe through an embedded recipe group selection control and hands the
' choice back to the caller. The constructor only stores the export object, the connection, the
' catalog, the user name and the login level. Any failure there is recorded in a flag instead of
' being raised. The Shown handler then either closes the dialog or sets up the control with those
' values and restores its filter row. OK and Cancel both save the filter row before closing, and
' callers read the chosen recipe through the Rezept property.
Imports BralaRen
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.CtrlRecipeEditor
Imports ECS2000.OPCConnectionKeeper

Public Class DlgRezeptGruppenSuche
    Inherits DevComponents.DotNetBar.Office2007Form
    Implements BralaRen.ProgramManager.CtrlRecipeSelection.InfRezepteSuchenEvents


    Private m_ist_offline_simulationsmodus As Boolean = True
    ''' <summary>
    ''' Set only in the constructor's catch block; the Shown handler checks it first and closes the
    ''' dialog with Cancel.
    ''' </summary>
    Private m_schliesse_Fenster_sobald_wie_moeglich As Boolean = False

    Private m_DORDANOR_Export As AnwECSExport
    Private m_procstep_catalog As XMLProcstepCatalog
    Private m_OPCConnectionKeeper As OPCConnect = Nothing
    Private m_username As String
    Private m_loginLevel As Integer = 2

    Public Sub New(ByRef dordanor_export As AnwECSExport, ByVal ist_offline_simulationsmodus As Boolean, ByVal username As String, ByVal OPCConnectionKeeper As OPCConnect, ByRef procstep_catalog As XMLProcstepCatalog, ByVal p_loginLevel As Integer)

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        MyBase.New()

        Try
            ' Initialisieren Sie Komponenten (InitializeComponent()).
            InitializeComponent()

            tim_lesemodus.Stop()

            ' A missing connection becomes an exception so the catch block sets the close flag;
            ' the fields assigned below keep their defaults in that case.
            If OPCConnectionKeeper Is Nothing Then
                Throw New Exception("Couldn't get an instance to OPCConnectionKeeper")
            End If

            m_loginLevel = p_loginLevel

            m_OPCConnectionKeeper = OPCConnectionKeeper

            m_procstep_catalog = procstep_catalog

            m_ist_offline_simulationsmodus = ist_offline_simulationsmodus

            m_DORDANOR_Export = dordanor_export
            m_username = username

        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
            m_schliesse_Fenster_sobald_wie_moeglich = True
        End Try


    End Sub


    Private Sub DlgRezeptGruppenSuche_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub DlgRezeptSuchen_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown

        If m_schliesse_Fenster_sobald_wie_moeglich Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
            Exit Sub
        End If

        Dim p_SprachzugriffObj As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
        Me.Text = p_SprachzugriffObj.translateText(3716, AnwECSRegistry.Sprachkuerzel, "Rezeptübersicht")

        ' If setup fails, the dialog closes with Cancel; on success the filter row is shown and
        ' filter strings must match exactly.
        If Not my_RecipeGroupSelection.initCtrlOpt(m_DORDANOR_Export, Me, AnwECSRegistry.Sprachkuerzel, m_ist_offline_simulationsmodus, m_username, m_OPCConnectionKeeper, m_procstep_catalog, m_loginLevel, My.Settings.Sicherungspfad, True, True) Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        Else
            my_RecipeGroupSelection.FilterRowVisible = True
            my_RecipeGroupSelection.mustFilterStringBeExcacltyEqual = True
        End If

        ' Reloads the filter row that the OK and Cancel handlers save, so a filter outlives one
        ' opening of the dialog.
        my_RecipeGroupSelection.ladeAktuelleFilterRow()

        OK_Button.Text = p_SprachzugriffObj.translateText(301, AnwECSRegistry.Sprachkuerzel, "OK")
        Cancel_Button.Text = p_SprachzugriffObj.translateText(303, AnwECSRegistry.Sprachkuerzel, "Zurück")
        tim_lesemodus.Enabled = False
        tim_lesemodus.Stop()


    End Sub

    Public Sub RezeptSelektiert() Implements BralaRen.ProgramManager.CtrlRecipeSelection.InfRezepteSuchenEvents.RezeptSelektiert

    End Sub

    ''' <summary>
    ''' Sends the control's select-and-confirm notification down the same path as a click on OK; the
    ''' handler ignores sender and arguments, so Nothing is passed for both.
    ''' </summary>
    Public Sub RezeptSelektiertUndOKgedrueckt() Implements BralaRen.ProgramManager.CtrlRecipeSelection.InfRezepteSuchenEvents.RezeptSelektiertUndOKgedrueckt
        OK_Button_Click(Nothing, Nothing)
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' With no recipe selected, OK does nothing and the dialog stays open.
        If Rezept Is Nothing Then Exit Sub

        System.Diagnostics.Debug.WriteLine("RezeptLaden Dateiname: " & Rezept.DateinamePlusPfad)

        ' The result is OK only when a recipe exists, so a caller that sees OK can rely on Rezept
        ' not being Nothing at that moment.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        my_RecipeGroupSelection.speichereAktuelleFilterRow()
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        my_RecipeGroupSelection.speichereAktuelleFilterRow()
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns only the first entry of the control's Rezepte list, so with three recipes listed,
    ''' index 0 comes back. It returns Nothing if the list is Nothing, empty, or throws on access.
    ''' </summary>
    Public ReadOnly Property Rezept() As HlpRezeptInfo
        Get
            Try


                If my_RecipeGroupSelection.Rezepte Is Nothing Then
                    Return Nothing
                End If

                If my_RecipeGroupSelection.Rezepte.Count = 0 Then
                    Return Nothing
                End If

                Return my_RecipeGroupSelection.Rezepte(0)
            Catch ex As Exception
                Return Nothing
            End Try

        End Get

    End Property


End Class
