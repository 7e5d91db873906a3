' Shows and edits one steel material in a three-column C1FlexGrid subclass. Row 0 holds the
' captions, and rows 1 to 16 hold the material number, the two names, eleven alloy shares, the
' alloy factor and the carbide limit. getGridIndex and getAufkohlKonfigMappingByGridindex
' translate between those rows and the configuration mapping enum, and every other member reaches
' a row only through them. Values flow in from an ICWerkstoff, an SEWerkstoff or recipe minimums,
' and flow out to an ICWerkstoff or an SEWerkstoff. The m_sperre_eingabe flag is raised around
' programmatic writes so that BeforeTryToEdit and AfterTryToEdit, which the owning editor calls
' around user edits, ignore them. initGrid must run before any other instance member, because they
' all index rows that only exist after it sets the row count.
Option Strict Off
Option Explicit On

Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.Diffusion

Public Class FGWerkstoffFlexGrid
    Inherits C1.Win.C1FlexGrid.C1FlexGrid


    'Der Schalter kann vom Caller aufgezogen sein, ohne dass er qausi ersichtlich, was gerade passiert. Deswegen ist es mir wichtig, den genauen Zeitpunkt des Schaltens zu kennen.
    Private m_sperre_eingabe As Boolean = False
    ''' <summary>
    ''' Holds the cell text captured by BeforeTryToEdit, and AfterTryToEdit writes it back when an
    ''' edit yields no usable value. Only one value is kept, so a Before/After pair has to belong to
    ''' the same cell.
    ''' </summary>
    Private m_beforeedit As String = ""

    ''' <summary>
    ''' Holds the language code given to initGrid, which later dialogs and the per-language material
    ''' names use; until initGrid runs it is Nothing.
    ''' </summary>
    Private m_aktueller_DORDANOR_Sprachkuerzel As String

    ''' <summary>
    ''' The constructor only calls the base grid and builds no layout; captions, row count and
    ''' styles come from initGrid.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Returns a new list of the same sixteen mapping members that getGridIndex places on rows 1 to
    ''' 16, though in a different order, so callers can iterate over every value this grid owns.
    ''' Each call builds a fresh list, so a caller may change it freely.
    ''' </summary>
    Public Shared Function getAufkohlwerteListe() As List(Of AnwKonfiguration.enAufkohlenKonfigMapping)
        Dim diffInAber = New List(Of AnwKonfiguration.enAufkohlenKonfigMapping)
        diffInAber.Add(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al)
        diffInAber.Add(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C)
        diffInAber.Add(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr)
        diffInAber.Add(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu)
        diffInAber.Add(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn)
        diffInAber.Add(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo)
        diffInAber.Add(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni)
        diffInAber.Add(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P)
        diffInAber.Add(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S)
        diffInAber.Add(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si)
        diffInAber.Add(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V)
        diffInAber.Add(AnwKonfiguration.enAufkohlenKonfigMapping.Carbidgrenze)
        diffInAber.Add(AnwKonfiguration.enAufkohlenKonfigMapping.Legierungsfaktor)
        diffInAber.Add(AnwKonfiguration.enAufkohlenKonfigMapping.WerkstoffNr)
        diffInAber.Add(AnwKonfiguration.enAufkohlenKonfigMapping.Werkstoffbezeichnung)
        diffInAber.Add(AnwKonfiguration.enAufkohlenKonfigMapping.Interne_Bezeichnung)
        Return diffInAber
    End Function


    ''' <summary>
    ''' Lays out the grid: two gray label columns, a hidden number column, one header row plus
    ''' sixteen data rows, translated captions and per-row editing rights. The language code is
    ''' stored here for later dialogs and name lookups, so this must be called before
    ''' uebernehmeWerkstoff or exportiereWerkstoff.
    ''' </summary>
    Public Sub initGrid(ByVal aktueller_DORDANOR_Sprachkuerzel As String)
        Debug.WriteLine("FGWerkstoffFlexGrid.initGrid -> A N F A N G")
        ' Raised while cells are filled so that any edit handling routed to AfterTryToEdit ignores
        ' these writes.
        m_sperre_eingabe = True
        m_aktueller_DORDANOR_Sprachkuerzel = aktueller_DORDANOR_Sprachkuerzel

        Me.Cols(0).StyleNew.BackColor = Color.Gray
        Me.Cols(0).StyleNew.ForeColor = Color.White
        Me.Cols(1).StyleNew.BackColor = Color.Gray
        Me.Cols(1).StyleNew.ForeColor = Color.White

        ' Column 0 keeps the configuration numbers written by initSollwerteNos; hiding it here
        ' makes initSollwerteNos return early until a caller shows the column again.
        Me.Cols(0).Visible = False

        Me.Cols(0).Width = 25
        Me.Cols(1).Width = 230
        Me.Cols(2).Width = 220

        ' Seventeen rows in total give header row 0 plus rows 1 to 16, exactly the range that
        ' getAufkohlKonfigMappingByGridindex accepts; changing the count requires changing both
        ' mapping functions.
        Me.Rows.Fixed = 1
        Me.Rows.Count = 17

        ' Die Zeile 0 ist für die Titelzeilen reserviert.
        ' Deswegen hier kein MEtho bei der Rows-Schleife, da die fixerows keine Row-Werte haben können.
        Me.Cols(0).AllowEditing = False
        Me.Cols(1).AllowEditing = False
        Dim indexOynInput As Integer = 1
        ' Clears the number column of each data row and gives every row, header included, a height
        ' of 25; row 0 is skipped for the clearing because it holds the captions written just
        ' below.
        For Each row As C1.Win.C1FlexGrid.Row In Me.Rows
            If Not row.Index = 0 Then
                row(0) = ""
                indexOynInput += 1
            End If
            row.Height = 25
        Next row

        ' Grid Datenbereich initialisieren
        Dim Sprachzugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

        ' Each caption is looked up through translateText with the stored language code, and the
        ' German text is passed as the third argument.
        Me.Rows(0).Item(0) = Sprachzugriff.translateText(700, aktueller_DORDANOR_Sprachkuerzel, "Nr.")
        Me.Rows(0).Item(1) = Sprachzugriff.translateText(3302, aktueller_DORDANOR_Sprachkuerzel, "Bezeichnung")
        Me.Rows(0).Item(2) = Sprachzugriff.translateText(4606, aktueller_DORDANOR_Sprachkuerzel, "Werte")

        ' The label gets a trailing colon, and the row is typed as String so material numbers are
        ' not treated as numbers; its bold font sets it apart from the other rows.
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.WerkstoffNr)).Item(1) = Sprachzugriff.translateText(829, aktueller_DORDANOR_Sprachkuerzel, "Werkstoff-Nr. nach DIN") & ":"
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.WerkstoffNr)).DataType = GetType(String)
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.WerkstoffNr)).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.WerkstoffNr)).StyleNew.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))

        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Werkstoffbezeichnung)).Item(1) = Sprachzugriff.translateText(830, aktueller_DORDANOR_Sprachkuerzel, "Werkstoffbezeichnung")
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Werkstoffbezeichnung)).DataType = GetType(String)
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Werkstoffbezeichnung)).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter


        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Interne_Bezeichnung)).Item(1) = Sprachzugriff.translateText(3304, aktueller_DORDANOR_Sprachkuerzel, "Interne Bezeichnung")
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Interne_Bezeichnung)).DataType = GetType(String)
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Interne_Bezeichnung)).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

        ' Only the carbon row is given a String data type here; the other element rows keep the
        ' grid's default type and receive text produced by korrigiereDisplayFormatFuerDiffusion.
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C)).Item(1) = Sprachzugriff.translateText(802, aktueller_DORDANOR_Sprachkuerzel, "C")
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C)).DataType = GetType(String)
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si)).Item(1) = Sprachzugriff.translateText(810, aktueller_DORDANOR_Sprachkuerzel, "Si")
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn)).Item(1) = Sprachzugriff.translateText(805, aktueller_DORDANOR_Sprachkuerzel, "Mn")
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P)).Item(1) = Sprachzugriff.translateText(808, aktueller_DORDANOR_Sprachkuerzel, "P")
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S)).Item(1) = Sprachzugriff.translateText(809, aktueller_DORDANOR_Sprachkuerzel, "S")
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr)).Item(1) = Sprachzugriff.translateText(803, aktueller_DORDANOR_Sprachkuerzel, "Cr")
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo)).Item(1) = Sprachzugriff.translateText(806, aktueller_DORDANOR_Sprachkuerzel, "Mo")
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni)).Item(1) = Sprachzugriff.translateText(807, aktueller_DORDANOR_Sprachkuerzel, "Ni")
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V)).Item(1) = Sprachzugriff.translateText(811, aktueller_DORDANOR_Sprachkuerzel, "V")
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al)).Item(1) = Sprachzugriff.translateText(801, aktueller_DORDANOR_Sprachkuerzel, "Al")
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu)).Item(1) = Sprachzugriff.translateText(804, aktueller_DORDANOR_Sprachkuerzel, "Cu")
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Legierungsfaktor)).Item(1) = Sprachzugriff.translateText(825, aktueller_DORDANOR_Sprachkuerzel, "Legierungsfaktor")
        ' The alloy factor starts read-only, and setLegierungsfaktorEditierbar is the only member
        ' here that can unlock it again.
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Legierungsfaktor)).AllowEditing = False
        ' The carbide limit label gets a percent unit suffix, and the row starts read-only;
        ' setCarbidgrenzeEditierbar can unlock it.
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Carbidgrenze)).Item(1) = Sprachzugriff.translateText(202, aktueller_DORDANOR_Sprachkuerzel, "Carbidgrenze") & " [%]"
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Carbidgrenze)).AllowEditing = False

        Dim oCellRange As C1.Win.C1FlexGrid.CellRange
        ' Only the value cells in column 2 of the two read-only rows turn blue, marking them apart
        ' from the editable element shares.
        oCellRange = Me.GetCellRange(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Legierungsfaktor), 2, getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Legierungsfaktor), 2)
        oCellRange.StyleNew.ForeColor = Color.Blue
        oCellRange = Me.GetCellRange(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Carbidgrenze), 2, getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Carbidgrenze), 2)
        oCellRange.StyleNew.ForeColor = Color.Blue

        'Alignment
        Me.Cols(0).StyleNew.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        ' Data cells are right-aligned, while the StyleFixedNew settings below centre the header
        ' captions independently.
        Me.Cols(1).StyleNew.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
        Me.Cols(2).StyleNew.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

        Me.Cols(0).StyleFixedNew.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        Me.Cols(1).StyleFixedNew.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        Me.Cols(2).StyleFixedNew.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

        ' Lowered at the very end so edits made by the user after setup are handled again; an
        ' exception earlier in this method would leave it raised.
        m_sperre_eingabe = False
        Debug.WriteLine("FGWerkstoffFlexGrid.initGrid -> E N D E")
    End Sub

    ''' <summary>
    ''' Switches whether the user may type into the alloy factor row; a value typed there is clamped
    ''' by AfterTryToEdit like the element shares.
    ''' </summary>
    Sub setLegierungsfaktorEditierbar(ByVal editierbar As Boolean)
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Legierungsfaktor)).AllowEditing = editierbar
    End Sub

    ''' <summary>
    ''' Switches whether the user may type into the carbide limit row, which initGrid made
    ''' read-only.
    ''' </summary>
    Sub setCarbidgrenzeEditierbar(ByVal editierbar As Boolean)
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Carbidgrenze)).AllowEditing = editierbar
    End Sub

    ''' <summary>
    ''' Writes into column 0 the No of each element, alloy factor and carbide limit entry from the
    ''' recipe's user-data configuration. The three text rows get no number.
    ''' </summary>
    Public Sub initSollwerteNos(ByRef p_recipe As AnwRezept)
        ' initGrid hides column 0, so by default nothing is written; a caller has to make the
        ' column visible first.
        If Not Me.Cols(0).Visible Then
            Exit Sub
        End If

        If p_recipe Is Nothing Then
            Exit Sub
        End If

        ' Any exception from the configuration lookups is only written to debug output, and rows
        ' written before the failing row keep their new numbers.
        Try
            m_sperre_eingabe = True
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C)).Item(0) = p_recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C).No
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si)).Item(0) = p_recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si).No
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn)).Item(0) = p_recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn).No
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P)).Item(0) = p_recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P).No
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S)).Item(0) = p_recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S).No
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr)).Item(0) = p_recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr).No
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo)).Item(0) = p_recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo).No
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni)).Item(0) = p_recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni).No
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V)).Item(0) = p_recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V).No
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al)).Item(0) = p_recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al).No
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu)).Item(0) = p_recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu).No
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Legierungsfaktor)).Item(0) = p_recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Legierungsfaktor).No
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Carbidgrenze)).Item(0) = p_recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByWerteID(AnwKonfiguration.enAufkohlenKonfigMapping.Carbidgrenze).No
            ' The flag is lowered both here and in Finally, so it ends False whether or not a
            ' lookup failed.
            m_sperre_eingabe = False
        Catch ex As Exception
            Debug.WriteLine(ex.ToString())
        Finally
            m_sperre_eingabe = False
        End Try

    End Sub

    ''' <summary>
    ''' Diese Funktion soll verhindern, dass versehentlichen 
    ''' Änderungen in einem nicht satisfaktionsfähigen Zustand ausgeführt werden.
    ''' </summary>
    ''' <remarks>
    ''' Ein Benutzer hat z.B. eine neue Insel und dann sofort die Idee, einen neuen Wrkstoff anzulenene.. 
    ''' Bzw. kann ja auch immer passieren, dass ein Benutzer an einem unfertigen Rezept weitermacht.
    ''' Es wird nur eine grobe Prüfung vorgenommen.
    ''' </remarks>
    Public Function istEinGueltigerWerkstoffAusgesucht() As Boolean
        ' Or does not short-circuit, so all eleven element cells are converted every time, and an
        ' empty or non-numeric cell makes CDbl throw instead of returning False. The result is
        ' True as soon as one share exceeds zero; for example, all zeros except Cr = 1.1 gives
        ' True. The alloy factor and carbide limit rows are not part of the check.
        Return CDbl(Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C)).Item(2)) > 0 Or
            CDbl(Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si)).Item(2)) > 0 Or
            CDbl(Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn)).Item(2)) > 0 Or
            CDbl(Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P)).Item(2)) > 0 Or
            CDbl(Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S)).Item(2)) > 0 Or
            CDbl(Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr)).Item(2)) > 0 Or
            CDbl(Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo)).Item(2)) > 0 Or
            CDbl(Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni)).Item(2)) > 0 Or
            CDbl(Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V)).Item(2)) > 0 Or
            CDbl(Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al)).Item(2)) > 0 Or
            CDbl(Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu)).Item(2)) > 0
    End Function

    ''' <summary>
    ''' Empties the three text rows and sets each element share to its configured minimum, formatted
    ''' for display. A recipe of Nothing leaves the grid unchanged. The alloy factor and carbide
    ''' limit cells keep their current values.
    ''' </summary>
    Public Sub resetData(ByVal p_recipe As AnwRezept)
        If p_recipe Is Nothing Then
            Exit Sub
        End If

        Try
            m_sperre_eingabe = True

            ' Werte leeren
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.WerkstoffNr)).Item(2) = ""
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Werkstoffbezeichnung)).Item(2) = ""
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Interne_Bezeichnung)).Item(2) = ""

            ' Each minimum goes through getKopfdatenMinimum, so a configured low range of zero or
            ' below is shown as 0 rather than as a negative value.
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C, getKopfdatenMinimum(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C), p_recipe))
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si, getKopfdatenMinimum(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si), p_recipe))
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn, getKopfdatenMinimum(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn), p_recipe))
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P, getKopfdatenMinimum(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P), p_recipe))
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S, getKopfdatenMinimum(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S), p_recipe))
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr, getKopfdatenMinimum(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr), p_recipe))
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo, getKopfdatenMinimum(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo), p_recipe))
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni, getKopfdatenMinimum(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni), p_recipe))
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V, getKopfdatenMinimum(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V), p_recipe))
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al, getKopfdatenMinimum(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al), p_recipe))
            Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu, getKopfdatenMinimum(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu), p_recipe))

            ' Lowered here and again in Finally, so a failing lookup cannot leave input handling
            ' switched off.
            m_sperre_eingabe = False
        Catch ex As Exception
            Debug.WriteLine(ex.ToString())
        Finally
            m_sperre_eingabe = False
        End Try
    End Sub

    ''' <summary>
    ''' Drops the fixed row count to 0 while rendering, then restores it to 1, the value initGrid
    ''' set. The image covers rows 1 through the last row and every column index.
    ''' </summary>
    Public Function getImageForPrinting() As Image
        Me.Rows.Fixed = 0
        Dim grid_image As System.Drawing.Image = Me.CreateImage(1, 0, Me.Rows.Count - 1, Me.Cols.Count - 1)
        Me.Rows.Fixed = 1
        Return grid_image
    End Function

    ''' <summary>
    ''' Loads a material into the grid. If its values break the recipe's configured limits, a Yes/No
    ''' dialog asks whether to cap them. Yes caps the values on the given object via
    ''' kappeMaxWerteNachKonfig before copying, and No returns with the grid untouched.
    ''' </summary>
    Public Sub uebernehmeWerkstoff(ByRef werkstoff As XMLMaterial.ICWerkstoff, ByVal p_recipe As AnwRezept)
        If p_recipe Is Nothing Then
            Exit Sub
        End If

        ' The limit check runs before the input flag is raised, so a declined dialog leaves both
        ' the flag and every cell as they were.
        If Not werkstoff.sindGrenzwerteEingehalten(p_recipe.KonfigDeprecatedDontUseIt) Then
            Dim Sprachzugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
            Dim frmMsgBox As New MyMsgBox(Sprachzugriff.translateText(4650, m_aktueller_DORDANOR_Sprachkuerzel, "Die Materialwerte des Werkstoff sind für diese Gerätekonfiguration unzulässig") & ". " &
                                    Sprachzugriff.translateText(4651, m_aktueller_DORDANOR_Sprachkuerzel, "Sollen die Werte des Werkstoffs auf die aktuellen Grenzwerte gekappt werden") & " ?",
                                    MyMsgBox.enMsgBoxType.Yes_No_Box,
                                    Sprachzugriff.translateText(4652, m_aktueller_DORDANOR_Sprachkuerzel, "Werkstoff-Werte sind im unzulässigen Bereich"), m_aktueller_DORDANOR_Sprachkuerzel)

            Dim dlgErgebnis = frmMsgBox.ShowDialog()
            ' The dialog result is read before Dispose, and the decision is based only on that
            ' stored value.
            frmMsgBox.Dispose()
            If dlgErgebnis = System.Windows.Forms.DialogResult.Yes Then
                werkstoff.kappeMaxWerteNachKonfig(p_recipe.KonfigDeprecatedDontUseIt)
            Else
                Exit Sub
            End If
        End If

        ' Unlike resetData, there is no Try here, so the lowering at the end of the method depends
        ' on every write below succeeding.
        m_sperre_eingabe = True

        ' Reads the material number through the default indexed property using the stored language
        ' code, the same property that exportiereWerkstoff writes back.
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.WerkstoffNr)).Item(2) = werkstoff(m_aktueller_DORDANOR_Sprachkuerzel)
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Werkstoffbezeichnung)).Item(2) = werkstoff.Name(m_aktueller_DORDANOR_Sprachkuerzel)
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Interne_Bezeichnung)).Item(2) = werkstoff.Intern(m_aktueller_DORDANOR_Sprachkuerzel)

        ' Each share passes through korrigiereDisplayFormatFuerDiffusion with its own mapping, so
        ' the grid shows the configuration's display format rather than the raw number.
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C, werkstoff.C)
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si, werkstoff.Si)
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn, werkstoff.Mn)
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P, werkstoff.P)
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S, werkstoff.S)
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr, werkstoff.Cr)
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo, werkstoff.Mo)
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni, werkstoff.Ni)
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V, werkstoff.V)
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al, werkstoff.Al)
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu, werkstoff.Cu)

        m_sperre_eingabe = False
    End Sub

    ''' <summary>
    ''' Copies only the eleven element shares from an SEWerkstoff and leaves the number and name
    ''' rows as they are. There is no limit check and no dialog here, unlike uebernehmeWerkstoff.
    ''' </summary>
    Public Sub uebernehmeWerkstoffOhneBezeichnungen(ByVal p_Werkstoff As SEWerkstoff, ByVal p_recipe As AnwRezept)
        If p_recipe Is Nothing Then
            Exit Sub
        End If

        m_sperre_eingabe = True

        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C, p_Werkstoff.C)
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si, p_Werkstoff.Si)
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn, p_Werkstoff.Mn)
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P, p_Werkstoff.P)
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S, p_Werkstoff.S)
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr, p_Werkstoff.Cr)
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo, p_Werkstoff.Mo)
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni, p_Werkstoff.Ni)
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V, p_Werkstoff.V)
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al, p_Werkstoff.Al)
        Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu)).Item(2) = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu, p_Werkstoff.Cu)

        m_sperre_eingabe = False
    End Sub

    ''' <summary>
    ''' Builds a new ICWerkstoff from the current cells for saving or reuse, with 0 as its first
    ''' argument and the current time for both date arguments.
    ''' </summary>
    Public Function exportiereWerkstoff() As XMLMaterial.ICWerkstoff

        ' The eleven cell values are passed in the order C, Si, Mn, P, S, Cr, Mo, Ni, V, Al, Cu,
        ' which has to match the constructor's parameter order. With Option Strict Off they are
        ' converted implicitly at the call.
        Dim werkstoff = New XMLMaterial.ICWerkstoff(0, Date.Now, Date.Now,
                                                          Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C)).Item(2),
                                                          Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si)).Item(2),
                                                          Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn)).Item(2),
                                                          Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P)).Item(2),
                                                          Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S)).Item(2),
                                                          Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr)).Item(2),
                                                          Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo)).Item(2),
                                                          Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni)).Item(2),
                                                          Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V)).Item(2),
                                                          Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al)).Item(2),
                                                          Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu)).Item(2))
        ' Number, name and internal name are set only for the stored language code; entries for
        ' other languages remain as the constructor left them.
        werkstoff(m_aktueller_DORDANOR_Sprachkuerzel) = Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.WerkstoffNr)).Item(2).ToString
        werkstoff.Name(m_aktueller_DORDANOR_Sprachkuerzel) = Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Werkstoffbezeichnung)).Item(2).ToString()
        werkstoff.Intern(m_aktueller_DORDANOR_Sprachkuerzel) = Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Interne_Bezeichnung)).Item(2).ToString()

        Return werkstoff
    End Function

    ''' <summary>
    ''' Writes a raw string into column 2 of the mapped row with input handling suppressed, so no
    ''' clamping or formatting is applied. A mapping without a row gives index -1, and the row
    ''' access then fails.
    ''' </summary>
    Public Sub setValueByAufkohlenKonfigMapping(ByVal map As AnwKonfiguration.enAufkohlenKonfigMapping, ByVal value As String)
        m_sperre_eingabe = True
        Me.Rows(getGridIndex(map)).Item(2) = value
        m_sperre_eingabe = False
    End Sub

    ''' <summary>
    ''' Returns the column 2 cell of the mapped row, converted implicitly to String under Option
    ''' Strict Off.
    ''' </summary>
    Public Function getValueByAufkohlenKonfigMappingAsString(ByVal map As AnwKonfiguration.enAufkohlenKonfigMapping) As String
        Return Me.Rows(getGridIndex(map)).Item(2)
    End Function

    ''' <summary>
    ''' Converts the cell implicitly to Double. If that fails, it switches the cell's decimal
    ''' separator, logs the error and returns 0, the function's default. For example, "1.25" that
    ''' cannot be converted is rewritten as "1,25" and 0 is returned, so a later call may succeed.
    ''' </summary>
    Public Function getValueByAufkohlenKonfigMappingAsDouble(ByVal map As AnwKonfiguration.enAufkohlenKonfigMapping) As Double
        Try
            Return Me.Rows(getGridIndex(map)).Item(2)
        Catch ex As Exception
            ' A text containing a dot has every dot replaced by a comma, and any other text has
            ' its commas replaced by dots. A mixed text such as "1.234,5" therefore becomes
            ' "1,234,5".
            If Me.Rows(getGridIndex(map)).Item(2).ToString().Contains(".") Then
                Me.Rows(getGridIndex(map)).Item(2) = Me.Rows(getGridIndex(map)).Item(2).ToString().Replace(".", ",")
            Else
                Me.Rows(getGridIndex(map)).Item(2) = Me.Rows(getGridIndex(map)).Item(2).ToString().Replace(",", ".")
            End If
            Se.Monitor.Write(ex)
            Debug.WriteLine(ex.ToString())
            Debug.WriteLine("item: " & Me.Rows(getGridIndex(map)).Item(2).ToString() & ", map: " & CInt(map))
        End Try
    End Function

    ''' <summary>
    ''' Records a cell's value before the user edits it so that AfterTryToEdit can restore it. The
    ''' column comes first and the row second. Nothing is recorded while input is suppressed.
    ''' </summary>
    Public Sub BeforeTryToEdit(ByVal c1 As Integer, ByVal r1 As Integer)
        If m_sperre_eingabe Then
            Exit Sub
        End If

        ' Row 0 holds the captions, so it is never recorded as an edit value.
        If r1 > 0 Then
            m_beforeedit = Me.Cols(c1).Item(r1)
        End If
    End Sub

    ''' <summary> Grid-Event, welches nach dem Editieren ausgefüht wird </summary>
    ''' <remarks>Im Falle eines Fehler MUSS die m_beforeedit-Variable verwendt werden </remarks>
    Public Sub AfterTryToEdit(ByVal c1 As Integer, ByVal r1 As Integer,
                              ByRef p_recipe As AnwRezept, ByRef p_frmMain As CtrlRecipeEditor)
        ' Programmatic writes raise the flag, so only real user edits reach the checks below.
        If m_sperre_eingabe Then
            Exit Sub
        End If

        Dim wert As String
        ' Edits to the three text rows are taken as typed and only mark the recipe status as
        ' changed. No formatting, clamping or simulation update is done for them.
        If r1 = getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.WerkstoffNr) Or
           r1 = getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Werkstoffbezeichnung) Or
           r1 = getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Interne_Bezeichnung) Then
            p_frmMain.aktualisiereStatus(AnwECSRegistry.enAnwStatus.iUmparametrierung_DIN_Material, True, p_recipe, False, False)
        Else
            ' A cleared cell is treated as no input: the value saved by BeforeTryToEdit goes back,
            ' and the status is left unchanged.
            If Me.Cols(c1).Item(r1) Is Nothing Then
                Me.Cols(c1).Item(r1) = m_beforeedit
                Exit Sub
            End If
            ' The row is turned back into its mapping, so the formatter and the range lookups
            ' below apply that row's own configuration.
            wert = p_recipe.KonfigDeprecatedDontUseIt.korrigiereDisplayFormatFuerDiffusion(getAufkohlKonfigMappingByGridindex(r1), Me.Cols(c1).Item(r1).ToString())

            ' When the formatter returns Nothing, the edit is rejected and the saved previous
            ' value is restored, with no status change or recalculation.
            If wert Is Nothing Then
                Me.Cols(c1).Item(r1) = m_beforeedit
            Else
                ' Option Strict Off lets the string be compared numerically with the Double range
                ' and then take the limit as its new value. For example, with a range of 0.1 to 2,
                ' an entry formatted as 3 is stored as 2, and 0.05 is stored as 0.1.
                If wert < getKopfdatenMinimum(r1, p_recipe) Then
                    wert = getKopfdatenMinimum(r1, p_recipe)
                End If
                If wert > getKopfdatenMaxium(r1, p_recipe) Then
                    wert = getKopfdatenMaxium(r1, p_recipe)
                End If

                ' The clamped value is written to the cell before the status, reset and simulation
                ' calls run, so anything they read from the grid sees the corrected value.
                Me.Cols(c1).Item(r1) = wert
                p_frmMain.aktualisiereStatus(AnwECSRegistry.enAnwStatus.iUmparametrierung_DIN_Material, True, p_recipe, False, False)
                p_frmMain.reset_Diffberechnung(False)
                p_frmMain.aktualisiereSimualtionMitNeuenDaten()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the eleven element shares from column 2 into the given SEWerkstoff using implicit
    ''' conversion. A cell that cannot be converted to the property's type throws, and properties
    ''' set before it keep their new values. The input flag is not touched because nothing in the
    ''' grid is written.
    ''' </summary>
    Public Sub uebernehmeWerteAusGridFuerDiffBerechnung(ByRef p_Werkstoff As SEWerkstoff)
        p_Werkstoff.Al = Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al)).Item(2)
        p_Werkstoff.C = Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C)).Item(2)
        p_Werkstoff.Cr = Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr)).Item(2)
        p_Werkstoff.Cu = Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu)).Item(2)
        p_Werkstoff.Mn = Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn)).Item(2)
        p_Werkstoff.Mo = Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo)).Item(2)
        p_Werkstoff.Ni = Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni)).Item(2)
        p_Werkstoff.P = Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P)).Item(2)
        p_Werkstoff.S = Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S)).Item(2)
        p_Werkstoff.Si = Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si)).Item(2)
        p_Werkstoff.V = Me.Rows(getGridIndex(AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V)).Item(2)
    End Sub

    ''' <summary>
    ''' Returns the configured upper limit for a row. Mappings the configuration treats as user data
    ''' read the user-data entry, and all others read the setpoint entry. A row outside 1 to 16
    ''' throws from the mapping lookup.
    ''' </summary>
    Private Shared Function getKopfdatenMaxium(ByVal row_index As Integer, ByVal p_recipe As AnwRezept) As Double
        Dim berechnungstyp = getAufkohlKonfigMappingByGridindex(row_index)
        If p_recipe.KonfigDeprecatedDontUseIt.istValueTypeIDAufkohlungsUserdate(berechnungstyp) Then
            Return p_recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByWerteID(berechnungstyp).HighRange
        Else
            Return p_recipe.KonfigDeprecatedDontUseIt.SollwertKonfigByWerteID(berechnungstyp).HighRange
        End If
    End Function

    ''' <summary>
    ''' Returns the lower limit for a row, using the same user-data or setpoint choice as
    ''' getKopfdatenMaximum, and returns 0 for a missing recipe.
    ''' </summary>
    Private Shared Function getKopfdatenMinimum(ByVal row_index As Integer, ByVal p_recipe As AnwRezept) As Double
        If p_recipe Is Nothing Then
            Return 0
        End If

        Dim berechnungstyp = getAufkohlKonfigMappingByGridindex(row_index)
        Dim konfigWert As Double = 0
        If p_recipe.KonfigDeprecatedDontUseIt.istValueTypeIDAufkohlungsUserdate(berechnungstyp) Then
            konfigWert = p_recipe.KonfigDeprecatedDontUseIt.UserdataKonfigByWerteID(berechnungstyp).LowRange
        Else
            konfigWert = p_recipe.KonfigDeprecatedDontUseIt.SollwertKonfigByWerteID(berechnungstyp).LowRange
        End If

        ' A configured low range of zero or below becomes 0; for example, -0.5 gives 0 and 0.02
        ' gives 0.02.
        If konfigWert <= 0 Then
            Return 0
        End If

        Return konfigWert
    End Function

    ''' <summary>
    ''' Inverse of getGridIndex for rows 1 to 16; the two must stay in step with each other and with
    ''' the row count set in initGrid.
    ''' </summary>
    Private Shared Function getAufkohlKonfigMappingByGridindex(ByVal row_index As Integer) As AnwKonfiguration.enAufkohlenKonfigMapping
        Select Case row_index
            Case 1
                Return AnwKonfiguration.enAufkohlenKonfigMapping.WerkstoffNr
            Case 2
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Werkstoffbezeichnung
            Case 3
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Interne_Bezeichnung
            Case 4
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C
            Case 5
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si
            Case 6
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn
            Case 7
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P
            Case 8
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S
            Case 9
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr
            Case 10
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo
            Case 11
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni
            Case 12
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V
            Case 13
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al
            Case 14
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu
            Case 15
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Legierungsfaktor
            Case 16
                Return AnwKonfiguration.enAufkohlenKonfigMapping.Carbidgrenze
            Case Else
                ' Row 0 and rows beyond 16 have no mapping, so any caller passing the header row
                ' or a stray mouse row gets an exception.
                Throw New Exception("getAufkohlKonfigMappingByGridindex ->  rowIndex: " & row_index)
        End Select
    End Function

    ''' <summary>
    ''' Returns the grid row of a mapping, or -1 for any mapping this grid does not show. getGridTyp
    ''' relies on that -1 to decide which grid owns a value.
    ''' </summary>
    Private Shared Function getGridIndex(ByVal berechnungstyp As AnwKonfiguration.enAufkohlenKonfigMapping) As Short
        Select Case berechnungstyp
            Case AnwKonfiguration.enAufkohlenKonfigMapping.WerkstoffNr
                Return 1
            Case AnwKonfiguration.enAufkohlenKonfigMapping.Werkstoffbezeichnung
                Return 2
            Case AnwKonfiguration.enAufkohlenKonfigMapping.Interne_Bezeichnung
                Return 3
            Case AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_C
                Return 4
            Case AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Si
                Return 5
            Case AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mn
                Return 6
            Case AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_P
                Return 7
            Case AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_S
                Return 8
            Case AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cr
                Return 9
            Case AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Mo
                Return 10
            Case AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Ni
                Return 11
            Case AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_V
                Return 12
            Case AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Al
                Return 13
            Case AnwKonfiguration.enAufkohlenKonfigMapping.Anteil_Cu
                Return 14
            Case AnwKonfiguration.enAufkohlenKonfigMapping.Legierungsfaktor
                Return 15
            Case AnwKonfiguration.enAufkohlenKonfigMapping.Carbidgrenze
                Return 16
            Case Else
                Return -1
        End Select
    End Function

    ''' <summary>
    ''' Gives a translated title only when the mouse is over the label column of row 15 or 16. A row
    ''' above 16 makes the mapping lookup throw, which is caught here, so the result is an empty
    ''' string.
    ''' </summary>
    Public Function getTooltipTitle() As String
        Try
            ' Uses the registry's language code rather than the one stored by initGrid, so the
            ' tooltip follows whatever that registry currently holds.
            If Me.MouseRow >= 15 And Me.MouseCol = 1 Then
                Dim Sprachzugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
                Select Case getAufkohlKonfigMappingByGridindex(Me.MouseRow)
                    Case AnwKonfiguration.enAufkohlenKonfigMapping.Legierungsfaktor
                        Return Sprachzugriff.translateText(825, AnwECSRegistry.Sprachkuerzel, "Legierungsfaktor")
                    Case AnwKonfiguration.enAufkohlenKonfigMapping.Carbidgrenze
                        Return Sprachzugriff.translateText(202, AnwECSRegistry.Sprachkuerzel, "Carbidgrenze")
                End Select
            End If
        Catch ex As Exception
            Debug.WriteLine(ex.ToString())
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Builds the multi-part tooltip text for the alloy factor or the carbide limit by joining
    ''' translated fragments with spaces. Any other position, or a lookup that throws, yields an
    ''' empty string.
    ''' </summary>
    Public Function getTooltipDiscription() As String
        Try
            If Me.MouseRow >= 15 And Me.MouseCol = 1 Then
                Dim Sprachzugriff As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()
                Select Case getAufkohlKonfigMappingByGridindex(Me.MouseRow)
                    Case AnwKonfiguration.enAufkohlenKonfigMapping.Legierungsfaktor
                        Return (Sprachzugriff.translateText(4084, AnwECSRegistry.Sprachkuerzel, "Eine Eigenschaft des Stahles und wird aus den Bestandteilen des Stahles ") & " " &
                                Sprachzugriff.translateText(4085, AnwECSRegistry.Sprachkuerzel, "berechnet. Er ist ein Maß dafür, welcher Randkohlenstoffgehalt bei einem ") & " " &
                                Sprachzugriff.translateText(4086, AnwECSRegistry.Sprachkuerzel, "konstanten C-Pegel im Ofen erreicht werden kann. Multipliziert man den ") & " " &
                                Sprachzugriff.translateText(4087, AnwECSRegistry.Sprachkuerzel, "Legierungsfaktor mit dem C-Pegel im Ofen, erhält man den maximal ") & " " &
                                Sprachzugriff.translateText(4088, AnwECSRegistry.Sprachkuerzel, "erreichbaren Randkohlenstoffgehalt. Abkürzung KL. Mangan, Chrom und ") & " " &
                                Sprachzugriff.translateText(4089, AnwECSRegistry.Sprachkuerzel, "Vanadium erhöhen den Legierungsfaktor, Silizium und Nickel verringern ihn."))
                    Case AnwKonfiguration.enAufkohlenKonfigMapping.Carbidgrenze
                        Return (Sprachzugriff.translateText(4059, AnwECSRegistry.Sprachkuerzel, "Eine Eigenschaft des Stahles in %C. Wird wird aus den Bestandteilen des ") & " " &
                                Sprachzugriff.translateText(4060, AnwECSRegistry.Sprachkuerzel, "Stahles berechnet. Sie ist ein Maß dafür, wann die Karbidbildung im Stahl ") & " " &
                                Sprachzugriff.translateText(4061, AnwECSRegistry.Sprachkuerzel, "einsetzt. Eine hohe Carbidgrenze erlaubt einen hohen C-Pegel im Ofen. ") & " " &
                                Sprachzugriff.translateText(4062, AnwECSRegistry.Sprachkuerzel, "Silizium und Nickel erhöhen die Carbidgrenze, Mangan, Chrom, ") & " " &
                                Sprachzugriff.translateText(4063, AnwECSRegistry.Sprachkuerzel, "Vanadium, Aluminium und Kupfer verringern sie."))

                End Select
            End If
        Catch ex As Exception
            Debug.WriteLine(ex.ToString())
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Classifies a mapping as belonging to this material grid when getGridIndex finds a row for
    ''' it, and as header data otherwise. The exception branch also falls back to header data.
    ''' </summary>
    Public Shared Function getGridTyp(ByVal map As AnwKonfiguration.enAufkohlenKonfigMapping) As HlpRezeptEditor.enGridTyp
        Try
            If getGridIndex(map) > -1 Then
                Return HlpRezeptEditor.enGridTyp.Werkstoff
            Else
                Return HlpRezeptEditor.enGridTyp.Kopfdaten
            End If
        Catch ex As Exception
            Se.Monitor.Write(ex)
            Return HlpRezeptEditor.enGridTyp.Kopfdaten
        End Try


    End Function

End Class
