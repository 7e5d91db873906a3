' Modal dialog that shows two date pickers with localized labels and returns the chosen from/to
' range through VonDatum and BisDatum once OK closes it.
Option Explicit On
Option Strict On

Imports BralaRen.ProgramManager.ProgramManagerCommon

Public Class DlgDatumSuche
    ''' <summary>
    ''' Language code for the button and label texts; it stays "ENG" if InitializeComponent throws
    ''' before the assignment below.
    ''' </summary>
    Private m_dordanor_sprachkuerzel As String = "ENG"

    Public Sub New(ByVal p_dordanor_sprachkuerzel As String)

        ' Dieser Aufruf ist für den Designer erforderlich.
        Try
            InitializeComponent()
            m_dordanor_sprachkuerzel = p_dordanor_sprachkuerzel
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
            Me.Close()
        End Try

    End Sub

    Private Sub DlgDatumSuche_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dordanor_sprache As ECS_Sprachzugriff
        ' Forces a fixed dialog size at load, overriding whatever size the designer set.
        Me.Size = New Size(388, 177)
        dordanor_sprache = ECS_Sprachzugriff.getInstance
        ' The title takes its language from AnwECSRegistry, not from the code passed to the
        ' constructor, which the other texts use.
        Me.Text = dordanor_sprache.translateText(3806, AnwECSRegistry.Sprachkuerzel, "Programm-Manager") & "  -  " & My.Application.Info.CompanyName
        Me.OK_Button.Text = dordanor_sprache.translateText(301, Me.m_dordanor_sprachkuerzel, "OK")
        Me.Cancel_Button.Text = dordanor_sprache.translateText(300, Me.m_dordanor_sprachkuerzel, "Abbrechen")
        Me.lb_bis.Text = dordanor_sprache.translateText(3738, Me.m_dordanor_sprachkuerzel, "bis")
        Me.lb_von.Text = dordanor_sprache.translateText(3739, Me.m_dordanor_sprachkuerzel, "von")

    End Sub
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' ShowDialog returns this value, so the caller can tell OK from Cancel before reading the
        ' date properties.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Passes straight through to the start picker, so setting it before ShowDialog preselects the
    ''' date; nothing here keeps it earlier than BisDatum.
    ''' </summary>
    Public Property VonDatum() As DateTime
        Get
            Return Me.dti_von.Value
        End Get
        Set(ByVal value As DateTime)
            Me.dti_von.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Passes straight through to the end picker, in the same way as VonDatum.
    ''' </summary>
    Public Property BisDatum() As DateTime
        Get
            Return Me.dti_bis.Value
        End Get
        Set(ByVal value As DateTime)
            Me.dti_bis.Value = value
        End Set
    End Property
End Class
