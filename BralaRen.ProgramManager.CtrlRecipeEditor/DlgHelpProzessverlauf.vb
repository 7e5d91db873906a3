' A modal help dialog that explains three process values shown in the recipe editor's process
' history. When the dialog loads, it fills each group box caption and its explanation label with
' text from the language service. That text is chosen by a numeric text id and the current
' language code. Closing through the OK button returns DialogResult.OK to the caller of
' ShowDialog.
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports ECS2000.Resources
Imports System.Drawing

Public Class DlgHelpProzessverlauf

    ''' <summary>
    ''' DialogResult is set before Close so that ShowDialog returns OK rather than the default
    ''' Cancel.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Public Sub New()

        MyBase.New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

    End Sub


    Private Sub DlgHelpProzessverlauf_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The instance is shared. Each translateText call passes a text id, the language code held
        ' in AnwECSRegistry.Sprachkuerzel, and a German text for that id.
        Dim TextHandler As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
        ' The window caption is the translated title followed by the company name from the
        ' assembly info, for example "Programm-Manager  -  " plus that name.
        Text = TextHandler.translateText(3806, AnwECSRegistry.Sprachkuerzel, "Programm-Manager") & "  -  " & My.Application.Info.CompanyName
        OK_Button.Text = TextHandler.translateText(301, AnwECSRegistry.Sprachkuerzel, "OK")

        ' Each gp_ group box gets a short translated title, and its matching lb_ label gets the
        ' longer explanation.
        gp_randC.Text = TextHandler.translateText(1002, AnwECSRegistry.Sprachkuerzel, "Rand-C")
        lb_randC.Text = TextHandler.translateText(4090, AnwECSRegistry.Sprachkuerzel, "Kohlenstoffanteil am Rand (in geringer Tiefe) des Werkstückes in %C.")

        gp_carbidgrenze.Text = TextHandler.translateText(202, AnwECSRegistry.Sprachkuerzel, "Carbidgrenze")
        Dim sText2 As String
        ' The explanation is built from five separately translated fragments, ids 4059 to 4063.
        ' They are joined in that order with a space between each, so the id order sets the
        ' sentence order.
        sText2 = TextHandler.translateText(4059, AnwECSRegistry.Sprachkuerzel, "Eine Eigenschaft des Stahles in %C. Wird wird aus den Bestandteilen des ") & " " & _
            TextHandler.translateText(4060, AnwECSRegistry.Sprachkuerzel, "Stahles berechnet. Sie ist ein Maß dafür, wann die Karbidbildung im Stahl ") & " " & _
            TextHandler.translateText(4061, AnwECSRegistry.Sprachkuerzel, "einsetzt. Eine hohe Carbidgrenze erlaubt einen hohen C-Pegel im Ofen. ") & " " & _
            TextHandler.translateText(4062, AnwECSRegistry.Sprachkuerzel, "Silizium und Nickel erhöhen die Carbidgrenze, Mangan, Chrom, ") & " " & _
            TextHandler.translateText(4063, AnwECSRegistry.Sprachkuerzel, "Vanadium, Aluminium und Kupfer verringern sie.")
        lb_carbidgrenze.Text = sText2

        gp_russgrenze.Text = TextHandler.translateText(2604, AnwECSRegistry.Sprachkuerzel, "Rußgrenze")
        Dim sText As String
        ' The soot limit text is built the same way from three fragments, ids 4093 to 4095.
        sText = TextHandler.translateText(4093, AnwECSRegistry.Sprachkuerzel, "Der höchstmögliche C-Pegel, bei dem es in der Ofenatmospäre noch nicht ") & " " & _
            TextHandler.translateText(4094, AnwECSRegistry.Sprachkuerzel, "zur Rußbildung kommt. Sie ist von der Behandlungstemperatur abhängig. ") & " " & _
            TextHandler.translateText(4095, AnwECSRegistry.Sprachkuerzel, "Bei 800°Cliegt sie bei ca. 1,03%C, bei 950°C etwa bei 1,35%C.")
        lb_russgrenze.Text = sText


        ' ClientSize is the inner area. The designer sets ClientSize to the same 880 x 458, so
        ' the border and caption are added outside it.
        ClientSize = New Size(880, 458)

    End Sub
End Class
