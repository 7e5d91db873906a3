' Checks recipes against the process-step configuration held by this XMLConfig and builds track
' selections that respect it. istAufkohlRezept decides, segment by segment, whether a recipe's
' control tracks form a valid carburizing recipe. istRezeptGueltigBezueglichDerKonfig walks the
' segments in order and checks each step number, set value and track. It carries the previous
' segment along, so locked set values must repeat from one segment to the next. The string
' overload first parses XML into a temporary recipe and then runs the same check. Each rejection
' is reported through Msg and Debug output, and exceptions are logged through Monitor.Write and
' end in False.
Option Explicit On
Option Strict On

Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.ProgramManagerCommon.ECS_Sprachzugriff
Imports System.Xml
Imports System.Data.SqlClient
Imports System.Data.OleDb

Imports System.Windows.Forms
Imports ECS2000.Config
Imports BralaRen.ProgramManager.CtrlRecipeEditor.AnwKonfiguration
Imports BralaRen.ProgramManager.CtrlRecipeEditor.AnwKonfiguration.ICSollwertKonfig
Imports BralaRen.ProgramManager.CtrlRecipeEditor.AnwKonfiguration.ICVerfahrensschrittKonfig
Imports BralaRen.ProgramManager.CtrlRecipeEditor.AnwRezept.ICRezept.ICSegment
Imports ECS2000.Resources.LanguageData
Imports BralaRen.ProgramManager.CtrlRecipeEditor.AnwRezept.ICRezept
Imports Se.Monitor
Imports BralaRen.ProgramManager.Diffusion
Partial Public Class XMLConfig


   ''' <summary>
   ''' Returns True only when every segment passes all of the track rules below. The first rule that
   ''' fails returns False at once, so later segments are not examined.
   ''' </summary>
   Public Function istAufkohlRezept(ByVal rezept As AnwRezept.ICRezept) As Boolean
      Try
         ' An empty recipe is rejected before Segment(0) is read.
         If rezept.Segmente.Count <= 0 Then
            Debug.WriteLine("kein AK Rezept: Keine Segmente!")
            Return False
         End If
         ' The first segment's step, looked up by its number in Proctep, must carry the CDiff_Init
         ' value ID. Any other first step disqualifies the recipe.
         If Proctep(rezept.Segment(0).VerfahrensschrittNo).WerteID <> enProcessStepWerteID.CDiff_Init Then
            Debug.WriteLine("kein AK Rezept: Segment(0) kein Init!")
            Return False
         End If
         ' counter_lock1 and counter_lock5 are declared inside this loop, so the one-per-group
         ' counting below starts fresh for each segment.
         For Each abschnitt As ICSegment In rezept.Segmente
            ' For CoolingDiffusion and Diffusion, Auto_Diff and Russgrenze are rejected here. The
            ' group-one requirement further down can therefore only be met by C_Pegel_Manuell or
            ' Rand_C in these two steps.
            If abschnitt.VerfahrensschrittNo = ProcstepNoByWerteID(enProcessStepWerteID.CDiff_CoolingDiffusion) Or abschnitt.VerfahrensschrittNo = ProcstepNoByWerteID(enProcessStepWerteID.CDiff_Diffusion) Then
               If abschnitt.Steuerspur(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Auto_Diff)) Then
                  Debug.WriteLine("kein AK Rezept: Auto-Modus in VS_No: " & abschnitt.VerfahrensschrittNo)
                  Return False
               End If
               If abschnitt.Steuerspur(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Russgrenze)) Then
                  Debug.WriteLine("kein AK Rezept: Russgrenze in VS_No: " & abschnitt.VerfahrensschrittNo)
                  Return False
               End If
            End If
            ' This applies to every step except Carburizing. Together with the time-group rule
            ' below, HeatingCarburizing, CoolingDiffusion and Diffusion can only meet that group
            ' with Abschnittszeit_Eingabe or Prozent_At_Eingabe.
            If abschnitt.VerfahrensschrittNo <> ProcstepNoByWerteID(enProcessStepWerteID.CDiff_Carburizing) Then
               If abschnitt.Steuerspur(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Haerteverlauf)) Then
                  Debug.WriteLine("kein AK Rezept: Härteverlauf in VS_No: " & abschnitt.VerfahrensschrittNo)
                  Return False
               End If
               If abschnitt.Steuerspur(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil)) Then
                  Debug.WriteLine("kein AK Rezept: Aufkohlanteil in VS_No: " & abschnitt.VerfahrensschrittNo)
                  Return False
               End If
            End If
            ' counter_lock1 marks that one of the carbon-control tracks is on in this segment.
            ' counter_lock5 does the same for the time-control tracks.
            Dim counter_lock1 As Boolean = False
            Dim counter_lock5 As Boolean = False
            ' In these four non-carburizing steps, every carburizing-related track must be off.
            ' Segments of these steps are not subject to the group requirement further down.
            If abschnitt.VerfahrensschrittNo = ProcstepNoByWerteID(enProcessStepWerteID.CDiff_Init) Or abschnitt.VerfahrensschrittNo = ProcstepNoByWerteID(enProcessStepWerteID.CDiff_Heating) Or abschnitt.VerfahrensschrittNo = ProcstepNoByWerteID(enProcessStepWerteID.CDiff_Cooling) Or abschnitt.VerfahrensschrittNo = ProcstepNoByWerteID(enProcessStepWerteID.CDiff_Holding) Then
               If abschnitt.Steuerspur(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Auto_Diff)) Then
                  Debug.WriteLine("kein AK Rezept: AutoDiff VS_No: " & abschnitt.VerfahrensschrittNo)
                  Return False
               End If
               ' C_Pegel_Manuell is tolerated only when the raw step number is 1. That number is
               ' compared directly rather than through ProcstepNoByWerteID. VB's And evaluates
               ' both operands here.
               If abschnitt.Steuerspur(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_C_Pegel_Manuell)) And abschnitt.VerfahrensschrittNo <> 1 Then
                  Debug.WriteLine("kein AK Rezept: C-Pegel VS_No: " & abschnitt.VerfahrensschrittNo)
                  Return False
               End If
               If abschnitt.Steuerspur(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Russgrenze)) Then
                  Debug.WriteLine("kein AK Rezept: Russ VS_No: " & abschnitt.VerfahrensschrittNo)
                  Return False
               End If
               If abschnitt.Steuerspur(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Rand_C)) Then
                  Debug.WriteLine("kein AK Rezept: RandC VS_No: " & abschnitt.VerfahrensschrittNo)
                  Return False
               End If
               If abschnitt.Steuerspur(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil)) Then
                  Debug.WriteLine("kein AK Rezept: AK-Anteil VS_No: " & abschnitt.VerfahrensschrittNo)
                  Return False
               End If
               If abschnitt.Steuerspur(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Haerteverlauf)) Then
                  Debug.WriteLine("kein AK Rezept: Härteverlauf VS_No: " & abschnitt.VerfahrensschrittNo)
                  Return False
               End If
               If abschnitt.Steuerspur(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Prozent_At_Eingabe)) Then
                  Debug.WriteLine("kein AK Rezept: %vonAT VS_No: " & abschnitt.VerfahrensschrittNo)
                  Return False
               End If
            End If
            ' In the four carburizing and diffusion steps, exactly one track from each of two
            ' groups must be on.
            If abschnitt.VerfahrensschrittNo = ProcstepNoByWerteID(enProcessStepWerteID.CDiff_HeatingCarburizing) Or abschnitt.VerfahrensschrittNo = ProcstepNoByWerteID(enProcessStepWerteID.CDiff_Carburizing) Or abschnitt.VerfahrensschrittNo = ProcstepNoByWerteID(enProcessStepWerteID.CDiff_CoolingDiffusion) Or abschnitt.VerfahrensschrittNo = ProcstepNoByWerteID(enProcessStepWerteID.CDiff_Diffusion) Then
               ' Auto_Diff, C_Pegel_Manuell, Rand_C and Russgrenze all share counter_lock1. A
               ' second track from this group switched on in the same segment rejects the recipe.
               If abschnitt.Steuerspur(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Auto_Diff)) Then
                  If counter_lock1 Then
                     Return False
                  End If
                  counter_lock1 = True
               End If
               If abschnitt.Steuerspur(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_C_Pegel_Manuell)) Then
                  If counter_lock1 Then
                     Debug.WriteLine("kein AK Rezept: CPegel Spurverriegelung")
                     Return False
                  End If
                  counter_lock1 = True
               End If
               If abschnitt.Steuerspur(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Rand_C)) Then
                  If counter_lock1 Then
                     Debug.WriteLine("kein AK Rezept: AK-Anteil RandC")
                     Return False
                  End If
                  counter_lock1 = True
               End If
               If abschnitt.Steuerspur(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Russgrenze)) Then
                  If counter_lock1 Then
                     Debug.WriteLine("kein AK Rezept: Russ Spurverriegelung")
                     Return False
                  End If
                  counter_lock1 = True
               End If
               ' Abschnittszeit_Eingabe, Prozent_At_Eingabe, Haerteverlauf and Aufkohlanteil share
               ' counter_lock5, with the same one-at-most rule.
               If abschnitt.Steuerspur(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Abschnittszeit_Eingabe)) Then
                  If counter_lock5 Then
                     Debug.WriteLine("kein AK Rezept: AbZeit Spurverriegelung")
                     Return False
                  End If
                  counter_lock5 = True
               End If
               If abschnitt.Steuerspur(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Prozent_At_Eingabe)) Then
                  If counter_lock5 Then
                     Debug.WriteLine("kein AK Rezept: %AT Spurverriegelung")
                     Return False
                  End If
                  counter_lock5 = True
               End If
               If abschnitt.Steuerspur(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Haerteverlauf)) Then
                  If counter_lock5 Then
                     Debug.WriteLine("kein AK Rezept: Härtev Spurverriegelung")
                     Return False
                  End If
                  counter_lock5 = True
               End If
               If abschnitt.Steuerspur(SteuerspurNoByWerteID(enAufkohlenKonfigMapping.Steuerspur_Aufkohlanteil)) Then
                  If counter_lock5 Then
                     Debug.WriteLine("kein AK Rezept: AK-Anteil Spurverriegelung")
                     Return False
                  End If
                  counter_lock5 = True
               End If
               ' These three checks turn "at most one" into "exactly one" per group. For example,
               ' a Diffusion segment with C_Pegel_Manuell and Abschnittszeit_Eingabe on passes.
               ' With only Rand_C on, it fails with "No time-track selected".
               If Not counter_lock1 And Not counter_lock5 Then
                  Debug.WriteLine("kein AK Rezept:  counter_lock1=" & counter_lock1.ToString() & ",   counter_lock5=" & counter_lock5.ToString() & " vs: " & abschnitt.VerfahrensschrittNo.ToString() & "Segment-No: " & abschnitt.SegmentNo)
                  Msg(Type.Information, "Is Carborizing-Recipe failed!", "No carbo-track and no time-track selected", "Recipe-No: " & rezept.ProgrammNr, "Recipe-Name: " & rezept.Programmname, "Segment-No: " & abschnitt.SegmentNo)
                  Return False
               End If
               If Not counter_lock1 And counter_lock5 Then
                  Debug.WriteLine("kein AK Rezept:  counter_lock1=" & counter_lock1.ToString() & ",   counter_lock5=" & counter_lock5.ToString() & " vs: " & abschnitt.VerfahrensschrittNo.ToString() & "Segment-No: " & abschnitt.SegmentNo)
                  Msg(Type.Information, "Is Carborizing-Recipe failed!", "No carbo-track selected", "Recipe-No: " & rezept.ProgrammNr, "Recipe-Name: " & rezept.Programmname, "Segment-No: " & abschnitt.SegmentNo)
                  Return False
               End If
               If counter_lock1 And Not counter_lock5 Then
                  Debug.WriteLine("kein AK Rezept:  counter_lock1=" & counter_lock1.ToString() & ",   counter_lock5=" & counter_lock5.ToString() & " vs: " & abschnitt.VerfahrensschrittNo.ToString() & "Segment-No: " & abschnitt.SegmentNo)
                  Msg(Type.Information, "Is Carborizing-Recipe failed!", "No time-track selected", "Recipe-No: " & rezept.ProgrammNr, "Recipe-Name: " & rezept.Programmname, "Segment-No: " & abschnitt.SegmentNo)
                  Return False
               End If
            End If
         Next
         ' Reached only after all segments pass. Segments whose step is none of the eight named
         ' steps face only the non-Carburizing track rule.
         Return True
      Catch ex As Exception
         ' Any exception raised while reading the recipe or the lookups is logged, and execution
         ' falls through to return False.
         Debug.WriteLine(ex.ToString)
         Monitor.Write(ex)
      End Try
      Return False
   End Function

   ''' <summary>
   ''' Returns False at the first violation and True only after every segment passes. Each violation
   ''' is also shown through Msg.
   ''' </summary>
   Public Function istRezeptGueltigBezueglichDerKonfig(ByVal rez_work As AnwRezept.ICRezept) As Boolean
      Try
         Dim lastSegment As ICSegment
         lastSegment = Nothing
         For Each abschnitt As ICSegment In rez_work.Segmente
            ' Step numbers must lie in 1..getProcStepAnzahl inclusive. Any other number sends the
            ' segment to the rejection branch at the end of the loop.
            If (abschnitt.VerfahrensschrittNo >= 1 And abschnitt.VerfahrensschrittNo <= Me.getProcStepAnzahl) Then
               ' The first segment has no predecessor, so each of its locked set values is
               ' compared with the configured DefaultValue. No range check is applied to this
               ' segment.
               If lastSegment Is Nothing Then
                  'Alle Sollwerte des ersten Schrittes müssen im XML_File in der Config
                  'definiert sein

                  For Each sollwert As HlpDoubleInfo In abschnitt.Sollwerte
                     ' Entries with Index 0 or below are skipped. SollwertFree False means the set
                     ' value is locked for this step.
                     If sollwert.Index >= 1 And Proctep(abschnitt.VerfahrensschrittNo).SollwertFree(CShort(sollwert.Index)) = False Then
                        If sollwert.Wert <> Me(sollwert.Index).DefaultValue Then
                           Msg(Type.Information, "Setvalue-Enabled-Error(1)", "SetVal.No: " & sollwert.Index, "ProcS.No: " & abschnitt.VerfahrensschrittNo, "Seg.No: " & abschnitt.SegmentNo, "Def.Val: " & Me(sollwert.Index).DefaultValue, "Sp.Val: " & sollwert.Wert)
                           Debug.WriteLine("********** sw_no: " & sollwert.Index & ", ProcstepNo: " & abschnitt.VerfahrensschrittNo & ", AbschnittNo: " & abschnitt.SegmentNo & ", Sollwert-Enabled-Error(1), , default: " & Me(sollwert.Index).DefaultValue & ", actualVal: " & sollwert.Wert)
                           Return False
                        End If
                     End If
                  Next
               Else
                  ' From the second segment on, every set value, locked or free, must lie within
                  ' LowRange..HighRange of its configured entry, bounds included. For example,
                  ' with a range of 0 to 100, a value of 100 passes and 100.5 fails.
                  For Each sollwert As HlpDoubleInfo In abschnitt.Sollwerte
                     If sollwert.Wert < Me(sollwert.Index).LowRange Then
                        Debug.WriteLine("istRezeptGueltigBezueglichDerKonfig - SegNo: " & abschnitt.SegmentNo & ", SwNo: " & sollwert.Index & ", Sollwert below Min")
                        Msg(Type.Information, "Setvalue below LowRange-Value", "SetvalueNo:" & sollwert.Index, "SegNo:" & abschnitt.SegmentNo, "Value:" & sollwert.Wert)
                        Return False
                     End If
                     If sollwert.Wert > Me(sollwert.Index).HighRange Then
                        Debug.WriteLine("istRezeptGueltigBezueglichDerKonfig - SegNo: " & abschnitt.SegmentNo & ", SwNo: " & sollwert.Index & ", Sollwert above Max")
                        Msg(Type.Information, "Setvalue above High Range-Value", "SetvalueNo:" & sollwert.Index, "SegNo:" & abschnitt.SegmentNo, "Value:" & sollwert.Wert)
                        Return False
                     End If
                     If sollwert.Index >= 1 And Proctep(abschnitt.VerfahrensschrittNo).SollwertFree(CShort(sollwert.Index)) = False Then
                        ' A locked set value must repeat the previous segment's value for the same
                        ' index. For example, if locked index 4 has default 5, the first segment
                        ' must hold 5 and so must the next. A 6 fails with Error(2).
                        If sollwert.Wert <> lastSegment(CShort(sollwert.Index)) Then
                           Msg(Type.Information, "Setvalue-Enabled-Error(2)", "Setvalue-Index: " & sollwert.Index, "ProcstepNo: " & abschnitt.VerfahrensschrittNo, "SegNo: " & abschnitt.SegmentNo, "SegBeforeValue: " & lastSegment(CShort(sollwert.Index)), CType(sollwert.Wert, Object))
                           Debug.WriteLine("********** sw_no: " & sollwert.Index & ", ProcstepNo: " & abschnitt.VerfahrensschrittNo & ", AbschnittNo: " & abschnitt.SegmentNo & ", Sollwert-Enabled-Error(2), , before: " & lastSegment(CShort(sollwert.Index)) & ", actualVal: " & sollwert.Wert)
                           Return False
                        End If
                     End If
                  Next
               End If
               ' Tracks are checked in every segment, the first included. Index 0 is skipped, and
               ' free tracks may take either state.
               For Each spur As HlpIntBooleanInfo In abschnitt.Steuerpuren

                  If spur.Index >= 1 Then
                     ' A locked track is fixed by SteurspurMustOn: on when that flag is set and
                     ' off otherwise. A track in the opposite state rejects the recipe.
                     If Proctep(abschnitt.VerfahrensschrittNo).SteuerspurFree(CShort(spur.Index)) = False Then
                        If Proctep(abschnitt.VerfahrensschrittNo).SteurspurMustOn(CShort(spur.Index)) = True Then
                           If spur.Wert = False Then
                              Msg(Type.Information, "Track must be 1 (1)", "Track-Index: " & spur.Index, "ProcstepNo: " & abschnitt.VerfahrensschrittNo, "SegNo: " & abschnitt.SegmentNo)
                              Debug.WriteLine("********** sp_no: " & spur.Index & ", ProcstepNo: " & abschnitt.VerfahrensschrittNo & ", AbschnittNo: " & abschnitt.SegmentNo & ", Spur-muss 1 sein (1)")
                              Return False
                           End If
                        Else
                           If spur.Wert = True Then
                              Msg(Type.Information, "Track must be 0 (1)", spur.Index, abschnitt.VerfahrensschrittNo, abschnitt.SegmentNo)
                              Debug.WriteLine("********** sp_no: " & spur.Index & ", ProcstepNo: " & abschnitt.VerfahrensschrittNo & ", AbschnittNo: " & abschnitt.SegmentNo & ", Spur-muss 0 sein (1)")
                              Return False
                           End If
                        End If
                     End If
                  End If
               Next
            Else
               ' An out-of-range step number rejects the whole recipe at its first occurrence.
               Msg(Type.Information, "ProcstepNo", abschnitt.VerfahrensschrittNo, abschnitt.SegmentNo)
               Debug.WriteLine("********** ProcstepNo: " & abschnitt.VerfahrensschrittNo & ", AbschnittNo: " & abschnitt.SegmentNo)
               Return False
            End If
            ' lastSegment is advanced only after this segment has passed every check. The next
            ' segment's locked set values are compared with it.
            lastSegment = abschnitt
         Next
         lastSegment = Nothing
         Return True
      Catch ex As Exception
         Monitor.Write(ex)
         Debug.WriteLine(ex.ToString)
      End Try
      Return False
   End Function

   ''' <summary>
   ''' Parses the XML text into a temporary recipe read against this configuration, then runs the
   ''' segment checks above. LoadXml throws XmlException on malformed text, and nothing here catches
   ''' it, so the exception reaches the caller.
   ''' </summary>
   Public Function istRezeptGueltigBezueglichDerKonfig(ByVal xml_rezept As String) As Boolean
      Dim xml_isvalid As Boolean = False
      Dim tmp_rez As New AnwRezept.ICRezept()
      Dim doc As New XmlDocument
      doc.LoadXml(xml_rezept)
      ' xml_isvalid starts as False. The recipe goes on to the configuration check only when it is
      ' True after readXMLRecipe.
      tmp_rez.readXMLRecipe(doc, Me, xml_isvalid, False)
      If xml_isvalid = False Then
         Return False
      Else
         Return istRezeptGueltigBezueglichDerKonfig(tmp_rez)
      End If
   End Function

   ''' <summary>
   ''' items is cleared first, so repeated calls do not accumulate entries. When the off entry is
   ''' offered, it is at position 0.
   ''' </summary>
   Public Sub fillComboboxWithSteuerspurValues(ByVal procstep_no As Short, ByVal steuer_no As Short, ByRef items As ComboBox.ObjectCollection, ByVal transalte As Boolean)
      items.Clear()
      Dim ecs_sz As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance

      ' A locked track offers only the on entry if SteurspurMustOn is set and otherwise only the off
      ' entry, while a free track offers off and then on. When transalte is set, the entries use
      ' translated texts instead of the track's own texts.
      If Proctep(procstep_no).SteuerspurFree(steuer_no) = False Then
         If Proctep(procstep_no).SteurspurMustOn(steuer_no) = True Then
            If transalte = False Then
               items.Add(New HlpBooleanInfo(True, Steuerspur(steuer_no).ActivText))
            Else
               items.Add(New HlpBooleanInfo(True, ecs_sz.translateText(1324, AnwECSRegistry.Sprachkuerzel, "EIN")))
            End If
         ElseIf transalte = False Then
            items.Add(New HlpBooleanInfo(False, Steuerspur(steuer_no).DeactivText))
         Else
            items.Add(New HlpBooleanInfo(False, ecs_sz.translateText(1301, AnwECSRegistry.Sprachkuerzel, "AUS")))
         End If
      End If
      ' Because this tests the same flag as the block above, exactly one of the two blocks adds
      ' entries. A locked track yields one entry and a free track yields two.
      If Proctep(procstep_no).SteuerspurFree(steuer_no) = True Then
         If transalte = False Then
            items.Add(New HlpBooleanInfo(False, Steuerspur(steuer_no).DeactivText))
            items.Add(New HlpBooleanInfo(True, Steuerspur(steuer_no).ActivText))
         Else
            items.Add(New HlpBooleanInfo(False, ecs_sz.translateText(1301, AnwECSRegistry.Sprachkuerzel, "AUS")))
            items.Add(New HlpBooleanInfo(True, ecs_sz.translateText(1324, AnwECSRegistry.Sprachkuerzel, "EIN")))
         End If
      End If
   End Sub



End Class
