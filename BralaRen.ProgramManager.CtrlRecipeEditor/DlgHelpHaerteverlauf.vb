' Shows a read-only help dialog that explains three terms used in recipe editing: the hardness
' profile, the carbon profile and the case hardening depth. The Load handler fills every caption
' and explanation through the shared translation service before the form appears. The OK button is
' the only way the code closes the dialog with a result. Each translateText call takes a numeric
' text id, the current language code from AnwECSRegistry and German default text.
Imports BralaRen.ProgramManager.ProgramManagerCommon

Public Class DlgHelpHaerteverlauf

    ''' <summary>
    ''' Setting DialogResult before Close lets a caller that opened the dialog with ShowDialog read
    ''' OK as the result.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Close the form, returning OK
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Public Sub New()
        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    ''' <summary>
    ''' All texts are set here rather than in the constructor, so they use the language code that
    ''' applies when the form is loaded.
    ''' </summary>
    Private Sub DlgHelpHaerteverlauf_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' getInstance returns one shared translation object, so it is fetched once and reused for
        ' every text below.
        Dim localDordanorSprache = ECS_Sprachzugriff.getInstance()

        ' Texte ändern. 01.02.2012
        ' ----------------------------------------------------------------------------------------
        Me.Text = localDordanorSprache.translateText(3806, AnwECSRegistry.Sprachkuerzel, "Programm-Manager") & "  -  " & My.Application.Info.CompanyName
        Me.OK_Button.Text = localDordanorSprache.translateText(301, AnwECSRegistry.Sprachkuerzel, "OK")

        Me.gp_haerteverlauf.Text = localDordanorSprache.translateText(207, AnwECSRegistry.Sprachkuerzel, "Härteverlauf")
        ' Each explanation is built from several separately translated fragments joined with a
        ' single space, so each fragment id can be translated on its own.
        Me.lb_haerteverlauf.Text = localDordanorSprache.translateText(4070, AnwECSRegistry.Sprachkuerzel, "Das Härteprofil ist die grafische Darstellung des Härteverlaufes vom Rand ") & _
                   " " & _
                    localDordanorSprache.translateText(4071, AnwECSRegistry.Sprachkuerzel, "des Werkstückes bis in die Tiefe. Es wird zum einen vom Kohlenstoffprofil ") & _
                    " " & _
                    localDordanorSprache.translateText(4072, AnwECSRegistry.Sprachkuerzel, "bestimmt, zum anderen von den Bedingungen beim Abschrecken: ") & _
                    " " & _
                    localDordanorSprache.translateText(4073, AnwECSRegistry.Sprachkuerzel, "Stahleigenschaften, Werkstückgeometrie, Eigenschaften des Abschreckbades. ") & _
                    " " & _
                    localDordanorSprache.translateText(4074, AnwECSRegistry.Sprachkuerzel, "Die wichtigsten Kriterien zur Beurteilung des Härteprofiles sind neben der ") & _
                    " " & _
                    localDordanorSprache.translateText(4075, AnwECSRegistry.Sprachkuerzel, "Form der Kurve die Einsatzhärtetiefe und die Oberflächenhärte.")

        Me.gp_cprofil.Text = localDordanorSprache.translateText(201, AnwECSRegistry.Sprachkuerzel, "C-Profil")
        ' The carbon profile text uses the same fragment-and-space pattern, with ids 4076 to 4081
        ' in reading order.
        Me.lb_cprofil.Text = localDordanorSprache.translateText(4076, AnwECSRegistry.Sprachkuerzel, "Das Kohlenstoffprofil ist die grafische Darstellung des Kohlenstoffgehaltes ") & _
                    " " & _
                    localDordanorSprache.translateText(4077, AnwECSRegistry.Sprachkuerzel, "vom Rand des Werkstückes bis in die Tiefe. Es wird maßgeblich durch die ") & _
                    " " & _
                    localDordanorSprache.translateText(4078, AnwECSRegistry.Sprachkuerzel, "Bedingungen während der Behandlung des Werkstückes im Aufkohlungsofen ") & _
                    " " & _
                    localDordanorSprache.translateText(4079, AnwECSRegistry.Sprachkuerzel, "bestimmt: Temperatur, Kohlenstoffpegel, Zusammensetzung der Ofenatmosphäre. ") & _
                    " " & _
                    localDordanorSprache.translateText(4080, AnwECSRegistry.Sprachkuerzel, "Die wichtigsten Kriterien zur Beurteilung des Härteprofiles sind neben der ") & _
                    " " & _
                    localDordanorSprache.translateText(4081, AnwECSRegistry.Sprachkuerzel, "der Form der Kurve der Randkohlenstoffgehalt und die Aufkohlungstiefe.")

        Me.gp_eht.Text = localDordanorSprache.translateText(4069, AnwECSRegistry.Sprachkuerzel, "Einsatzhärtetiefe")
        ' The case hardening depth text uses two fragments, with ids 4064 and 4065.
        Me.lb_eht.Text = localDordanorSprache.translateText(4064, AnwECSRegistry.Sprachkuerzel, "Der Abstand von der Werkstückoberfläche in Millimetern, bei dem ") & _
                    " " & _
                    localDordanorSprache.translateText(4065, AnwECSRegistry.Sprachkuerzel, "die Grenzhärte noch erreicht wird. Abkürzung EHT.")

        ' ----------------------------------------------------------------------------------------
        ' ----------------------------------------------------------------------------------------

        Me.ClientSize = New Size(880, 600)
    End Sub
End Class
