' Shows a fixed help dialog that explains the carburizing time-share optimization in the user's
' language. The Load handler fills the caption, the button, the group box and three labels. Each
' text is looked up by number together with the language code from AnwECSRegistry.Sprachkuerzel,
' and a German text is passed with each lookup. The OK handler only closes the dialog.
Imports BralaRen.ProgramManager.ProgramManagerCommon

Public Class DlgHelpOptimierungAufkohlanteil

    ''' <summary>
    ''' Setting DialogResult before Close means a caller that opened the dialog with ShowDialog gets
    ''' OK back.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub


    ''' <summary>
    ''' Load runs before the form is first shown, so the user sees the translated texts and not the
    ''' designer's texts.
    ''' </summary>
    Private Sub DlgHelpOptimierungAufkohlanteil_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim translator As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance
        ' The caption joins the translated title and the company name from the assembly info with
        ' "  -  ".
        Me.Text = translator.translateText(3806, AnwECSRegistry.Sprachkuerzel, "Programm-Manager") & "  -  " & My.Application.Info.CompanyName
        Me.OK_Button.Text = translator.translateText(301, AnwECSRegistry.Sprachkuerzel, "OK")
        gp_aufkohlanteil.Text = translator.translateText(500, AnwECSRegistry.Sprachkuerzel, "Aufkohlungszeitanteil")

        ' Each paragraph is built from several short translated pieces joined with a single space,
        ' so each piece can be translated on its own.
        Dim helpText As String = translator.translateText(4117, AnwECSRegistry.Sprachkuerzel, "Die Aufkohlungszeitanteil-Optimierung soll dem Benutzer ermöglichen, einen ") & " " & _
            translator.translateText(4118, AnwECSRegistry.Sprachkuerzel, "genauen Anteil von Aufkohlungs- zu Diffusionszeit im Programm zu definieren. ") & " " & _
            translator.translateText(4119, AnwECSRegistry.Sprachkuerzel, "Gibt man für den Aufkohlungszeitanteil z.B. 50% an, so dauern die ") & " " & _
            translator.translateText(4120, AnwECSRegistry.Sprachkuerzel, "Aufkohlungsabschnitte in der Summe genauso lange wie alle Abschnitt ") & " " & _
            translator.translateText(4121, AnwECSRegistry.Sprachkuerzel, "in denen diffundiert wird. ")
        lb_aufkohlanteil1.Text = helpText

        ' The second label names the process steps that count as carburizing (3 and 4) and as
        ' diffusion (5 and 6).
        lb_aufkohlanteil2.Text = _
            translator.translateText(4122, AnwECSRegistry.Sprachkuerzel, "Als Aufkohlungsabschnitte gelten alle mit dem Verfahrensschritt ") & " " & _
            translator.translateText(4123, AnwECSRegistry.Sprachkuerzel, "Heizen-Aufkohlen' (3) und 'Aufkohlen' (4). Als Diffusionsabschnitte ") & " " & _
            translator.translateText(4124, AnwECSRegistry.Sprachkuerzel, "alle mit 'Kühlen-Diffusion' (5) und 'Diffusion' (6).")
        ' helpText can be reused for the third paragraph because its first value was already
        ' copied into lb_aufkohlanteil1.
        helpText = translator.translateText(4125, AnwECSRegistry.Sprachkuerzel, "Es wird ähnlich wie bei der Härteverlauf-Optimierung wieder ein Abschnitt ") & " " & _
            translator.translateText(4126, AnwECSRegistry.Sprachkuerzel, "gewählt in dem der Parameter '% von AT' über Iterationsschritte so lange ") & " " & _
            translator.translateText(4127, AnwECSRegistry.Sprachkuerzel, "variiert wird, bis der gewünschte Aufkohlungsanteil am nächsten erreicht ") & " " & _
            translator.translateText(4128, AnwECSRegistry.Sprachkuerzel, "werden kann. Es kann auch hier nur in einem Abschnitt optimiert werden, ") & " " & _
            translator.translateText(4129, AnwECSRegistry.Sprachkuerzel, "weshalb die Steuerspur‚ Aufkohlungszeitanteil in einem Programm nur ") & " " & _
            translator.translateText(4130, AnwECSRegistry.Sprachkuerzel, "in einem Abschnitt auf 1 gesetzt sein darf. Es ist je nach Programm und ") & " " & _
            translator.translateText(4131, AnwECSRegistry.Sprachkuerzel, "Werkstoffvariante nicht immer möglich, ein gutes Optimierungsergebnis zu ") & " " & _
            translator.translateText(4132, AnwECSRegistry.Sprachkuerzel, "erzielen. Dann sind Anpassungen in den anderen Programmabschnitten ") & " " & _
            translator.translateText(4133, AnwECSRegistry.Sprachkuerzel, "notwendig bzw. muss eventuell ein andere 'Aufkohlen'-Abschnitt für die ") & " " & _
            translator.translateText(4134, AnwECSRegistry.Sprachkuerzel, "Optimierung in Betracht gezogen werden.")
        lb_aufkohlanteil3.Text = helpText

        ' This sets the inner size at runtime; border and caption are added outside it.
        Me.ClientSize = New Size(880, 552)
    End Sub
End Class
