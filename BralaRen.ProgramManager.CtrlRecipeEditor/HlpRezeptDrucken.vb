Imports System.Drawing.Printing
Imports Steema.TeeChart.Styles
Imports Steema.TeeChart
Imports System.Drawing.Drawing2D
Imports BralaRen.ProgramManager.ProgramManagerCommon

Public Class HlpRezeptDrucken
    Inherits PrintDocument
#Region "declaration"
    ' Interne Member zum Druck

    ' aktuelle Lokalisierung bei der Programmierung: de_DE
    ' deswegen dann zum Drucken als Hilfsparameter in "initPrinting" mitgeben
    Private m_ECS_Sprachkuerzel As String ' z. B.  "cz_CZ"

    ''' <summary>
    ''' Section switches. initPrinting overwrites these defaults and passes them to the page-list
    ''' build, where each switch adds or leaves out its pages.
    ''' </summary>
    Private m_rezept_daten As Boolean = True          ' Druck der einzelnen Prozeß-Informationen auf dem Rezeptkopf 
    Private m_rezept_grid As Boolean = True           ' Druck des Chargengrids 
    Private m_rezept_werkstoff_kopfdaten As Boolean = True  ' Druck der Werkstoffdatenund Kopfdaten in Kombination Baum/Tabelle 
    Private m_rezept_simulation As Boolean = True        ' Druck der Simulationsgraphen 
    Private m_rezept_graph As Boolean = True          ' Druck des Soll-Graphen
    Private m_rezept_userdaten As Boolean = False

    'grid in segmente zerteilen und zwar genau an diesem spalt trick grid durch cxy koordinaaten restliche parameter switchen
    Private m_rezept_grid_rows As Integer = 0
    Private m_rezept_grid_fixed_rows As Integer = 0
    Private m_rezept_grid_cols As Integer = 0
    Private m_rezept_grid_fixed_cols As Integer = 0

