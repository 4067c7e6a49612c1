' Prints the user's contact block as a chain of key/value rows. Each label is a localized text
' from Sprache.getText, and each value is a field of the Anwenderdaten object. Every
' doPrintKeyValueUnit call takes the rectangle returned by the previous call, so the order of the
' calls fixes the layout. After the rows, the rectangle's X and Y are adjusted and the rectangle
' is returned for whatever prints next.
Imports Galnelio.Kontakt
Imports Galnelio.PVscout

Namespace Galnelio.PVscout
Partial Public Class PrintRangeZusammenfassung
    Inherits PrintRange


    ''' <summary>
    ''' Daten des Anwenders drucken
    ''' </summary>
    Private Function doPrintUserdata(p_printingArea As RectangleF, ByVal p_kontakt As Anwenderdaten) As RectangleF
        ' The key column is a quarter of the incoming width and is reused for every row; for
        ' example, a width of 400 gives a 100-unit key column.
        Dim l_rangeHeaderWidth As Single = p_printingArea.Width / 4

        ' Druck
        p_printingArea = doPrintKeyValueUnit(p_printingArea, Galnelio.Sprache.Sprache.getText(Helper.Analysedaten.KontaktdatenAnwender), String.Empty, l_rangeHeaderWidth, _
                                     String.Empty, 0.0F, True)

        ' Druck
        p_printingArea = doPrintKeyValueUnit(p_printingArea, Galnelio.Sprache.Sprache.getText(Helper.Analysedaten.KontaktdatenFirma), If(p_kontakt IsNot Nothing, p_kontakt.Firma, String.Empty), l_rangeHeaderWidth, _
                                     String.Empty, 0.0F, True)

        ' Pulls X left by half the width of the rectangle just returned, for example 200 units at
        ' width 400. This shift follows every row except the header row.
        p_printingArea.X = p_printingArea.X - (p_printingArea.Width / 2)

        ' With no contact, the name row and its X shift are skipped entirely. The other rows still
        ' print their labels with empty values.
        If p_kontakt IsNot Nothing Then
            ' Druck
            p_printingArea = doPrintKeyValueUnit(p_printingArea, Galnelio.Sprache.Sprache.getText(Helper.Analysedaten.KontaktdatenName), p_kontakt.ToString(), l_rangeHeaderWidth, _
                                         String.Empty, 0.0F, True)
            p_printingArea.X = p_printingArea.X - (p_printingArea.Width / 2)
        End If

        ' Each remaining row repeats the same call-then-shift pattern, so adding a row means
        ' adding both steps.
        p_printingArea = doPrintKeyValueUnit(p_printingArea, Galnelio.Sprache.Sprache.getText(Helper.Analysedaten.KontaktdatenTelefon), If(p_kontakt IsNot Nothing, p_kontakt.Telefon, String.Empty), l_rangeHeaderWidth, _
                                     String.Empty, 0.0F, True)

        p_printingArea.X = p_printingArea.X - (p_printingArea.Width / 2)

        p_printingArea = doPrintKeyValueUnit(p_printingArea, Galnelio.Sprache.Sprache.getText(Helper.Analysedaten.KontaktdatenTelefon2), If(p_kontakt IsNot Nothing, p_kontakt.Mobil, String.Empty), l_rangeHeaderWidth, _
                                     String.Empty, 0.0F, True)
        p_printingArea.X = p_printingArea.X - (p_printingArea.Width / 2)

        p_printingArea = doPrintKeyValueUnit(p_printingArea, Galnelio.Sprache.Sprache.getText(Helper.Analysedaten.KontaktdatenFax), If(p_kontakt IsNot Nothing, p_kontakt.Fax, String.Empty), l_rangeHeaderWidth, _
                                     String.Empty, 0.0F, True)

        p_printingArea.X = p_printingArea.X - (p_printingArea.Width / 2)

        p_printingArea = doPrintKeyValueUnit(p_printingArea, Galnelio.Sprache.Sprache.getText(Helper.Analysedaten.KontaktdatenEmail), If(p_kontakt IsNot Nothing, p_kontakt.Email, String.Empty), l_rangeHeaderWidth, _
                                     String.Empty, 0.0F, True)

        p_printingArea.X = p_printingArea.X - (p_printingArea.Width / 2)

        p_printingArea = doPrintKeyValueUnit(p_printingArea, Galnelio.Sprache.Sprache.getText(Helper.Analysedaten.KontaktdatenHomepage), If(p_kontakt IsNot Nothing, p_kontakt.Homepage, String.Empty), l_rangeHeaderWidth, _
                                     String.Empty, 0.0F, True)

        p_printingArea.X = p_printingArea.X - (p_printingArea.Width / 2)

        p_printingArea = doPrintKeyValueUnit(p_printingArea, Galnelio.Sprache.Sprache.getText(Helper.Analysedaten.KontaktdatenStrasse), If(p_kontakt IsNot Nothing, p_kontakt.Strasse, String.Empty), l_rangeHeaderWidth, _
                             String.Empty, 0.0F, True)

        p_printingArea.X = p_printingArea.X - (p_printingArea.Width / 2)

        p_printingArea = doPrintKeyValueUnit(p_printingArea, Galnelio.Sprache.Sprache.getText(Helper.Analysedaten.KontaktdatenOrt), If(p_kontakt IsNot Nothing, p_kontakt.Ort, String.Empty), l_rangeHeaderWidth, _
                                     String.Empty, 0.0F, True)

        p_printingArea.X = p_printingArea.X - (p_printingArea.Width / 2)

        ' Moves Y back up by half a summary print unit's height.
        p_printingArea.Y = p_printingArea.Y - (PrintUnit.PrintUnitSummary.Height / 2)

        ' The extra 4-unit upward shift applies only when this is not the last print range.
        If (Not Me.IsLastPrintRange) Then
            p_printingArea.Y = p_printingArea.Y - 4
        End If

        ' Returns the adjusted rectangle so the caller can continue from it.
        Return p_printingArea
    End Function
End Class
End Namespace
