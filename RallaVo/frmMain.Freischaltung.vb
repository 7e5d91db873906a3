' Runs the licence and login checks for the main form. initDongle queries the licence module and
' sets the mode radio buttons to match its enable bits. If the query fails, or the saved mode is
' not licensed and no other licensed mode can be set, it shows a message, sets two shutdown flags
' and returns False. initDORDANORLogin and the logout click use the same CalleBex login objects. A
' timer keeps read-only mode in step with whether the project is a HOT project.
Imports System.Environment

Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.CtrlRecipeEditor
Imports DORDANOR2000.Common

Partial Public Class frmMain : Inherits DevComponents.DotNetBar.Office2007RibbonForm
  Implements InfRezeptEditorEvents

  'verhindert das der Form in Form1_Closing nachfragt wo hin gespeichert wird - ist nur für den LaunchPad-Context relevant
  'damit auch wirklich beendet wird 

#Region "UserLogin"
  ''' <summary>
  ''' Reads the signed-in user and sets the window to his rights, as a LoginStatus event does.
  ''' False when the login service can't tell who is signed in.
  ''' </summary>
  Private Function initDORDANORLogin() As Boolean
    ' The LoginStatus handler is called with a timer-tick event, so the user's rights are applied
    ' the same way as in a periodic status check. This happens only after the user data has been
    ' refreshed.
    If Not Me.m_CalleBex.UpdateCurrentUser(Me.m_DORDANOR_CurUserData) Then Return False
    Me.m_cLoginLevelInfo_LoginStatus(CalleBexTypes.LLEVENTCONST.TIMER_TICKED)
    Return True
  End Function
#End Region

#Region "Dongle-Freischaltung"

  ''' <summary>
  ''' Values start at 1. The current mode is kept in My.Settings.aktuellerModus, which initDongle
  ''' casts back to this type to look up the enable bit of the saved mode.
  ''' </summary>
  Public Enum enModusStatus As Byte

    'grau
    Modus_Normale_Rezeptverwaltung = 1

    'dunkelrot
    Modus_Offline_Diffusion = 2

    'blau
    Modus_OPTIPRO_OCCS = 3

  End Enum

  Public Function initDongle() As Boolean
    Dim st_sp As BralaRen.ProgramManager.ProgramManagerCommon.ECS_Sprachzugriff = BralaRen.ProgramManager.ProgramManagerCommon.ECS_Sprachzugriff.getInstance

    Dim checker As New CLS_SWModuleQuery
    Dim VerbleibendeTage As UInteger = 0
    ' Query fills VerbleibendeTage. A False result means no usable dongle and leads to the Else
    ' branch, which returns False.
    If checker.Query(VerbleibendeTage) = True Then
      initFrmMain.aktualisiereModusRadioButtonsEntsprechendDongleFreischaltbits(Me, checker)
      ' If the module for the saved mode is not licensed, another licensed mode is chosen.
      ' Start-up stops only if none can be set.
      If checker.CheckModule(getFreischaltbitFromModus(CType(My.Settings.aktuellerModus, enModusStatus))) = False Then
        If initFrmMain.setzeEinenGueltigenModusEntsprechendDongleFreischaltbits(Me, True, checker) = False Then
          System.Diagnostics.Debug.WriteLine("*** verbleibende Tage: " & VerbleibendeTage & " ***")

          Dim frmMyMsgBox As _
          New MyMsgBox(st_sp.translateText(3604, AnwECSRegistry.Sprachkuerzel, "Keine gültige Lizenz") & "!", _
            MyMsgBox.enMsgBoxType.abbrechen, _
            st_sp.translateText(1705, AnwECSRegistry.Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), _
            AnwECSRegistry.Sprachkuerzel)

          frmMyMsgBox.ShowDialog()

          ' These two flags, also set in the Else branch, mark the application to close as soon as
          ' possible without a closing prompt.
          m_keine_Nachfrage_fuer_Anwendung_schliessen = True
          m_beende_die_Anwendung_sobald_wie_moeglich = True
          Return False
        End If
      End If


      ' A value of 0 shows no notice. A value of 30, for example, shows a message with 30 days
      ' left, and the function still returns True.
      If VerbleibendeTage > 0 Then
        System.Diagnostics.Debug.WriteLine("*** verbleibende Tage: " & VerbleibendeTage & " ***")

        Dim frmMyMsgBox As _
          New MyMsgBox(st_sp.translateText(4226, AnwECSRegistry.Sprachkuerzel, "Sie können das Produkt noch für den folgenden Zeitraum nutzen") & ": " & VerbleibendeTage & " " & st_sp.translateText(4227, AnwECSRegistry.Sprachkuerzel, "Tage") & "!", _
            MyMsgBox.enMsgBoxType.abbrechen, _
            st_sp.translateText(4225, AnwECSRegistry.Sprachkuerzel, "Danke, dass Sie unser Produkt benutzen") & "!", _
            AnwECSRegistry.Sprachkuerzel)

        frmMyMsgBox.ShowDialog()
      End If

    Else
      System.Diagnostics.Debug.WriteLine("*** verbleibende Tage: " & VerbleibendeTage & " ***")
      Dim frmMyMsgBox As _
        New MyMsgBox(st_sp.translateText(3605, AnwECSRegistry.Sprachkuerzel, "Kein Dongle vorhanden, oder ein ungültiger Dongle") & "!", _
          MyMsgBox.enMsgBoxType.abbrechen, _
          st_sp.translateText(1705, AnwECSRegistry.Sprachkuerzel, "Es ist ein unerwarteter Fehler aufgetreten"), _
          AnwECSRegistry.Sprachkuerzel)

      frmMyMsgBox.ShowDialog()


      m_keine_Nachfrage_fuer_Anwendung_schliessen = True
      m_beende_die_Anwendung_sobald_wie_moeglich = True
      Return False
    End If

    Return True

  End Function
