''' <summary>
''' Modal dialog for entering a section time as hours and minutes, which is written back in seconds
''' to the passed section object when OK is clicked. The constructor splits the starting seconds
''' into the two spin fields, sets their step sizes and keeps a reference to the section object,
''' which is the only thing OK changes. The Load handler then translates the button and label texts
''' through the shared language instance. The minutes handler carries values of 60 and -1 over into
''' the hours. Cancel and the abort button close the dialog with different results and leave the
''' section object unchanged.
''' </summary>
Public Class DlgVfsAbschnittszeit
    Private m_programmabschnitt As HlpProgrammabschnitt
    Private m_DORDANOR_Sprachkuerzel As String

    Public Sub New(ByVal p_zielNo As Short, ByVal min_sec As Long, ByVal max_sec As Long, ByVal fensterbezeichnung As String, ByRef p_programmabschnitt As HlpProgrammabschnitt, ByRef p_recipe As AnwRezept, ByVal dordanor_sprachkuerzel As String, ByVal before_segment_abschnittszeit As Long)

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_DORDANOR_Sprachkuerzel = dordanor_sprachkuerzel
        ' ****************************************
        ' Sprache umschalten
        ' ****************************************
        'Formular übersetzen
        Dim dordanor_language As BralaRen.ProgramManager.ProgramManagerCommon.ECS_Sprachzugriff
        dordanor_language = BralaRen.ProgramManager.ProgramManagerCommon.ECS_Sprachzugriff.getInstance()
        Me.Text = dordanor_language.translateText(3806, m_DORDANOR_Sprachkuerzel, "Programm-Manager") + "  -  " + My.Application.Info.CompanyName
        Me.lb_fenster.Text = fensterbezeichnung

        Me.ii_stunden.DisplayFormat = "00"
        Me.ii_minuten.DisplayFormat = "00"


        Dim anzahl_h As Long
        Dim anzahl_m As Long

        ' A negative starting value is treated as no previous time, so both fields start at zero.
        If before_segment_abschnittszeit >= 0 Then
            ' Worked example: 5430 seconds gives 1 hour, then (5430 - 3600) \ 60 = 30 minutes, and
            ' the remaining 30 seconds are dropped.
            anzahl_h = Math.Floor(before_segment_abschnittszeit / 3600)
            anzahl_m = (before_segment_abschnittszeit - anzahl_h * 3600) \ 60
            If anzahl_m < 0 Then
                anzahl_m = 0
            End If
            ii_stunden.Value = anzahl_h
            ii_minuten.Value = anzahl_m
        Else
            ii_stunden.Value = 0
            ii_minuten.Value = 0
        End If

        ii_stunden.Increment = 1
        ' Minutes step by 15, so stepping up from 45 reaches 60, which the ValueChanged handler
        ' turns into a carry into the hours.
        ii_minuten.Increment = 15

        ' OK writes the result into this same reference.
        m_programmabschnitt = p_programmabschnitt

        Me.Tag = p_zielNo

    End Sub


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Example: 1 h 30 min gives 3600 + 1800 = 5400 seconds. Seconds dropped when the fields
        ' were filled are not restored.
        m_programmabschnitt.AbschnittszeitSekunden = ii_stunden.Value * 60 * 60 + ii_minuten.Value * 60

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub


    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()


    End Sub

    Private Sub DlgVfsAbschnittszeit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Size = New Size(372, 169)

        Dim dordanor_language As BralaRen.ProgramManager.ProgramManagerCommon.ECS_Sprachzugriff
        dordanor_language = BralaRen.ProgramManager.ProgramManagerCommon.ECS_Sprachzugriff.getInstance()

        Me.OK_Button.Text = dordanor_language.translateText(301, m_DORDANOR_Sprachkuerzel, "OK")
        Me.Cancel_Button.Text = dordanor_language.translateText(303, m_DORDANOR_Sprachkuerzel, "Zurück")
        Me.bt_abbrechen.Text = dordanor_language.translateText(300, m_DORDANOR_Sprachkuerzel, "Abbrechen")
        Me.l_stunden.Text = dordanor_language.translateText(1, m_DORDANOR_Sprachkuerzel, "h")
        ' Load runs after the constructor, so this replaces the caption that was passed in as
        ' fensterbezeichnung.
        Me.lb_fenster.Text = dordanor_language.translateText(1308, m_DORDANOR_Sprachkuerzel, "Abschnittszeit")
    End Sub

    Private Sub ii_minuten_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ii_minuten.ValueChanged
        ' Setting the minutes here fires this handler again, but 0 and 59 match none of the cases,
        ' so the recursion stops.
        If ii_minuten.Value = 60 And ii_stunden.Value < 99 Then
            ii_minuten.Value = 0
            ii_stunden.Value += 1
            Exit Sub
        End If

        If ii_minuten.Value = -1 And ii_stunden.Value > 0 Then
            ii_minuten.Value = 59
            ii_stunden.Value -= 1
            Exit Sub
        End If


        ' At 99 hours no carry happens, so the minutes are held at 59.
        If ii_minuten.Value = 60 Then
            ii_minuten.Value = 59
            Exit Sub
        End If

        ' At 0 hours nothing can be borrowed, so the minutes are held at 0.
        If ii_minuten.Value = -1 Then
            ii_minuten.Value = 0
            Exit Sub
        End If

    End Sub


    Private Sub DlgVfsAbschnittszeit_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint

    End Sub

    Private Sub bt_abbrechen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_abbrechen.Click
        ' Abort lets the caller tell this button apart from the Cancel button.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
        Me.Close()
    End Sub
End Class
