' Shared helpers that drive frmMain's ribbon buttons, status bar, mode radio buttons and captions
' from outside the form. aktualisiereStatus takes a requested recipe status and stores it in the
' caller's variable through ByRef. It then enables or disables every recipe, print, transfer and
' maintenance button for that status, with read-only mode overriding most write actions. The
' dongle routines first enable only the mode radio buttons whose module bits the dongle reports,
' then pick the first licensed mode in a fixed order. initSprachen builds the language menu and
' initControlTexte fills the captions through ECS_Sprachzugriff, so calling it again with another
' language code refreshes the texts.
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.ProgramManagerCommon.ECS_Sprachzugriff

''' <summary>
''' Holds only Shared members and no fields; all state lives on the frmMain passed in and on the
''' caller's status variable.
''' </summary>
Public Class initFrmMain

#Region "Status und Modus"

    ''' <summary>
    ''' Example of a skipped refresh: akt_status = AnwStatusGeaendertKopiert and status_aenderung =
    ''' AnwStatusGeaendert with both flags False changes nothing, so a copied recipe keeps its "new
    ''' recipe" button set while it is edited further. Setting forciere_aenderung or
    ''' lesemodus_hat_sich_geaendert reruns the whole refresh even for the same status. This matters
    ''' because most Enabled values also depend on NurLesemodus, which the status comparison alone
    ''' does not cover.
    ''' </summary>
    Public Shared Sub aktualisiereStatus(ByVal status_aenderung As AnwECSRegistry.enAnwStatus, ByRef akt_status As AnwECSRegistry.enAnwStatus, ByRef p_frmMain As frmMain, ByVal ecs_sprachkuerzel As String, ByVal status_modus As frmMain.enModusStatus, ByVal forciere_aenderung As Boolean, Optional ByVal lesemodus_hat_sich_geaendert As Boolean = False)

        ' VB's Or and And evaluate both sides; all operands here are plain comparisons or
        ' Booleans, so that has no side effects.
        If (akt_status = status_aenderung Or (akt_status = AnwECSRegistry.enAnwStatus.AnwStatusGeaendertKopiert And status_aenderung = AnwECSRegistry.enAnwStatus.AnwStatusGeaendert)) And (Not (lesemodus_hat_sich_geaendert)) And (Not forciere_aenderung) Then
            System.Diagnostics.Debug.WriteLine("PrgMan -> status ----wird---- nicht aktualisiert! akt_status: " & akt_status.ToString & ", status_aenderung: " & status_aenderung.ToString & ", forciere: " & forciere_aenderung.ToString)
        Else
            System.Diagnostics.Debug.WriteLine("PrgMan -> status ++++wird++++ aktualisiert! akt_status: " & akt_status.ToString & ", status_aenderung: " & status_aenderung.ToString & ", forciere: " & forciere_aenderung.ToString)
            ' The new status is stored before the branches so the If chain below tests it. The
            ' caller's variable therefore also keeps an unknown value when the final Else throws.
            akt_status = status_aenderung

            ' Anwendungsmodus ausgeben
            p_frmMain.sl_anwendung_modus.Text = p_frmMain.AktuellerModusText
            ' Currently not supported!
            p_frmMain.rb_modus_optipro.Visible = False
            ' The recipe overview button is enabled for every status, including errors and
            ' read-only mode.
            p_frmMain.bi_rezept_laden.Enabled = True
            ' These three buttons are shown or hidden only by the release lock flag, independent
            ' of status. Their Enabled state is set separately from read-only mode below, so a
            ' hidden button can still be enabled.
            p_frmMain.bi_werkstoffDB.Visible = Not (AnwECSRegistry.istAufkohlenFuerDiesesReleasGesperrt)
            p_frmMain.bi_werkstoffe_sichern.Visible = Not (AnwECSRegistry.istAufkohlenFuerDiesesReleasGesperrt)
            p_frmMain.bi_werkstoffe_wiederherstellen.Visible = Not (AnwECSRegistry.istAufkohlenFuerDiesesReleasGesperrt)

            ' These seven buttons depend only on read-only mode and are not touched again by any
            ' status branch.
            p_frmMain.bi_arbeitsverzeichnis_aendern.Enabled = Not p_frmMain.NurLesemodus
            p_frmMain.bi_ecs2000_rezepte_importieren.Enabled = Not p_frmMain.NurLesemodus
            p_frmMain.bi_werkstoffDB.Enabled = Not p_frmMain.NurLesemodus
            p_frmMain.bi_werkstoffe_sichern.Enabled = Not p_frmMain.NurLesemodus
            p_frmMain.bi_werkstoffe_wiederherstellen.Enabled = Not p_frmMain.NurLesemodus
            p_frmMain.bi_rezepte_sichern.Enabled = Not p_frmMain.NurLesemodus
            p_frmMain.bi_rezepte_wiederherstellen.Enabled = Not p_frmMain.NurLesemodus


            ' Used by the branches for the status text; each translateText call passes a text id,
            ' the language code and a German fallback text.
            Dim lt As ECS_Sprachzugriff
            lt = ECS_Sprachzugriff.getInstance

            ' Copied and changed recipe: saving and closing are allowed unless read-only, but new,
            ' delete, save-as, copy and sending to a device are off. The mode ribbon is disabled
            ' here, as in every branch except the no-recipe/print one.
            If akt_status = AnwECSRegistry.enAnwStatus.AnwStatusGeaendertKopiert Then
                p_frmMain.rib_modus.Enabled = False
                p_frmMain.bi_neues_rezept.Enabled = False

                p_frmMain.bi_rezept_loeschen.Enabled = False

                p_frmMain.bi_rezept_speichern.Enabled = Not p_frmMain.NurLesemodus
                p_frmMain.bi_rezept_speichern_unter.Enabled = False

                p_frmMain.bi_rezept_kopieren.Enabled = False
                p_frmMain.bi_rezept_schliessen.Enabled = Not p_frmMain.NurLesemodus

                p_frmMain.bi_geraetezuordnung.Enabled = Not p_frmMain.NurLesemodus

                p_frmMain.bi_seitenvorschau_drucken.Enabled = True
                p_frmMain.bi_drucken.Enabled = Not p_frmMain.NurLesemodus

                ' The device program list and upload need both normal recipe management mode and
                ' write access. This same expression recurs in the next three branches; only the
                ' error branches switch these buttons off unconditionally.
                p_frmMain.bi_geräteprogrammliste.Enabled = (status_modus = frmMain.enModusStatus.Modus_Normale_Rezeptverwaltung And Not p_frmMain.NurLesemodus)
                p_frmMain.bi_rezept_download_senden.Enabled = False
                p_frmMain.bi_rezept_upload_empfangen.Enabled = (status_modus = frmMain.enModusStatus.Modus_Normale_Rezeptverwaltung And Not p_frmMain.NurLesemodus)

                p_frmMain.bi_daten_reorganisieren.Enabled = Not p_frmMain.NurLesemodus

                ' The displayed status reads as a new recipe, although the status value is the
                ' copied-and-changed one.
                p_frmMain.sl_status.Text = lt.translateText(2700, ecs_sprachkuerzel, "Neues Rezept")
                p_frmMain.sl_status.ForeColor = Color.Black
            ElseIf akt_status = AnwECSRegistry.enAnwStatus.AnwStatusUnveraendert Then
                p_frmMain.rib_modus.Enabled = False
                p_frmMain.bi_neues_rezept.Enabled = Not p_frmMain.NurLesemodus

                p_frmMain.bi_rezept_loeschen.Enabled = Not p_frmMain.NurLesemodus

                p_frmMain.bi_rezept_speichern.Enabled = False
                p_frmMain.bi_rezept_speichern_unter.Enabled = Not p_frmMain.NurLesemodus

                p_frmMain.bi_rezept_kopieren.Enabled = Not p_frmMain.NurLesemodus
                p_frmMain.bi_rezept_schliessen.Enabled = Not p_frmMain.NurLesemodus

                p_frmMain.bi_geraetezuordnung.Enabled = Not p_frmMain.NurLesemodus

                p_frmMain.bi_seitenvorschau_drucken.Enabled = True
                p_frmMain.bi_drucken.Enabled = True

                p_frmMain.bi_geräteprogrammliste.Enabled = (status_modus = frmMain.enModusStatus.Modus_Normale_Rezeptverwaltung And Not p_frmMain.NurLesemodus)
                ' This is the only branch that can enable sending a program to a device, so a
                ' recipe must be in the unchanged state before it can be downloaded.
                p_frmMain.bi_rezept_download_senden.Enabled = (status_modus = frmMain.enModusStatus.Modus_Normale_Rezeptverwaltung And Not p_frmMain.NurLesemodus)
                p_frmMain.bi_rezept_upload_empfangen.Enabled = (status_modus = frmMain.enModusStatus.Modus_Normale_Rezeptverwaltung And Not p_frmMain.NurLesemodus)

                p_frmMain.bi_daten_reorganisieren.Enabled = Not p_frmMain.NurLesemodus

                p_frmMain.sl_status.Text = lt.translateText(2702, ecs_sprachkuerzel, "Rezept unveraendert")
                p_frmMain.sl_status.ForeColor = Color.Black
            ElseIf akt_status = AnwECSRegistry.enAnwStatus.AnwStatusGeaendert Then
                p_frmMain.rib_modus.Enabled = False
                p_frmMain.bi_neues_rezept.Enabled = Not p_frmMain.NurLesemodus

                p_frmMain.bi_rezept_loeschen.Enabled = Not p_frmMain.NurLesemodus

                p_frmMain.bi_rezept_speichern.Enabled = Not p_frmMain.NurLesemodus
                p_frmMain.bi_rezept_speichern_unter.Enabled = Not p_frmMain.NurLesemodus

                p_frmMain.bi_rezept_kopieren.Enabled = False
                p_frmMain.bi_rezept_schliessen.Enabled = Not p_frmMain.NurLesemodus

                p_frmMain.bi_geraetezuordnung.Enabled = False

                p_frmMain.bi_seitenvorschau_drucken.Enabled = True
                p_frmMain.bi_drucken.Enabled = True

                p_frmMain.bi_geräteprogrammliste.Enabled = (status_modus = frmMain.enModusStatus.Modus_Normale_Rezeptverwaltung And Not p_frmMain.NurLesemodus)
                p_frmMain.bi_rezept_download_senden.Enabled = False
                p_frmMain.bi_rezept_upload_empfangen.Enabled = (status_modus = frmMain.enModusStatus.Modus_Normale_Rezeptverwaltung And Not p_frmMain.NurLesemodus)

                p_frmMain.bi_daten_reorganisieren.Enabled = Not p_frmMain.NurLesemodus

                p_frmMain.sl_status.Text = lt.translateText(2701, ecs_sprachkuerzel, "Rezept geändert")
                p_frmMain.sl_status.ForeColor = Color.Red
            ElseIf akt_status = AnwECSRegistry.enAnwStatus.AnwStatus_UnsicherOderKeinRezept Or akt_status = AnwECSRegistry.enAnwStatus.AnwStatusDrucken Then
                p_frmMain.rib_modus.Enabled = Not p_frmMain.NurLesemodus
                p_frmMain.bi_neues_rezept.Enabled = Not p_frmMain.NurLesemodus
                p_frmMain.bi_rezept_loeschen.Enabled = False

                p_frmMain.bi_rezept_speichern.Enabled = False
                p_frmMain.bi_rezept_speichern_unter.Enabled = False

                p_frmMain.bi_rezept_kopieren.Enabled = False
                p_frmMain.bi_rezept_schliessen.Enabled = False

                p_frmMain.bi_geraetezuordnung.Enabled = False

                p_frmMain.bi_seitenvorschau_drucken.Enabled = False
                p_frmMain.bi_drucken.Enabled = False

                p_frmMain.bi_geräteprogrammliste.Enabled = (status_modus = frmMain.enModusStatus.Modus_Normale_Rezeptverwaltung And Not p_frmMain.NurLesemodus)
                p_frmMain.bi_rezept_download_senden.Enabled = False
                p_frmMain.bi_rezept_upload_empfangen.Enabled = (status_modus = frmMain.enModusStatus.Modus_Normale_Rezeptverwaltung And Not p_frmMain.NurLesemodus)

                p_frmMain.bi_daten_reorganisieren.Enabled = Not p_frmMain.NurLesemodus

                ' Recipe number and name are cleared because no recipe is shown; the other
                ' branches leave these labels as the caller set them.
                p_frmMain.sl_rezept_no.Text = ""
                p_frmMain.sl_rezept_name.Text = ""
                p_frmMain.sl_status.Text = "-"
                p_frmMain.sl_status.ForeColor = Color.Black
            ElseIf akt_status = AnwECSRegistry.enAnwStatus.AnwStatusFehler Then
                p_frmMain.rib_modus.Enabled = False
                p_frmMain.bi_neues_rezept.Enabled = Not p_frmMain.NurLesemodus
                p_frmMain.bi_rezept_loeschen.Enabled = False
                p_frmMain.bi_rezept_speichern.Enabled = False
                p_frmMain.bi_rezept_speichern_unter.Enabled = False
                p_frmMain.bi_rezept_kopieren.Enabled = False
                p_frmMain.bi_rezept_schliessen.Enabled = False
                p_frmMain.bi_geraetezuordnung.Enabled = False
                p_frmMain.bi_seitenvorschau_drucken.Enabled = False
                p_frmMain.bi_drucken.Enabled = False
                p_frmMain.bi_geräteprogrammliste.Enabled = False
                p_frmMain.bi_rezept_download_senden.Enabled = False
                p_frmMain.bi_rezept_upload_empfangen.Enabled = False
                p_frmMain.bi_daten_reorganisieren.Enabled = Not p_frmMain.NurLesemodus

                p_frmMain.sl_status.Text = lt.translateText(1813, ecs_sprachkuerzel, "Fehler")
                p_frmMain.sl_status.ForeColor = Color.Red
            Else
                p_frmMain.rib_modus.Enabled = False
                p_frmMain.bi_neues_rezept.Enabled = False
                p_frmMain.bi_rezept_loeschen.Enabled = False
                p_frmMain.bi_rezept_speichern.Enabled = False
                p_frmMain.bi_rezept_kopieren.Enabled = False
                p_frmMain.bi_rezept_schliessen.Enabled = False
                p_frmMain.bi_geraetezuordnung.Enabled = False
                p_frmMain.bi_seitenvorschau_drucken.Enabled = False
                p_frmMain.bi_drucken.Enabled = False
                p_frmMain.bi_geräteprogrammliste.Enabled = False
                p_frmMain.bi_rezept_download_senden.Enabled = False
                p_frmMain.bi_rezept_upload_empfangen.Enabled = False
                p_frmMain.bi_daten_reorganisieren.Enabled = False

                p_frmMain.sl_status.Text = lt.translateText(1813, ecs_sprachkuerzel, "Fehler")
                p_frmMain.sl_status.ForeColor = Color.Red

                System.Diagnostics.Debug.WriteLine("initFrmMain.aktualisiereStatus -> ungültiger Status: " & akt_status.ToString)
                Throw New Exception("initFrmMain.aktualisiereStatus -> ungültiger Status: " & akt_status.ToString)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enables each mode radio button only if its module bit is licensed. A failed Query disables
    ''' all three. The OPTIPRO button can be enabled here even though aktualisiereStatus always
    ''' hides it.
    ''' </summary>
    Public Shared Sub aktualisiereModusRadioButtonsEntsprechendDongleFreischaltbits(ByRef p_frmMain As frmMain, ByVal cDongle As BralaRen.ProgramManager.ProgramManagerCommon.CLS_SWModuleQuery)
        Dim module_result As UInt32 = 0
        Dim query_result As Boolean

        query_result = cDongle.Query(module_result)
        ' CheckModule is called only after a successful Query here.
        If query_result Then
            p_frmMain.rb_modus_offlinediffusion.Enabled = cDongle.CheckModule(BralaRen.ProgramManager.ProgramManagerCommon.CLS_SWModuleQuery.ENUM_ApplicationBit.OPTmode)
            p_frmMain.rb_modus_optipro.Enabled = cDongle.CheckModule(BralaRen.ProgramManager.ProgramManagerCommon.CLS_SWModuleQuery.ENUM_ApplicationBit.OPTIPROmode)
            p_frmMain.rb_modus_rezeptverwaltung.Enabled = cDongle.CheckModule(BralaRen.ProgramManager.ProgramManagerCommon.CLS_SWModuleQuery.ENUM_ApplicationBit.CCTmode)
        Else
            p_frmMain.rb_modus_offlinediffusion.Enabled = False
            p_frmMain.rb_modus_optipro.Enabled = False
            p_frmMain.rb_modus_rezeptverwaltung.Enabled = False
        End If
    End Sub

    ' Gibt False zurück wenn kein gültiger Modus gefunden wurde und setzt den aktuellen Modus entsprechend der Dongle Freischaltung
    Public Shared Function setzeEinenGueltigenModusEntsprechendDongleFreischaltbits(ByRef p_frmMain As frmMain, ByVal dongle_query_result As Boolean, ByVal cDongle As BralaRen.ProgramManager.ProgramManagerCommon.CLS_SWModuleQuery) As Boolean
        ' Uses the Boolean passed in instead of querying the dongle again, so it depends on a
        ' Query the caller has already made. The modes are checked in the order normal recipe
        ' management, offline diffusion, OPTIPRO. For example, a dongle with both the OPT and
        ' OPTIPRO bits but no CCT bit yields Modus_Offline_Diffusion. When False is returned,
        ' AktuellerModus is left unchanged.
        If dongle_query_result = True Then
            ' Dongle gefunden
            If cDongle.CheckModule(BralaRen.ProgramManager.ProgramManagerCommon.CLS_SWModuleQuery.ENUM_ApplicationBit.CCTmode) Then
                p_frmMain.AktuellerModus = frmMain.enModusStatus.Modus_Normale_Rezeptverwaltung
                Return True
            ElseIf cDongle.CheckModule(BralaRen.ProgramManager.ProgramManagerCommon.CLS_SWModuleQuery.ENUM_ApplicationBit.OPTmode) Then
                p_frmMain.AktuellerModus = frmMain.enModusStatus.Modus_Offline_Diffusion
                Return True
            ElseIf cDongle.CheckModule(BralaRen.ProgramManager.ProgramManagerCommon.CLS_SWModuleQuery.ENUM_ApplicationBit.OPTIPROmode) Then
                p_frmMain.AktuellerModus = frmMain.enModusStatus.Modus_OPTIPRO_OCCS
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

#End Region

#Region "Initialisierung der Sprachtexte"

    ''' <summary>
    ''' One sub item for each language of Languages.xml; a click on it switches the language
    ''' (frmMain.SpracheAendernClick reads the language from the item's Tag).
    ''' </summary>
    Public Shared Sub initSprachen(ByRef p_bi_sprachen As DevComponents.DotNetBar.ButtonItem, ByRef p_frmMain As frmMain)
        ' Without a language list the submenu stays empty and no handlers are attached.
        Dim xml_sprachen As XMLLanguages = XMLLanguages.getInstance
        If xml_sprachen Is Nothing Then Return
        For Each sprache As XMLLanguages.ICSprache In xml_sprachen.Sprachen
            ' The item name is built from the language code, and the caption is the native name of
            ' the UICulture; for example "de-DE" gives "Deutsch (Deutschland)". An unknown culture
            ' name makes the CultureInfo constructor throw. Tag carries the whole language object
            ' for the click handler.
            Dim item As New DevComponents.DotNetBar.ButtonItem With {.Name = "bi_sprache_" & sprache.ECSKuerzel, .Text = New Globalization.CultureInfo(sprache.UICulture).NativeName, .Tag = sprache}
            ' The handler is bound to this form instance, so the items act on the form passed in.
            AddHandler item.Click, AddressOf p_frmMain.SpracheAendernClick
            ' Items are appended without clearing existing sub items, so a second call adds a
            ' second set of entries.
            p_bi_sprachen.SubItems.Add(item)
        Next
    End Sub

    ''' <summary>
    ''' Only first_init sets the start button image; every caption below is rewritten on each call.
    ''' Most texts use the ecs_sprachkuerzel parameter. The normal-mode radio button, the logout
    ''' text, the recipe editor and CalleBex_Language use AnwECSRegistry.Sprachkuerzel instead, so
    ''' they follow the registry value if the two codes differ.
    ''' </summary>
    Public Shared Sub initControlTexte(ByRef p_frmMain As frmMain, ByVal first_init As Boolean, ByVal ecs_sprachkuerzel As String)

        If first_init Then
            ' InitButtonTexte
            p_frmMain.bt_office_startbutton.Image = My.Resources.Pic_Rezeptuebersicht

        End If

        Dim lt As ECS_Sprachzugriff

        ' One shared translator instance serves every caption in this method.
        lt = ECS_Sprachzugriff.getInstance

        ' InitStatuszeile
        ' --------------- Rezept Nr
        p_frmMain.sl_rezept_no_bez.Text = lt.translateText(700, ecs_sprachkuerzel, "Nr.") & ":"

        ' InitStatuszeile
        ' --------------- Rezept Bezeichnung
        p_frmMain.sl_rezept_name_bez.Text = lt.translateText(3302, ecs_sprachkuerzel, "Bezeichnung") & ":"

        ' InitStatuszeile
        ' --------------- Rezept Status
        p_frmMain.sl_rezept_status_bez.Text = lt.translateText(2703, ecs_sprachkuerzel, "Status") & ":"

        ' InitStatuszeile
        ' --------------- Anwendungs Modus
        p_frmMain.sl_anwendung_modus_bez.Text = lt.translateText(3752, ecs_sprachkuerzel, "Modus") & ":"

        ' Init Hauptbuttons
        ' ECS PM Tabs
        ' -------------------------------------------------------------------------------------------
        ' RTI Rezept
        ' -------------------------------------------------------------------------------------------
        p_frmMain.rti_rezept.Text = lt.translateText(3723, ecs_sprachkuerzel, "Rezept")
        ' The tab and its ribbon bar share the same text id, so both always show the same caption.
        p_frmMain.rib_rezept.Text = lt.translateText(3723, ecs_sprachkuerzel, "Rezept")

        ' Init Rezeptverwaltungsicons
        ' -------------------------------------------------------------------------------------------
        ' Neu
        p_frmMain.bi_neues_rezept.Text = lt.translateText(3306, ecs_sprachkuerzel, "Neu")
        ' Speichern
        p_frmMain.bi_rezept_speichern.Text = lt.translateText(3311, ecs_sprachkuerzel, "Speichern")
        'Speichern unter
        p_frmMain.bi_rezept_speichern_unter.Text = lt.translateText(4201, ecs_sprachkuerzel, "Speichern unter")
        ' Löschen
        p_frmMain.bi_rezept_loeschen.Text = lt.translateText(3305, ecs_sprachkuerzel, "Löschen")
        ' Kopieren
        p_frmMain.bi_rezept_kopieren.Text = lt.translateText(1710, ecs_sprachkuerzel, "Kopieren")
        ' Schliessen
        p_frmMain.bi_rezept_schliessen.Text = lt.translateText(645, ecs_sprachkuerzel, "Schliessen")
        ' Geräte Zuordnung
        p_frmMain.bi_geraetezuordnung.Text = lt.translateText(3715, ecs_sprachkuerzel, "Gerätezuordnung")


        ' Init Druckerverwaltung
        ' -------------------------------------------------------------------------------------------
        p_frmMain.bi_drucken.Text = lt.translateText(903, ecs_sprachkuerzel, "Drucken")
        ' The print tab, its ribbon bar and the print button below all use the same text id.
        p_frmMain.bi_seitenvorschau_drucken.Text = lt.translateText(4200, ecs_sprachkuerzel, "Seitenansicht")
        p_frmMain.rib_drucken.Text = lt.translateText(903, ecs_sprachkuerzel, "Drucken")
        p_frmMain.rti_drucken.Text = lt.translateText(903, ecs_sprachkuerzel, "Drucken")

        ' Init Gerätecheckbox
        ' ------------
        p_frmMain.cb_drucken_rezeptdaten.Text = lt.translateText(1317, ecs_sprachkuerzel, "Rezeptdaten")
        p_frmMain.cb_drucken_rezeptgrid.Text = lt.translateText(109, ecs_sprachkuerzel, "Rezeptuebersicht")
        p_frmMain.cb_drucken_rezeptgrid.Text = lt.translateText(639, ecs_sprachkuerzel, "Prog.-Editor")
        p_frmMain.cb_drucken_graphen.Text = lt.translateText(204, ecs_sprachkuerzel, "Graph")

        ' Init Gerätesteuerung
        ' ------------
        p_frmMain.rib_uebertragung.Text = lt.translateText(3717, ecs_sprachkuerzel, "Übertragung")
        ' Captions for the device transfer buttons whose Enabled state aktualisiereStatus
        ' controls.
        p_frmMain.bi_geräteprogrammliste.Text = lt.translateText(3718, ecs_sprachkuerzel, "Geräteprogrammliste")
        p_frmMain.bi_rezept_download_senden.Text = lt.translateText(3719, ecs_sprachkuerzel, "Programm senden")
        p_frmMain.bi_rezept_upload_empfangen.Text = lt.translateText(3720, ecs_sprachkuerzel, "Programm empfangen")

        ' Init Werkstoff - Datenbank
        ' -------------------------------------------------------------------------------------------
        p_frmMain.bi_werkstoffDB.Text = lt.translateText(3314, ecs_sprachkuerzel, "Werkstoff-Datenbank")

        ' Init Modus
        ' -------------------------------------------------------------------------------------------
        p_frmMain.rti_modus.Text = lt.translateText(3752, ecs_sprachkuerzel, "Modus")
        p_frmMain.rib_modus.Text = lt.translateText(3752, ecs_sprachkuerzel, "Modus")
        ' This caption is translated with the registry language code, not the parameter.
        p_frmMain.rb_modus_rezeptverwaltung.Text = lt.translateText(3806, BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Programm-Manager")
        p_frmMain.rb_modus_offlinediffusion.Text = lt.translateText(9999999, ecs_sprachkuerzel, "CarboDiS")
        p_frmMain.rb_modus_optipro.Text = lt.translateText(9999999, ecs_sprachkuerzel, "OPTIPRO")

        ' Init Verwaltung
        ' -------------------------------------------------------------------------------------------
        ' Verwaltung
        p_frmMain.rti_verwaltung.Text = lt.translateText(3722, ecs_sprachkuerzel, "Verwaltung")
        p_frmMain.rib_verwaltung.Text = lt.translateText(3722, ecs_sprachkuerzel, "Verwaltung")
        ' Rezeptübersicht
        p_frmMain.bi_rezept_laden.Text = lt.translateText(3716, ecs_sprachkuerzel, "Rezeptübersicht")

        ' Sprachumschaltung
        p_frmMain.bi_sprachen.Text = lt.translateText(2403, ecs_sprachkuerzel, "Sprachumschaltung / Language switch")


        ' Arbeitsverzeichnis ändern
        p_frmMain.bi_arbeitsverzeichnis_aendern.Text = lt.translateText(1802, ecs_sprachkuerzel, "Arbeitsverzeichnis aendern")

        ' ECS 2000 Rezepte importieren
        p_frmMain.bi_ecs2000_rezepte_importieren.Text = lt.translateText(3703, ecs_sprachkuerzel, "Rezepte importieren") & " (*.REZ)"

        ' The reorganise button caption; aktualisiereStatus disables it only for an unknown status
        ' or in read-only mode.
        p_frmMain.bi_daten_reorganisieren.Text = lt.translateText(3721, ecs_sprachkuerzel, "Daten reorganisieren")

        ' Init Sicherung
        ' -------------------------------------------------------------------------------------------
        p_frmMain.rti_sicherung.Text = lt.translateText(1815, ecs_sprachkuerzel, "Sicherung")
        ' Backup tab and its ribbon bar share one text id, like the other tab and bar pairs.
        p_frmMain.rib_sicherung.Text = lt.translateText(1815, ecs_sprachkuerzel, "Sicherung")

        ' Captions for the material database backup and restore buttons, whose visibility depends
        ' on the release lock flag in aktualisiereStatus.
        p_frmMain.bi_werkstoffe_sichern.Text = lt.translateText(1818, ecs_sprachkuerzel, "Werkstoff-Datenbank sichern")
        p_frmMain.bi_rezepte_sichern.Text = lt.translateText(1800, ecs_sprachkuerzel, "alle Rezepte sichern")

        p_frmMain.bi_werkstoffe_wiederherstellen.Text = lt.translateText(1819, ecs_sprachkuerzel, "Werkstoff-Datenbank wiederherstellen")
        p_frmMain.bi_rezepte_wiederherstellen.Text = lt.translateText(1814, ecs_sprachkuerzel, "Rezepte wiederherstellen")

        ' Init Hilfemenü
        ' -------------------------------------------------------------------------------------------
        p_frmMain.rti_hilfe.Text = lt.translateText(1822, ecs_sprachkuerzel, "Hilfe")
        ' The help tab, its ribbon bar and the help sub item below all share one text id.
        p_frmMain.rib_hilfe.Text = lt.translateText(1822, ecs_sprachkuerzel, "Hilfe")

        p_frmMain.bi_hilfe_sub.Text = lt.translateText(1822, ecs_sprachkuerzel, "Hilfe")
        p_frmMain.bi_hotline.Text = lt.translateText(1820, ecs_sprachkuerzel, "Hotline")
        p_frmMain.bi_info.Text = lt.translateText(1821, ecs_sprachkuerzel, "Info")

        ' Init Benutzer
        ' -------------------------------------------------------------------------------------------
        p_frmMain.bi_benutzer_main.Text = lt.translateText(3803, ecs_sprachkuerzel, "Benutzer")
        p_frmMain.bi_user_login.Text = lt.translateText(3804, ecs_sprachkuerzel, "Anmelden")
        ' The logout caption embeds the current user name, so AktuellerBenutzerName must be set
        ' before this runs for the caption to show it. The "Abmelden" part uses the registry
        ' language code.
        p_frmMain.bi_user_logout.Text = p_frmMain.AktuellerBenutzerName & " " & lt.translateText(3805, BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel, "Abmelden") & " ..."

        ' Init Farbschema
        ' -------------------------------------------------------------------------------------------
        p_frmMain.bi_farbschema.Text = lt.translateText(4700, ecs_sprachkuerzel, "Farbschema")
        ' The colour scheme items only get captions here; nothing in this method applies a scheme.
        p_frmMain.bi_farbschema_blau.Text = lt.translateText(4701, ecs_sprachkuerzel, "Blau")
        p_frmMain.bi_farbschema_schwarz.Text = lt.translateText(4702, ecs_sprachkuerzel, "Schwarz")
        p_frmMain.bi_farbschema_silber.Text = lt.translateText(4703, ecs_sprachkuerzel, "Silber")
        p_frmMain.bi_farbschema_vistaglass.Text = lt.translateText(4704, ecs_sprachkuerzel, "VistaGlass")

        ' The ellipsis is added after translation, like the colons in the status bar labels.
        p_frmMain.lb_bitte_anmelden.Text = lt.translateText(3807, ecs_sprachkuerzel, "Bitte anmelden") & "..."

        ' The window title joins the translated program name with the assembly's CompanyName
        ' attribute.
        p_frmMain.Text = lt.translateText(3806, ecs_sprachkuerzel, "Programm-Manager") & "  -  " & My.Application.Info.CompanyName

        ' The recipe editor may not exist yet. When it does, it is refreshed with the same
        ' first_init flag but with the registry language code.
        If Not (p_frmMain.my_rezept_editor Is Nothing) Then
            p_frmMain.my_rezept_editor.initControlTexte(first_init, BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel)
        End If

        ' Den Wert des CalleBex_Language aktualisieren
        p_frmMain.CalleBex_Language = BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.Sprachkuerzel
    End Sub

#End Region

End Class
