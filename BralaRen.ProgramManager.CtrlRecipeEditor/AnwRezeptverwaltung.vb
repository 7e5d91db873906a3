' Loads furnace configurations and recipe groups into an AnwECSExport catalog, and then saves,
' copies, deletes, backs up, restores and imports the recipe XML files that catalog lists.
' leseAnlagenUndRezepteEin either builds one simulated furnace or reads the ECS configuration
' database through the Jet OLE DB provider, and then calls importiereRezepte to rebuild the recipe
' list from the recipe directory. The saving paths write through AnwRezept.speichern, usually
' under a name from sucheNeuenRezeptDateinamen, and register the recipe in the passed AnwECSExport
' only after checking that the file exists. An offline or diffusion-simulation flag chooses
' between PfadDiffSiumulation and PfadRezeptverwaltung. The only state is the catalog object each
' caller passes in and the registry paths.
Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.Diffusion
Imports System.Data.OleDb

Public Class AnwRezeptverwaltung

    Private Const c_simulations_xml_rezeptpfad As String = "Simulation"

    ''' <summary>
    ''' Result of leseAnlagenUndRezepteEin. The members are numbered from 0 in declaration order, so
    ''' Exception is 0, OK is 1, reorganisiereProcstepCatalogFehlgeschlagen is 2 and
    ''' unbekannter_Fehler is 3. The three aliases below carry the value of OK, so a result compares
    ''' equal to any of them exactly when it is OK.
    ''' </summary>
    Public Enum enFillRezeptverwaltung As Byte
        Exception
        OK
        reorganisiereProcstepCatalogFehlgeschlagen
        unbekannter_Fehler
        ' The names the programs compare with (RallaVo, LorviRex, SeldaTix).
        success = OK
        gesamteinlesung_geklappt = OK
        RezeptAnlageLoadOK = OK
    End Enum

    ''' <summary>
    ''' Fills ecsexport with furnaces, furnace groups, loop permissions and, if requested, recipes.
    ''' The offline branch returns early. The online branch runs two database passes on the same
    ''' connection, with the active-furnace read in between, and a failure in either pass returns
    ''' Exception. Anything thrown outside those passes, including the rethrow from
    ''' getAktiveAnlagenNrListe, ends in the outer Catch and yields unbekannter_Fehler. The procstep
    ''' catalog is reorganised only on the online path and only when an editor is passed.
    ''' </summary>
    Public Shared Function leseAnlagenUndRezepteEin(ByRef ecsexport As ProgramManagerCommon.AnwECSExport, _
        ByVal ist_offline_diffusionsmodus As Boolean, ByVal lese_auch_rezepte_ein As Boolean, ByVal editor_fuer_std_procstepcatalog As CtrlRecipeEditor, _
        Optional ByVal ecs_system_pfad As String = Nothing, Optional ByVal ecs_instruments_pfad As String = Nothing) As enFillRezeptverwaltung
        Try
            ' Everything added below goes into a catalog that was emptied first, so a second call
            ' rebuilds the catalog instead of adding to what an earlier call left behind.
            ecsexport.clearAll()

            ' Offline diffusion mode needs no database. It registers one furnace with ID 1 and one
            ' group, both built from the XML that XMLConfig supplies for offline diffusion.
            If (ist_offline_diffusionsmodus) Then

                '### Rezepte der Anlagen machen
                Dim doc_simulationsanlagen_uml As New System.Xml.XmlDocument
                Dim str_OfengruppeDiffSim As String = "FG.CarbFurnace"
                Dim str_OfenDiffSim As String = "CarbFurnace"
                doc_simulationsanlagen_uml.LoadXml(XMLConfig.getOfflineDiffusionsXMLStr())
                ecsexport.addGruppenBeziehung(1, str_OfenDiffSim, True, str_OfengruppeDiffSim, Nothing, _
                    doc_simulationsanlagen_uml.OuterXml, 51, False, "", "", "")
                ecsexport.addOfen(1, str_OfenDiffSim, Nothing, doc_simulationsanlagen_uml.OuterXml, 51, False, "", "", "")
                ' Links furnace 1 to the group that was registered just above, under the same
                ' group name, as the UnitNr pass does for online furnaces.
                ecsexport.OfenByID(1).addGruppe(str_OfengruppeDiffSim)

                ' The offline path returns OK here, so the procstep catalog editor passed in is
                ' never used in this mode.
                If lese_auch_rezepte_ein Then importiereRezepte(ecsexport, ist_offline_diffusionsmodus)
                Return enFillRezeptverwaltung.OK
            End If

            ' One connection object serves both database passes. Each pass opens it and closes it
            ' again, and getAktiveAnlagenNrListe opens its own connection between them.
            Dim onlineconnection As New System.Data.OleDb.OleDbConnection( _
                "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ProgramManagerCommon.AnwECSRegistry.getECSConfigMDBDateinamePlusPfad(ecs_system_pfad) & ";")
            Try
                onlineconnection.Open()

                Dim dbcom As New System.Data.OleDb.OleDbCommand("", onlineconnection)
                ' Each row pairs a recipe group with the Anlagen row of its reference
                ' configuration. Groups with RefConfig 0, or without a matching Anlagen row, are
                ' left out, and the groups are added in AnlagenIndex order.
                dbcom.CommandText = "SELECT * FROM RecipeGroup, Anlagen WHERE Anlagen.AnlagenNr = RecipeGroup.RefConfig AND RefConfig<>0 ORDER BY Anlagen.AnlagenIndex;"
                Dim oleDR As System.Data.OleDb.OleDbDataReader = dbcom.ExecuteReader
                While oleDR.Read()

                    Dim Konfig As AnwECSRecipeAndConfig = AnwECSRecipeAndConfig.readAnlagenKonfigOfECSMDB(CInt(oleDR.Item("RefConfig")), ecs_instruments_pfad, ecs_system_pfad)

                    ' If the configuration can't be read, the group is only written to debug
                    ' output and left out of the catalog. A Settings row for that furnace then
                    ' finds no group and produces the warning below.
                    If Not Konfig Is Nothing Then
                        ecsexport.addGruppenBeziehung(Konfig.AnlageNo, Konfig.AnlagenBezeichnung, True, _
                            oleDR.Item("GroupName").ToString(), Konfig, XMLConfig.createXMLKonfig(Konfig), Konfig.MaxSegmente, Konfig.istEinOderVonEldetix6xxerGeraet, Konfig.FTP_IP, Konfig.FTP_User, Konfig.FTP_Passwort)
                    Else
                        Debug.WriteLine("FillRezeptverwaltung.readAnlagenKonfigOfECSMDB failed! RefNo: " & CInt(oleDR.Item("RefConfig")))
                    End If
                End While
                oleDR.Close()
                ' Applies each furnace's Loops flag to the group whose reference furnace is that
                ' Anlage. A Settings row with no matching group only produces a warning.
                dbcom.CommandText = "SELECT Anlage, Loops FROM Settings"
                oleDR = dbcom.ExecuteReader
                While oleDR.Read()
                    Dim aogruppe As ProgramManagerCommon.AnwECSExport.ICGruppe = ecsexport.getGruppeByReferenzofenID(CInt(oleDR.Item("Anlage")))
                    If Not aogruppe Is Nothing Then
                        ecsexport.setAllowLoopsFuerAktuelleAnlagen(aogruppe.Name, CBool(oleDR.Item("Loops")))
                    Else
                        Se.Monitor.Msg(Se.Monitor.Type.Warning, "setAllowLoopsFuerAktuelleAnlagen is unavailable for RefConfig", CInt(oleDR.Item("Anlage")))
                    End If
                End While
                oleDR.Close()

                ' Called once both readers of this pass are closed, after all loop flags of the
                ' pass have been set.
                ecsexport.hatLoopsAktualisiert()

                onlineconnection.Close()
            Catch ex As Exception
                Se.Monitor.Write(ex)
                System.Diagnostics.Debug.WriteLine(ex.ToString)
                ' The State check allows the Catch to run whether the failure came before Open
                ' succeeded or after it.
                If Not onlineconnection.State = ConnectionState.Closed Then onlineconnection.Close()
                Return enFillRezeptverwaltung.Exception
            End Try

            ' Runs while onlineconnection is closed. If it throws, it rethrows, and that lands in
            ' the outer Catch, so the result is unbekannter_Fehler instead of Exception.
            Dim aktiveAnlagenNr As List(Of HlpIntInfo) = getAktiveAnlagenNrListe(ecs_system_pfad)
            For Each anlageNrKey As HlpIntInfo In aktiveAnlagenNr
                Dim config As AnwECSRecipeAndConfig = AnwECSRecipeAndConfig.readAnlagenKonfigOfECSMDB(anlageNrKey.Index, ecs_instruments_pfad, ecs_system_pfad)
                ' Only active furnaces whose configuration loads become furnaces, with AnlagenNr
                ' as their ID. Those IDs are what OfenByID looks up in the UnitNr pass below.
                If Not config Is Nothing Then ecsexport.addOfen(anlageNrKey.Index, anlageNrKey.Bezeichnung, config, XMLConfig.createXMLKonfig(config), config.MaxSegmente, config.istEinOderVonEldetix6xxerGeraet, config.FTP_IP, config.FTP_User, config.FTP_Passwort)
            Next

            Try
                onlineconnection.Open()

                Dim dbcom As New System.Data.OleDb.OleDbCommand("", onlineconnection)
                ' Second pass over RecipeGroup, now without the join to Anlagen, so group rows are
                ' read even when their reference configuration failed above.
                dbcom.CommandText = "SELECT * FROM RecipeGroup WHERE RefConfig<>0 ORDER BY RefConfig;"
                Dim oleDR As System.Data.OleDb.OleDbDataReader = dbcom.ExecuteReader

                While oleDR.Read()
                    ' The Try covers one row. An exception from a bad column value or a furnace
                    ' lookup is logged, the remaining UnitNr columns of that row are skipped, and
                    ' reading continues with the next row.
                    Try
                        ' Column UnitNrN means furnace ID N, for N from 1 to 16. For example, a
                        ' row named "G1" with UnitNr2 and UnitNr5 true adds "G1" to furnaces 2 and
                        ' 5 and to no other furnace.
                        If CBool(oleDR.Item("UnitNr1")) Then ecsexport.OfenByID(1).addGruppe(oleDR.Item("GroupName").ToString())
                        If CBool(oleDR.Item("UnitNr2")) Then ecsexport.OfenByID(2).addGruppe(oleDR.Item("GroupName").ToString())
                        If CBool(oleDR.Item("UnitNr3")) Then ecsexport.OfenByID(3).addGruppe(oleDR.Item("GroupName").ToString())
                        If CBool(oleDR.Item("UnitNr4")) Then ecsexport.OfenByID(4).addGruppe(oleDR.Item("GroupName").ToString())
                        If CBool(oleDR.Item("UnitNr5")) Then ecsexport.OfenByID(5).addGruppe(oleDR.Item("GroupName").ToString())
                        If CBool(oleDR.Item("UnitNr6")) Then ecsexport.OfenByID(6).addGruppe(oleDR.Item("GroupName").ToString())
                        If CBool(oleDR.Item("UnitNr7")) Then ecsexport.OfenByID(7).addGruppe(oleDR.Item("GroupName").ToString())
                        If CBool(oleDR.Item("UnitNr8")) Then ecsexport.OfenByID(8).addGruppe(oleDR.Item("GroupName").ToString())
                        If CBool(oleDR.Item("UnitNr9")) Then ecsexport.OfenByID(9).addGruppe(oleDR.Item("GroupName").ToString())
                        If CBool(oleDR.Item("UnitNr10")) Then ecsexport.OfenByID(10).addGruppe(oleDR.Item("GroupName").ToString())
                        If CBool(oleDR.Item("UnitNr11")) Then ecsexport.OfenByID(11).addGruppe(oleDR.Item("GroupName").ToString())
                        If CBool(oleDR.Item("UnitNr12")) Then ecsexport.OfenByID(12).addGruppe(oleDR.Item("GroupName").ToString())
                        If CBool(oleDR.Item("UnitNr13")) Then ecsexport.OfenByID(13).addGruppe(oleDR.Item("GroupName").ToString())
                        If CBool(oleDR.Item("UnitNr14")) Then ecsexport.OfenByID(14).addGruppe(oleDR.Item("GroupName").ToString())
                        If CBool(oleDR.Item("UnitNr15")) Then ecsexport.OfenByID(15).addGruppe(oleDR.Item("GroupName").ToString())
                        If CBool(oleDR.Item("UnitNr16")) Then ecsexport.OfenByID(16).addGruppe(oleDR.Item("GroupName").ToString())
                    Catch ex As Exception
                        Debug.WriteLine(ex.ToString)
                        Se.Monitor.Write(ex)
                    End Try
                End While
                oleDR.Close()

                ' Same Settings pass as in the first block, run again now that the furnaces carry
                ' their groups, so the loop flags end up applied to the catalog state after the
                ' second pass.
                dbcom.CommandText = "SELECT Anlage, Loops FROM Settings"
                oleDR = dbcom.ExecuteReader
                While oleDR.Read()
                    Dim aogruppe As AnwECSExport.ICGruppe = ecsexport.getGruppeByReferenzofenID(CInt(oleDR.Item("Anlage")))
                    If Not aogruppe Is Nothing Then
                        ecsexport.setAllowLoopsFuerAktuelleAnlagen(aogruppe.Name, CBool(oleDR.Item("Loops")))
                    Else
                        Se.Monitor.Msg(Se.Monitor.Type.Warning, "setAllowLoopsFuerAktuelleAnlagen is unavailable for RefConfig", CInt(oleDR.Item("Anlage")))
                    End If
                End While
                oleDR.Close()

                ecsexport.hatLoopsAktualisiert()

                onlineconnection.Close()
            Catch ex As Exception
                Debug.WriteLine(ex.ToString)
                Se.Monitor.Write(ex)
                If Not onlineconnection.State = ConnectionState.Closed Then onlineconnection.Close()
                Return enFillRezeptverwaltung.Exception
            End Try
            ' Recipes are imported only after both database passes have succeeded. An earlier
            ' failure has already returned Exception without touching the recipe list.
            If lese_auch_rezepte_ein Then importiereRezepte(ecsexport, ist_offline_diffusionsmodus)

            ' The procstep catalog is reorganised last, once furnaces and recipes are in place. If
            ' it fails, the whole call reports reorganisiereProcstepCatalogFehlgeschlagen even
            ' though the catalog has been filled.
            If Not editor_fuer_std_procstepcatalog Is Nothing Then
                If Not editor_fuer_std_procstepcatalog.reorganisiereProcstepCatalog Then Return enFillRezeptverwaltung.reorganisiereProcstepCatalogFehlgeschlagen
                Return enFillRezeptverwaltung.OK
            End If
            Return enFillRezeptverwaltung.OK
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
        End Try
        ' Reached only through the outer Catch, because every path through the Try returns.
        Return enFillRezeptverwaltung.unbekannter_Fehler
    End Function

    ''' <summary>
    ''' Reads the number and label of every active furnace from the Anlagen table on its own
    ''' connection. An empty table gives an empty list, and any failure closes the connection and is
    ''' thrown again to the caller.
    ''' </summary>
    Public Shared Function getAktiveAnlagenNrListe(Optional ByVal ecs_system_pfad As String = Nothing) As List(Of HlpIntInfo)
        Dim liste As New List(Of HlpIntInfo)
        Dim onlineconnection As New System.Data.OleDb.OleDbConnection( _
            "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ProgramManagerCommon.AnwECSRegistry.getECSConfigMDBDateinamePlusPfad(ecs_system_pfad) & ";")
        Try
            onlineconnection.Open()

            Dim dbcom As New System.Data.OleDb.OleDbCommand("", onlineconnection)
            ' -1 is how a Jet Yes/No column stores True, so this selects only the furnaces flagged
            ' as active.
            dbcom.CommandText = "SELECT AnlagenNr, AnlagenLabel from Anlagen WHERE AnlagenAktiv=-1"
            Dim ind As Integer = 0
            Dim oleDR As System.Data.OleDb.OleDbDataReader = dbcom.ExecuteReader
            While oleDR.Read()
                liste.Add(New ProgramManagerCommon.HlpIntInfo(CInt(oleDR.Item("AnlagenNr")), oleDR.Item("AnlagenLabel").ToString(), False))
            End While
            oleDR.Close()

            onlineconnection.Close()
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            If Not onlineconnection.State = ConnectionState.Closed Then onlineconnection.Close()
            ' The list built so far is dropped. Callers see the exception instead of a partial
            ' list.
            Throw ex
        End Try
        Return liste
    End Function

    ''' <summary>
    ''' Rebuilds the recipe list of ecsexport from the XML files in one directory. The directory is
    ''' the one passed in, otherwise the diffusion-simulation path or the recipe-management path
    ''' according to istDiffSimulation. Files that fail to read are logged and skipped, and the rest
    ''' are still imported.
    ''' </summary>
    Public Shared Sub importiereRezepte(ByVal ecsexport As ProgramManagerCommon.AnwECSExport, ByVal istDiffSimulation As Boolean, Optional ByVal verzeichnis As String = Nothing)
        Dim start_zeit As DateTime = DateTime.Now
        If verzeichnis Is Nothing Then
            verzeichnis = ProgramManagerCommon.AnwECSRegistry.PfadRezeptverwaltung
            If istDiffSimulation Then verzeichnis = ProgramManagerCommon.AnwECSRegistry.PfadDiffSiumulation
        End If
        Debug.WriteLine("importiereRezepte -> Anzahl before: " & ecsexport.Rezepte.Count & ", verzeichnis: " & verzeichnis)
        ' Old recipes and their group links are cleared first, so the list afterwards holds
        ' exactly what this scan reads, and recipes whose files are gone disappear.
        ecsexport.clearRezepteSamtGruppen()

        ' The range 1 To 1 runs the scan exactly once.
        For iteration As Integer = 1 To 1 'Anzahl der Durchläufe
            ' Directory.GetFiles throws for a missing directory. That exception is not caught here
            ' and reaches the caller, after the recipes have already been cleared.
            For Each dateiname As String In IO.Directory.GetFiles(verzeichnis)
                If dateiname.ToLower.EndsWith(".xml") Then
                    Try
                        ' The check is on the end of the lowercased name, so "Material.xml" and
                        ' "xprocstepcatalog.xml" are skipped as well. Other XML files are read as
                        ' recipes.
                        If Not dateiname.ToLower.EndsWith("material.xml") And Not dateiname.ToLower.EndsWith("procstepcatalog.xml") _
                        Then
                            Dim r As AnwECSExport.ICRezept = AnwRezept.leseRezeptInfosAus(dateiname)
                            ' A file for which leseRezeptInfosAus returns Nothing is skipped
                            ' without a log entry.
                            If Not r Is Nothing Then ecsexport.addRezept(r)
                        End If
                    Catch ex As Exception
                        Se.Monitor.Write(ex)
                        Debug.WriteLine("importiereRezepte (Exep) -> dateiname: " & dateiname)
                        Debug.WriteLine(ex)
                    End Try
                End If
            Next
        Next
        Debug.WriteLine("importiereRezepte -> von: " & verzeichnis & ", istDiffSim: " & istDiffSimulation & ", Anzahl: " & ecsexport.Rezepte.Count)
    End Sub

    ''' <summary>
    ''' Builds the list label from number and name, for example no 7 and "Härten" give "[7] Härten".
    ''' </summary>
    Public Shared ReadOnly Property RezeptAnzeigeName(ByVal no As Short, ByVal rezeptname As String) As String
        Get
            Return "[" & no & "] " & rezeptname
        End Get
    End Property

    ''' <summary>
    ''' Deletes a recipe file and its catalog entry. It first warns when the recipe ID is used as a
    ''' partial recipe in a manufacturing step. True means either deleted or declined by the user,
    ''' and False means deleting the file or the entry threw.
    ''' </summary>
    Public Shared Function loescheRezept(ByVal p_id As Guid, ByVal rezeptbezeichnung As String, ByVal rezeptdateiname As String, ByRef ecs_export As ProgramManagerCommon.AnwECSExport) As Boolean
        Try

            Try
                Dim fm As New AnwFertigungsschrittVerwaltung
                ' The steps are read from the centralised program assembler path. If that read
                ' fails or throws, no warning is shown and the deletion goes ahead.
                If fm.leseAlleFertigungsschritteNeuEin(AnwFertigungsschrittVerwaltung.PfadCentralizedProgramAssembler) Then
                    For Each fs As AnwFertigungsschritt In fm.Fertigungsschritte
                        For Each tr As AnwFertigungsschritt.ICTeilrezept In fs.TeilRezepte
                            If tr.ID.Equals(p_id) Then
                                If Windows.Forms.MessageBox.Show("Diese Programm ist (event. unter anderem) ein Teilprogramm im Fertigungsschritt '" & fs.Bezeichnung & "'. Möchten Sie das Programm trotzdem löschen? Die Fertigungsschritt(e) sind dann unbrauchbar!", "Programm löschen", Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
                                    ' Declining returns True without deleting anything, so callers
                                    ' can't tell a cancel from a deletion by the return value.
                                    Return True
                                Else
                                    ' Exit For leaves only the partial-recipe loop of this step.
                                    ' The scan goes on, and the user is asked again for each
                                    ' further step that uses the recipe.
                                    Exit For
                                End If
                            End If
                        Next
                    Next
                End If
            Catch ex As Exception
                ' Errors while checking the manufacturing steps are only logged. They never block
                ' the deletion below.
                Debug.WriteLine(ex.ToString)
                Se.Monitor.Write(ex)
            End Try

            ' The file goes first, then the catalog entry, which is looked up by the same file
            ' name. If File.Delete throws, the entry stays and False is returned.
            IO.File.Delete(rezeptdateiname)
            ecs_export.loescheRezept(rezeptdateiname)
            Return True
        Catch ex As Exception
            Se.Monitor.Write(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills the editor controls from a loaded recipe: header and material grids for carburising
    ''' programs, one program column per segment, loops, data field values and user data. The steps
    ''' run in order on the same grids, so a failure part-way leaves the editor partly filled and
    ''' returns False.
    ''' </summary>
    Public Shared Function ladeRezeptInEditor(ByRef p_recipe As AnwRezept, ByRef p_Prozess As SEProzess, ByRef p_DiffSim As SEDiffusion, _
            ByVal ecs_sprachkuerzel As String, ByVal uebersetze_sollwerte_spuren_procsteps As Boolean, ByVal uebersetze_spur_ein_aus As Boolean, _
            ByVal p_frmMain As CtrlRecipeEditor, ByRef ofengruppe As String, ByVal datafieldValues As List(Of HlpIntInfo), _
            ByVal p_Werkstoff As SEWerkstoff, ByVal p_Werkstueck As SEWerkstueck) As Boolean
        Dim istAufkohlprogramm As Boolean = p_recipe.istAufkohlProgramm
        Try
            ' For carburising programs the three material cells are blanked before
            ' initKopfdatenGrid runs and are then refilled from the recipe. Other programs leave
            ' these cells as they were.
            If istAufkohlprogramm Then
                p_frmMain.fg_werkstoff.setValueByAufkohlenKonfigMapping(AnwKonfiguration.enAufkohlenKonfigMapping.WerkstoffNr, "")
                p_frmMain.fg_werkstoff.setValueByAufkohlenKonfigMapping(AnwKonfiguration.enAufkohlenKonfigMapping.Werkstoffbezeichnung, "")
                p_frmMain.fg_werkstoff.setValueByAufkohlenKonfigMapping(AnwKonfiguration.enAufkohlenKonfigMapping.Interne_Bezeichnung, "")
            End If
            If istAufkohlprogramm Then
                HlpRezeptEditor.initKopfdatenGrid(p_frmMain.fg_werkstoff, p_frmMain.fg_kopfdaten, _
                    p_Werkstoff, p_Werkstueck, p_Prozess, True, p_recipe, ecs_sprachkuerzel, p_frmMain.cb_legierungsfaktor_auto, _
                        p_frmMain.cb_carbidgrenze_auto)
                p_frmMain.fg_werkstoff.setValueByAufkohlenKonfigMapping(AnwKonfiguration.enAufkohlenKonfigMapping.WerkstoffNr, p_recipe.MaterialNorm)
                p_frmMain.fg_werkstoff.setValueByAufkohlenKonfigMapping(AnwKonfiguration.enAufkohlenKonfigMapping.Werkstoffbezeichnung, p_recipe.MaterialName)
                p_frmMain.fg_werkstoff.setValueByAufkohlenKonfigMapping(AnwKonfiguration.enAufkohlenKonfigMapping.Interne_Bezeichnung, p_recipe.MaterialInternal)
            End If
            p_frmMain.fg_programm.neuesProgrammInitialisieren(istAufkohlprogramm, p_recipe, p_frmMain.cb_kopfdatensollwerte_anzeigen.Checked, _
                p_frmMain.cb_disabled_sichtbar.Checked, False, p_frmMain.cob_graph, _
                    ecs_sprachkuerzel, uebersetze_sollwerte_spuren_procsteps, uebersetze_spur_ein_aus, p_frmMain.bt_schritt_kopieren.Visible)

            ' Two columns in addition to the segments, for example 5 segments give 7 columns.
            p_frmMain.fg_programm.Cols.Count = p_recipe.SegmentAnzahl + 2

            Dim schritt_ausgetragen_bei_aufk As Boolean = False
            For segmentindex As Integer = 0 To p_recipe.SegmentAnzahl - 1
                ' Each segment is added with the procstep that the recipe's configuration maps to
                ' the segment's ProcstepNo, so a segment whose procstep number isn't in that
                ' configuration fails here.
                Dim aschritt As HlpProgrammabschnitt = p_recipe.getHlpSegmentDeprecatedDontUseIt(segmentindex, istAufkohlprogramm)
                p_frmMain.fg_programm.addProgrammabschnittBeimLaden(aschritt, p_recipe, p_recipe.KonfigDeprecatedDontUseIt.Proctep(aschritt.ProcstepNo), p_Prozess, p_DiffSim, ecs_sprachkuerzel, _
                    uebersetze_sollwerte_spuren_procsteps, uebersetze_spur_ein_aus, segmentindex)
                ' For carburising programs the header grids are filled from the first segment.
                If segmentindex = 0 And istAufkohlprogramm Then
                    HlpRezeptEditor.setKopfdatenGridsBeiLadevorgang(p_recipe, aschritt, p_frmMain.fg_kopfdaten, p_frmMain.fg_werkstoff)
                    schritt_ausgetragen_bei_aufk = True

                End If
            Next

            If Not schritt_ausgetragen_bei_aufk And istAufkohlprogramm And p_recipe.SegmentAnzahl > 0 Then
                HlpRezeptEditor.setKopfdatenGridsBeiLadevorgang(p_recipe, Nothing, p_frmMain.fg_kopfdaten, p_frmMain.fg_werkstoff)
            End If

            ' Loop numbers run from 1, the recipe arrays from 0, so loop 1 reads index 0. When
            ' LoopAnzahl is 0 no loop is set. A value that doesn't fit in a Short makes CShort
            ' throw, and the method returns False.
            For loop_counter As UInt32 = 1 To p_recipe.LoopAnzahl
                HlpRezeptEditor.setLoop(p_frmMain, CShort(loop_counter), CShort(p_recipe.LoopVonSegment(loop_counter - 1)), _
                             CShort(p_recipe.LoopBisSegment(loop_counter - 1)), CShort(p_recipe.LoopWiederholungen(loop_counter - 1)))
            Next
            ' datafieldValues is the caller's list. It is cleared and refilled, so the caller sees
            ' exactly the recipe's data field values afterwards.
            datafieldValues.Clear()
            For Each dv As HlpIntInfo In p_recipe.DatafieldValuesDeprecated
                datafieldValues.Add(dv)
            Next

            ' If the user data grid can't be initialised, False is returned without the final
            ' refresh of the program grid below.
            If Not p_frmMain.fg_Userdaten.initGrid(ecs_sprachkuerzel, p_recipe, istAufkohlprogramm) Then Return False

            p_frmMain.fg_programm.aktualisiereAbschnittsHintergrundfarbenUndBreite()
            p_frmMain.fg_programm.aktualisiereAnzeige(p_recipe)
            Return True
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Copies the editor contents into p_recipe and returns its XML without writing a file. Any
    ''' failing step returns Nothing. Exceptions are not caught here and reach the caller.
    ''' </summary>
    Public Shared Function getTemporaeresRezeptVomEditorAlsXML(ByRef fg_programm As ProgrammFlexGrid, ByRef p_recipe As AnwRezept, _
                                                               ByVal fg_werkstoff As FGWerkstoffFlexGrid, ByVal fg_kopfdaten As FGBerechnungsdatenFlexGrid, _
                                                               ByRef p_Prozess As SEProzess, ByRef p_DiffSim As SEDiffusion, _
                                                               ByVal p_frmMain As CtrlRecipeEditor, _
                                                               ByVal prog_nr As Integer, ByVal prog_name As String, _
                                                               ByVal datafieldValues As List(Of HlpIntInfo), _
                                                               ByVal p_versuchsrezept As Boolean, _
                                                               ByVal p_cpa_id As Guid, _
                                                               ByVal fg_userdaten As FGUserdaten) As String
        ' The program steps go into the recipe first. The general data, data fields and user data
        ' are then set on top of that state.
        If Not fg_programm.uebernehmeProgrammSchritteInRezept(p_recipe, fg_kopfdaten, fg_werkstoff, fg_userdaten) Then Return Nothing
        ' Fills in empty remark and group, the current time for both dates and -1 as the reference
        ' furnace, because this XML is only a temporary export.
        If Not p_recipe.setAllgemeineProgrammDaten(CUShort(prog_nr), prog_name, "", DateTime.Now, DateTime.Now, "", -1, p_versuchsrezept, p_cpa_id, _
                                       fg_werkstoff.getValueByAufkohlenKonfigMappingAsString(AnwKonfiguration.enAufkohlenKonfigMapping.WerkstoffNr), _
        fg_werkstoff.getValueByAufkohlenKonfigMappingAsString(AnwKonfiguration.enAufkohlenKonfigMapping.Werkstoffbezeichnung), _
        fg_werkstoff.getValueByAufkohlenKonfigMappingAsString(AnwKonfiguration.enAufkohlenKonfigMapping.Interne_Bezeichnung)) Then Return Nothing

        p_recipe.resetDatafieldValues()
        For Each hlp As HlpIntInfo In datafieldValues
            p_recipe.addDatafieldValue(hlp.Index, hlp.Bezeichnung)
        Next

        If Not fg_userdaten.exportUserdataValues(p_recipe) Then Return Nothing

        Return p_recipe.exportiereXMLString
    End Function

    ''' <summary>
    ''' Saves rezept under the number that ecs_export gives for its furnace group, replacing the
    ''' number it had, and registers it in ecs_export. dateiname_plus_pfad is ByRef: when empty, it
    ''' receives a new file name, so the caller learns where the file went. If it is Nothing, Equals
    ''' throws and the result is False.
    ''' </summary>
    Public Shared Function speichereRezeptMitNeuerNummer(ByRef rezept As AnwRezept, _
        ByRef ecs_export As ProgramManagerCommon.AnwECSExport, ByVal istOfflineDiffusion As Boolean, ByRef dateiname_plus_pfad As String) As Boolean
        Try
            '# neue Nr. suchen
            Dim neuesRezeptNo As UInt32 = CUInt(ecs_export.getNeueRezeptNrFuerOfengruppe(rezept.Anlagengruppe))

            '# Neues Rezept speichern
            Dim pdv As String = ProgramManagerCommon.AnwECSRegistry.PfadRezeptverwaltung
            If istOfflineDiffusion Then pdv = ProgramManagerCommon.AnwECSRegistry.PfadDiffSiumulation
            ' istOfflineDiffusion affects only the directory of a generated name. A name passed in
            ' is used as it is.
            If dateiname_plus_pfad.Equals("") Then dateiname_plus_pfad = pdv & "\" & sucheNeuenRezeptDateinamen(istOfflineDiffusion)
            Debug.WriteLine("dateiname_plus_pfad: " & dateiname_plus_pfad)
            ' With a number of 32768 or more, CShort below throws after the file has been written,
            ' so the recipe is saved but not registered and the result is False.
            rezept.ProgrammNr = neuesRezeptNo
            If rezept.speichern(dateiname_plus_pfad) Then
                ' The catalog entry uses the bracketed display name from RezeptAnzeigeName, and is
                ' added only if the file is really on disk after the save.
                If System.IO.File.Exists(dateiname_plus_pfad) Then
                    ecs_export.addRezept(RezeptAnzeigeName(CShort(rezept.ProgrammNr), rezept.ProgrammBezeichnung), _
                         dateiname_plus_pfad, rezept.ProgrammBezeichnung, rezept.Anlagengruppe, CInt(rezept.ProgrammNr), _
                         rezept.ID, rezept.Bemerkung, rezept.ReferenzAnlagenID, rezept.RezeptVeraendert, rezept.RezeptErstellt, _
                         rezept.DatafieldValuesDeprecated, _
                         rezept.Versuchsrezept)
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Writes the editor contents into p_recipe and saves it. The order is user data, program
    ''' steps, general data, data fields, loops, validity check, file, catalog entry. Any failing
    ''' step returns False before the file is written. dateiname is ByRef and receives a generated
    ''' name when empty.
    ''' </summary>
    Public Shared Function speichereRezept(ByVal istOfflineDiffSim As Boolean, ByRef dateiname As String, ByVal prog_nr As Integer, _
            ByVal prog_name As String, ByRef p_recipe As AnwRezept, ByRef fg_programm As ProgrammFlexGrid, ByVal fg_werkstoff As FGWerkstoffFlexGrid, ByVal fg_kopfdaten As FGBerechnungsdatenFlexGrid, _
            ByRef p_bemerkung As String, ByVal p_modified As DateTime, ByVal p_created As DateTime, ByVal p_ofengruppe As String, ByVal p_referenzOfenID As Integer, _
            ByRef ecs_export As ProgramManagerCommon.AnwECSExport, _
            ByVal loops_list As List(Of AnwRezept.ICRezept.ICLoop), _
            ByVal p_datafield_values As List(Of HlpIntInfo), _
            ByVal p_versuchsrezept As Boolean, _
            ByVal p_cpa_id As Guid, _
            ByVal fg_userdaten As FGUserdaten) As Boolean
        Try
            ' An empty name stops the save before anything is copied into the recipe.
            If prog_name.Equals("") Then Return False
            If Not fg_userdaten.exportUserdataValues(p_recipe) Then Return False
            If Not fg_programm.uebernehmeProgrammSchritteInRezept(p_recipe, fg_kopfdaten, fg_werkstoff, fg_userdaten) Then Return False
            ' For programs that aren't carburising programs, the material cells are blanked before
            ' setAllgemeineProgrammDaten reads them, so such recipes are saved without material
            ' data.
            If Not fg_programm.IstAufkohlungsprogramm Then
                fg_werkstoff.setValueByAufkohlenKonfigMapping(AnwKonfiguration.enAufkohlenKonfigMapping.WerkstoffNr, "")
                fg_werkstoff.setValueByAufkohlenKonfigMapping(AnwKonfiguration.enAufkohlenKonfigMapping.Werkstoffbezeichnung, "")
                fg_werkstoff.setValueByAufkohlenKonfigMapping(AnwKonfiguration.enAufkohlenKonfigMapping.Interne_Bezeichnung, "")
            End If

            If Not p_recipe.setAllgemeineProgrammDaten(CUShort(prog_nr), prog_name, p_bemerkung, p_created, p_modified, p_ofengruppe, CShort(p_referenzOfenID), p_versuchsrezept, p_cpa_id, _
                    fg_werkstoff.getValueByAufkohlenKonfigMappingAsString(AnwKonfiguration.enAufkohlenKonfigMapping.WerkstoffNr), _
                fg_werkstoff.getValueByAufkohlenKonfigMappingAsString(AnwKonfiguration.enAufkohlenKonfigMapping.Werkstoffbezeichnung), _
                fg_werkstoff.getValueByAufkohlenKonfigMappingAsString(AnwKonfiguration.enAufkohlenKonfigMapping.Interne_Bezeichnung)) Then Return False

            p_recipe.resetDatafieldValues()
            For Each hlp As HlpIntInfo In p_datafield_values
                p_recipe.addDatafieldValue(hlp.Index, hlp.Bezeichnung)
            Next
            ' Loops are replaced as a whole by loops_list, so a loop missing from the list is gone
            ' from the saved recipe.
            p_recipe.deleteAllLoops()
            For Each lp As AnwRezept.ICRezept.ICLoop In loops_list
                p_recipe.addLoop(lp.VonSegment, lp.BisSegment, lp.Wiederholungen)
            Next

            ' The configuration check runs after all values are set and before any file is
            ' written, so an invalid recipe leaves the disk untouched.
            If Not p_recipe.istGueltigBezueglichDerKonfig() Then Return False

            Dim rezept_verzeichnis As String
            If istOfflineDiffSim Then rezept_verzeichnis = ProgramManagerCommon.AnwECSRegistry.PfadDiffSiumulation Else rezept_verzeichnis = ProgramManagerCommon.AnwECSRegistry.PfadRezeptverwaltung
            ' Names are generated in the simulation directory or the recipe-management directory
            ' according to istOfflineDiffSim, for example 12.xml being the highest there gives
            ' "...\13.xml".
            If dateiname = "" Then dateiname = rezept_verzeichnis & "\" & sucheNeuenRezeptDateinamen(istOfflineDiffSim)
            If Not p_recipe.speichern(dateiname) Then Return False

            ' Unlike speichereRezeptMitNeuerNummer, this registers the plain program name and
            ' returns True even if the file check fails and nothing is registered.
            If System.IO.File.Exists(dateiname) Then
                ecs_export.addRezept(prog_name, dateiname, prog_name, p_ofengruppe, prog_nr, p_recipe.ID, p_bemerkung, p_referenzOfenID, p_modified, p_created, p_datafield_values, p_versuchsrezept)
            End If

            Return True

        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Convenience overload taking the values from p_rezept. Because p_rezept.ID is passed to a
    ''' ByRef parameter, Visual Basic writes the value back into the property after the call, so the
    ''' recipe's ID follows any change the check makes.
    ''' </summary>
    Public Shared Function sollRezeptWennNichtEindeutigUeberschriebenWerden(ByVal p_ECS_Export As ProgramManagerCommon.AnwECSExport, ByVal p_ECS_Sprachkuerzel As String, _
                                                     ByRef p_rezept As AnwRezept, ByRef p_dateiname As String, ByVal p_nur_pruefen_und_nicht_loeschen As Boolean, _
                                                     ByRef result As AnwECSExport.enRezeptEindeutigkeit) As Boolean
        Return sollRezeptWennNichtEindeutigUeberschriebenWerden(p_ECS_Export, p_ECS_Sprachkuerzel, _
         p_rezept.ProgrammNr, p_rezept.ProgrammBezeichnung, p_rezept.Anlagengruppe, p_rezept.ID, p_dateiname, p_nur_pruefen_und_nicht_loeschen, result)
    End Function

    ''' <summary>
    ''' Decides whether a save under this number, name and group may go ahead. A unique recipe
    ''' returns True. A conflict asks the user whether to overwrite, and on Yes deletes the old file
    ''' and its catalog entry, unless only a check is requested. An empty name, a No or an error
    ''' returns False.
    ''' </summary>
    Public Shared Function sollRezeptWennNichtEindeutigUeberschriebenWerden(ByVal p_ECS_Export As ProgramManagerCommon.AnwECSExport, ByVal p_ECS_Sprachkuerzel As String, _
                                                     ByVal p_prgm_nr As Integer, ByVal p_prgm_name As String, ByVal p_prgm_ofengruppe As String, _
                                                     ByRef p_rezept_guid As Guid, ByRef p_dateiname As String, ByVal p_nur_pruefen_und_nicht_loeschen As Boolean, _
                                                     ByRef result As AnwECSExport.enRezeptEindeutigkeit) As Boolean
        Dim ecs_sprache As ProgramManagerCommon.ECS_Sprachzugriff = ProgramManagerCommon.ECS_Sprachzugriff.getInstance
        Try

            ' The empty name is caught before the uniqueness check, with an Information icon. The
            ' rezeptname_ist_leer result below covers the same case with an Error icon.
            If p_prgm_name.Equals("") Then
                System.Windows.Forms.MessageBox.Show(ecs_sprache.translateText(1608, p_ECS_Sprachkuerzel, "Der Rezeptname darf nicht leer sein") & "!", ecs_sprache.translateText(902, p_ECS_Sprachkuerzel, "Rezept speichern"), _
                    Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
                Return False
            End If

            Dim zu_loeschendes_rezept As String = Nothing

            Dim p_rezept_guid_orig As Guid = p_rezept_guid
            ' istRezeptEindeutigFuerEigeneRezepteOPT takes p_dateiname and p_rezept_guid ByRef and
            ' may change them (the guid as passed in is kept above). An overwrite deletes the
            ' file named by the value written back to p_dateiname.
            result = p_ECS_Export.istRezeptEindeutigFuerEigeneRezepteOPT(p_prgm_nr, p_prgm_name, p_prgm_ofengruppe, p_dateiname, p_rezept_guid)
            If result = AnwECSExport.enRezeptEindeutigkeit.rezept_ist_eindeutig Then
                Return True
            ElseIf result = AnwECSExport.enRezeptEindeutigkeit.rezeptname_ist_leer Then
                System.Windows.Forms.MessageBox.Show(ecs_sprache.translateText(1608, p_ECS_Sprachkuerzel, "Der Rezeptname darf nicht leer sein") & "!", ecs_sprache.translateText(902, p_ECS_Sprachkuerzel, "Rezept speichern"), _
                        Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                Return False
            ElseIf result = AnwECSExport.enRezeptEindeutigkeit.rezeptnummer_UND_rezeptname_existieren Then
                If System.Windows.Forms.MessageBox.Show(ecs_sprache.translateText(1604, p_ECS_Sprachkuerzel, "Es gibt bereits ein Rezept mit dieser Nummer") & "! " & _
                                                            ecs_sprache.translateText(1607, p_ECS_Sprachkuerzel, "Soll das vorhandene Rezept überschrieben werden") & "?", _
                                                         ecs_sprache.translateText(902, p_ECS_Sprachkuerzel, "Rezept speichern"), Windows.Forms.MessageBoxButtons.YesNo, _
                                                         Windows.Forms.MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    zu_loeschendes_rezept = p_dateiname
                Else
                    Return False
                End If
            ElseIf result = AnwECSExport.enRezeptEindeutigkeit.rezeptname_existiert Then
                If System.Windows.Forms.MessageBox.Show(ecs_sprache.translateText(1603, p_ECS_Sprachkuerzel, "Es gibt bereits ein Rezept mit diesem Namen") & "! " & _
                                                            ecs_sprache.translateText(1607, p_ECS_Sprachkuerzel, "Soll das vorhandene Rezept überschrieben werden") & "?", _
                                                         ecs_sprache.translateText(902, p_ECS_Sprachkuerzel, "Rezept speichern"), Windows.Forms.MessageBoxButtons.YesNo, _
                                                         Windows.Forms.MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then
                    zu_loeschendes_rezept = p_dateiname
                Else
                    Return False
                End If
            ElseIf result = AnwECSExport.enRezeptEindeutigkeit.rezeptnummer_existiert Then
                If System.Windows.Forms.MessageBox.Show(ecs_sprache.translateText(1604, p_ECS_Sprachkuerzel, "Es gibt bereits ein Rezept mit dieser Nummer") & "! " & _
                                                            ecs_sprache.translateText(1607, p_ECS_Sprachkuerzel, "Soll das vorhandene Rezept überschrieben werden") & "?", _
                                                         ecs_sprache.translateText(902, p_ECS_Sprachkuerzel, "Rezept speichern"), Windows.Forms.MessageBoxButtons.YesNo, _
                                                         Windows.Forms.MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    zu_loeschendes_rezept = p_dateiname
                Else
                    Return False
                End If
            End If

            ' Only the three conflict results set zu_loeschendes_rezept. For any other result it
            ' is still Nothing, so Equals throws and the Catch returns False. The Throw below is
            ' reached only when the returned file name is empty and deletion was requested.
            If Not zu_loeschendes_rezept.Equals("") And Not p_nur_pruefen_und_nicht_loeschen Then
                Debug.WriteLine("### wegen Rezept überschreiben das alte gelöscht: " & zu_loeschendes_rezept)
                IO.File.Delete(zu_loeschendes_rezept)
                p_ECS_Export.loescheRezept(zu_loeschendes_rezept)
                Return True
            End If
            ' In check-only mode a confirmed conflict returns True here, and the old recipe is
            ' left in place.
            If p_nur_pruefen_und_nicht_loeschen Then Return True
            Throw New Exception("Unknown unique-recipe-type: " & CByte(result))
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Saves the editor's recipe as a copy under a new GUID, so the copy never shares the
    ''' original's ID. For a carburising program with a chosen material, the diffusion calculation
    ''' is first redone with that material and checked, and the editor's previous material and
    ''' status are put back afterwards. Otherwise the recipe is saved directly. dateiname is ByRef
    ''' and passes through to speichereRezept.
    ''' </summary>
    Public Shared Function kopiereRezept(ByVal istOfflineDiffSim As Boolean, ByVal rezeptNo As Integer, ByVal rezeptname As String, _
                    ByVal istAufkohlungsprogramm As Boolean, ByRef werkstoffAuswahl As XMLMaterial.ICWerkstoff, ByRef p_frmMain As CtrlRecipeEditor, _
                ByRef p_recipe As AnwRezept, ByVal rezept_bemerkung As String, _
                ByVal ofengruppe As String, ByVal referenzOfenID As Integer, ByRef dateiname As String, _
                ByRef rezept_guid As Guid, ByVal ECS_Sprachkuerzel As String, _
                ByVal p_Prozess As SEProzess, ByVal p_Diff As SEDiffusion, ByVal p_Werkstoff As SEWerkstoff, _
                ByVal p_Werkstueck As SEWerkstueck, ByRef ecs_export As ProgramManagerCommon.AnwECSExport, _
                ByVal datafieldValues As List(Of HlpIntInfo), _
                ByVal p_versuchsrezept As Boolean, _
                ByVal p_cpa_id As Guid) As Boolean
        Dim speicherErfolgreich As Boolean = False
        If istAufkohlungsprogramm And Not werkstoffAuswahl Is Nothing Then
            Try
                ' Status and material are saved before the chosen material is put into the grid,
                ' because the calculation below runs on the editor's live grids.
                Dim vorherigerStatus As ProgramManagerCommon.AnwECSRegistry.enAnwStatus = p_frmMain.AktuellerAnwStatus
                Dim vorherigerWerkstoff As XMLMaterial.ICWerkstoff = p_frmMain.fg_werkstoff.exportiereWerkstoff
                p_frmMain.fg_werkstoff.uebernehmeWerkstoff(werkstoffAuswahl, p_recipe)

                p_frmMain.uebernehmeWerteAusGridFuerDiffBerechnung()

                ' The diffusion optimisation is repeated with the grid values just taken over, so
                ' the check below judges the copy with the new material.
                p_Diff.optimiereBerechnungErneut()

                p_frmMain.gp_datenfelder.getDatafieldValues()

                Dim fehlermeldung As String = ""
                Dim fehlercode As HlpRezeptEditor.enOptimierungsCheckFehlermeldung = HlpRezeptEditor.enOptimierungsCheckFehlermeldung.Fehler_unbekannt
                Dim datafield_values_notwendig As UInteger = 0
                ' Only a passing check leads to a save. On failure, fehlercode and fehlermeldung
                ' decide which error text the user sees.
                If HlpRezeptEditor.checkeNachDiffOptimierungSowieAbschnittszeitenGleichNullUndRufeDieseAufWennNoetig(p_frmMain.fg_programm, p_Prozess, p_recipe, p_frmMain.fg_kopfdaten, p_frmMain.fg_werkstoff, p_Werkstoff, p_Werkstueck, p_Diff, fehlercode, p_frmMain, True, _
                    p_frmMain.cb_legierungsfaktor_auto.Checked, p_frmMain.cb_carbidgrenze_auto.Checked, ECS_Sprachkuerzel, fehlermeldung, datafield_values_notwendig) Then
                    ' The new ID is set on p_recipe itself, so after this call the editor's recipe
                    ' carries the copy's ID.
                    Dim id As Guid = Guid.NewGuid
                    p_recipe.ID = id

                    If speichereRezept(istOfflineDiffSim, dateiname, rezeptNo, rezeptname, p_recipe, p_frmMain.fg_programm, p_frmMain.fg_werkstoff, p_frmMain.fg_kopfdaten, _
                        rezept_bemerkung, Date.Now, Date.Now, ofengruppe, referenzOfenID, ecs_export, HlpRezeptEditor.getLoopList(p_frmMain, p_recipe), _
                        datafieldValues, p_versuchsrezept, p_cpa_id, p_frmMain.fg_Userdaten) Then
                        speicherErfolgreich = True
                    End If
                    ' Both branches restore the previous material and status, so the editor again
                    ' shows what it showed before the copy, whether or not the save worked.
                    p_frmMain.fg_werkstoff.uebernehmeWerkstoff(vorherigerWerkstoff, p_recipe)
                    p_frmMain.aktualisiereStatus(vorherigerStatus, False, p_recipe, False, False)
                Else
                    p_frmMain.fg_werkstoff.uebernehmeWerkstoff(vorherigerWerkstoff, p_recipe)
                    p_frmMain.aktualisiereStatus(vorherigerStatus, False, p_recipe, False, False)

                    Dim sprache As ProgramManagerCommon.ECS_Sprachzugriff = ProgramManagerCommon.ECS_Sprachzugriff.getInstance
                    If fehlercode = HlpRezeptEditor.enOptimierungsCheckFehlermeldung.Loops_fehlerhaft Then
                        System.Windows.Forms.MessageBox.Show(fehlermeldung, sprache.translateText(1813, ECS_Sprachkuerzel, "Fehler"), Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                    Else
                        System.Windows.Forms.MessageBox.Show(HlpRezeptEditor.getAKOptimierungFehlerText(fehlercode, ECS_Sprachkuerzel, datafield_values_notwendig), sprache.translateText(1813, ECS_Sprachkuerzel, "Fehler"), Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                    End If
                    Return False
                End If
            Catch ex As Exception
                Se.Monitor.Write(ex)
                Debug.WriteLine(ex.ToString)
                p_frmMain.aktualisiereStatus(ProgramManagerCommon.AnwECSRegistry.enAnwStatus.beliebig, False, p_recipe, False, False)
                Return False
            End Try
        Else
            ' Programs that aren't carburising, or calls without a material choice, skip the
            ' recalculation and save at once under a new ID.
            Dim id As Guid = Guid.NewGuid
            p_recipe.ID = id
            speicherErfolgreich = speichereRezept(istOfflineDiffSim, dateiname, rezeptNo, rezeptname, p_recipe, p_frmMain.fg_programm, p_frmMain.fg_werkstoff, p_frmMain.fg_kopfdaten, _
                rezept_bemerkung, Date.Now, Date.Now, ofengruppe, referenzOfenID, ecs_export, HlpRezeptEditor.getLoopList(p_frmMain, p_recipe), datafieldValues, p_versuchsrezept, p_cpa_id, p_frmMain.fg_Userdaten)
        End If
        Return speicherErfolgreich
    End Function

    ''' <summary>
    ''' Sucht einen n. freien XML-Rezeptnamen aufsteigend.
    ''' </summary>
    Public Shared Function sucheNeuenRezeptDateinamen(ByVal istOfflineDiffSim As Boolean) As String
        Dim rezept_verzeichnis As String

        rezept_verzeichnis = ProgramManagerCommon.AnwECSRegistry.PfadDiffSiumulation
        If Not istOfflineDiffSim Then rezept_verzeichnis = ProgramManagerCommon.AnwECSRegistry.PfadRezeptverwaltung

        ' Finds the highest number among the XML file names in the target directory that parse as
        ' an integer, and returns the next one. For example, 3.xml, 12.xml and material.xml give
        ' "13.xml", and an empty directory gives "1.xml". GetFiles throws for a missing directory.
        Dim aktuellGroessteRezeptNr As Integer = 0
        Dim rezeptdateien() As String = IO.Directory.GetFiles(rezept_verzeichnis)
        For Each dateiname As String In rezeptdateien
            ' The match ignores case here, as importiereRezepte does, so "5.XML" counts too.
            If dateiname.ToLower.EndsWith(".xml") Then
                Dim Nummerstr As String = getDateinameOnlyFromPfad(dateiname)
                Dim RezeptNummer As Integer = 0
                If (Integer.TryParse(Nummerstr, RezeptNummer)) Then
                    If (RezeptNummer > aktuellGroessteRezeptNr) Then aktuellGroessteRezeptNr = RezeptNummer
                End If
            End If
        Next
        ' Adding 1 to the maximum, not filling gaps, means deleted numbers are never reused while
        ' a higher one exists.
        aktuellGroessteRezeptNr += 1
        Return aktuellGroessteRezeptNr.ToString & ".xml"
    End Function

    ''' <summary>
    ''' Saves a copy of a recipe file for another furnace group under a new GUID and a new file
    ''' name, and registers the copy. The original file is left unchanged. False is returned on a
    ''' failed load, a failed save or a missing file after saving.
    ''' </summary>
    Public Shared Function aendereAnlagengruppeUndErstelleKopie(ByVal p_dateiname_inkl_pfad_von_original As String, _
        ByVal p_ecs_export As ProgramManagerCommon.AnwECSExport, ByVal p_neue_anlagengruppe As String, ByVal p_refAnlangenNo As Integer, _
        ByVal p_istOfflineDiffSim As Boolean) As Boolean
        Try
            Dim rezept As New AnwRezept
            If Not rezept.laden(p_dateiname_inkl_pfad_von_original) Then Return False
            rezept.ID = Guid.NewGuid
            rezept.Anlagengruppe = p_neue_anlagengruppe
            rezept.ReferenzAnlagenID = p_refAnlangenNo
            ' The program number is kept unless the target group already uses it, in which case
            ' the copy takes the number ecs_export gives for that group.
            If p_ecs_export.istRezeptNrFuerAnlagengruppeBelegt(rezept.Anlagengruppe, rezept.ProgrammNr) Then rezept.ProgrammNr = CUInt(p_ecs_export.getNeueRezeptNrFuerOfengruppe(rezept.Anlagengruppe))
            '# Neues Rezept speichern
            Dim pdv As String = ProgramManagerCommon.AnwECSRegistry.PfadDiffSiumulation
            If Not p_istOfflineDiffSim Then pdv = ProgramManagerCommon.AnwECSRegistry.PfadRezeptverwaltung
            Dim new_dateiname_plus_pfad = pdv & "\" & sucheNeuenRezeptDateinamen(p_istOfflineDiffSim)

            If Not rezept.speichern(new_dateiname_plus_pfad) Then Return False

            If System.IO.File.Exists(new_dateiname_plus_pfad) Then
                p_ecs_export.addRezept(rezept.toECSExportICRecipe(new_dateiname_plus_pfad))
            Else
                Return False
            End If

            ' After the catalog entry is added, the copy is written once more to the same path,
            ' and the result of that second write is the result of the call.
            Return rezept.speichern(new_dateiname_plus_pfad)
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Rewrites the recipe file in place with a new group and reference furnace, keeping its ID and
    ''' number. The catalog entries in AnwECSExport are not changed here.
    ''' </summary>
    Public Shared Function aendereAnlagengruppeUndSpeichere(ByVal dateiname_inkl_pfad As String, ByVal neue_anlagengruppe As String, ByVal refAnlangenNo As Integer) As Boolean
        Try
            Dim rezept As New AnwRezept
            If Not rezept.laden(dateiname_inkl_pfad) Then Return False
            rezept.Anlagengruppe = neue_anlagengruppe
            rezept.ReferenzAnlagenID = refAnlangenNo
            Return rezept.speichern(dateiname_inkl_pfad)
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Copies every catalogued recipe that has a file name into pfad and returns how many copies
    ''' succeeded. Entries without a file name are not counted, and a failed copy is only logged.
    ''' </summary>
    Public Shared Function sichereAlleRezepteAusDemECSExport(ByRef ecs_export As ProgramManagerCommon.AnwECSExport, ByVal pfad As String) As Integer
        Dim zaehler As Integer = 0
        For Each r As ProgramManagerCommon.AnwECSExport.ICRezept In ecs_export.Rezepte
            If Not r.Dateiname Is Nothing Then
                If sichereRezept(r.Dateiname, pfad) Then zaehler += 1
            End If
        Next
        Return zaehler
    End Function

    ''' <summary>
    ''' Copies the file into sicherungspfad under the same name, overwriting an existing copy, and
    ''' reports success only if the target file exists afterwards. For example, "D:\Rez\12.xml" goes
    ''' to sicherungspfad &amp; "\12.xml".
    ''' </summary>
    Public Shared Function sichereRezept(ByVal pfad_plus_dateiname As String, ByVal sicherungspfad As String) As Boolean
        Try
            Dim dateiname As String = getDateinameWithExtensionOnlyFromPfad(pfad_plus_dateiname)
            System.IO.File.Copy(pfad_plus_dateiname, sicherungspfad & "\" & dateiname, True)
            Return System.IO.File.Exists(sicherungspfad & "\" & dateiname)
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Counts the files in pfad that end with .REZ or .rez. A missing directory gives 0.
    ''' </summary>
    Public Shared Function getAnzahlMoeglicherECS2000RezepteInPfad(ByVal pfad As String) As Integer
        Dim anzahl As Integer = 0
        If IO.Directory.Exists(pfad) Then
            For Each dateiname As String In IO.Directory.GetFiles(pfad)
                Dim pos As Integer = dateiname.LastIndexOf(".")
                If pos >= 0 And dateiname.Length > 4 Then
                    ' The match is case-sensitive, so a name ending in ".Rez" is not counted,
                    ' unlike the case-insensitive ".xml" checks elsewhere.
                    If dateiname.EndsWith(".REZ") Or dateiname.EndsWith(".rez") Then anzahl += 1
                End If
            Next
        End If
        Return anzahl
    End Function

    ''' <summary>
    ''' Returns the bare file name without directory or extension, for example "C:\R\12.xml" gives
    ''' "12". A name with no dot makes pos -1, and Remove then throws. Both "\" and "/" are treated
    ''' as separators.
    ''' </summary>
    Public Shared Function getDateinameOnlyFromPfad(ByVal str_dateiname_plus_pfad As String) As String
        Dim pos As Integer = str_dateiname_plus_pfad.LastIndexOf(".")
        Dim tmp As String = str_dateiname_plus_pfad.Remove(pos, str_dateiname_plus_pfad.Length - pos)
        Dim pos2 As Integer = str_dateiname_plus_pfad.LastIndexOfAny("\/".ToCharArray())
        If pos2 >= 0 Then Return tmp.Remove(0, pos2 + 1) Else Return tmp
    End Function

    ''' <summary>
    ''' Returns everything after the last "\" or "/", for example "C:\R\12.xml" gives "12.xml". A
    ''' name without a separator is returned unchanged.
    ''' </summary>
    Public Shared Function getDateinameWithExtensionOnlyFromPfad(ByVal str_dateiname_plus_pfad As String) As String
        Dim pos2 As Integer = str_dateiname_plus_pfad.LastIndexOfAny("\/".ToCharArray())
        If pos2 >= 0 Then Return str_dateiname_plus_pfad.Remove(0, pos2 + 1) Else Return str_dateiname_plus_pfad
    End Function

    ''' <summary>
    ''' Restores each listed recipe XML file as a new recipe with a new number and file name, and
    ''' adds one success or failure text per file to wiederherstellen_fehlertexte. After the loop
    ''' the recipe list is read again from disk. ist_fertig is set True on both the normal and the
    ''' exception path, so a caller watching it always sees the end.
    ''' </summary>
    Public Shared Function stelleXMLRezepteWiederher(ByRef abbrechen_rezepte_wiederherstellen As Boolean, _
       ByRef wiederherstellen_fehlertexte As List(Of HlpBooleanInfo), _
       ByVal ecs_sprachkuerzel As String, ByVal ecs_export As AnwECSExport, ByRef ist_fertig As Boolean, _
        ByVal files() As String, ByVal ist_DiffSim As Boolean, ByRef counter_rezepte_wiederhergestellt As Integer) As Boolean
        ist_fertig = False

        Try
            Dim sprache As ProgramManagerCommon.ECS_Sprachzugriff = ProgramManagerCommon.ECS_Sprachzugriff.getInstance
            For Each pfad_plus_dateiname As String In files
                Dim gleiches_rezept_wurde_nicht_wiederherstellt As Boolean = False
                If stelleXMLRecipeWiederherOPT(pfad_plus_dateiname, ecs_export, ist_DiffSim, abbrechen_rezepte_wiederherstellen, gleiches_rezept_wurde_nicht_wiederherstellt) Then
                    If Not gleiches_rezept_wurde_nicht_wiederherstellt Then
                        System.Diagnostics.Debug.WriteLine("rezept wurde importiert")
                        ' Entries are added under SyncLock on the list itself, so other code that
                        ' locks the same list while reading it never sees a half-finished Add.
                        SyncLock wiederherstellen_fehlertexte
                            wiederherstellen_fehlertexte.Add(New HlpBooleanInfo(True, sprache.translateText(3826, _
                              ecs_sprachkuerzel, "Das Programm wurde wiederherstellt") & ": " & pfad_plus_dateiname))
                        End SyncLock
                    Else
                        System.Diagnostics.Debug.WriteLine("rezept existiert und wurde nicht wiederherstellt = true")
                    End If
                Else
                    If Not gleiches_rezept_wurde_nicht_wiederherstellt Then
                        System.Diagnostics.Debug.WriteLine("rezept wiederherstellungs fehler")
                        SyncLock wiederherstellen_fehlertexte
                            wiederherstellen_fehlertexte.Add(New HlpBooleanInfo(False, sprache.translateText(616, _
                             ecs_sprachkuerzel, "Das Programm konnte nicht gelesen werden") & ": " & pfad_plus_dateiname))
                        End SyncLock
                    Else
                        System.Diagnostics.Debug.WriteLine("rezept existiert und wurde nicht wiederherstellt = false")
                    End If
                End If
                ' The cancel flag is checked after the current file's result is recorded. The
                ' counter is not increased for the file at which the loop stops.
                If abbrechen_rezepte_wiederherstellen Then
                    System.Diagnostics.Debug.WriteLine("abbrechen_rezepte_wiederherstellen = true")
                    Exit For
                End If
                counter_rezepte_wiederhergestellt += 1
            Next
            ' Rebuilds the catalog's recipe list from the directory for the simulation flag,
            ' replacing the entries added one by one during the loop.
            importiereRezepte(ecs_export, ist_DiffSim)
            ist_fertig = True
            Return True
        Catch ex As Exception
            ' On an exception the counter is still increased once, and the recipe list is not read
            ' again.
            ist_fertig = True
            Se.Monitor.Write(ex)
            System.Diagnostics.Debug.WriteLine(ex.ToString)
            counter_rezepte_wiederhergestellt += 1
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Loads one recipe file and saves it under the next free file name in the target directory,
    ''' with a new program number from speichereRezeptMitNeuerNummer. A file that doesn't load
    ''' returns False.
    ''' </summary>
    Private Shared Function stelleXMLRecipeWiederherOPT(ByVal pfad_plus_dateiname As String, ByVal ecs_export As AnwECSExport, _
           ByVal istOfflineDiffusion As Boolean, _
           Optional ByRef abbrechen As Boolean = False, _
           Optional ByRef gleiches_rezept_wurde_nicht_wiederherstellt As Boolean = False) As Boolean
        Try
            Dim rezept As New AnwRezept
            If rezept.laden(pfad_plus_dateiname) Then
                Dim rp As String = ProgramManagerCommon.AnwECSRegistry.PfadRezeptverwaltung
                If istOfflineDiffusion Then rp = ProgramManagerCommon.AnwECSRegistry.PfadDiffSiumulation
                Dim dateiname As String = rp & "\" & sucheNeuenRezeptDateinamen(istOfflineDiffusion)
                ' The name passed is already complete, so speichereRezeptMitNeuerNummer uses it as
                ' given instead of generating another.
                Return speichereRezeptMitNeuerNummer(rezept, ecs_export, False, dateiname)
            Else
                Return False
            End If
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine(ex.ToString)
            Se.Monitor.Write(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Imports every .REZ or .rez file in pfad as a new XML recipe in the recipe-management
    ''' directory. Each file gets one text in import_fehlertexte, and the counter counts every .REZ
    ''' file handled, failed or not. A missing directory returns False. Any exception ends the run
    ''' with False, and ist_fertig is True in every outcome.
    ''' </summary>
    Public Shared Function importiereECS2000Rezepte(ByVal pfad As String, _
        ByRef abbrechen_rezepte_importieren As Boolean, _
        ByRef counter_rezepte_importiert As Integer, _
        ByRef import_fehlertexte As List(Of HlpBooleanInfo), _
        ByVal ecs_sprachkuerzel As String, _
        ByVal ecs_export As AnwECSExport, ByRef ist_fertig As Boolean, ByRef standard_procstep_catalog As XMLProcstepCatalog) As Boolean
        ist_fertig = False
        Try
            If IO.Directory.Exists(pfad) Then
                Dim sprache As ProgramManagerCommon.ECS_Sprachzugriff = ProgramManagerCommon.ECS_Sprachzugriff.getInstance
                Dim gleiches_rezept_wurde_nicht_importiert As Boolean = False
                For Each dateiname As String In IO.Directory.GetFiles(pfad)
                    Dim pos As Integer = dateiname.LastIndexOf(".")
                    If pos >= 0 And dateiname.Length > 4 Then
                        If dateiname.EndsWith(".REZ") Or dateiname.EndsWith(".rez") Then
                            Dim aw_rezept As New AnwRezept
                            ' Each file is converted with the temporary-files directory and
                            ' without a reference furnace ID. The returned status alone decides
                            ' which message is added and whether the recipe is saved.
                            Dim status As AnwRezept.enE2000RezeptImport = aw_rezept.importiereECS2000REZRezeptFromUploadOrImport(dateiname, ProgramManagerCommon.AnwECSRegistry.PfadTemporaerteDateien, AnwECSExport.ohneReferenzofenID, Nothing, Nothing, False)

                            If status = AnwRezept.enE2000RezeptImport.Rezept_ist_bezueglich_Konfig_ungueltig Then
                                System.Diagnostics.Debug.WriteLine("Die Konfig stimmt nicht mit dem Programm überein.")
                                import_fehlertexte.Add(New HlpBooleanInfo(False, sprache.translateText(3734, _
                                   ecs_sprachkuerzel, "Die Konfig stimmt nicht mit dem Programm überein") & ". (" & dateiname.Replace(pfad & "\", "") & ")"))
                                Se.Monitor.Msg(Se.Monitor.Type.Error, "ECS2000Rezept importieren -> Fehler Konfig: " & dateiname)
                            End If

                            ' The three variants of a configuration that can't be created share
                            ' the Crc message, so all of them are reported alike.
                            If status = AnwRezept.enE2000RezeptImport.Konfig_konnte_nicht_erstellt_werden Or status = AnwRezept.enE2000RezeptImport.Konfig_konnte_nicht_erstellt_werden_Crc Or status = AnwRezept.enE2000RezeptImport.Konfig_konnte_nicht_erstellt_werden_Exception Then
                                import_fehlertexte.Add(New HlpBooleanInfo(False, sprache.translateText(616, _
                              ecs_sprachkuerzel, "Das Programm konnte nicht gelesen werden") & " (Crc): " & dateiname.Replace(pfad & "\", "")))
                                Se.Monitor.Msg(Se.Monitor.Type.Error, "ECS2000Rezept importieren -> Fehler Crc: " & dateiname)
                            End If

                            ' The Crc and Exception variants are excluded here, since such a file
                            ' already gets the Crc entry above.
                            If status <> AnwRezept.enE2000RezeptImport.OK And status <> AnwRezept.enE2000RezeptImport.Konfig_konnte_nicht_erstellt_werden And status <> AnwRezept.enE2000RezeptImport.Konfig_konnte_nicht_erstellt_werden_Crc And status <> AnwRezept.enE2000RezeptImport.Konfig_konnte_nicht_erstellt_werden_Exception And status <> AnwRezept.enE2000RezeptImport.Rezept_ist_bezueglich_Konfig_ungueltig Then
                                System.Diagnostics.Debug.Write("Fehler.Exception")
                                import_fehlertexte.Add(New HlpBooleanInfo(False, sprache.translateText(616, _
                                         ecs_sprachkuerzel, "Das Programm konnte nicht gelesen werden") & " (Exep): " & dateiname.Replace(pfad & "\", "")))
                            End If

                            If status = AnwRezept.enE2000RezeptImport.OK Then
                                System.Diagnostics.Debug.WriteLine("istRezeptGueltigBezueglichDerKonfig -> dateiname: " & dateiname)
                                ' Imported recipes always go to the recipe-management directory,
                                ' never to the diffusion-simulation one. Each gets the next free
                                ' file name and a new program number.
                                Dim neuer_dateiname_inkl_pfad_orig As String = ProgramManagerCommon.AnwECSRegistry.PfadRezeptverwaltung & "\" & sucheNeuenRezeptDateinamen(False)
                                If speichereRezeptMitNeuerNummer(aw_rezept, ecs_export, False, neuer_dateiname_inkl_pfad_orig) Then
                                    import_fehlertexte.Add(New HlpBooleanInfo(True, sprache.translateText(3733, _
                                      ecs_sprachkuerzel, "Das Programm wurde importiert") & ": " & dateiname.Replace(pfad & "\", "")))
                                Else
                                    '#### Fehler.Speichern
                                    System.Diagnostics.Debug.WriteLine("Fehler.Speichern")

                                    import_fehlertexte.Add(New HlpBooleanInfo(False, sprache.translateText(3780, _
                                      ecs_sprachkuerzel, "Das Programm konnte nicht gespeichert werden") & " (Sv): " & dateiname.Replace(pfad & "\", "")))
                                    Se.Monitor.Msg(Se.Monitor.Type.Error, "ECS2000Rezept importieren -> Fehler beim Speichern: " & dateiname)
                                End If
                            End If
                            System.Diagnostics.Debug.WriteLine("Status: " & status.ToString)
                            ' Counted and checked for cancel only for .REZ files. Other files
                            ' neither count nor let a cancel take effect.
                            counter_rezepte_importiert += 1
                            If abbrechen_rezepte_importieren Then Exit For

                        Else
                            ' Files that aren't .REZ are left alone and only noted in debug
                            ' output.
                            System.Diagnostics.Debug.WriteLine("AnwECSRecipeAndConfig.importiereECS2000Rezepte -> kein ECS-Rezept (OK): " & dateiname)
                        End If
                    End If
                Next
                ist_fertig = True

                Return True
            Else
                ' ist_fertig is still set, so a caller waiting for the end isn't left waiting when
                ' pfad doesn't exist.
                ist_fertig = True
                Return False
            End If
        Catch ex As Exception
            ist_fertig = True
            Se.Monitor.Write(ex)
            System.Diagnostics.Debug.WriteLine(ex.ToString)
            Return False
        End Try
    End Function

End Class
