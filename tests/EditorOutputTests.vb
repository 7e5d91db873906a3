Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.CtrlRecipeEditor

' CtrlRecipeEditor on a host form: saving through the control and the
' exports of a carburising recipe (Excel workbook of the simulation, XML).
Public Class EditorOutputTests

  <Fact> Public Sub NewCarburisingRecipeIsSavedThroughTheSaveDialogAndAgainWhenLoaded()
    Dim dialoge As New List(Of String)
    Dim host As EditorHost = EditorControlTests.Aufkohlrezept(dialoge)
    Try
      ' The random part keeps this recipe's name and file apart from those of other runs.
      Dim name As String = "Aufk " & Guid.NewGuid().ToString("N").Substring(0, 6)
      ' A new answer for the save dialog: it writes the recipe name into the dialog and confirms
      ' it.
      host.DialogAntwort = Sub(f)
                             dialoge.Add(f.GetType().Name)
                             EditorHost.Ctl(Of TextBox)(f, "tb_rezeptname").Text = name
                             EditorHost.Klicke(f, "OK_Button")
                           End Sub
      ' With True the save goes through DlgRezeptSpeichern, the last dialog recorded.
      host.Editor.rezept_speichern(True)
      Dim datei As String = EditorHost.Ctl(Of Control)(host.Editor, "tb_rezept_dateiname").Text
      Assert.Equal("DlgRezeptSpeichern", dialoge.Last())
      Assert.True(File.Exists(datei))
      Assert.True(host.Editor.rezept_laden(datei) And host.Editor.rezept_anzeigen(datei))
      Assert.Equal(name, host.RezeptName)
      Dim vorher As Date = File.GetLastWriteTime(datei)
      ' Waiting just over a second makes the second save's write time differ, even where the file
      ' system keeps times only to the second.
      Threading.Thread.Sleep(1100)
      ' Saving the loaded recipe again without the dialog overwrites the same file and leaves the
      ' status at recipe loaded.
      host.Editor.rezept_speichern(False)
      Assert.True(File.GetLastWriteTime(datei) > vorher)
      Assert.Equal(AnwECSRegistry.enAnwStatus.RezeptGeladen, host.Status)
      Assert.Empty(host.Meldungen)
      File.Delete(datei)
    Finally
      host.Close()
    End Try
  End Sub


  <Fact> Public Sub SimulationIsExportedToAWorkbookAndRecipeToXml()
    ' The setting is global, so its old value is kept here and restored in Finally.
    Dim knopf As Boolean = AnwECSRegistry.DiffExcelExportButton
    AnwECSRegistry.DiffExcelExportButton = True
    Dim mappe As String = Path.Combine(AnwECSRegistry.PfadTemporaerteDateien, "diff_result.xls")
    ' The old workbook is deleted first, so the OpenRead below succeeds only on a file written by
    ' this export.
    File.Delete(mappe)
    Dim host As EditorHost = SimulationControlTests.Zeige(SimulationControlTests.Programm("export.xml"))
    Try
      ' The number and name passed in appear as attributes of the exported XML.
      Dim xml As String = host.Editor.rezept_als_XML_exportieren(42, "Export")
      Assert.Contains("No=""42"" Name=""Export""", xml)
      host.Reiter("Prog.-Editor")
      EditorHost.Klicke(host.Editor, "bt_excel_diff_export")
      ' The workbook is written; opening it needs a program registered for .xls, which xvfb lacks.
      Using s As FileStream = File.OpenRead(mappe)
        Dim wb As New NPOI.HSSF.UserModel.HSSFWorkbook(s)
        ' The workbook has three sheets in a fixed order: carbon profile, hardness profile and
        ' process course.
        Assert.Equal({"C-Profil (%C)", "Härteverlauf (Hrc)", "Prozessverlauf"}, Enumerable.Range(0, 3).Select(Function(i) wb.GetSheetName(i)).ToArray())
        Dim verlauf As NPOI.SS.UserModel.ISheet = wb.GetSheetAt(2)
        Assert.Equal("Temperatur", verlauf.GetRow(0).GetCell(3).StringCellValue)
        ' Row 0 holds the headers. Row 100's temperature column must read 930 to whole degrees.
        Assert.Equal(930.0, verlauf.GetRow(100).GetCell(3).NumericCellValue, 0)
      End Using
    Finally
      host.Close()
      AnwECSRegistry.DiffExcelExportButton = knopf
    End Try
  End Sub

End Class
