' Builds the main form through a fixed chain of start-up steps, maps the application modes to
' their licence bits, and applies and stores the ribbon colour scheme. The constructor runs in
' this order: monitor, login-level objects, the stored mode check, the registry keys, the language
' database, then the designer controls and a first status refresh. A failing step shows a message
' and sets both shutdown flags. Every step except the last still lets the remaining steps run. The
' stored mode is checked with istModusStatusGueltig before it is cast and applied.
Imports CalleBex
Imports System.ComponentModel
Imports BralaRen.ProgramManager.CtrlRecipeEditor
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports System.Threading
Imports DORDANOR2000.Common

Partial Public Class frmMain
    Inherits Office2007RibbonForm

#Region "Controls"

#End Region

#Region "Members"

    ''' <summary>
    ''' Declared WithEvents so that handlers in this class can subscribe to the object's events with
    ''' Handles clauses.
    ''' </summary>
    Private WithEvents m_CalleBexInfo As cLoginLevelInfo

#End Region

#Region "Props"

    ''' <summary>
    ''' Gives the editor interface the login level held in the current user data, so the level stays
    ''' in one place.
    ''' </summary>
    Public ReadOnly Property UserLoginLevel() As Integer Implements InfRezeptEditorEvents.UserLoginLevel
        Get
            Return m_DORDANOR_CurUserData.UserLoginLevel
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Starts as Unbekannt and is exposed read-only through AktuellerAnwStatus; the constructor's
    ''' first status refresh also passes Unbekannt.
    ''' </summary>
    Private m_aktueller_Status As AnwECSRegistry.enAnwStatus = AnwECSRegistry.enAnwStatus.Unbekannt
    Public ReadOnly Property AktuellerAnwStatus() As AnwECSRegistry.enAnwStatus
        Get
            Return m_aktueller_Status
        End Get
    End Property