#End Region


  Private Enum enStartErrorState As Byte
    ok

    'im ProgramManager
    InitializeComponent
    editor_sichtbar_umschalten
    aktualisiereStatus
    initSprachen
    initControlTexte
    AktuellerModus1
    schalteAufProgrammManagerModus1
    AktuellerModus2 = 7
    schalteAufProgrammManagerModus2

    my_rezept_editor_initControl
    editor_sichtbar_umschalten2
    rib_ctrl_SelectedRibbonTabItem

    leseAnlagenUndRezepteEin

    cb_drucken_rezeptdaten
    cb_drucken_rezeptgrid
    cb_drucken_graphen

    m_OPCConnectionKeeper
    maximiert_starten
    FormWindowState_Maximized

    resizeRecipeGridOPT
    resizeSetpvalAndTrackDiagrams

    Office2007ColorTable
    istHOTProjekt
    NurLesemodus

    aktualisiereStatus2
  End Enum


#Region "User Login"
#End Region

  ''' <summary>
  ''' The user is logged out locally first, and then the object manager is told the user has logged
  ''' off. A failed send is only written to debug output and does not stop the UI refresh.
  ''' </summary>
  Private Sub bi_user_logout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bi_user_logout.Click

    Me.m_CalleBex.Logout()

    If Not Me.m_CalleBexInfo.SendMsg(CalleBexTypes.APPNAMECONST.APP_DORDANOR_OBJECT_MANAGER, CalleBexTypes.LLEVENTCONST.LLECSLLevent_BenutzerAbmelden) Then
      System.Diagnostics.Debug.WriteLine("Me.m_CalleBexInfo.SendMsg = false")
    Else
      System.Diagnostics.Debug.WriteLine("Me.m_CalleBexInfo.SendMsg = true")
    End If

    ' The status is read once for each red variant. Both red states pass False as the second
    ' argument to refreshUIOnUserLoginChange, and every other state passes True.
    If Me.m_CalleBex.Status("APP_RALLAVO") = CalleBexTypes.LLOBJSTATUS.LLOS_Farbe_rot OrElse _
       Me.m_CalleBex.Status("APP_RALLAVO") = CalleBexTypes.LLOBJSTATUS.LLOS_Farbe_rot_blink Then
      'Rot funktioniert nicht, wenn:
      'Eigene App:
      'Lesemodus ohne Passwort übernommen
      'Schreibmodus "Schlägt fehl", da:
      'geht nur zu Schreibmodus wenn andere Prozesse sich im Lesemodus befinden 
      Me.refreshUIOnUserLoginChange(False, False)

    Else
      Me.refreshUIOnUserLoginChange(False, True)
    End If

  End Sub

#Region "Nur-Lesemodis"
  ''' <summary>
  ''' NurLesemodus is assigned only when it differs from the wanted value, so its setter runs once
  ''' per change rather than on every tick.
  ''' </summary>
  Private Sub tim_lesemodus_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tim_lesemodus.Tick

    'das HOT-Projekt (OpcEvents.dll) kann das Projekt nur auslesen  - deshalb soll hier immer von außen schreibschutz garantiert sein
    If AnwECSRegistry.IstEinHOTProjekt Then
      If Not Me.NurLesemodus Then
        Me.NurLesemodus = True
      End If
    Else
      If Me.NurLesemodus Then
        Me.NurLesemodus = False
      End If
    End If

  End Sub
#End Region

End Class
