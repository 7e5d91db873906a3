''' <summary>
''' Message box in the language of the application. The type picks the picture and the buttons:
''' questions answer Yes or No, abbrechen answers Cancel, every other type answers OK.
''' </summary>
Public Class MyMsgBox

    ''' <summary>
    ''' [Error] and ERROR_2 both have the value 2, and Yes_No_Box and QUESTION_3 both have 3, so
    ''' either name of a pair takes the same branch in the constructor and in Load.
    ''' </summary>
    Enum enMsgBoxType
        OK_Box = 0
        Critical_OK_Box = 1
        [Error] = 2
        ERROR_2 = 2
        Yes_No_Box = 3
        QUESTION_3 = 3
        Exclamation = 4
        abbrechen = 5
    End Enum

    Dim m_typ As enMsgBoxType
    Dim m_ECS_Sprachkuerzel As String

    Public Sub New(ByVal text As String, ByVal typ As enMsgBoxType, ByVal caption As String, ByVal ECS_Sprachkuerzel As String)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        m_typ = typ
        m_ECS_Sprachkuerzel = ECS_Sprachkuerzel
        Me.lb_text.Text = text
        Me.Text = caption

        ' Only Yes_No_Box makes No_Button visible and sets it as CancelButton, so pressing Esc
        ' clicks No there. Critical_OK_Box, Error and Exclamation fall into Case Else: they get
        ' the critical picture and leave OK_Button unchanged.
        Select Case typ
            Case enMsgBoxType.Yes_No_Box
                Me.pb_symbol.Image = My.Resources.Question48
                Me.OK_Button.DialogResult = Windows.Forms.DialogResult.Yes
                Me.OK_Button.Left = 154
                Me.No_Button.Visible = True
                Me.CancelButton = Me.No_Button
            Case enMsgBoxType.OK_Box, enMsgBoxType.abbrechen
                Me.pb_symbol.Image = My.Resources.Info48
                If typ = enMsgBoxType.abbrechen Then Me.OK_Button.DialogResult = Windows.Forms.DialogResult.Cancel
            Case Else
                Me.pb_symbol.Image = My.Resources.Critical48
        End Select
    End Sub

    ''' <summary>
    ''' The button texts are set on Load from the type and language code that the constructor
    ''' stored. Each translateText call passes a text number, the language code and a German text as
    ''' its last argument.
    ''' </summary>
    Private Sub MyMsgBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ecs_spr As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
        Select Case m_typ
            Case enMsgBoxType.Yes_No_Box
                Me.OK_Button.Text = ecs_spr.translateText(4405, m_ECS_Sprachkuerzel, "Ja")
                Me.No_Button.Text = ecs_spr.translateText(4406, m_ECS_Sprachkuerzel, "Nein")
            Case enMsgBoxType.abbrechen
                Me.OK_Button.Text = ecs_spr.translateText(300, m_ECS_Sprachkuerzel, "Abbrechen")
            Case Else
                Me.OK_Button.Text = ecs_spr.translateText(301, m_ECS_Sprachkuerzel, "OK")
        End Select
    End Sub

End Class
