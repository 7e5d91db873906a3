' Dialog whose constructor collects the caller's grids, material, workpiece, diffusion simulation
' and configuration. It keeps the caller's process object and works on a separate process filled
' from it by clone.
Imports System.Windows.Forms

Imports BralaRen.ProgramManager.Diffusion


Public Class DlgAufkohlenOptimierenNachAKzuDiffVerhaeltnis
    ''' <summary>
    ''' Holds the caller's process reference, kept apart from the working process in m_Prozess.
    ''' </summary>
    Private m_orig_Prozess As SEProzess
    Private m_fg_programm As ProgrammFlexGrid
    Private m_fg_kopfdaten As FGBerechnungsdatenFlexGrid
    Private m_fg_werkstoff As FGWerkstoffFlexGrid
    Private m_Werkstoff As SEWerkstoff
    Private m_Werkstueck As SEWerkstueck
    Private m_DiffSim As SEDiffusion
    Private m_Prozess As New SEProzess

    Private m_Konfig As AnwKonfiguration

    Private m_Nachkommastellen_AK As Byte = 0
    Private m_old_ak_value As Double = 0

    Public Sub New(ByRef fg_programm As ProgrammFlexGrid, ByRef p_Prozess As SEProzess, ByRef p_konfig As AnwKonfiguration, ByRef fg_kopfdaten As FGBerechnungsdatenFlexGrid, ByRef fg_werkstueck As FGWerkstoffFlexGrid, _
                        ByRef p_Werkstoff As SEWerkstoff, ByRef p_Werkstueck As SEWerkstueck, _
                        ByRef diffsim As SEDiffusion)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_fg_werkstoff = fg_werkstueck
        m_fg_kopfdaten = fg_kopfdaten
        m_fg_programm = fg_programm
        m_DiffSim = diffsim
        m_Werkstoff = p_Werkstoff
        m_Werkstueck = p_Werkstueck
        m_orig_Prozess = p_Prozess
        ' m_Prozess is a separate instance filled from p_Prozess by clone, while m_orig_Prozess
        ' still points at the caller's object.
        m_Prozess.clone(p_Prozess)


        m_Konfig = p_konfig


        Debug.WriteLine("todo DlgAufkohlenOptimierenNachAKzuDiffVerhaeltnis.New -> Sollwert_Aufkohlanteil)).Nachkommastellen")

        ' The constructor always sets the decimal places for the AK value to zero.
        m_Nachkommastellen_AK = 0
    End Sub

End Class
