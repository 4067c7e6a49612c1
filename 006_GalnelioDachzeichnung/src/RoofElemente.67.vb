' Adds PV modules to the roof drawing panel. A menu action first reports a snapshot of the current
' drawing through an event and then places the modules. The public entry point picks a start
' position based on the neighbour measurement rectangle. Helpers decide whether mounting is
' possible for the roof construction, and advance column and row counters as placement steps
' across the manufacturer and secondary grids. Others build a module control from a millimetre
' position scaled by ScaleFactor. The column and row helpers update ByRef counters in place, so a
' stepping loop carries the running length, free count and index from one call to the next.
Imports Galnelio.Dachzeichnung.Typ
Imports System.Drawing.Drawing2D
Imports Galnelio.Interface.Strangverschaltung
Imports Galnelio.Dachzeichnung.Helper
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Data

Partial Public Class RoofElemente : Inherits System.Windows.Forms.Panel : Implements Galnelio.Sprache.IControlMultiLanguage

    Private Sub AddModulQuerformatVollItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        'Event melden der nächsten Arbeitsschritte
        Dim neueDaten As New Galnelio.Dachzeichnung.Data.Dachzeichnung
        ' The drawing is captured and reported before AddModulVoll changes the roof, so listeners
        ' get the state as it was before this placement step. Raising the event after the call
        ' would report the already modified drawing instead.
        neueDaten = toDatenDachzeichnung(neueDaten, True, False)
        RaiseEvent DatenDachzeichungVorNeuemArbeitsschrittSpeichern(Me, ArbeitsSchritte.MODUL_PLATZIEREN, neueDaten)

        AddModulVoll(False, Nothing, -1)
    End Sub

    ''' <summary>
    ''' Returns False without raising any event when there is no parent roof, the panel is in
    ''' GestellsystemEbene mode, the roof is flat, or the shading-object collection is missing.
    ''' </summary>
    Private Function setFehlerMeldungUndCheckeModulMontageFuerAddModule(ByVal p_istHochkant As Boolean, ByVal p_zeigeKeineMeldungenAn As Boolean) As Boolean
        Dim r_ModulMontageMoeglich As Boolean
        Dim returnWechselrichterNichtVollstaendig As Boolean
        Dim r_MontageMoeglichSonstigesDach As Boolean
        Dim RM As Galnelio.Typ.Dachkonstruktion

        If parentRoof Is Nothing Then
            Return False
        End If
        If Me.DachModus = enumDachModus.GestellsystemEbene Then
            Return False
        End If
        If isEbene() = True Then
            Return False
        End If
        If parentRoof.getDachelemente.verschattungsobjekte Is Nothing Then
            Return False
        End If

        ' A known rail direction settles the answer directly through the portrait or side-by-side
        ' checks. The construction-based event path below is used only when no rail direction is
        ' set.
        If Not parentRoof.getDachelemente Is Nothing AndAlso Not parentRoof.getDachelemente.getSchienenrichtung Is Nothing Then
            ' Sparrendach is the fallback when the parent roof reports no construction.
            RM = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
            If Not parentRoof.getDachkonstruktion Is Nothing Then
                RM = CType(parentRoof.getDachkonstruktion, Galnelio.Typ.Dachkonstruktion)
            End If

            If p_istHochkant = True Then
                Return istModulMontageHochkantMoeglich(parentRoof.getDachelemente.getSchienenrichtung, RM)
            Else
                Return istModulMontageNebenDemAnderenModulMoeglich(parentRoof.getDachelemente.getSchienenrichtung, RM)
            End If
        End If

        ' In each construction branch the flag is set to True before the event is raised, and its
        ' value afterwards is returned. The last event argument is True for Sparrendach and other
        ' roofs and False only for Pfettendach.
        If parentRoof.getDachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
            returnWechselrichterNichtVollstaendig = True
            RaiseEvent istModulMontageMoeglich(Me, Nothing, returnWechselrichterNichtVollstaendig, p_istHochkant, True)
            Return returnWechselrichterNichtVollstaendig
        End If

        If parentRoof.getDachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
            r_ModulMontageMoeglich = True
            RaiseEvent istModulMontageMoeglich(Me, Nothing, r_ModulMontageMoeglich, p_istHochkant, False)
            Return r_ModulMontageMoeglich
        End If

        r_MontageMoeglichSonstigesDach = True
        RaiseEvent istModulMontageMoeglich(Me, Nothing, r_MontageMoeglichSonstigesDach, p_istHochkant, True)
        Return r_MontageMoeglichSonstigesDach

    End Function

    ''' <summary>
    ''' Advances the horizontal position by one module step and shifts the column index when a grid
    ''' width is exceeded. The manufacturer grid is checked before the secondary grid. A grid only
    ''' triggers a wrap while its column offset is active. The function returns True on every path.
    ''' </summary>
    Private Function berechneAktuelleSpalteBeiModulplatzierung(ByVal p_stepX_mm As Single, ByRef r_aktuellLaenge_mm As Single _
                , ByRef r_anzFreiSpalten As Single, ByRef r_spalteIndex As Integer, ByVal p_MassWichigerAlsAnzahlModule As Boolean, ByVal p_position As StartPosition) As Boolean
        Dim offsetSpalteIndex_andres_Schlepp As Decimal
        Dim offsetSpalteIndex_Hersteller As Decimal

        ' An unknown start position is treated as top-left. Right-hand starts negate both offsets
        ' so the index moves the other way.
        If p_position = StartPosition.UNBEKANNT Then
            p_position = StartPosition.LINKSOBEN
        End If

        offsetSpalteIndex_Hersteller = Me.RasterHersteller.SpaltenVersatz
        offsetSpalteIndex_andres_Schlepp = Me.RasterSchlepp.SpaltenVersatz

        If p_position = StartPosition.RECHTSOBEN OrElse p_position = StartPosition.RECHTSUNTEN Then
            offsetSpalteIndex_Hersteller = offsetSpalteIndex_Hersteller * -1
            offsetSpalteIndex_andres_Schlepp = offsetSpalteIndex_andres_Schlepp * -1
        End If

        ' Example: width 2000, running length 1800, step 300 gives 2100 > 2000. The length
        ' restarts at 300, the width of the step just taken. The index then either moves by the
        ' manufacturer offset or, when module count matters more than measure, two free columns
        ' are added for the gap and the index drops by one.
        If r_aktuellLaenge_mm + Math.Abs(p_stepX_mm) > CSng(Me.RasterHersteller.Breite_mm) AndAlso Me.RasterHersteller.SpaltenVersatzAktiv Then 'Dach seitlich komplett belegt, nächste Reihe
            r_aktuellLaenge_mm = Math.Abs(p_stepX_mm)
            If p_MassWichigerAlsAnzahlModule = True Then
                ' CInt rounds a fractional Decimal offset to the nearest integer, with halves
                ' going to the even value.
                r_spalteIndex = CInt(r_spalteIndex + offsetSpalteIndex_Hersteller)
            Else
                r_anzFreiSpalten = r_anzFreiSpalten + 2 'Gap beachten
                r_spalteIndex = r_spalteIndex - 1
            End If
            Return True
        End If

        If r_aktuellLaenge_mm + Math.Abs(p_stepX_mm) > CSng(Me.RasterSchlepp.Breite_mm) AndAlso Me.RasterSchlepp.SpaltenVersatzAktiv Then
            ' When both grids have active offsets, the secondary grid only wraps if the
            ' manufacturer grid is wider. Otherwise the length is left unchanged, yet True is
            ' still returned.
            If Me.RasterHersteller.SpaltenVersatzAktiv Then
                If Me.RasterHersteller.Breite_mm > Me.RasterSchlepp.Breite_mm Then
                    r_aktuellLaenge_mm = Math.Abs(p_stepX_mm)
                    If p_MassWichigerAlsAnzahlModule = True Then
                        r_spalteIndex = CInt(r_spalteIndex + offsetSpalteIndex_andres_Schlepp)
                    Else
                        r_anzFreiSpalten = r_anzFreiSpalten + 2 'Gap beachten
                        r_spalteIndex = r_spalteIndex - 1
                    End If
                End If
            Else
                ' Unlike the manufacturer wrap, this path restarts the running length at 0 rather
                ' than at the step width.
                r_aktuellLaenge_mm = 0
                If p_MassWichigerAlsAnzahlModule = True Then
                    r_spalteIndex = CInt(r_spalteIndex + offsetSpalteIndex_andres_Schlepp)
                Else
                    r_anzFreiSpalten = r_anzFreiSpalten + 2 'Gap beachten
                    r_spalteIndex = r_spalteIndex - 1
                End If
            End If
            Return True
        End If

        ' Math.Abs lets a negative (leftward) step add the same distance. For example, 1200 plus a
        ' step of -300 gives 1500.
        r_aktuellLaenge_mm = r_aktuellLaenge_mm + Math.Abs(p_stepX_mm)
        Return True
    End Function

    ''' <summary>
    ''' This is the vertical counterpart of the column function. Bottom starts negate the row
    ''' offsets here. Every wrap resets the running height to 0, for example a height of 1900 plus a
    ''' step of 200 against 2000.
    ''' </summary>
    Private Function berechneAktuelleReiheBeiModulplatzierung(ByVal p_stepY_mm As Single, ByRef r_aktuellHoehe_mm As Single _
                 , ByRef r_anzFreiReihen As Single, ByRef r_reihenIndex As Integer, ByVal p_MassWichigerAlsAnzahlModule As Boolean, ByVal p_position As StartPosition) As Boolean
        Dim offsetReiheIndex_andres_Schlepp As Decimal
        Dim offsetReiheIndex_Hersteller As Decimal

        If p_position = StartPosition.UNBEKANNT Then
            p_position = StartPosition.LINKSOBEN
        End If

        offsetReiheIndex_Hersteller = Me.RasterHersteller.ReihenVersatz
        offsetReiheIndex_andres_Schlepp = Me.RasterSchlepp.ReihenVersatz

        If p_position = StartPosition.LINKSUNTEN OrElse p_position = StartPosition.RECHTSUNTEN Then
            offsetReiheIndex_Hersteller = offsetReiheIndex_Hersteller * -1
            offsetReiheIndex_andres_Schlepp = offsetReiheIndex_andres_Schlepp * -1
        End If

        If r_aktuellHoehe_mm + Math.Abs(p_stepY_mm) > CSng(Me.RasterHersteller.Hoehe_mm) AndAlso Me.RasterHersteller.ReihenVersatzAktiv Then
            r_aktuellHoehe_mm = 0
            If p_MassWichigerAlsAnzahlModule = True Then
                If Me.RasterHersteller.ReihenVersatzAktiv Then
                    r_reihenIndex = CInt(r_reihenIndex + offsetReiheIndex_Hersteller)
                End If
            Else
                r_anzFreiReihen = r_anzFreiReihen + 2 'Gap beachten
                r_reihenIndex = r_reihenIndex - 1
            End If
            Return True
        End If

        If r_aktuellHoehe_mm + Math.Abs(p_stepY_mm) > CSng(Me.RasterSchlepp.Hoehe_mm) AndAlso Me.RasterSchlepp.ReihenVersatzAktiv Then
            If Me.RasterHersteller.ReihenVersatzAktiv Then
                If Me.RasterHersteller.Hoehe_mm > Me.RasterSchlepp.Hoehe_mm Then
                    r_aktuellHoehe_mm = 0
                    If p_MassWichigerAlsAnzahlModule = True Then
                        If Me.RasterSchlepp.ReihenVersatzAktiv Then
                            r_reihenIndex = CInt(r_reihenIndex + offsetReiheIndex_andres_Schlepp)
                        End If
                    Else
                        r_anzFreiReihen = r_anzFreiReihen + 2 'Gap beachten
                        r_reihenIndex = r_reihenIndex - 1
                    End If
                End If
            Else
                r_aktuellHoehe_mm = 0
                If p_MassWichigerAlsAnzahlModule = True Then
                    If Me.RasterSchlepp.ReihenVersatzAktiv Then
                        r_reihenIndex = CInt(r_reihenIndex + offsetReiheIndex_andres_Schlepp)
                    End If
                Else
                    r_anzFreiReihen = r_anzFreiReihen + 2 'Gap beachten
                    r_reihenIndex = r_reihenIndex - 1
                End If
            End If
            Return True
        End If

        r_aktuellHoehe_mm = r_aktuellHoehe_mm + Math.Abs(p_stepY_mm)
        Return True
    End Function


    ''' <summary>
    ''' Converts a millimetre top-left position into a module control. Positions and sizes are
    ''' multiplied by ScaleFactor and divided by 10, and the temporary offsets are added to the
    ''' location.
    ''' </summary>
    Private Function erzeugeModulAnLocationUndPosition(ByVal p_IstHochkant As Boolean, ByVal p_ModulVertikalAbstand_mm As Decimal, ByVal p_position_LinksOben_mm As Point, ByVal p_HoeheZ_m As Decimal) As Controls.PVModul

        Dim GapX_mm As Decimal = Me.ScaleFactor
        Dim GapY_mm As Decimal = Me.ScaleFactor
        Dim groesseNormalHochkant_cm As Size = parentRoof.ModulSizeEffektiv_mm(p_IstHochkant)
        Dim abstand_als_Rueckgabewert As Size

        'Event wird ausgelösst und außerhalb des Steuerelementes kann der Wert ermittelt werden
        RaiseEvent AbstandZwischenDenPVModulenBerechnen(Me, p_IstHochkant, abstand_als_Rueckgabewert, CSng(p_ModulVertikalAbstand_mm))

        ' Example: X = 1000 mm with ScaleFactor 2 gives 1000 * 2 / 10 = 200, plus
        ' m_OffsetXTemp_cm.
        Dim Location As New Point(CInt(p_position_LinksOben_mm.X * GapX_mm / 10 + m_OffsetXTemp_cm), CInt(p_position_LinksOben_mm.Y * GapY_mm / 10 + m_OffsetYTemp_cm))
        ' Subtracts half the gap converted back by ScaleFactor. With GapSize 4 and ScaleFactor 2,
        ' that is 4 * 10 / 4 = 10, so X 1000 becomes 990.
        Dim LocationNormal_px As Point = New Point(CInt(p_position_LinksOben_mm.X - GapSize * 10 / CSng(2 * GapX_mm)), _
                                                   CInt(p_position_LinksOben_mm.Y - GapSize * 10 / CSng(2 * GapY_mm))) 'in Pixel

        Dim groesse_px As New Size(CInt(groesseNormalHochkant_cm.Width * GapX_mm / 10), CInt(groesseNormalHochkant_cm.Height * GapY_mm / 10))
        Dim r_PVModul As New Controls.PVModul(Me, createPVModulColor(groesse_px), AddressOf AddModulNachReferenzModul _
                                                , groesseNormalHochkant_cm, Location, abstand_als_Rueckgabewert, LocationNormal_px, p_IstHochkant _
                                                , -1, -1, -1, Nothing, -1, p_HoeheZ_m, parentRoof.getDachelemente.getModulTypName, getAzimuth())
        Return r_PVModul
    End Function


    ''' <summary>
    ''' Returns 0 for Nothing. Any other object must be a UserRoofComplete whose Dachelemente is a
    ''' RoofElemente, because CType throws on a different type.
    ''' </summary>
    Private Shared Function getModulNeigung(ByVal dachzeichnung As Object) As Double
        Dim ModulNeigung As Double
        ModulNeigung = 0
        If dachzeichnung Is Nothing Then
            Return ModulNeigung
        End If
        ModulNeigung = CType(CType(dachzeichnung, UserRoofComplete).getDachelemente, RoofElemente).ModuleSlope_math
        Return ModulNeigung
    End Function

    Private Function getAusrichtungModul() As Double
        ' Flat roofs always face 0. Otherwise the value mirrors the plane azimuth, for example 180
        ' - 30 = 150.
        Return If(parentRoof.getDachelemente.isEbene, 0, 180 - parentRoof.plainAzimuth)
    End Function

    Public Sub AddModulQuerOderLaengs(ByVal p_hochkant As Boolean)
        Dim rB As RectangleF
        rB = Me.PlacementNeighbourMeasure

        ' RectangleF.IsEmpty is true when width or height is zero or less. With no neighbour
        ' measure, placement starts centred. Otherwise it starts top-left, and the second argument
        ' also differs between the two calls.
        If rB.IsEmpty Then
            AddModul(p_hochkant, True, Integer.MaxValue, Galnelio.Dachzeichnung.Typ.StartPosition.ZENTRIERT, 20, -1, True, False)
        Else
            AddModul(p_hochkant, False, Integer.MaxValue, Galnelio.Dachzeichnung.Typ.StartPosition.LINKSOBEN, 20, -1, True, False)
        End If
    End Sub

End Class
