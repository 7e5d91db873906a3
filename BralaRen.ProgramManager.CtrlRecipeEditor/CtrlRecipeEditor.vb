Imports DevComponents.DotNetBar
Imports BralaRen.ProgramManager.Diffusion
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports Steema.TeeChart.Tools

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CtrlRecipeEditor
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Only an explicit Dispose call (disposing True) touches the managed components. On
            ' the finalizer path they may already be collected, so they are left alone. The
            ' Nothing check covers a container that was never created.
            If disposing AndAlso components IsNot Nothing Then
                ' This disposes only what was registered in the container. Child controls are
                ' disposed separately by the base class through the Controls collection.
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base control still destroys its window handle and disposes
            ' its child controls even if disposing the component container throws. Without it the
            ' handle would leak.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'Rezeptdrucken
    Friend WithEvents fg_Userdaten As FGUserdaten
    Friend WithEvents pb_eldetix_logo3 As System.Windows.Forms.PictureBox

#Region "Membervariablen"

    Private m_ECS_Sprachkuerzel As String

    ''' <summary>
    ''' ist für den Transfer von Daten zurück zum parentform des Editors nötig
    ''' </summary>
    Private m_parent_form As InfRezeptEditorEvents

#End Region

#Region "Simulation Variablen"

    ''' <summary>
    ''' Sekunden pro Minute
    ''' </summary>
    Private Const c_steps_minuten As Byte = 60

    ''' <summary>
    ''' Byte caps this value at 255, so a longer interval needs a wider type. Timer.Interval takes
    ''' an Integer, and the widening from Byte is implicit.
    ''' </summary>
    Private Const c_step_timer_millisec As Byte = 100

    ''' <summary>
    ''' Zeit, wann die Simulation gestartet wurde
    ''' </summary>
    Private m_start As Date

    ''' <summary>
    ''' Maximal zulässige Simulationsminuten, alles was darüber liegt ist für sicherheit nicht plausibel
    ''' 43200 Minuten = 720h = 30 Tage
    ''' </summary>
    Private Const c_max_sim_minuten As Integer = 43200


    ' ---------------------------------------------------------------------------------
    ' FBI
    ' ---------------------------------------------------------------------------------
    ''' <summary>
    ''' Fachbeschreibung    : Diffusion Berechnung
    ''' </summary>
    Private m_Diff As SEDiffusion

#End Region

#Region "tmp-rezept_verändert_arrays_und_flags"

    ''' <summary>
    ''' flag. Bei von-bis-check ist sicher gestellt, dass variable auftretende sollwertbereiche,
    ''' prozessdaten, steuerkommandos und supervision  mitgeändert werden.
    ''' Es verschieben sich also auch die Sollwerte bereiche und warnungen.
    ''' </summary>
    Private m_uebersetze_sollwerte_spuren_procsteps As Boolean

    ''' <summary>
    ''' flag für vereinfachte transformationen
    ''' </summary>
    Private m_uebersetze_spur_ein_aus As Boolean

    ''' <summary>
    ''' Indikator um Daten in einem Bereich zu markieren um z. B. den Zoom-Faktor zu definieren.
    ''' Region muss definiert werden mittels ch_prozessverlauf.ShowRegionTool einmal
    ''' Regionstvariable wird gehalten und dann mit STimechart.CustomSeriesRegion initialisiert
    ''' Mehrere Regionen sind möglich wenn sie in eine Liste aufgenommen werden.
    '''  angezeigtes tool wird als DefaultChartTool angehängt 
    '''   und als List(Of ChartTool) gehalten abrufbar über DefaultChartTool.Charttools(0)
    ''' Definition der Variable im Code 
    '''   m_region = CType(ch_prozessverlauf.Tools(0), SeriesRegionTool)
    ''' Neu erzeugen eines regionstools mittels
    '''   m_region = New SeriesRegionTool ' knnte auch mit ch_prozessverlauf. Tools.Add geschehen
    '''   muss vorher erzeugt worden sein bzw. m_region zugewiesen sein, damit wieder in Liste gestellt
    '''     mitHilfe der listen funktion von add list(of charttool) freigegeben mittels
    '''   ch_prozessverlauf.Tools.Add(m_region) 
    ''' anzeigen mit
    '''   m_region.LocateSeries(s_temperatur) 
    ''' </summary>
    Private m_region As SeriesRegionTool

    ''' <summary>
    ''' Zeigt im Proezssverlauf die Abschnitte eines Rezeptes an
    ''' </summary>
    Private m_prozessverlauf_abschnitte As HlpChartAbschnitte

#End Region

    ''' <summary>
    ''' rezept wird gehalten
    ''' </summary>
    Private m_recipe As AnwRezept
End Class
