' Shows a modal help text on hardness-profile optimization and its error measure. All visible text
' is filled in when the form loads: each string comes from ECS_Sprachzugriff.translateText, called
' with a numeric text ID, the language code AnwECSRegistry.Sprachkuerzel and a German text. The OK
' button sets the dialog result and closes the form. No other state is kept.
Imports BralaRen.ProgramManager.ProgramManagerCommon

Public Class DlgHelpOptimierungHaerteverlauf


    ''' <summary>
    ''' Sets DialogResult before closing, so a caller that opened the form with ShowDialog gets
    ''' DialogResult.OK back.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

   
    Private Sub DlgHelpOptimierung_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Fetches one language-access object and reuses it for every translateText call in this
        ' handler.
        Dim mySprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

        ' The caption is the translated title, a spaced dash, then the company name from the
        ' assembly info, e.g. "Programm-Manager  -  " followed by CompanyName.
        Me.Text = mySprache.translateText(3806, AnwECSRegistry.Sprachkuerzel, "Programm-Manager") & "  -  " & My.Application.Info.CompanyName

        Me.OK_Button.Text = mySprache.translateText(301, AnwECSRegistry.Sprachkuerzel, "OK")

        'haerteverlauf
        Me.gp_haerteverlauf.Text = mySprache.translateText(207, AnwECSRegistry.Sprachkuerzel, "Härteverlauf")
        ' Builds one paragraph from nine translated fragments, IDs 4103 to 4111, joined in that
        ' order with a single space between each. Reordering the calls would scramble the sentence
        ' in every language.
        Dim hilfeText As String = mySprache.translateText(4103, AnwECSRegistry.Sprachkuerzel, "Die Härteverlaufoptimierung hat als Ziel, einen möglichst horizontalen ") & " " & _
                                  mySprache.translateText(4104, AnwECSRegistry.Sprachkuerzel, "Härteverlauf bis etwa zur Mitte der Aufkohlungstiefe zu erreichen. Es ist dazu ") & " " & _
                                  mySprache.translateText(4105, AnwECSRegistry.Sprachkuerzel, "notwendig, ein Abschnitt zu definieren, in dem ein Parameter über mehrere ") & " " & _
                                  mySprache.translateText(4106, AnwECSRegistry.Sprachkuerzel, "Iterationsschritte solange verändert wird bis das best möglichste Ergebnis für ") & " " & _
                                  mySprache.translateText(4107, AnwECSRegistry.Sprachkuerzel, "diese Programm- und Werkstoffvariante erreicht wird. Im Verfahrensschritt ") & " " & _
                                  mySprache.translateText(4108, AnwECSRegistry.Sprachkuerzel, "‚Aufkohlen’ ist über die dialogbasierte Eingabe auch die Auswahl der ") & " " & _
                                  mySprache.translateText(4109, AnwECSRegistry.Sprachkuerzel, "Steuerspur ‚Härteverlauf’ möglich. Diese Steuerspur darf in einem ") & " " & _
                                  mySprache.translateText(4110, AnwECSRegistry.Sprachkuerzel, "Programm nur in einem Abschnitt auf 1 sein. In diesem Abschnitt wird ") & " " & _
                                  mySprache.translateText(4111, AnwECSRegistry.Sprachkuerzel, "der ‚% von AT’-Sollwert als Optimierungsparameter verwendet.")
        Me.lb_haerteverlauf.Text = hilfeText


        'fehler
        Me.gp_fehler.Text = mySprache.translateText(4002, AnwECSRegistry.Sprachkuerzel, "Fehlermaß")
        ' Does the same for the error-measure paragraph, using the five fragments 4112 to 4116 in
        ' order.
        Dim hilfeText2 As String = mySprache.translateText(4112, AnwECSRegistry.Sprachkuerzel, "Es wird ein Fehlermaß berechnet um den Härteverlauf während der Optimierung ") & " " & _
                                   mySprache.translateText(4113, AnwECSRegistry.Sprachkuerzel, "zu beurteilen. Dazu wird die Standardabweichung aller Härteverlaufsmesswerte ") & " " & _
                                   mySprache.translateText(4114, AnwECSRegistry.Sprachkuerzel, "bis zur halben Aufkohlungszieltiefe berechnet. Dementsprechend ist die ") & " " & _
                                   mySprache.translateText(4115, AnwECSRegistry.Sprachkuerzel, "Optimierung am besten, wenn das Fehlermaß (bzw. die Standardabweichung) ") & " " & _
                                   mySprache.translateText(4116, AnwECSRegistry.Sprachkuerzel, "genau 0 ist. Dann sind alle Messwerte auf einer horizontalen Linie.")
        ' The label gets the whole joined string, so how it wraps depends on the label's size in
        ' the designer.
        Me.lb_fehler.Text = hilfeText2


        ' ClientSize excludes the frame and caption, like the designer's ClientSize with the same
        ' numbers.
        Me.ClientSize = New Size(880, 489)

    End Sub
End Class