#End Region
    Public Sub New()
        MyBase.New()

    End Sub
    ''' <summary>
    ''' Draws a logo at the given position. For a header it prefers the customer print logo file,
    ''' falls back to the customer logo, and draws nothing if neither exists. Either is capped at
    ''' 249 wide and 36 tall (any integer height of 36 or more becomes 36) without keeping its
    ''' aspect ratio, and magenta pixels become transparent. For a footer it draws the built-in
    ''' small logo at 132 by 30, 15 below the given top, unless the registry flag to hide it is set.
    ''' Errors such as an unreadable file are logged and swallowed, so the page still prints.
    ''' </summary>
    Shared Sub zeichneKleinesPrintLogo(ByVal e As PrintPageEventArgs, ByVal leftMargin As Integer, ByVal topMargin As Integer, ByVal is_header As Boolean)
        Try
            If is_header Then
                If BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.existsCustomerPrintLogo Then
                    Debug.WriteLine("CustomerPrintLogo: " & BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.LayoutCustomerPrintLogoDateinamePlusPfad)
                    Dim myBitmapCustomerPrintLogo As Bitmap
                    myBitmapCustomerPrintLogo = New Bitmap(BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.LayoutCustomerPrintLogoDateinamePlusPfad)
                    Dim myImage_width As Integer = myBitmapCustomerPrintLogo.Size.Width
                    Dim myImage_height As Integer = myBitmapCustomerPrintLogo.Size.Height
                    If myImage_width > 249 Then myImage_width = 249
                    If myImage_height > 35.78313253012048R Then myImage_height = 36

                    myBitmapCustomerPrintLogo.MakeTransparent(Color.Magenta)
                    e.Graphics.DrawImage(myBitmapCustomerPrintLogo, leftMargin, topMargin, myImage_width, myImage_height)
                    ' Disposing right after drawing releases the bitmap and the hold it keeps on
                    ' the logo file.
                    myBitmapCustomerPrintLogo.Dispose()
                ElseIf BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.existsCustomerLogo Then
                    Debug.WriteLine("CustomerLogo: " & BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.LayoutCustomerLogoDateinamePlusPfad)
                    Dim myBitmapCustomerLogo As Bitmap
                    myBitmapCustomerLogo = New Bitmap(BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.LayoutCustomerLogoDateinamePlusPfad)
                    Dim myImage_width As Integer = myBitmapCustomerLogo.Size.Width
                    Dim myImage_height As Integer = myBitmapCustomerLogo.Size.Height
                    If myImage_width > 249 Then myImage_width = 249
                    If myImage_height > 35.78313253012048R Then myImage_height = 36

                    myBitmapCustomerLogo.MakeTransparent(Color.Magenta)
                    e.Graphics.DrawImage(myBitmapCustomerLogo, leftMargin, topMargin, myImage_width, myImage_height)
                    myBitmapCustomerLogo.Dispose()
                End If
            Else
                If BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.EldetixLogoInDruckFusszeileAusblenden = False Then
                    If is_header Then
                        e.Graphics.DrawImage(My.Resources.Pic_Eldetix_Logo_klein, leftMargin + 75, topMargin, 132, 30)
                    Else
                        e.Graphics.DrawImage(My.Resources.Pic_Eldetix_Logo_klein, leftMargin, topMargin + 15, 132, 30)
                    End If
                End If
            End If

        Catch ex As Exception
            Se.Monitor.Write(ex)
            Debug.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Page sequence owned by this document. It is rebuilt on each initPrinting and walked one
    ''' entry per printed page.
    ''' </summary>
    Private m_ablauf As New ICSeitenablauf

    ''' <summary>
    ''' Must be called before printing starts. Grid sizes are stored as last indices (Count - 1),
    ''' and the fixed counts serve as first data indices. The editor's current column width decides
    ''' how many columns fit on a grid page. After the sequence is built, the default orientation is
    ''' set to that of the first page and the cursor is reset.
    ''' </summary>
    Public Sub initPrinting(ByVal rezept_daten As Boolean, ByVal rezept_grid As Boolean, ByVal rezept_werkstoff_kopfdaten As Boolean, _
                              ByVal rezept_simulation As Boolean, ByVal rezept_graph As Boolean, ByVal fg_programm As ProgrammFlexGrid, _
                              ByVal ecs_sprachkuerzel As String, ByVal p_rezept_userdaten As Boolean)

        m_ECS_Sprachkuerzel = ecs_sprachkuerzel

        m_rezept_daten = rezept_daten
        m_rezept_grid = rezept_grid
        m_rezept_werkstoff_kopfdaten = rezept_werkstoff_kopfdaten
        m_rezept_simulation = rezept_simulation
        m_rezept_graph = rezept_graph
        m_rezept_userdaten = p_rezept_userdaten

        m_rezept_grid_cols = fg_programm.Cols.Count - 1
        m_rezept_grid_fixed_cols = fg_programm.Cols.Fixed
        m_rezept_grid_rows = fg_programm.Rows.Count - 1
        m_rezept_grid_fixed_rows = fg_programm.Rows.Fixed

        m_ablauf.buildSeitenablauf(m_rezept_daten, m_rezept_grid, _
                                   m_rezept_werkstoff_kopfdaten, m_rezept_simulation, m_rezept_graph, m_rezept_grid_cols, m_rezept_grid_fixed_cols, m_rezept_grid_rows, m_rezept_grid_fixed_rows, fg_programm.AktuelleEditorSpaltenbreite, m_rezept_userdaten)

        ' The orientation must be in place before the print job sets up page one; later pages are
        ' switched inside DoPrintPage.
        DefaultPageSettings.Landscape = getLandscapeOfFirstPage()
        initSeitenindex()
    End Sub

    ''' <summary>
    ''' Number of pages in the built sequence; 0 before initPrinting.
    ''' </summary>
    Public ReadOnly Property Seitenanzahl() As Integer
        Get
            Return m_ablauf.Seitenanzahl
        End Get
    End Property

    Public Function getLandscapeOfFirstPage() As Boolean
        Return m_ablauf.getLandscapeOfFirstPage()
    End Function

    ''' <summary>
    ''' Orientation of the page after the one last handed out; False when no page follows.
    ''' </summary>
    Public Function getLandscapeOfNextPage() As Boolean
        Return m_ablauf.getLandscapeOfNextPage()
    End Function

    ''' <summary>
    ''' Only raises the PrintPage event. Drawing happens when a handler calls DoPrintPage with the
    ''' editor control.
    ''' </summary>
    Protected Overrides Sub OnPrintPage(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' DoPrintPage hier nicht nutzen :)
        MyBase.OnPrintPage(e)

    End Sub

    ''' <summary>
    ''' Draws exactly one page per call, taking the next entry from the page sequence, so it must be
    ''' called once per PrintPage event. Each known page type gets the header with a translated
    ''' title, its content from y 90 downward, then the footer. The content comes from
    ''' getImageForPrinting images or chart bitmaps of the passed editor control. The brush and
    ''' fonts created here are disposed at the end.
    ''' </summary>
    Public Sub DoPrintPage(ByVal p_frmMain As CtrlRecipeEditor, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Fixed 20-unit left and top margins, shared by header and footer calls.
        Dim myBrush As New SolidBrush(Color.Black)
        Dim myLeftMargin As Integer = 20
        Dim myTopMargin As Integer = 20
        Dim nextSeite As ICSeitenablauf.ICSeite


        Dim myIcohsFont As New Font("Arial Unicode MS", 10, FontStyle.Bold)
        Dim myIcohsFontSmallBold As New Font("Arial Unicode MS", 8, FontStyle.Bold)
        Dim myIcohsFontSmall As New Font("Arial Unicode MS", 8)

        Debug.WriteLine("Drucke -> DoPrintPage")

        ' Advances the cursor. On the final entry the page is flagged as last, which drives
        ' HasMorePages below.
        nextSeite = m_ablauf.getNextSeite()

        If nextSeite Is Nothing Then
            e.HasMorePages = False
        Else

            Dim ECS_Sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

            Select Case nextSeite.Typ

                Case ICSeitenablauf.enRezeptSeitentyp.Allg_Progrmdaten
                    addHeader(p_frmMain, e, myLeftMargin, myTopMargin, e.PageSettings.Landscape, ECS_Sprache.translateText(1317, m_ECS_Sprachkuerzel, "Rezeptdaten"))

                    Debug.WriteLine("Drucke -> ICSeitenablauf.RezeptSeitentyp.Daten")

                    ' Bemerkung
                    e.Graphics.DrawString(ECS_Sprache.translateText(1311, m_ECS_Sprachkuerzel, "Bemerkung") & ":", myIcohsFontSmallBold, myBrush, myLeftMargin, myTopMargin + 110)

                    ' The remark wraps inside a 775 by 930 box starting 16 below its caption, so
                    ' text beyond the box bottom is clipped instead of running into the footer.
                    e.Graphics.DrawString(p_frmMain.tb_rezept_bemerkung.Text, myIcohsFontSmall, myBrush, New RectangleF(myLeftMargin, myTopMargin + 110 + 16, 775, 930), New StringFormat(StringFormatFlags.FitBlackBox))

                    addFooter(e, myLeftMargin, e.PageSettings.Landscape)

                Case ICSeitenablauf.enRezeptSeitentyp.Graph_Sollwerte
                    addHeader(p_frmMain, e, myLeftMargin, myTopMargin, e.PageSettings.Landscape, ECS_Sprache.translateText(112, m_ECS_Sprachkuerzel, "Rezeptverlauf-Sollwerte"))

                    Debug.WriteLine("Drucke -> ICSeitenablauf.RezeptSeitentyp.Graph_Sollwerte")
                    ' The chart image is drawn at its own size at y 90, below the header lines.
                    e.Graphics.DrawImage(p_frmMain.ch_sollwert_graph.getImageForPrinting, myLeftMargin, 90)

                    addFooter(e, myLeftMargin, e.PageSettings.Landscape)

                Case ICSeitenablauf.enRezeptSeitentyp.Graph_Spuren
                    addHeader(p_frmMain, e, myLeftMargin, myTopMargin, e.PageSettings.Landscape, ECS_Sprache.translateText(113, m_ECS_Sprachkuerzel, "Rezeptverlauf-Spuren"))

                    Debug.WriteLine("Drucke -> ICSeitenablauf.RezeptSeitentyp.Graph_Spuren")

                    e.Graphics.DrawImage(p_frmMain.ch_steuerspur_graph.getImageForPrinting, myLeftMargin, 90)

                    addFooter(e, myLeftMargin, e.PageSettings.Landscape)

                Case ICSeitenablauf.enRezeptSeitentyp.Userdaten
                    addHeader(p_frmMain, e, myLeftMargin, myTopMargin, e.PageSettings.Landscape, ECS_Sprache.translateText(4600, m_ECS_Sprachkuerzel, "Progr.Userdata"))

                    Dim BitMap_Userdaten As System.Drawing.Image = p_frmMain.fg_Userdaten.getImageForPrinting

                    ' Drawn at native size (factor 1), 45 below the usual content top.
                    e.Graphics.DrawImage(BitMap_Userdaten, myLeftMargin + 0, 90 + 45, BitMap_Userdaten.Width * 1, BitMap_Userdaten.Height * 1)

                    addFooter(e, myLeftMargin, e.PageSettings.Landscape)

                Case ICSeitenablauf.enRezeptSeitentyp.Werkstoff_Kopfdaten
                    addHeader(p_frmMain, e, myLeftMargin, myTopMargin, e.PageSettings.Landscape, ECS_Sprache.translateText(108, m_ECS_Sprachkuerzel, "Rezeptprotokoll-Werkstoff"))

                    Debug.WriteLine("Drucke -> ICSeitenablauf.RezeptSeitentyp.Werkstoff_Kopfdaten")

                    ' Überschrift Werkstoff
                    e.Graphics.DrawString(ECS_Sprache.translateText(1322, m_ECS_Sprachkuerzel, "Werkstoff"), myIcohsFont, myBrush, myLeftMargin, 90 + 42)

                    Dim BitMap_Werkstoff As System.Drawing.Image = p_frmMain.fg_werkstoff.getImageForPrinting()

                    e.Graphics.DrawImage(BitMap_Werkstoff, myLeftMargin, 90 + 67, BitMap_Werkstoff.Width * 1, BitMap_Werkstoff.Height * 1)

                    ' Überschrift Kopfdaten
                    e.Graphics.DrawString(ECS_Sprache.translateText(1312, m_ECS_Sprachkuerzel, "Berechnungsdaten"), myIcohsFont, myBrush, myLeftMargin, 90 + 500)

                    Dim BitMap_kopfdaten As System.Drawing.Image = p_frmMain.fg_kopfdaten.getImageForPrinting()

                    e.Graphics.DrawImage(BitMap_kopfdaten, myLeftMargin, 90 + 525, BitMap_kopfdaten.Width * 1, BitMap_kopfdaten.Height * 1)

                    addFooter(e, myLeftMargin, e.PageSettings.Landscape)

                Case ICSeitenablauf.enRezeptSeitentyp.Rezeptsegmente
                    ' The literal 20 equals myTopMargin.
                    addHeader(p_frmMain, e, myLeftMargin, 20, e.PageSettings.Landscape, ECS_Sprache.translateText(639, m_ECS_Sprachkuerzel, "Prog.-Editor"))

                    Debug.WriteLine("Drucke -> ICSeitenablauf.RezeptSeitentyp.Grid")

                    ' The page's inclusive cell rectangle is rendered as one image. The corner
                    ' order here is row then column, while the ICSeite constructor takes the
                    ' columns first.
                    e.Graphics.DrawImage(p_frmMain.fg_programm.getImageForPrinting(nextSeite.RowVon, nextSeite.ColVon, nextSeite.RowBis, nextSeite.ColBis), myLeftMargin, 90)

                    addFooter(e, myLeftMargin, e.PageSettings.Landscape)

                Case ICSeitenablauf.enRezeptSeitentyp.Simulation_Haerteverlauf
                    addHeader(p_frmMain, e, myLeftMargin, myTopMargin, e.PageSettings.Landscape, ECS_Sprache.translateText(111, m_ECS_Sprachkuerzel, "Rezeptverlauf-Härteverlauf"))

                    Debug.WriteLine("Drucke -> ICSeitenablauf.RezeptSeitentyp.Simulation_Haerteverlauf")

                    ' The chart is resized to 1060 by 625 only while its bitmap is taken, and
                    ' restored afterwards so the on-screen control keeps its size.
                    Dim GRID_SIZE_BACKUP As Size = p_frmMain.ch_haerte.Size
                    p_frmMain.ch_haerte.Size = New Size(1060, 625)

                    Dim bitmap1 As New Bitmap(1060, 625)

                    Dim g1 As Graphics = Graphics.FromImage(bitmap1)
                    p_frmMain.ch_haerte.Printer.Proportional = False
                    ' The chart bitmap is drawn one pixel wider than the target, stretching it
                    ' slightly to the right edge.
                    g1.DrawImage(p_frmMain.ch_haerte.Bitmap, 0, 0, bitmap1.Width + 1, bitmap1.Height)

                    e.Graphics.DrawImage(bitmap1, myLeftMargin, 90)
                    g1.Dispose()
                    bitmap1.Dispose()

                    p_frmMain.ch_haerte.Size = GRID_SIZE_BACKUP

                    addFooter(e, myLeftMargin, e.PageSettings.Landscape)

                Case ICSeitenablauf.enRezeptSeitentyp.Simulation_Graph
                    addHeader(p_frmMain, e, myLeftMargin, myTopMargin, e.PageSettings.Landscape, ECS_Sprache.translateText(112, m_ECS_Sprachkuerzel, "Rezeptverlauf-Sollwerte"))

                    Debug.WriteLine("Drucke -> ICSeitenablauf.RezeptSeitentyp.Simulation_Graph")
                    ' Same resize, render and restore sequence as the hardness chart, applied to
                    ' the process chart. This page uses the same title text number 112 as the
                    ' set-point graph page.
                    Dim GRID_SIZE_BACKUP As Size = p_frmMain.ch_prozessverlauf.Size
                    p_frmMain.ch_prozessverlauf.Size = New Size(1060, 625)

                    Dim bitmap_prozessverlauf As New Bitmap(1060, 625)

                    Dim g_prozessverlauf As Graphics = Graphics.FromImage(bitmap_prozessverlauf)
                    p_frmMain.ch_prozessverlauf.Printer.Proportional = False
                    g_prozessverlauf.DrawImage(p_frmMain.ch_prozessverlauf.Bitmap, 0, 0, bitmap_prozessverlauf.Width + 1, bitmap_prozessverlauf.Height)

                    e.Graphics.DrawImage(bitmap_prozessverlauf, myLeftMargin, 90)
                    g_prozessverlauf.Dispose()
                    bitmap_prozessverlauf.Dispose()

                    p_frmMain.ch_prozessverlauf.Size = GRID_SIZE_BACKUP
                    addFooter(e, myLeftMargin, e.PageSettings.Landscape)

                ' Unknown types draw nothing but still count as a page.
                Case Else

            End Select

            ' HasMorePages stays True until the entry flagged last has been drawn.
            e.HasMorePages = (nextSeite.IstLetzteSeite = False)

            ' Before the next page is requested, the default orientation switches to that page's.
            ' After the last page it returns to the first page's, so a repeated run starts in the
            ' right orientation.
            If nextSeite.IstLetzteSeite Then
                DefaultPageSettings.Landscape = m_ablauf.getLandscapeOfFirstPage
            Else
                DefaultPageSettings.Landscape = m_ablauf.getLandscapeOfNextPage
            End If
            e.PageSettings.Landscape = DefaultPageSettings.Landscape
        End If

        myBrush.Dispose()
        myIcohsFont.Dispose()
        myIcohsFontSmallBold.Dispose()
        myIcohsFontSmall.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the title in 14 pt bold at the given position, then label and value pairs taken from
    ''' the editor's text boxes; values sit 110 right of their labels and rows are 16 apart.
    ''' Landscape puts program number, text and last change on one line, with Anlagengruppe below
    ''' and the logo at the right. Portrait stacks them, adds the creation date and places the logo
    ''' at leftMargin + 490. The Tag of each date box must hold a value CDate can convert, otherwise
    ''' the header throws.
    ''' </summary>
    Private Sub addHeader(ByVal p_frmMain As CtrlRecipeEditor, ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal leftMargin As Integer, ByVal topMargin As Integer, ByVal landscape As Boolean, ByVal ueberschrift As String)
        Dim myBrush As New SolidBrush(Color.Black)

        Dim myIcohsFont As New Font("Arial Unicode MS", 14, FontStyle.Bold)
        Dim myIcohsFontSmallBold As New Font("Arial Unicode MS", 8, FontStyle.Bold)
        Dim myIcohsFontSmall As New Font("Arial Unicode MS", 8)
        Dim mystr As String

        e.Graphics.DrawString(ueberschrift, myIcohsFont, myBrush, leftMargin, topMargin)

        Dim ECS_Sprache As ECS_Sprachzugriff = ECS_Sprachzugriff.getInstance()

        If landscape Then
            ' Logo at leftMargin + 835 and 10 above the title line.
            zeichneKleinesPrintLogo(e, leftMargin + 960 - 125, topMargin - 10, True)

            ' Programm-Nr:
            mystr = ECS_Sprache.translateText(104, m_ECS_Sprachkuerzel, "Programm-Nr") & ".:"
            e.Graphics.DrawString(mystr, myIcohsFontSmallBold, myBrush, leftMargin, topMargin + 26)
            e.Graphics.DrawString(p_frmMain.tb_rezept_no.Text, myIcohsFontSmall, myBrush, leftMargin + 110, topMargin + 26)

            ' Programm-Text
            mystr = ECS_Sprache.translateText(105, m_ECS_Sprachkuerzel, "Programm-Text") & ":"
            e.Graphics.DrawString(mystr, myIcohsFontSmallBold, myBrush, leftMargin + 360, topMargin + 26)
            e.Graphics.DrawString(p_frmMain.tb_rezeptbezeichnung.Text, myIcohsFontSmall, myBrush, leftMargin + 360 + 110, topMargin + 26)

            ' letzte Änderung:
            mystr = ECS_Sprache.translateText(103, m_ECS_Sprachkuerzel, "Letzte Änderung") & ":"
            e.Graphics.DrawString(mystr, myIcohsFontSmallBold, myBrush, leftMargin + 720, topMargin + 26)
            ' The Tag, not the displayed Text, supplies the date, which is always formatted as
            ' day.month.year whatever language is chosen.
            e.Graphics.DrawString(CDate(p_frmMain.tb_rezept_veraendert.Tag).ToString("dd.MM.yyyy"), myIcohsFontSmall, myBrush, leftMargin + 720 + 110, topMargin + 26)

            ' Anlagengruppe
            mystr = ECS_Sprache.translateText(100, m_ECS_Sprachkuerzel, "Anlagengruppe") & ":"
            e.Graphics.DrawString(mystr, myIcohsFontSmallBold, myBrush, leftMargin, topMargin + 42)
            e.Graphics.DrawString(p_frmMain.tb_ofengruppe.Text, myIcohsFontSmall, myBrush, leftMargin + 110, topMargin + 42)

        Else

            zeichneKleinesPrintLogo(e, leftMargin + 550 - 60, topMargin, True)

            ' Programm-Nr:
            mystr = ECS_Sprache.translateText(104, m_ECS_Sprachkuerzel, "Programm-Nr") & ".:"
            e.Graphics.DrawString(mystr, myIcohsFontSmallBold, myBrush, leftMargin, topMargin + 42)
            e.Graphics.DrawString(p_frmMain.tb_rezept_no.Text, myIcohsFontSmall, myBrush, leftMargin + 110, topMargin + 42)

            ' letzte Änderung:
            mystr = ECS_Sprache.translateText(103, m_ECS_Sprachkuerzel, "Letzte Änderung") & ":"
            e.Graphics.DrawString(mystr, myIcohsFontSmallBold, myBrush, leftMargin + 480, topMargin + 42)
            e.Graphics.DrawString(CDate(p_frmMain.tb_rezept_veraendert.Tag).ToString("dd.MM.yyyy"), myIcohsFontSmall, myBrush, leftMargin + 480 + 110, topMargin + 42)

            ' Erstellt am:
            mystr = ECS_Sprache.translateText(101, m_ECS_Sprachkuerzel, "Erstellt am") & ":"
            e.Graphics.DrawString(mystr, myIcohsFontSmallBold, myBrush, leftMargin + 480, topMargin + 58)
            e.Graphics.DrawString(CDate(p_frmMain.tb_rezept_erzeugt.Tag).ToString("dd.MM.yyyy"), myIcohsFontSmall, myBrush, leftMargin + 480 + 110, topMargin + 58)

            ' Programm-Text:
            mystr = ECS_Sprache.translateText(105, m_ECS_Sprachkuerzel, "Programm-Text") & ":"
            e.Graphics.DrawString(mystr, myIcohsFontSmallBold, myBrush, leftMargin, topMargin + 58)
            e.Graphics.DrawString(p_frmMain.tb_rezeptbezeichnung.Text, myIcohsFontSmall, myBrush, leftMargin + 110, topMargin + 58)

            'Anlagengruppe
            mystr = ECS_Sprache.translateText(100, m_ECS_Sprachkuerzel, "Anlagengruppe") & ":"
            e.Graphics.DrawString(mystr, myIcohsFontSmallBold, myBrush, leftMargin, topMargin + 74)
            e.Graphics.DrawString(p_frmMain.tb_ofengruppe.Text, myIcohsFontSmall, myBrush, leftMargin + 110, topMargin + 74)

        End If

        myBrush.Dispose()
        myIcohsFont.Dispose()
        myIcohsFontSmallBold.Dispose()
        myIcohsFontSmall.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the footer only when the registry flag for hiding the footer logo is False; otherwise
    ''' the page has no footer at all. Landscape puts today's date at the right and the text at y
    ''' 767. Portrait uses y 1080 for the logo and 1104 for the text, and prints no date.
    ''' </summary>
    Private Sub addFooter(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal leftMargin As Integer, ByVal landscape As Boolean)
        Dim myBrush As New SolidBrush(Color.Black)

        Dim myIcohsFontSmall As New Font("Arial Unicode MS", 8)

        If BralaRen.ProgramManager.ProgramManagerCommon.AnwECSRegistry.EldetixLogoInDruckFusszeileAusblenden = False Then
            If landscape Then
                e.Graphics.DrawString(DateTime.Now.ToString("dd.MM.yyyy"), myIcohsFontSmall, myBrush, leftMargin + 1000, 767)
                zeichneKleinesPrintLogo(e, leftMargin, 735, False)
                ' Fixed text, not translated.
                e.Graphics.DrawString("Copyright © 2013 ELDETIX Elektronik GmbH", myIcohsFontSmall, myBrush, leftMargin + 175, 767)
            Else
                zeichneKleinesPrintLogo(e, leftMargin + 10, 1080, False)
                e.Graphics.DrawString("Copyright © 2013 ELDETIX Elektronik GmbH", myIcohsFontSmall, myBrush, leftMargin + 175, 1104)
            End If
        End If

        myBrush.Dispose()
        myIcohsFontSmall.Dispose()
    End Sub

    ''' <summary>
    ''' Rewinds the sequence so the next DoPrintPage starts again at page one without rebuilding the
    ''' list.
    ''' </summary>
    Public Sub initSeitenindex()
        m_ablauf.setToStartIndex()
    End Sub

    ''' <summary>
    ''' Ordered list of pages to print plus a cursor. It is built once per job and walked forward
    ''' with getNextSeite.
    ''' </summary>
    Public Class ICSeitenablauf
        ''' <summary>
        ''' The numeric values do not set print order; that order comes only from buildSeitenablauf.
        ''' </summary>
        Enum enRezeptSeitentyp
            Allg_Progrmdaten = 1
            Rezeptsegmente = 2
            Userdaten = 3
            Werkstoff_Kopfdaten = 4
            Simulation_Graph = 5
            Simulation_Haerteverlauf = 8
            Graph_Sollwerte = 6
            Graph_Spuren = 7
        End Enum

        ''' <summary>
        ''' One page entry: its type, its orientation and, for grid pages, the inclusive cell range.
        ''' Other types keep the range at 0.
        ''' </summary>
        Public Class ICSeite

            Public Sub New(ByVal typ As enRezeptSeitentyp, ByVal landscape As Boolean, Optional ByVal col_von As Integer = 0, Optional ByVal col_bis As Integer = 0, Optional ByVal row_von As Integer = 0, Optional ByVal row_bis As Integer = 0)
                m_typ = typ
                m_col_bis = col_bis
                m_col_von = col_von
                m_row_bis = row_bis
                m_row_von = row_von
                m_landscape = landscape
            End Sub

            ''' <summary>
            ''' Set by getNextSeite when this entry is handed out as the final one. Nothing resets
            ''' it, and the same entry stays last until the list is rebuilt.
            ''' </summary>
            Public Property IstLetzteSeite() As Boolean
                Get
                    Return m_ist_letzte_Seite
                End Get
                Set(ByVal Value As Boolean)
                    m_ist_letzte_Seite = Value
                End Set
            End Property

            Private m_col_von As Integer = 0
            Private m_col_bis As Integer = 0
            Private m_row_von As Integer = 0
            Private m_row_bis As Integer = 0

            Private m_landscape As Boolean

            Private m_ist_letzte_Seite As Boolean = False
            Private m_typ As enRezeptSeitentyp

            Public ReadOnly Property Landscape As Boolean
                Get
                    Return m_landscape
                End Get
            End Property

            Public ReadOnly Property Typ As enRezeptSeitentyp
                Get
                    Return m_typ
                End Get
            End Property

            Public ReadOnly Property ColBis As Integer
                Get
                    Return m_col_bis
                End Get
            End Property

            Public ReadOnly Property ColVon As Integer
                Get
                    Return m_col_von
                End Get
            End Property

            Public ReadOnly Property RowBis As Integer
                Get
                    Return m_row_bis
                End Get
            End Property

            Public ReadOnly Property RowVon As Integer
                Get
                    Return m_row_von
                End Get
            End Property


        End Class
        Private m_seiten As New List(Of ICSeite)
        ''' <summary>
        ''' Index of the page last handed out; -1 means none yet.
        ''' </summary>
        Private m_index As Integer = -1

        ''' <summary>
        ''' 1-based number of the page last handed out, 0 before the first.
        ''' </summary>
        Public Function aktuelleSeite() As Integer
            Return m_index + 1
        End Function
        Public ReadOnly Property Seitenanzahl() As Integer
            Get
                Return m_seiten.Count
            End Get
        End Property
        ''' <summary>
        ''' Clears the list and adds pages in a fixed order: program data, material and head data,
        ''' user data, grid segments, set-point graphs, simulation pages. The first three kinds are
        ''' portrait and the rest landscape.
        ''' </summary>
        Public Sub buildSeitenablauf(ByVal rezept_daten As Boolean, ByVal rezept_grid As Boolean, _
                                     ByVal rezept_werkstoff_kopfdaten As Boolean, ByVal rezept_simulation As Boolean, _
                                     ByVal rezept_graph As Boolean, ByVal grid_cols As Integer, _
                                     ByVal grid_fixed_cols As Integer, ByVal grid_rows As Integer, _
                                     ByVal grid_fixed_rows As Integer, ByVal editor_spaltenbreite As Integer, ByVal p_rezept_userdaten As Boolean)
            Dim max_cols As Integer = 5
            ' zeilen auf der Seite
            Dim max_rows As Integer = 24
            Dim aktuelleSeitenbreite As Double
            Dim col_von, col_bis As Integer
            Dim row_von, row_bis As Integer

            If editor_spaltenbreite > 0 Then
                ' Columns per grid page follow the editor column width: 885 divided by it, rounded
                ' down. For example, a width of 150 gives 5. Without a width, 5 remains.
                max_cols = Math.Floor(885 / editor_spaltenbreite)
                Debug.WriteLine("*** printing.max_cols: " & max_cols & ", editor_spaltenbreite: " & editor_spaltenbreite)
            End If


            m_seiten.Clear()
            m_index = -1

            If rezept_daten Then
                m_seiten.Add(New ICSeite(ICSeitenablauf.enRezeptSeitentyp.Allg_Progrmdaten, False))
            End If

            If rezept_werkstoff_kopfdaten Then
                m_seiten.Add(New ICSeite(ICSeitenablauf.enRezeptSeitentyp.Werkstoff_Kopfdaten, False))
            End If

            If p_rezept_userdaten Then
                m_seiten.Add(New ICSeite(ICSeitenablauf.enRezeptSeitentyp.Userdaten, False))
            End If

            If rezept_grid Then
                ' die Zeilen und Spalten Aufteilung
                aktuelleSeitenbreite = Math.Ceiling(grid_cols / max_cols) * Math.Ceiling(grid_rows / max_rows)
                Debug.WriteLine("Rezept-Blätter: " & aktuelleSeitenbreite)

                ' Grid pages are made only when at least one data column and row lie beyond the
                ' fixed ones.
                If Not (grid_cols <= grid_fixed_cols Or grid_rows <= grid_fixed_rows Or aktuelleSeitenbreite <= 0) Then
                    col_von = grid_fixed_cols
                    col_bis = 1
                    row_von = grid_fixed_rows
                    row_bis = 1
                    ' Spalten durchlaufen
                    Do While col_bis < grid_cols And col_von <= grid_cols

                        ' The strip spans max_cols columns and is clipped to the last column.
                        col_bis = col_von + max_cols - 1
                        If col_bis >= grid_cols Then
                            col_bis = grid_cols
                        End If

                        ' zeilen durchlaufen
                        Do While row_bis < grid_rows

                            row_bis = row_von + max_rows - 1
                            If row_bis >= grid_rows Then
                                row_bis = grid_rows
                            End If

                            m_seiten.Add(New ICSeite(ICSeitenablauf.enRezeptSeitentyp.Rezeptsegmente, True, col_von, col_bis, row_von, row_bis))

                            ' On the final block, row_von stays put and row_bis equals grid_rows,
                            ' which ends the inner loop.
                            If Not row_bis = grid_rows Then
                                row_von = row_bis + 1
                            End If
                        Loop

                        ' wieder zur linken Seite
                        col_von = col_bis + 1
                        ' Ab der Zeile 2 auf der nächsten Seite
                        row_von = grid_fixed_rows
                        ' Spalte von col_von beginnend
                        row_bis = row_von + max_rows - 1
                        If row_bis >= grid_rows Then
                            row_bis = grid_rows - 1
                        End If
                    Loop

                End If



            End If

            ' The graph option adds two landscape entries and the simulation option adds three,
            ' including another Graph_Spuren page, so with both options that page type appears
            ' twice.
            If rezept_graph Then
                m_seiten.Add(New ICSeite(ICSeitenablauf.enRezeptSeitentyp.Graph_Sollwerte, True))
                m_seiten.Add(New ICSeite(ICSeitenablauf.enRezeptSeitentyp.Graph_Spuren, True))
            End If

            If rezept_simulation Then
                m_seiten.Add(New ICSeite(ICSeitenablauf.enRezeptSeitentyp.Simulation_Graph, True))
                m_seiten.Add(New ICSeite(ICSeitenablauf.enRezeptSeitentyp.Simulation_Haerteverlauf, True))
                m_seiten.Add(New ICSeite(ICSeitenablauf.enRezeptSeitentyp.Graph_Spuren, True))
            End If
        End Sub

        ''' <summary>
        ''' An empty list gives False, that is, portrait.
        ''' </summary>
        Public Function getLandscapeOfFirstPage() As Boolean
            Dim das_ergebnis As Boolean = False

            If m_seiten.Count > 0 Then
                das_ergebnis = m_seiten.Item(0).Landscape
            End If

            Return das_ergebnis
        End Function

        Public Function getLandscapeOfNextPage() As Boolean
            Dim das_ergebnis As Boolean = False

            If m_index + 1 < m_seiten.Count Then
                das_ergebnis = m_seiten.Item(m_index + 1).Landscape
            End If

            Return das_ergebnis
        End Function

        Public Sub setToStartIndex()
            m_index = -1
        End Sub

        ''' <summary>
        ''' Moves the cursor forward and returns that entry, flagging it as last when it is the
        ''' final one. Past the end it logs and starts over at the first entry. The list must not be
        ''' empty, since Item(0) then raises ArgumentOutOfRangeException.
        ''' </summary>
        Public Function getNextSeite() As ICSeite
            m_index += 1
            If m_index = m_seiten.Count - 1 Then
                m_seiten.Item(m_index).IstLetzteSeite = True
            End If
            If m_index >= m_seiten.Count Then
                Debug.WriteLine("error: getNextSeite(): " & m_index)
                m_index = 0
            End If
            Return m_seiten.Item(m_index)
        End Function

    End Class

End Class
