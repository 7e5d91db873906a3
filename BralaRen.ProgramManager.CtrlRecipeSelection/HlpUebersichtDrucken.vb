' Prints a paged overview table of recipes, 29 rows per page. Each page gets a translated title, a
' gray column-header row, one boxed row per recipe, and a footer with logo, page count and date.
' initPrinting must run first to hand over the list and language code. The caller then calls
' DoPrintPage once per page event; it advances _aktuelle_Seite and sets HasMorePages from
' getSeitenanzahl. Cell frames and cell text are drawn by separate helpers that compute the same
' vertical offset from the recipe index and current page, so both must stay in step.
Imports System.Drawing.Printing
Imports System.Drawing

Imports BralaRen.ProgramManager.ProgramManagerCommon
Imports BralaRen.ProgramManager.ProgramManagerCommon.AnwECSExport
Imports BralaRen.ProgramManager.CtrlRecipeEditor

Public Class HlpUebersichtDrucken
    Inherits PrintDocument

    ''' <summary>
    ''' Held by reference, so changes the caller makes to the list between pages show up on later
    ''' pages.
    ''' </summary>
    Private _rezept_liste As List(Of ICRezept) 'nur KEINE ofenrezepte

    ''' <summary>
    ''' -1 marks not initialized; initPrinting sets 0 and DoPrintPage increments before drawing, so
    ''' during drawing it holds the 1-based number of the page being printed.
    ''' </summary>
    Private _aktuelle_Seite As Integer = -1

    Private _ecs_sprachkuerzel As String = "ENG"

    ''' <summary>
    ''' Rows per page, used both for the page count and for mapping a recipe index to its row on the
    ''' current page.
    ''' </summary>
    Private Const _rezepte_pro_seite As Integer = 29

    'PrintKonstanten 
    Private _lBrush As New SolidBrush(Color.Black)

    Private _lFontCaption As New Font("Arial Unicode MS", 14, FontStyle.Bold)
    Private _lFontNormCaption As New Font("Arial Unicode MS", 8, FontStyle.Bold)

    Private _lFontNorm As New Font("Arial Unicode MS", 8)
    Private _lFontFooter As New Font("Arial Unicode MS", 8)

    ''' <summary>
    ''' Height in pixels of one recipe row; the header row is 38 instead.
    ''' </summary>
    Private Const _zeilen_hoehe_rezepte As Integer = 22

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Must run before getSeitenanzahl or DoPrintPage, which otherwise throw; calling it again
    ''' restarts printing at page 1.
    ''' </summary>
    Public Sub initPrinting(ByRef rezepte As List(Of ICRezept), ecs_sprachkuerzel As String)
        'nur nicht ofen rezepte übergeben

        _rezept_liste = rezepte
        _aktuelle_Seite = 0
        _ecs_sprachkuerzel = ecs_sprachkuerzel
        Debug.WriteLine("HlpUebersichtDrucken.initPrinting - Rezepte: " & _rezept_liste.Count)
    End Sub

    Protected Overrides Sub OnPrintPage(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        MyBase.OnPrintPage(e)
    End Sub

    Public Function getSeitenanzahl() As Integer
        If _rezept_liste Is Nothing Then
            Throw New Exception("not initialized!")
        Else
            ' Rounds up: 60 recipes give 60/29 ≈ 2.07, so 3 pages; an empty list gives 0.
            Return Math.Ceiling(_rezept_liste.Count / _rezepte_pro_seite)
        End If
    End Function

    ''' <summary>
    ''' Draws the page after the last one printed: title, column header row, this page's slice of
    ''' recipes and footer, then requests another page while pages remain.
    ''' </summary>
    Public Sub DoPrintPage(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        'in DoPrintPAge alle Druckaufrufe mit von HlpRezeptdrucken übergeben, damit ab Seitenzähler 1 gedruckt wird...
        If _aktuelle_Seite < 0 Or _rezept_liste Is Nothing Then
            Throw New Exception("not initialized!")
        End If

        Dim lZeilenZaehler As Integer

        Dim lFontCaption As New Font("Arial Unicode MS", 10, FontStyle.Bold)
        Dim lFontFooter As New Font("Arial Unicode MS", 8, FontStyle.Bold)
        Dim lFontNorm As New Font("Arial Unicode MS", 8)


        Dim pLeftMargin As Byte = 20
        Dim pTopMargin As Byte = 20 'abstand bis zur überschrift
        Dim pTopContent As Byte = 50

        ' Advanced first so every helper below sees the 1-based number of this page.
        _aktuelle_Seite += 1


        With ECS_Sprachzugriff.getInstance
            addHeader(e, pLeftMargin, pTopMargin, .translateText(3716, _ecs_sprachkuerzel, "Programmübersicht"))

            ' The header call sets lZeilenZaehler to 38 through the ByRef parameter, which pushes
            ' the recipe rows down below the header.
            zeichneKaestchenZeile(pLeftMargin, pTopContent, -1, e, lZeilenZaehler, True)

            ' Page 2 covers indices 29 to 57; the loop stops at the first index past the end of
            ' the list.
            Dim loop_start As Integer = _rezepte_pro_seite * (_aktuelle_Seite - 1)
            Dim loop_end As Integer = (_rezepte_pro_seite * _aktuelle_Seite) - 1
            For i As Integer = loop_start To loop_end
                If i >= 0 And i < _rezept_liste.Count Then
                    zeichneKaestchenZeile(pLeftMargin, pTopContent + lZeilenZaehler, i, e)

                    zeichneRezeptZeile(pLeftMargin, pTopContent + lZeilenZaehler, e, i, _rezept_liste.Item(i))
                Else
                    Exit For
                End If
            Next
        End With
        addFooter(e, pLeftMargin)

        ' With an empty list the count is 0, so printing ends after one page holding only title,
        ' header row and footer.
        e.HasMorePages = _aktuelle_Seite < getSeitenanzahl()

        lFontCaption.Dispose()
        lFontFooter.Dispose()
        lFontNorm.Dispose()

    End Sub

    ''' <summary>
    ''' Draws one row of six framed cells. For the header it fills the row gray, returns height 38
    ''' via zeilen_hoehe and writes the translated column titles; otherwise it places the row by the
    ''' recipe's position on the current page.
    ''' </summary>
    Private Sub zeichneKaestchenZeile(ByVal left As Integer, ByVal topContent As Integer, ByVal rezept_index As Integer, ByVal e As System.Drawing.Printing.PrintPageEventArgs, Optional ByRef zeilen_hoehe As Integer = -1, Optional ByVal is_header As Boolean = False)
        'rezept index setzen, wenn eine zeichnen möchte, index zeile berechnen & einzeichnen
        'zeilenhoehe, wenn header: erwartet zeilenhoehe der überschrift, setzt diese. bei rezept zeile wird immer zeilenhoehe der einzelenen rezept kästchen zurückgegeben

        Dim pRightMargin As Integer = 1120
        Dim lzeilenOffset As Integer = 0 'berechnet sich auf basis topContent, zeilenanzahl, lHoehe

        If is_header = True Then
            zeilen_hoehe = 38
            lzeilenOffset = 0 'in gleichen höhe zeichnen wie in schritt header 'erster eintrag erscheint sonst eine kästchen zeile weiter unten
            e.Graphics.FillRectangle(Brushes.LightGray, left, topContent, pRightMargin, zeilen_hoehe)
        Else
            If rezept_index = 0 Then
                lzeilenOffset = zeilen_hoehe + 1
            Else
                ' Example: on page 2, index 30 is row 1 of the page, so the row sits 22 pixels
                ' below topContent.
                lzeilenOffset = _zeilen_hoehe_rezepte * (rezept_index - (_aktuelle_Seite - 1) * _rezepte_pro_seite)
            End If
            zeilen_hoehe = _zeilen_hoehe_rezepte
        End If

        ' Column frames end at x 210, 322, 602, 714 and 826; all but the first start at fixed x
        ' values that only line up when left is 20.
        e.Graphics.DrawRectangle(Pens.Black, left, topContent + lzeilenOffset, 190, zeilen_hoehe)
        e.Graphics.DrawRectangle(Pens.Black, 210, topContent + lzeilenOffset, 112, zeilen_hoehe)
        e.Graphics.DrawRectangle(Pens.Black, 322, topContent + lzeilenOffset, 280, zeilen_hoehe)
        e.Graphics.DrawRectangle(Pens.Black, 602, topContent + lzeilenOffset, 112, zeilen_hoehe)
        e.Graphics.DrawRectangle(Pens.Black, 714, topContent + lzeilenOffset, 112, zeilen_hoehe)

        ' The last column stretches to pRightMargin + left, which is x 1140 for left 20.
        e.Graphics.DrawRectangle(Pens.Black, 826, topContent + lzeilenOffset, pRightMargin - 826 + left, zeilen_hoehe)

        If is_header = True Then
            With ECS_Sprachzugriff.getInstance
                e.Graphics.DrawString(.translateText(100, _ecs_sprachkuerzel, "Anlagengruppe"), _lFontNormCaption, _lBrush, left + 50, topContent + 10) 'Anlagengruppe
                e.Graphics.DrawString(.translateText(104, _ecs_sprachkuerzel, "Programm-Nr"), _lFontNormCaption, _lBrush, left + 208, topContent + 10) 'Rezeptnr
                e.Graphics.DrawString(.translateText(641, _ecs_sprachkuerzel, "Programmname"), _lFontNormCaption, _lBrush, left + 390, topContent + 10) 'Rezeptname
                e.Graphics.DrawString(.translateText(101, _ecs_sprachkuerzel, "Erstellt am"), _lFontNormCaption, _lBrush, left + 605, topContent + 10) ' Erstellt am
                e.Graphics.DrawString(.translateText(103, _ecs_sprachkuerzel, "Letzte Änderung"), _lFontNormCaption, _lBrush, left + 702, topContent + 10) ' Letzte Änderung
                e.Graphics.DrawString(.translateText(1311, _ecs_sprachkuerzel, "Bemerkung"), _lFontNormCaption, _lBrush, left + 885, topContent + 10) ' Bemerkung
            End With
        End If
    End Sub

    ''' <summary>
    ''' Writes the recipe's six fields into the cells, using the same offset formula as
    ''' zeichneKaestchenZeile so the text lands inside its frame; with Left 20 each text starts 5
    ''' pixels inside its cell.
    ''' </summary>
    Private Sub zeichneRezeptZeile(ByVal Left As Integer, ByVal topContent As Integer, ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal rezept_index As Integer, ByVal rezept As ICRezept)
        Dim lzeilenOffset As Integer
        lzeilenOffset = _zeilen_hoehe_rezepte * (rezept_index - (_aktuelle_Seite - 1) * _rezepte_pro_seite) '22px hohe kasten
        topContent = topContent + lzeilenOffset

        With ECS_Sprachzugriff.getInstance
            'Inhalt einsetzen:
            e.Graphics.DrawString(rezept.Ofengruppe, _lFontNormCaption, _lBrush, Left + 5, topContent + 3)
            e.Graphics.DrawString(rezept.Nr, _lFontNormCaption, _lBrush, Left + 195, topContent + 3)
            e.Graphics.DrawString(rezept.Rezeptname, _lFontNormCaption, _lBrush, Left + 307, topContent + 3)
            e.Graphics.DrawString(rezept.ErstelltAmString, _lFontNormCaption, _lBrush, Left + 587, topContent + 3)
            e.Graphics.DrawString(rezept.LetzteAenderungString, _lFontNormCaption, _lBrush, Left + 699, topContent + 3)
            e.Graphics.DrawString(rezept.Bemerkung, _lFontNormCaption, _lBrush, Left + 811, topContent + 3)

        End With
    End Sub


    ''' <summary>
    ''' Draws the title at the margins and a small logo 1250 pixels right of the left margin via
    ''' HlpRezeptDrucken.
    ''' </summary>
    Private Sub addHeader(ByVal e As PrintPageEventArgs, ByVal leftMargin As Integer, ByVal topMargin As Integer, ueberschrift As String)
        e.Graphics.DrawString(ueberschrift, _lFontCaption, _lBrush, leftMargin, topMargin)

        With ECS_Sprachzugriff.getInstance
            HlpRezeptDrucken.zeichneKleinesPrintLogo(e, leftMargin + 1250, topMargin, True)
        End With
    End Sub

    ''' <summary>
    ''' Places logo and texts at fixed y positions near the bottom. The page text reads like "Seite
    ''' 2 von 3" with translated words, and the date prints as day.month.year.
    ''' </summary>
    Private Sub addFooter(ByVal e As PrintPageEventArgs, ByVal leftMargin As Integer)
        With ECS_Sprachzugriff.getInstance
            HlpRezeptDrucken.zeichneKleinesPrintLogo(e, leftMargin, 748, False)
            e.Graphics.DrawString("Copyright © 2009 Contoso Ltd.", _lFontFooter, _lBrush, leftMargin + 175, 767)
            e.Graphics.DrawString(.translateText(4004, _ecs_sprachkuerzel, "Seite") & "   " & _aktuelle_Seite & "   " & .translateText(3739, _ecs_sprachkuerzel, "von") & "   " & getSeitenanzahl(), _lFontFooter, _lBrush, leftMargin + 700, 767)
        End With
        e.Graphics.DrawString(Date.Now.ToString("dd.MM.yyyy"), _lFontFooter, _lBrush, leftMargin + 1000, 767)
    End Sub
End Class