#Region "INIT"

    ''' <summary>
    ''' These initialisers run before the constructor body, so the export object and the flags exist
    ''' even when a start-up step fails.
    ''' </summary>
    Private m_nur_Lesemodus As Boolean = False
    Private m_DORDANOR_Export As AnwECSExport = New AnwECSExport()

    Private m_DORDANOR_User_Logged_In As Boolean = True
    Private m_DORDANOR_User_hat_Rechte As Boolean = True
    Private m_DORDANOR_User_first_refresh As Boolean = True  ' soll mindestens 1 mal ausgeführt werden um z.B. Login über eine Recipe und einen Schlüsselschalter auch bei UNLOGGED_IN User automatische durchzuführen

    ''' <summary>
    ''' The constructor sets these two flags together on every failure it catches; it never closes
    ''' the form itself.
    ''' </summary>
    Private m_keine_Nachfrage_fuer_Anwendung_schliessen As Boolean = False
    Private m_beende_die_Anwendung_sobald_wie_moeglich As Boolean = False

    Public Sub New()
        Dim sprachzugriff As ECS_Sprachzugriff
        ' Records the step that is running, so the last catch can log which one failed, for
        ' example editor_sichtbar_umschalten.
        Dim startErrorState As enStartErrorState = enStartErrorState.ok

        Try
            Se.Monitor.Initialize()
        Catch ex As Exception
            Debug.WriteLine(ex.ToString())
            MessageBox.Show(ex.ToString(), "Unexpected error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_keine_Nachfrage_fuer_Anwendung_schliessen = True
            m_beende_die_Anwendung_sobald_wie_moeglich = True
        End Try

        Try
            ' Both objects are created in one Try. If the first constructor throws,
            ' m_CalleBex is never assigned.
            m_CalleBexInfo = New cLoginLevelInfoClass()
            m_CalleBex = New cLoginLevelClass()
        Catch ex As Exception
            Debug.WriteLine(ex.ToString())
            MessageBox.Show("VB-CLASS_ID error!?", "Unexpected error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_keine_Nachfrage_fuer_Anwendung_schliessen = True
            m_beende_die_Anwendung_sobald_wie_moeglich = True
        End Try

        Dim fehlerText As String

        Try
            ' An out-of-range value left in the settings is reset to 1 here, so the cast to
            ' enModusStatus further down only sees a value accepted by this check.
            If Not istModusStatusGueltig(My.Settings.aktuellerModus) Then
                My.Settings.aktuellerModus = 1
            End If
        Catch ex As Exception
            Debug.WriteLine(ex.ToString())
            MessageBox.Show(ex.ToString(), "Unexpected error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Se.Monitor.Write(ex)
            m_keine_Nachfrage_fuer_Anwendung_schliessen = True
            m_beende_die_Anwendung_sobald_wie_moeglich = True
        End Try

        Try
            fehlerText = ""
            ' A False result is reported with whatever text fehlerText holds after the call; a
            ' thrown exception gets the same message without that detail.
            If Not AnwECSRegistry.initRegistryKeysFuerRezeptverwaltung(fehlerText) Then
                MessageBox.Show("You have no access to the Windows Registry database! (" & fehlerText & ")", "Unexpected error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                m_keine_Nachfrage_fuer_Anwendung_schliessen = True
                m_beende_die_Anwendung_sobald_wie_moeglich = True
            End If
        Catch ex As Exception
            Se.Monitor.Write(ex)
            Debug.WriteLine(ex.ToString())
            MessageBox.Show("You have no access to the Windows Registry database!", "Unexpected error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_keine_Nachfrage_fuer_Anwendung_schliessen = True
            m_beende_die_Anwendung_sobald_wie_moeglich = True
        End Try

        sprachzugriff = ECS_Sprachzugriff.getInstance()
        Try
            ' A Nothing instance is treated as a missing language database; the message names the
            ' file returned by the registry helper.
            If sprachzugriff Is Nothing Then
                Se.Monitor.Msg(Se.Monitor.Type.Error, "The DORDANOR-Language-Database of this application is not available! (" & AnwECSRegistry.getSprachMDBDateiname() & ")")
                MessageBox.Show("The DORDANOR-Language-Database of this application is not available! (" & AnwECSRegistry.getSprachMDBDateiname() & ")", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                m_keine_Nachfrage_fuer_Anwendung_schliessen = True
                m_beende_die_Anwendung_sobald_wie_moeglich = True
            End If
        Catch ex As Exception
            Se.Monitor.Write(ex)
            MessageBox.Show("The DORDANOR-Language-Database of this application is not available! (" & AnwECSRegistry.getSprachMDBDateiname() & ")", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_keine_Nachfrage_fuer_Anwendung_schliessen = True
            m_beende_die_Anwendung_sobald_wie_moeglich = True
        End Try

        Try
            ' The state is advanced before each call, so if aktualisiereStatus throws, the logged
            ' text reads aktualisiereStatus.
            startErrorState = enStartErrorState.InitializeComponent
            InitializeComponent()
            startErrorState = enStartErrorState.editor_sichtbar_umschalten
            editor_sichtbar_umschalten(False)
            ' The stored mode's button is checked first, because aktualisiereStatus reads AktuellerModus.
            AktuellerModus = CType(My.Settings.aktuellerModus, enModusStatus)
            startErrorState = enStartErrorState.aktualisiereStatus
            aktualisiereStatus(AnwECSRegistry.enAnwStatus.Unbekannt, True, False, Nothing, False, False)
        Catch ex As Exception
            Se.Monitor.Write(ex)
            Se.Monitor.Msg(Se.Monitor.Type.Error, startErrorState.ToString(), startErrorState)
            MessageBox.Show(ex.ToString(), "Unexpected error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            m_keine_Nachfrage_fuer_Anwendung_schliessen = True
            m_beende_die_Anwendung_sobald_wie_moeglich = True
            ' Only this failure leaves the constructor early; failures in the earlier blocks still
            ' let the later steps run.
            Return
        End Try

        If Not m_beende_die_Anwendung_sobald_wie_moeglich Then
            sprachzugriff = Nothing
        End If
    End Sub

#End Region

#Region "Neue Farbschemen"

    ''' <summary>
    ''' The value is a Byte from My.Settings, compared with the enum's values. Because Or evaluates
    ''' all three tests, the result is True for exactly the three listed modes.
    ''' </summary>
    Public Shared Function istModusStatusGueltig(ByVal modus As Byte) As Boolean
        Return (modus = enModusStatus.Modus_Normale_Rezeptverwaltung) Or (modus = enModusStatus.Modus_Offline_Diffusion) Or (modus = enModusStatus.Modus_OPTIPRO_OCCS)
    End Function

    ''' <summary>
    ''' gibt abhängig vom aktuellen ANWENDUNGS-MODUS das Freischaltbit zurück
    ''' </summary>
    ''' <returns>Das Freischaltbit als MODULE</returns>
    Public Shared Function getFreischaltbitFromModus(ByVal modus As enModusStatus) As CLS_SWModuleQuery.ENUM_ApplicationBit

        ' Example: Modus_Offline_Diffusion returns ApplBit_FarbFormel, and Modus_OPTIPRO_OCCS
        ' returns ApplBit_Optipro.
        If modus = enModusStatus.Modus_Normale_Rezeptverwaltung Then
            Return CLS_SWModuleQuery.ENUM_ApplicationBit.ApplBit_ProgramManager
        ElseIf modus = enModusStatus.Modus_Offline_Diffusion Then
            Return CLS_SWModuleQuery.ENUM_ApplicationBit.ApplBit_FarbFormel
        ElseIf modus = enModusStatus.Modus_OPTIPRO_OCCS Then
            Return CLS_SWModuleQuery.ENUM_ApplicationBit.ApplBit_Optipro
        Else
            ' Any other mode is treated as a fault rather than given a default bit; the message
            ' appends the mode's numeric value.
            Throw New Exception("Unknown App.Mod: " & modus)
        End If

    End Function

    ' Each scheme button sets the ribbon's colour table and stores it; Load applies it at the next start.
    Private Sub bi_farbschema_blau_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_farbschema_blau.Click
        Me.rib_ctrl.Office2007ColorTable = Rendering.eOffice2007ColorScheme.Blue
        ' The enum value is stored as a Byte, so the setting holds the colour table's numeric
        ' value and not its name.
        My.Settings.Farbschema = CByte(Me.rib_ctrl.Office2007ColorTable)
    End Sub

    Private Sub bi_farbschema_schwarz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_farbschema_schwarz.Click
        Me.rib_ctrl.Office2007ColorTable = Rendering.eOffice2007ColorScheme.Black
        My.Settings.Farbschema = CByte(Me.rib_ctrl.Office2007ColorTable)
    End Sub

    Private Sub bi_farbschema_silber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_farbschema_silber.Click
        Me.rib_ctrl.Office2007ColorTable = Rendering.eOffice2007ColorScheme.Silver
        My.Settings.Farbschema = CByte(Me.rib_ctrl.Office2007ColorTable)
    End Sub

    Private Sub bi_farbschema_vistaglass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_farbschema_vistaglass.Click
        Me.rib_ctrl.Office2007ColorTable = Rendering.eOffice2007ColorScheme.VistaGlass
        My.Settings.Farbschema = CByte(Me.rib_ctrl.Office2007ColorTable)
    End Sub

#End Region


End Class
