' Draws the dimensioning of a roof drawing onto the print page. It adds an overall height on the
' right and an overall width below. It also draws dimension chains for the roof's vertical
' sections, its side sections and its horizontal sections. All positions come from the scaled
' bounds of the roof outline and of the path arrays in the drawing data. Every line goes to
' PrintEngine.DrawDimensionArrow and every label to printBeschriftungSenkrecht or
' printBeschriftungWagrecht. Chain spacing divides the given offset by the instance counts
' m_anzahlMasspfeileSeite and m_anzahlMasspfeileUnten, so both shape the layout.
Imports Galnelio.Druck.Dimensioning
Namespace Galnelio.PVscout

Partial Public Class PrintRangeDachzeichnung
    Inherits Galnelio.Druck.PrintRangeDachzeichnung


#Region "Methoden"
#Region "public override"

    ''' <summary>
    ''' Does nothing unless main measures are enabled and the offset is non-zero. ursprung is
    ''' treated as the lower-left corner of the scaled roof with Y growing downward, so heights are
    ''' subtracted from ursprung.Y. It is passed ByVal, so moving its X to the right edge below
    ''' stays local to this call. The vertical and horizontal chains need p_DDZ to be a
    ''' DatenDachzeichnung, since TryCast otherwise yields Nothing.
    ''' </summary>
    Private Sub druckeMasspfeile(ByVal p_offsetFuerMasspfeilUntenUndLinks As Single, ByVal p_zeigeHauptmasse As Boolean, ByVal ursprung As PointF, ByRef p_faktor As Single, ByVal pathDach As Drawing2D.GraphicsPath, ByVal p_DDZ As Galnelio.Dachzeichnung.Data.Dachzeichnung)

        Dim minAbstandZwischenPunkten As Int32
        Dim anzahl As Integer
        Dim breiteDach As Single
        Dim hoeheTextDach As Single
        Dim kleinererFaktorFuerLinieAnDerGrafikEnddeckeReinExtends As Double
        Dim schrift As Font
        Dim position As Integer
        Dim abstandPfeil As Single
        Dim abstandRechts As Single
        Dim abstandLinks As Single
        Dim abstandMasspfeileSeite As Single
        Dim abstandMasspfeileUnten As Single
        Dim versatz As Integer
        Dim stift As Pen
        Dim zusatzLinks As Single
        Dim zusatzOben As Single
        Dim zusatzUnten As Single
        Dim abstandMasspfeilKeyMeasurement As Single
        Dim abstandMasspfeilExtension As Single
        Dim hoeheTextBreite As Single

        'Vertikalmaße
        Dim i As Integer
        Dim textHoehe As String
        Dim hoeheTextAbschnitt As Single
        Dim breiteTextAbschnitt As Single
        Dim punktOben As PointF
        Dim punktUnten As PointF
        Dim hoeheOben As Single
        Dim hoeheUnten As Single
        Dim zusatzText As String
        Dim endeLinie As Single
        Dim tempY As Single

        'Vertikalmaße Seite rechts
        Dim j As Integer
        Dim hoeheSeite As Single
        Dim obenSeite As Single
        Dim punktSeiteOben As PointF
        Dim punktSeiteUnten As PointF
        Dim endeLinieSeite As Single
        Dim breiteTextSeite As Single
        Dim hoeheTextSeite As Single
        Dim tempSeiteY As Single

        'Maßkette unten
        Dim reihe As Integer
        Dim textBreite As String
        Dim breiteTextUnten As Single
        Dim posMasspfeileBgLinks As PointF
        Dim posMasspfeileBgRechts As PointF
        Dim groesseText As SizeF
        Dim zusatzTextUnten As String
        Dim linksAbschnitt As Single
        Dim rechtsAbschnitt As Single
        Dim fussY As Single
        Dim tempX As Single

        ' With a minimum of zero, the swap checks below fire only when two end points arrive in
        ' reversed order.
        minAbstandZwischenPunkten = 0

        If p_zeigeHauptmasse And p_offsetFuerMasspfeilUntenUndLinks <> 0 Then

            schrift = New Font("", 5.0F, FontStyle.Regular)
            ' Both spacing values shrink with the larger chain count, and the extension value is
            ' always three times the key-measurement value. For example, offset 24 with a maximum
            ' count of 2 gives 1 and 3.
            abstandMasspfeilKeyMeasurement = p_offsetFuerMasspfeilUntenUndLinks / Math.Max(Me.m_anzahlMasspfeileSeite, Me.m_anzahlMasspfeileUnten) / 12
            abstandMasspfeilExtension = p_offsetFuerMasspfeilUntenUndLinks / Math.Max(Me.m_anzahlMasspfeileSeite, Me.m_anzahlMasspfeileUnten) / 4
            stift = New Pen(Color.Black, 0.25F)
            abstandPfeil = 0.25F
            breiteDach = pathDach.GetBounds().Width * p_faktor
            ' From here on ursprung.X is the right edge of the scaled roof, and the left edge is
            ' ursprung.X - breiteDach.
            ursprung.X = ursprung.X + pathDach.GetBounds().Width * p_faktor
            kleinererFaktorFuerLinieAnDerGrafikEnddeckeReinExtends = 0.7
            ' Right-hand chains sit in slots of offset/(count+1). With offset 20 and count 3, each
            ' slot is 5 wide and slot n lies 5·n right of the roof edge.
            abstandMasspfeileSeite = p_offsetFuerMasspfeilUntenUndLinks / (Me.m_anzahlMasspfeileSeite + 1)

            'Hauptmaß Höhe rechts neben der Dachzeichnung
            Me.PrintEngine.DrawDimensionArrow(stift, New PointF(ursprung.X + p_offsetFuerMasspfeilUntenUndLinks, ursprung.Y - pathDach.GetBounds().Height * p_faktor), DimensionArrowHeadDirection.Up, New PointF(ursprung.X + p_offsetFuerMasspfeilUntenUndLinks, ursprung.Y), DimensionArrowHeadDirection.Down, stift, abstandMasspfeilKeyMeasurement, abstandMasspfeilExtension)
            ' Extension line from the height dimension line back to the roof's right edge at the
            ' top, lifted by abstandPfeil above the outline.
            Me.PrintEngine.DrawDimensionArrow(stift, New PointF(ursprung.X + p_offsetFuerMasspfeilUntenUndLinks, ursprung.Y - abstandPfeil - pathDach.GetBounds().Height * p_faktor), DimensionArrowHeadDirection.Up, New PointF(ursprung.X, ursprung.Y - abstandPfeil - pathDach.GetBounds().Height * p_faktor), DimensionArrowHeadDirection.Down, stift, 0, 0)
            ' Matching extension line at the base, lowered by abstandPfeil.
            Me.PrintEngine.DrawDimensionArrow(stift, New PointF(ursprung.X + p_offsetFuerMasspfeilUntenUndLinks, ursprung.Y + abstandPfeil), DimensionArrowHeadDirection.Up, New PointF(ursprung.X, ursprung.Y + abstandPfeil), DimensionArrowHeadDirection.Down, stift, 0, 0)
            hoeheTextDach = Me.Graphics.MeasureString(pathDach.GetBounds().Height.ToString("0"), schrift).Height
            ' The label moves left by 70% of its text height so it sits beside the dimension line.
            ' It shows the unscaled height rounded to whole units, while the line length uses the
            ' scaled height.
            Me.printBeschriftungSenkrecht(CSng(ursprung.X + p_offsetFuerMasspfeilUntenUndLinks - hoeheTextDach * kleinererFaktorFuerLinieAnDerGrafikEnddeckeReinExtends), ursprung.Y, pathDach.GetBounds().Height.ToString("0"), schrift, CInt(pathDach.GetBounds().Height * p_faktor), CInt(abstandMasspfeilKeyMeasurement * 2 + 2), "")

            abstandPfeil = 0.25F
            ' Unlike the side spacing, this divides by the count itself rather than count+1, and
            ' the chains below advance by half this step per row.
            abstandMasspfeileUnten = p_offsetFuerMasspfeilUntenUndLinks / Me.m_anzahlMasspfeileUnten

            'Hauptmaß Breite unterhalb der Dachzeichnung
            Me.PrintEngine.DrawDimensionArrow(stift, New PointF(ursprung.X - pathDach.GetBounds().Width * p_faktor, ursprung.Y + p_offsetFuerMasspfeilUntenUndLinks), DimensionArrowHeadDirection.Left, New PointF(ursprung.X, ursprung.Y + p_offsetFuerMasspfeilUntenUndLinks), DimensionArrowHeadDirection.Right, stift, abstandMasspfeilKeyMeasurement, abstandMasspfeilExtension)
            ' Left and right extension lines run from the roof base down to the width dimension
            ' line, each moved outward by abstandPfeil.
            Me.PrintEngine.DrawDimensionArrow(stift, New PointF(ursprung.X - abstandPfeil - pathDach.GetBounds().Width * p_faktor, ursprung.Y), DimensionArrowHeadDirection.Left, New PointF(ursprung.X - abstandPfeil - pathDach.GetBounds().Width * p_faktor, ursprung.Y + p_offsetFuerMasspfeilUntenUndLinks), DimensionArrowHeadDirection.Right, stift, 0, 0)
            Me.PrintEngine.DrawDimensionArrow(stift, New PointF(ursprung.X + abstandPfeil, ursprung.Y), DimensionArrowHeadDirection.Left, New PointF(ursprung.X + abstandPfeil, ursprung.Y + p_offsetFuerMasspfeilUntenUndLinks), DimensionArrowHeadDirection.Right, stift, 0, 0)
            hoeheTextBreite = Me.Graphics.MeasureString(pathDach.GetBounds().Width.ToString("0"), schrift).Height
            Me.printBeschriftungWagrecht(ursprung.X - pathDach.GetBounds().Width * p_faktor, CSng(ursprung.Y + p_offsetFuerMasspfeilUntenUndLinks - hoeheTextBreite * kleinererFaktorFuerLinieAnDerGrafikEnddeckeReinExtends), pathDach.GetBounds().Width.ToString("0"), schrift, pathDach.GetBounds().Width * p_faktor, hoeheTextBreite, "")

            'Vertikalmaße der Dachabschnitte
            abstandPfeil = 0.25F
            ' The last entry of PfadeVertikal serves as the reference level for every vertical
            ' chain except the final one.
            anzahl = TryCast(p_DDZ, Global.PVscout.Dachzeichnung.DatenDachzeichnung).PfadeVertikal.Length
            position = anzahl + 1
            ' versatz keeps anzahl+1 so the side chains start in the slot just right of the
            ' outermost vertical chain.
            versatz = position
            zusatzOben = 0
            zusatzUnten = 0.15F

            ' Index 0 is never dimensioned, and position runs from anzahl down to 2. With four
            ' paths, i=1,2,3 land in slots 4,3,2, so earlier paths sit farther from the roof.
            For i = 1 To anzahl - 1
                position = position - 1
                hoeheUnten = 0

                ' The final pass measures the reference path from the base line (hoeheUnten 0) and
                ' draws no extension line. Earlier passes measure from the reference path's Y up
                ' to path i and keep the bottom inset of 0.15 set before the loop.
                If i = anzahl - 1 Then
                    abstandPfeil = 0
                    zusatzOben = 0.05F
                    zusatzUnten = 0
                Else
                    hoeheUnten = TryCast(p_DDZ, Global.PVscout.Dachzeichnung.DatenDachzeichnung).PfadeVertikal(anzahl - 1).GetBounds().Y * p_faktor
                    abstandPfeil = 0.25F
                End If

                hoeheOben = TryCast(p_DDZ, Global.PVscout.Dachzeichnung.DatenDachzeichnung).PfadeVertikal(i).GetBounds().Y * p_faktor
                punktOben = New PointF(ursprung.X + abstandMasspfeileSeite * position, ursprung.Y - hoeheOben)
                punktUnten = New PointF(ursprung.X + abstandMasspfeileSeite * position, ursprung.Y - hoeheUnten)

                ' Keeps punktOben as the point with the smaller Y, so the printed span is not
                ' negative, except when punktUnten.Y is exactly 0.
                If punktUnten.Y <> 0 AndAlso punktUnten.Y - punktOben.Y < minAbstandZwischenPunkten Then
                    tempY = punktOben.Y
                    punktOben.Y = punktUnten.Y
                    punktUnten.Y = tempY
                End If

                ' Arrow ends are pulled inward by abstandPfeil plus the zusatz values. That is
                ' 0.25 at the top and 0.4 at the bottom for inner chains, and 0.05 and 0 for the
                ' final one.
                Me.PrintEngine.DrawDimensionArrow(stift, New PointF(punktOben.X, punktOben.Y + abstandPfeil + zusatzOben), DimensionArrowHeadDirection.Up, New PointF(punktUnten.X, punktUnten.Y - abstandPfeil - zusatzUnten), DimensionArrowHeadDirection.Down, stift, abstandMasspfeilKeyMeasurement, abstandMasspfeilExtension)
                ' Equals the roof's left edge plus the reference path's scaled X, so the extension
                ' line stops where that path begins horizontally.
                endeLinie = ursprung.X - (breiteDach - TryCast(p_DDZ, Global.PVscout.Dachzeichnung.DatenDachzeichnung).PfadeVertikal(anzahl - 1).GetBounds().X * p_faktor)

                If abstandPfeil > 0 Then
                    Me.PrintEngine.DrawDimensionArrow(stift, New PointF(ursprung.X + abstandMasspfeileSeite * position, punktOben.Y), DimensionArrowHeadDirection.Up, New PointF(endeLinie, punktOben.Y), DimensionArrowHeadDirection.Down, stift, 0, 0)
                End If

                ' Measures the unrounded upper height rather than the rounded label text. These
                ' sizes only set the label's length and horizontal offset.
                breiteTextAbschnitt = Me.Graphics.MeasureString((hoeheOben / p_faktor).ToString("") & "", schrift).Width
                hoeheTextAbschnitt = Me.Graphics.MeasureString((hoeheOben / p_faktor).ToString("") & "", schrift).Height
                ' Converts the scaled span back to drawing units; for example, a span of 30 at
                ' factor 0.5 prints 60.
                textHoehe = ((punktUnten.Y - punktOben.Y) / p_faktor).ToString("0")
                zusatzText = ""
                If hoeheUnten = 0 Then
                    zusatzText = ""
                End If
                ' The label is anchored at the chain's lower end and gets at least the text width
                ' as its length, so short spans still fit their text.
                Me.printBeschriftungSenkrecht(CSng(ursprung.X + abstandMasspfeileSeite * position - hoeheTextAbschnitt * kleinererFaktorFuerLinieAnDerGrafikEnddeckeReinExtends), ursprung.Y - hoeheUnten, textHoehe, schrift, CInt(Math.Max(hoeheOben - hoeheUnten, breiteTextAbschnitt)), CInt(abstandMasspfeilKeyMeasurement * 2 + 2), zusatzText)
            Next

            'Vertikalmaße Seite rechts
            abstandPfeil = 0.25F
            ' Side paths are read from the base Dachzeichnung type, so no cast is needed here.
            anzahl = p_DDZ.PfadeSeite.Length

            For j = 0 To anzahl - 1
                ' Each chain spans from ursprung.Y - top up to ursprung.Y - top - height, both
                ' scaled.
                hoeheSeite = p_DDZ.PfadeSeite(j).GetBounds().Height * p_faktor
                obenSeite = p_DDZ.PfadeSeite(j).GetBounds().Top * p_faktor
                punktSeiteOben = New PointF(ursprung.X + abstandMasspfeileSeite * versatz, ursprung.Y - obenSeite - hoeheSeite)
                punktSeiteUnten = New PointF(ursprung.X + abstandMasspfeileSeite * versatz, ursprung.Y - obenSeite)

                If punktSeiteUnten.Y <> 0 AndAlso punktSeiteUnten.Y - punktSeiteOben.Y < minAbstandZwischenPunkten Then
                    tempSeiteY = punktSeiteOben.Y
                    punktSeiteOben.Y = punktSeiteUnten.Y
                    punktSeiteUnten.Y = tempSeiteY
                End If

                Me.PrintEngine.DrawDimensionArrow(stift, New PointF(punktSeiteOben.X, punktSeiteOben.Y + abstandPfeil), DimensionArrowHeadDirection.Up, New PointF(punktSeiteUnten.X, punktSeiteUnten.Y - abstandPfeil), DimensionArrowHeadDirection.Down, stift, abstandMasspfeilKeyMeasurement, abstandMasspfeilExtension)
                ' Both extension lines run left to the roof's left edge plus the path's scaled
                ' right edge.
                endeLinieSeite = ursprung.X - (breiteDach - p_DDZ.PfadeSeite(j).GetBounds().Right * p_faktor)
                Me.PrintEngine.DrawDimensionArrow(stift, New PointF(punktSeiteOben.X, punktSeiteOben.Y), DimensionArrowHeadDirection.Up, New PointF(endeLinieSeite, punktSeiteOben.Y), DimensionArrowHeadDirection.Down, stift, 0, 0)
                Me.PrintEngine.DrawDimensionArrow(stift, New PointF(punktSeiteUnten.X, punktSeiteUnten.Y), DimensionArrowHeadDirection.Up, New PointF(endeLinieSeite, punktSeiteUnten.Y), DimensionArrowHeadDirection.Down, stift, 0, 0)
                breiteTextSeite = Me.Graphics.MeasureString((hoeheSeite / p_faktor).ToString("") & "", schrift).Width
                hoeheTextSeite = Me.Graphics.MeasureString((hoeheSeite / p_faktor).ToString("") & "", schrift).Height
                Me.printBeschriftungSenkrecht(CSng(ursprung.X + abstandMasspfeileSeite * versatz - hoeheTextSeite * kleinererFaktorFuerLinieAnDerGrafikEnddeckeReinExtends), ursprung.Y - obenSeite, ((punktSeiteUnten.Y - punktSeiteOben.Y) / p_faktor).ToString("0"), schrift, CInt(Math.Max(hoeheSeite, breiteTextSeite)), CInt(abstandMasspfeilKeyMeasurement * 2 + 2), "")
                ' Each side path takes the next slot outward, after the vertical chains.
                versatz = versatz + 1
            Next

            'Maßkette unterhalb der Dachzeichnung
            abstandPfeil = 0.25F
            versatz = 0
            anzahl = TryCast(p_DDZ, Global.PVscout.Dachzeichnung.DatenDachzeichnung).PfadeHorizontal.Length
            ' Because versatz is zero, position and reihe hold the same value in every pass. Rows
            ' lie at ursprung.Y + offset - step/2·position. With offset 20, step 5 and three
            ' paths, rows sit at +12.5, +15 and +17.5, inside the overall width line at +20.
            position = anzahl + versatz
            zusatzLinks = 0
            abstandRechts = 0
            abstandLinks = 0

            For reihe = anzahl + versatz To versatz + 1 Step -1
                rechtsAbschnitt = 0

                ' The first pass (reihe = anzahl) measures from the last horizontal path to the
                ' roof's right edge. Later passes measure from path reihe-1 to the last path's X,
                ' so they all share that right end.
                If position = anzahl + versatz Then
                    abstandPfeil = 0
                    zusatzLinks = 0.3F
                    abstandRechts = 0
                    abstandLinks = 0.3F
                Else
                    rechtsAbschnitt = breiteDach - TryCast(p_DDZ, Global.PVscout.Dachzeichnung.DatenDachzeichnung).PfadeHorizontal(anzahl - 1).GetBounds().X * p_faktor
                    abstandPfeil = 0.25F
                    zusatzLinks = 0
                    abstandRechts = 0.55F
                    abstandLinks = 0
                End If

                ' Left end of the chain is the scaled X of the path for this row, added to the
                ' roof's left edge.
                linksAbschnitt = TryCast(p_DDZ, Global.PVscout.Dachzeichnung.DatenDachzeichnung).PfadeHorizontal(reihe - versatz - 1).GetBounds().X * p_faktor
                posMasspfeileBgLinks = New PointF(ursprung.X - breiteDach + linksAbschnitt, ursprung.Y + p_offsetFuerMasspfeilUntenUndLinks - abstandMasspfeileUnten / 2 * position)
                posMasspfeileBgRechts = New PointF(ursprung.X - rechtsAbschnitt, ursprung.Y + p_offsetFuerMasspfeilUntenUndLinks - abstandMasspfeileUnten / 2 * position)

                ' Keeps the left point at the smaller X unless the right X is exactly 0, so the
                ' printed width is not negative.
                If posMasspfeileBgRechts.X <> 0 AndAlso posMasspfeileBgRechts.X - posMasspfeileBgLinks.X < minAbstandZwischenPunkten Then
                    tempX = posMasspfeileBgLinks.X
                    posMasspfeileBgLinks.X = posMasspfeileBgRechts.X
                    posMasspfeileBgRechts.X = tempX
                End If

                ' Net insets differ by pass. The first pass leaves the left end unchanged (-0.3 +
                ' 0 + 0.3) and the right end on the edge. Later passes move the left end right by
                ' 0.25 and the right end left by 0.55.
                Me.PrintEngine.DrawDimensionArrow(stift, New PointF(posMasspfeileBgLinks.X - abstandLinks + abstandPfeil + zusatzLinks, posMasspfeileBgLinks.Y), DimensionArrowHeadDirection.Left, New PointF(posMasspfeileBgRechts.X - abstandRechts, posMasspfeileBgRechts.Y), DimensionArrowHeadDirection.Right, stift, abstandMasspfeilKeyMeasurement, abstandMasspfeilExtension)
                ' Extension lines rise from each chain row up to fussY, the level of the last
                ' horizontal path.
                fussY = ursprung.Y - TryCast(p_DDZ, Global.PVscout.Dachzeichnung.DatenDachzeichnung).PfadeHorizontal(anzahl - 1).GetBounds().Y * p_faktor
                ' On the first pass this left extension line sits 0.3 left of the chain's start;
                ' on later passes it sits exactly at the start.
                Me.PrintEngine.DrawDimensionArrow(stift, New PointF(posMasspfeileBgLinks.X - zusatzLinks, ursprung.Y + p_offsetFuerMasspfeilUntenUndLinks - abstandMasspfeileUnten / 2 * reihe), DimensionArrowHeadDirection.Left, New PointF(posMasspfeileBgLinks.X - zusatzLinks, fussY), DimensionArrowHeadDirection.Right, stift, 0, 0)

                ' The first pass ends at the right roof edge, where the overall width already has
                ' an extension line. Only later passes draw a right extension line, 0.3 left of
                ' the chain end.
                If abstandPfeil <> 0 Then
                    Me.PrintEngine.DrawDimensionArrow(stift, New PointF(posMasspfeileBgRechts.X - 0.3F, ursprung.Y + p_offsetFuerMasspfeilUntenUndLinks - abstandMasspfeileUnten / 2 * reihe), DimensionArrowHeadDirection.Left, New PointF(posMasspfeileBgRechts.X - 0.3F, fussY), DimensionArrowHeadDirection.Right, stift, 0, 0)
                End If

                ' Measured from the unrounded width, while the printed label uses the rounded
                ' value on the next lines.
                groesseText = Me.Graphics.MeasureString(((posMasspfeileBgRechts.X - posMasspfeileBgLinks.X) / p_faktor).ToString("") & "", schrift)
                breiteTextUnten = groesseText.Width
                textBreite = ((posMasspfeileBgRechts.X - posMasspfeileBgLinks.X) / p_faktor).ToString("0")
                zusatzTextUnten = ""
                If rechtsAbschnitt = 0 Then
                    zusatzTextUnten = ""
                End If
                ' The label sits above the chain row by 70% of its text height and spans at least
                ' the text width.
                Me.printBeschriftungWagrecht(posMasspfeileBgLinks.X, CSng(posMasspfeileBgLinks.Y - groesseText.Height * kleinererFaktorFuerLinieAnDerGrafikEnddeckeReinExtends), textBreite, schrift, Math.Max(posMasspfeileBgRechts.X - posMasspfeileBgLinks.X, breiteTextUnten), CInt(groesseText.Height), zusatzTextUnten)
                position = position - 1
            Next

            ' Pen and font exist only inside this branch, so they are disposed here rather than
            ' after End If.
            stift.Dispose()
            schrift.Dispose()
        End If

    End Sub
#End Region
#End Region
End Class
End Namespace
