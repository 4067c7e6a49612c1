' Draws the per-segment string counts and segment labels on the wiring diagram of a PV layout
' printout, plus two small helpers. Each druckeVerkabelung method follows the same steps. It turns
' a width ratio into millimetres by multiplying it with m_AuslegungSchaltbildWidth. It counts
' strings from the Verschaltung, using either generator fields, a distributor's Anzahl or cable
' segments. It then calls zeichneVerkablungsAnzahlStraenge and
' zeichneVerkabelungStreckeBezeichnung with the same negative half-width offset.
' doPrintKeyValueUnit forwards key/value/unit rows to the concrete PrintEngine with this class's
' fonts, and the two exist functions decide whether a distributor or isolator switch counts as
' present.
Imports PVscout.Artikel
Imports Galnelio.Auslegung
Imports Galnelio.[Interface].Elektrik
Imports Galnelio.Typ

Namespace Galnelio.PVscout
Partial Public Class PrintRangeAuslegung
    Inherits PrintRange

    ' Schaltbild

    Private Sub druckeVerkabelungAnzahlStraengePVGeneratorYStecker(p_kabelstreckeStr As String, _
                                                                  p_verkabelungZeichnenDrucken As Boolean, _
                                                                  p_verschaltung As Verschaltung)
        '- Breite
        Dim breite_mm As Single = Me.m_AuslegungProcentPVGeneratorYSteckerverteiler1Width * Me.m_AuslegungSchaltbildWidth
        ' The full generator width is used only to derive the vertical offset of the upper and
        ' lower string branches below.
        Dim breitePVGenerator_mm As Single = Me.berechneBreite_mm(Me.m_AuslegungProcentPVGeneratorWidth)

        ' Abstand zwischen den PV-Feldern
        Dim abstand_mm As Single = breitePVGenerator_mm * Me.m_AusleungProcentAbstandZwischenPVFelderSize / 2
        ' The offset is half the field spacing plus half the small-to-large field difference, both
        ' as fractions of the generator width. For example, 100 mm with fractions 0.1 and 0.2
        ' gives 5 + 10 = 15 mm, drawn as -15 mm above and +15 mm below.
        abstand_mm += breitePVGenerator_mm * Me.m_AuslegungProcentKleinesFeldZuGrossenFeldSize / 2

        ' These defaults (two fields, one string up, one down) are drawn whenever drawing is
        ' disabled or there is no Verschaltung or generator data, so the diagram always shows a
        ' placeholder.
        Dim anzahlFelder As Integer = 2
        Dim anzahlStraengeOben As Integer = 1
        Dim anzahlStraengeUnten As Integer = 1

        If p_verkabelungZeichnenDrucken Then
            If Not p_verschaltung Is Nothing Then
                If Not p_verschaltung.PvGenerator Is Nothing AndAlso p_verschaltung.PvGenerator.Count > 0 Then
                    '- Anzahl Felder
                    anzahlFelder = p_verschaltung.PvGenerator.Count
                    ' VB's "/" divides as Double, so Ceiling and Floor split the fields with the
                    ' extra one on top. For example, 5 fields give 3 up and 2 down, and 1 field
                    ' gives 1 up and 0 down.
                    anzahlStraengeOben = CInt(Math.Ceiling(anzahlFelder / 2))
                    anzahlStraengeUnten = CInt(Math.Floor(anzahlFelder / 2))
                End If
            End If
        End If

        ' The negative half-width centres the count on this cable segment, and the two offsets
        ' place the upper and lower branch counts.
        Me.zeichneVerkablungsAnzahlStraenge(-breite_mm / 2, anzahlStraengeOben, anzahlStraengeUnten, -abstand_mm, abstand_mm)
        Me.zeichneVerkabelungStreckeBezeichnung(-breite_mm / 2, p_kabelstreckeStr)
    End Sub

    Private Sub druckeVerkabelungAnzahlStraengeModulverteiler2Modulverteiler1(p_kabelstreckeStr As String, _
                                                                       p_verschaltung As Verschaltung)
        '- Breite
        Dim breiteModulverteiler_mm As Single = Me.m_AuslegungProcentModulverteiler2Modulverteiler1Width * Me.m_AuslegungSchaltbildWidth
        Dim anzahlStraenge As Integer = 0

        ' With no second distributor the count stays 0 but is still drawn, together with the
        ' label.
        If Not p_verschaltung.Modulverteiler2 Is Nothing Then
            anzahlStraenge = p_verschaltung.Modulverteiler2.Anzahl
        End If

        Me.zeichneVerkablungsAnzahlStraenge(-breiteModulverteiler_mm / 2, anzahlStraenge)
        Me.zeichneVerkabelungStreckeBezeichnung(-breiteModulverteiler_mm / 2, p_kabelstreckeStr)
    End Sub

    Private Sub druckeVerkabelungAnzahlStraengeYSteckerModulverteiler2(p_kabelstreckeStr As String, _
                                                                p_verschaltung As Verschaltung)
        '- Breite
        Dim breiteModulverteiler_mm As Single = Me.m_AuslegungProcentYSteckerModulverteiler2Width * Me.m_AuslegungSchaltbildWidth
        Dim anzahlStraenge As Integer = 0

        If Not p_verschaltung Is Nothing Then
            If Not p_verschaltung.Verkabelung Is Nothing Then
                '.. Modulverteiler-Kabel ...
                If Not p_verschaltung.Verkabelung.ModulverteilerKabelStrecke Is Nothing Then
                    ' DirectCast requires getStrecke to return an actual IStrecke array for MV2,
                    ' and the loop below requires every element to be a KabelStrecke, otherwise a
                    ' cast exception is thrown.
                    Dim kabelstrecken As IStrecke() = DirectCast(p_verschaltung.Verkabelung.ModulverteilerKabelStrecke.getStrecke(PerepherieIndex.MV2), IStrecke())
                    ' A connection line (ANSCHLUSSLEITUNG) counts as a string only when its plug
                    ' type is STECKER, and every other segment type counts once. For example, a
                    ' STECKER connection line, a connection line with another plug and one other
                    ' segment give 2.
                    For Each kabelstrecke As KabelStrecke In kabelstrecken
                        ' Anschlussleitung ... ?
                        If kabelstrecke.StreckenTyp = Strecke.ANSCHLUSSLEITUNG Then
                            '.. Stecker ...
                            If kabelstrecke.Stecker = Stecker.STECKER Then
                                anzahlStraenge += 1
                            End If
                        Else
                            anzahlStraenge += 1
                        End If
                    Next
                End If
            End If
        End If

        Me.zeichneVerkablungsAnzahlStraenge(-breiteModulverteiler_mm / 2, anzahlStraenge)
        Me.zeichneVerkabelungStreckeBezeichnung(-breiteModulverteiler_mm / 2, p_kabelstreckeStr)
    End Sub

    ''' <summary>
    ''' Uses the DC isolator width ratio, so this segment is drawn with the same width and count as
    ''' the Modulverteiler1-to-DC-isolator segment.
    ''' </summary>
    Private Sub druckeVerkabelungAnzahlStraengeModulverteiler1Wechselrichter(p_kabelstreckeStr As String, _
                                                                            p_verschaltung As Verschaltung)
        '- Breite
        Dim breiteModulverteiler_mm As Single = Me.m_AuslegungProcentModulverteiler1DCTrennschalterWidth * Me.m_AuslegungSchaltbildWidth
        Dim anzahlStraenge As Integer = 0

        If Not p_verschaltung.Modulverteiler1 Is Nothing Then
            anzahlStraenge = p_verschaltung.Modulverteiler1.Anzahl
        End If

        Me.zeichneVerkablungsAnzahlStraenge(-breiteModulverteiler_mm / 2, anzahlStraenge)
        Me.zeichneVerkabelungStreckeBezeichnung(-breiteModulverteiler_mm / 2, p_kabelstreckeStr)
    End Sub

    Private Sub druckeVerkabelungAnzahlStraengeModulverteiler1DCTrennschalter(p_kabelstreckeStr As String, _
                                                                    p_verschaltung As Verschaltung)
        '- Breite
        Dim breiteModulverteiler_mm As Single = Me.m_AuslegungProcentModulverteiler1DCTrennschalterWidth * Me.m_AuslegungSchaltbildWidth
        Dim anzahlStraenge As Integer = 0

        If Not p_verschaltung.Modulverteiler1 Is Nothing Then
            anzahlStraenge = p_verschaltung.Modulverteiler1.Anzahl
        End If

        Me.zeichneVerkablungsAnzahlStraenge(-breiteModulverteiler_mm / 2, anzahlStraenge)
        Me.zeichneVerkabelungStreckeBezeichnung(-breiteModulverteiler_mm / 2, p_kabelstreckeStr)
    End Sub

    ''' <summary>
    ''' The width ratio is the Y-connector-to-Modulverteiler2 one, so this segment lines up with
    ''' that run.
    ''' </summary>
    Private Sub druckeVerkabelungAnzahlStraengePVGeneratorModulverteiler1(p_kabelstreckeStr As String, _
                                                                            p_verschaltung As Verschaltung)
        '- Breite
        Dim breiteModulverteiler_mm As Single = Me.m_AuslegungProcentYSteckerModulverteiler2Width * Me.m_AuslegungSchaltbildWidth
        Dim anzahlStraenge As Integer = 0

        If Not p_verschaltung Is Nothing Then
            ' Sums AnzahlReihen over the first dimension of the generator's Felder and skips rows
            ' that are Nothing. For example, rows with 2 and 3 give 5 strings.
            For anzahlFeldreihen As Integer = 0 To p_verschaltung.PvGenerator.Felder.GetLength(0) - 1
                If Not p_verschaltung.PvGenerator(anzahlFeldreihen) Is Nothing Then
                    anzahlStraenge += p_verschaltung.PvGenerator(anzahlFeldreihen).AnzahlReihen
                End If
            Next
        End If

        Me.zeichneVerkablungsAnzahlStraenge(-breiteModulverteiler_mm / 2, anzahlStraenge)
        Me.zeichneVerkabelungStreckeBezeichnung(-breiteModulverteiler_mm / 2, p_kabelstreckeStr)
    End Sub

    Private Sub druckeVerkabelungAnzahlStraengeYSteckerModulverteiler1(p_kabelstreckeStr As String, _
                                                                p_verschaltung As Verschaltung)
        '- Breite
        Dim breiteModulverteiler_mm As Single = Me.m_AuslegungProcentModulverteiler2Modulverteiler1Width * Me.m_AuslegungSchaltbildWidth
        Dim anzahlStraenge As Integer = 0

        If Not p_verschaltung Is Nothing Then
            If Not p_verschaltung.Verkabelung Is Nothing Then
                '.. Modulverteiler-Kabel ...
                If Not p_verschaltung.Verkabelung.ModulverteilerKabelStrecke Is Nothing Then
                    ' Same counting rule as the Modulverteiler2 variant, but reads the segments
                    ' stored under PerepherieIndex.MV1.
                    Dim kabelstrecken As IStrecke() = DirectCast(p_verschaltung.Verkabelung.ModulverteilerKabelStrecke.getStrecke(PerepherieIndex.MV1), IStrecke())
                    For Each kabelstrecke As KabelStrecke In kabelstrecken
                        ' Anschlussleitung ... ?
                        If kabelstrecke.StreckenTyp = Strecke.ANSCHLUSSLEITUNG Then
                            '.. Stecker ...
                            If kabelstrecke.Stecker = Stecker.STECKER Then
                                anzahlStraenge += 1
                            End If
                        Else
                            anzahlStraenge += 1
                        End If
                    Next
                End If
            End If
        End If

        Me.zeichneVerkablungsAnzahlStraenge(-breiteModulverteiler_mm / 2, anzahlStraenge)
        Me.zeichneVerkabelungStreckeBezeichnung(-breiteModulverteiler_mm / 2, p_kabelstreckeStr)
    End Sub

    Private Sub druckeVerkabelungAnzahlStraengePVGeneratorModulverteiler2(p_kabelstreckeStr As String, _
                                                               p_verschaltung As Verschaltung)
        '- Breite
        Dim breiteModulverteiler_mm As Single = Me.m_AuslegungProcentYSteckerModulverteiler2Width * Me.m_AuslegungSchaltbildWidth
        Dim anzahlStraenge As Integer = 0

        If Not p_verschaltung Is Nothing Then
            If Not p_verschaltung.PvGenerator Is Nothing Then
                ' Identical sum to the PV generator to Modulverteiler1 method, with an added guard
                ' so a missing generator yields 0 instead of being dereferenced.
                For anzahlFeldreihen As Integer = 0 To p_verschaltung.PvGenerator.Felder.GetLength(0) - 1
                    If Not p_verschaltung.PvGenerator(anzahlFeldreihen) Is Nothing Then
                        anzahlStraenge += p_verschaltung.PvGenerator(anzahlFeldreihen).AnzahlReihen
                    End If
                Next
            End If
        End If

        Me.zeichneVerkablungsAnzahlStraenge(-breiteModulverteiler_mm / 2, anzahlStraenge)
        Me.zeichneVerkabelungStreckeBezeichnung(-breiteModulverteiler_mm / 2, p_kabelstreckeStr)
    End Sub

    Private Function doPrintKeyValueUnit(ByVal p_printingArea As RectangleF, ByVal p_key As String, ByVal p_value As String, ByVal p_widthValue_mm As Single, Optional ByVal p_unit As String = "", Optional ByVal p_widthUnit_mm As Single = 0) As RectangleF
        ' CType requires PrintEngine to be a Galnelio.PVscout.PrintEngine. The class-wide key,
        ' value and unit fonts are supplied here so callers pass only text and widths, and the
        ' returned RectangleF comes straight from the engine.
        Return CType(Me.PrintEngine, Galnelio.PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, p_key, m_fontsKey, p_value, p_widthValue_mm, m_fontsValue, p_unit, p_widthUnit_mm, m_fontsUnit)
    End Function

    ''' <summary>
    ''' True only when the distributor exists, has an article and holds at least one entry. An
    ''' empty distributor counts as not present.
    ''' </summary>
    Private Function Modulverteilerexist(ByVal p_obj As Stufe.Modulverteiler) As Boolean
        Dim result As Boolean = False

        ' The nested checks stop at the first Nothing, so a missing object or article never has
        ' its Anzahl read.
        If Not p_obj Is Nothing Then
            If Not p_obj.Modulverteiler Is Nothing Then
                If p_obj.Anzahl > 0 Then
                    result = True
                End If
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' Same rule as Modulverteilerexist: an isolator switch counts as present only if it has a
    ''' article and Anzahl &gt; 0.
    ''' </summary>
    Private Function Freischalterexist(ByVal p_obj As Stufe.Freischalter) As Boolean
        Dim result As Boolean = False

        ' Evaluated in the same order as Modulverteilerexist: object, then article, then a
        ' positive Anzahl.
        If Not p_obj Is Nothing Then
            If Not p_obj.Freischalter Is Nothing Then
                If p_obj.Anzahl > 0 Then
                    result = True
                End If
            End If
        End If

        Return result
    End Function
End Class
End Namespace
