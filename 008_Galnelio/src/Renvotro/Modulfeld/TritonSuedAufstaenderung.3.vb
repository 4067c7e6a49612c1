' Sorts the modules of a field into the Ballastberechnung zones Nordecke, Randzone, Zwischenzone
' and Innerezone, and maps a zone and module class to a drawing colour. Roof edges and dimensions
' are read fresh from RoofElemente and DatenZeichnung on every property access. They are converted
' from mm to m and passed with getVarianteNr() into table functions that yield the strip widths L1
' to L6. getZoneVonModul first compares the roof width with the summed strip widths to decide
' which strips exist. It then tests the module's Verankerung against the side strips and its
' Position against the northern strip of depth L4.
Imports Galnelio.Statik
Imports PVscout.Globals
Imports Velterex

Namespace Renvotro.Modulfeld
Partial Public Class TritonSuedAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Variablen"
    ''' <summary>
    ''' Kanten der Dachfläche in mm, an denen die Zonenstreifen anliegen.
    ''' </summary>
    Private Structure Grenzen
        Dim Links_mm As Double
        Dim Rechts_mm As Double
        Dim Oben_mm As Double
        Dim Unten_mm As Double
    End Structure

    ''' <summary>
    ''' Maße, aus denen die Zonenstreifen berechnet werden: Länge und Tiefe der Dachfläche und Gebäudehöhe in mm.
    ''' </summary>
    Private Structure Zonenmasse
        Dim AnzahlModule_Feld As Double
        Dim wertModulausrichtung As Double
        Dim Gebaeudehoehe_mm As Double
    End Structure

    ''' <summary>
    ''' Builds a new Grenzen copy of the current roof edges on every read, so a later change to
    ''' RoofElemente is seen by the next call.
    ''' </summary>
    Private ReadOnly Property Feldgrenzen As Grenzen
        Get
            Return New Grenzen With {.Links_mm = Me.RoofElemente.RoofLeft_mm, .Rechts_mm = Me.RoofElemente.Roofright_mm,
                                     .Oben_mm = Me.RoofElemente.RoofTop_mm, .Unten_mm = Me.RoofElemente.RoofBottom_mm}
        End Get
    End Property

    ''' <summary>
    ''' Built fresh on every read: AnzahlModule_Feld receives the roof width Roofright_mm minus
    ''' RoofLeft_mm and wertModulausrichtung the depth RoofBottom_mm minus RoofTop_mm, both in mm,
    ''' which is what the zone tests divide by 1000.
    ''' </summary>
    Private ReadOnly Property Randbedingungen As Zonenmasse
        Get
            Return New Zonenmasse With {.AnzahlModule_Feld = Me.RoofElemente.Roofright_mm - Me.RoofElemente.RoofLeft_mm,
                                        .wertModulausrichtung = Me.RoofElemente.RoofBottom_mm - Me.RoofElemente.RoofTop_mm,
                                        .Gebaeudehoehe_mm = Me.DatenZeichnung.Gebaeudehoehe}
        End Get
    End Property

    ' Randstreifen (L1), Zwischenstreifen (L2) und nördliche Randtiefe (L4)
    Private ReadOnly Property StreifenbreiteL_m As Double
        Get
            ' Runs the table lookup again on every read; getZoneVonModul reads these widths
            ' several times per module.
            Return getL1_m()
        End Get
    End Property

    Private ReadOnly Property StreifenbreiteS7_m As Double
        Get
            Return getL2_m()
        End Get
    End Property

    Private ReadOnly Property StreifenbreiteC4_m As Double
        Get
            ' Depth of the northern strip, compared both with the whole roof depth and with the
            ' distance from the top edge.
            Return getL4_m()
        End Get
    End Property
#End Region

#Region "Funktionen"

#Region "ZoneErmittelung"

#Region "Zone eines Moduls"
    ' Ermittlung der Zugehörigen Zone für die jeweiligen Module
    Private Function getZoneVonModul(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul) As Renvotro.Gestellsystem.Ballastberechnung.Zone
        Dim zoneModul As Renvotro.Gestellsystem.Ballastberechnung.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Nordecke
        ' First case: the roof width in m is at most two edge strips L1, so the side strips cover
        ' the whole width and neither Zwischenzone nor Innerezone can occur. Example: a width of
        ' 3500 mm with L1 = 2 m gives 3.5 <= 4.
        If Me.Randbedingungen.AnzahlModule_Feld / 1000 <= Me.StreifenbreiteL_m * 2 Then
            ' If the whole roof depth fits inside the northern strip L4, every module of such a
            ' field is Nordecke.
            If Me.Randbedingungen.wertModulausrichtung / 1000 <= Me.StreifenbreiteC4_m Then
                zoneModul = Renvotro.Gestellsystem.Ballastberechnung.Zone.Nordecke
            ElseIf HelperMathe.liegtZwischen(Me.Feldgrenzen.Oben_mm / 1000, Me.Feldgrenzen.Oben_mm / 1000 + Me.StreifenbreiteC4_m, p_Modul.Position / 100) Then
                zoneModul = Renvotro.Gestellsystem.Ballastberechnung.Zone.Nordecke
            Else
                zoneModul = Renvotro.Gestellsystem.Ballastberechnung.Zone.Randzone
            End If
        ElseIf Me.Randbedingungen.AnzahlModule_Feld / 1000 > Me.StreifenbreiteL_m * 2 _
            AndAlso Me.Randbedingungen.AnzahlModule_Feld / 1000 - Me.StreifenbreiteL_m * 2 <= Me.StreifenbreiteS7_m * 2 Then
            ' Second case: the width exceeds 2·L1, but the remainder fits into two intermediate
            ' strips L2. Modules outside the side strips become Zwischenzone and no Innerezone is
            ' produced. Example: a width of 9000 mm with L1 = 2 m and L2 = 3 m gives 9 − 4 = 5 <=
            ' 6.
            If Me.Randbedingungen.wertModulausrichtung / 1000 <= Me.StreifenbreiteC4_m Then
                ' With a shallow roof (depth <= L4), the side strips of width L1 measured inward
                ' from Links_mm and Rechts_mm are Nordecke over their whole depth; the module's
                ' Verankerung in m decides membership.
                If HelperMathe.liegtZwischen(Me.Feldgrenzen.Links_mm / 1000, Me.Feldgrenzen.Links_mm / 1000 + Me.StreifenbreiteL_m, p_Modul.Verankerung / 1000) _
                    OrElse HelperMathe.liegtZwischen(Me.Feldgrenzen.Rechts_mm / 1000 - Me.StreifenbreiteL_m, Me.Feldgrenzen.Rechts_mm / 1000, p_Modul.Verankerung / 1000) Then
                    zoneModul = Renvotro.Gestellsystem.Ballastberechnung.Zone.Nordecke
                Else
                    zoneModul = Renvotro.Gestellsystem.Ballastberechnung.Zone.Zwischenzone
                End If
            Else
                If HelperMathe.liegtZwischen(Me.Feldgrenzen.Links_mm / 1000, Me.Feldgrenzen.Links_mm / 1000 + Me.StreifenbreiteL_m, p_Modul.Verankerung / 1000) _
                    OrElse HelperMathe.liegtZwischen(Me.Feldgrenzen.Rechts_mm / 1000 - Me.StreifenbreiteL_m, Me.Feldgrenzen.Rechts_mm / 1000, p_Modul.Verankerung / 1000) Then
                    ' Inside a side strip, only the part within L4 of the top edge is Nordecke.
                    If HelperMathe.liegtZwischen(Me.Feldgrenzen.Oben_mm / 1000, Me.Feldgrenzen.Oben_mm / 1000 + Me.StreifenbreiteC4_m, p_Modul.Position / 100) Then
                        zoneModul = Renvotro.Gestellsystem.Ballastberechnung.Zone.Nordecke
                    Else
                        zoneModul = Renvotro.Gestellsystem.Ballastberechnung.Zone.Randzone
                    End If
                Else
                    zoneModul = Renvotro.Gestellsystem.Ballastberechnung.Zone.Zwischenzone
                End If
            End If
        Else
            ' Third case: the width leaves room beyond the strips, so each side carries an L1 edge
            ' strip followed by an L2 intermediate strip, and the middle is Innerezone. Example:
            ' Links_mm = 0, width 20000 mm, L1 = 2 m, L2 = 3 m. A Verankerung of 1500 mm falls in
            ' 0–2 m (edge), 4000 mm falls in 2–5 m (Zwischenzone), and 10000 mm falls in neither
            ' (Innerezone).
            If Me.Randbedingungen.wertModulausrichtung / 1000 <= Me.StreifenbreiteC4_m Then
                ' The edge strip is tested before the intermediate strip, so for a Verankerung on
                ' their shared boundary at Links_mm/1000 + L1 the first test that accepts it
                ' decides.
                If HelperMathe.liegtZwischen(Me.Feldgrenzen.Links_mm / 1000, Me.Feldgrenzen.Links_mm / 1000 + Me.StreifenbreiteL_m, p_Modul.Verankerung / 1000) _
                    OrElse HelperMathe.liegtZwischen(Me.Feldgrenzen.Rechts_mm / 1000 - Me.StreifenbreiteL_m, Me.Feldgrenzen.Rechts_mm / 1000, p_Modul.Verankerung / 1000) Then
                    zoneModul = Renvotro.Gestellsystem.Ballastberechnung.Zone.Nordecke
                ElseIf HelperMathe.liegtZwischen(Me.Feldgrenzen.Links_mm / 1000 + Me.StreifenbreiteL_m, Me.Feldgrenzen.Links_mm / 1000 + Me.StreifenbreiteL_m + Me.StreifenbreiteS7_m, p_Modul.Verankerung / 1000) _
                    OrElse HelperMathe.liegtZwischen(Me.Feldgrenzen.Rechts_mm / 1000 - Me.StreifenbreiteL_m - Me.StreifenbreiteS7_m, Me.Feldgrenzen.Rechts_mm / 1000 - Me.StreifenbreiteL_m, p_Modul.Verankerung / 1000) Then
                    zoneModul = Renvotro.Gestellsystem.Ballastberechnung.Zone.Zwischenzone
                Else
                    zoneModul = Renvotro.Gestellsystem.Ballastberechnung.Zone.Innerezone
                End If
            Else
                If HelperMathe.liegtZwischen(Me.Feldgrenzen.Links_mm / 1000, Me.Feldgrenzen.Links_mm / 1000 + Me.StreifenbreiteL_m, p_Modul.Verankerung / 1000) _
                    OrElse HelperMathe.liegtZwischen(Me.Feldgrenzen.Rechts_mm / 1000 - Me.StreifenbreiteL_m, Me.Feldgrenzen.Rechts_mm / 1000, p_Modul.Verankerung / 1000) Then
                    ' Only the edge strips are split by the northern depth L4 into Nordecke and
                    ' Randzone; Zwischenzone and Innerezone keep their zone over the full depth.
                    If HelperMathe.liegtZwischen(Me.Feldgrenzen.Oben_mm / 1000, Me.Feldgrenzen.Oben_mm / 1000 + Me.StreifenbreiteC4_m, p_Modul.Position / 100) Then
                        zoneModul = Renvotro.Gestellsystem.Ballastberechnung.Zone.Nordecke
                    Else
                        zoneModul = Renvotro.Gestellsystem.Ballastberechnung.Zone.Randzone
                    End If
                ElseIf HelperMathe.liegtZwischen(Me.Feldgrenzen.Links_mm / 1000 + Me.StreifenbreiteL_m, Me.Feldgrenzen.Links_mm / 1000 + Me.StreifenbreiteL_m + Me.StreifenbreiteS7_m, p_Modul.Verankerung / 1000) _
                    OrElse HelperMathe.liegtZwischen(Me.Feldgrenzen.Rechts_mm / 1000 - Me.StreifenbreiteL_m - Me.StreifenbreiteS7_m, Me.Feldgrenzen.Rechts_mm / 1000 - Me.StreifenbreiteL_m, p_Modul.Verankerung / 1000) Then
                    zoneModul = Renvotro.Gestellsystem.Ballastberechnung.Zone.Zwischenzone
                Else
                    zoneModul = Renvotro.Gestellsystem.Ballastberechnung.Zone.Innerezone
                End If
            End If
        End If
        ' Every branch above assigns a zone, so the Nordecke start value is always replaced.
        Return zoneModul
    End Function
#End Region

#End Region

#Region "Farbe eines Bereichs"
    ''' <summary>
    ''' Maps the eight combinations of the four zones with ErstesBisViertesModul or InnereModule to
    ''' a colour. Kontrastdarstellung selects strong colours; otherwise paler counterparts are used.
    ''' Any other key combination is drawn White.
    ''' </summary>
    Private Function getFarbeBereich(ByVal p_Key As KeyMatrix) As System.Drawing.Color
        Dim farbe As System.Drawing.Color = System.Drawing.Color.White
        If Me.Kontrastdarstellung Then
            If p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Nordecke AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.ErstesBisViertesModul Then
                farbe = System.Drawing.Color.Yellow
            ElseIf p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Nordecke AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.InnereModule Then
                farbe = System.Drawing.Color.Gold
            ElseIf p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Randzone AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.ErstesBisViertesModul Then
                farbe = System.Drawing.Color.Brown
            ElseIf p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Randzone AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.InnereModule Then
                farbe = System.Drawing.Color.Orange
            ElseIf p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Zwischenzone AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.ErstesBisViertesModul Then
                farbe = System.Drawing.Color.HotPink
            ElseIf p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Zwischenzone AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.InnereModule Then
                farbe = System.Drawing.Color.Turquoise
            ElseIf p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Innerezone AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.ErstesBisViertesModul Then
                farbe = System.Drawing.Color.Gray
            ElseIf p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Innerezone AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.InnereModule Then
                farbe = System.Drawing.Color.Blue
            End If
        Else
            If p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Nordecke AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.ErstesBisViertesModul Then
                farbe = System.Drawing.Color.LightYellow
            ElseIf p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Nordecke AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.InnereModule Then
                farbe = System.Drawing.Color.LemonChiffon
            ElseIf p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Randzone AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.ErstesBisViertesModul Then
                farbe = System.Drawing.Color.BurlyWood
            ElseIf p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Randzone AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.InnereModule Then
                farbe = System.Drawing.Color.PeachPuff
            ElseIf p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Zwischenzone AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.ErstesBisViertesModul Then
                farbe = System.Drawing.Color.Pink
            ElseIf p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Zwischenzone AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.InnereModule Then
                farbe = System.Drawing.Color.PaleTurquoise
            ElseIf p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Innerezone AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.ErstesBisViertesModul Then
                farbe = System.Drawing.Color.LightGray
            ElseIf p_Key.Zone = Renvotro.Gestellsystem.Ballastberechnung.Zone.Innerezone AndAlso p_Key.Modul = Renvotro.Gestellsystem.Ballastberechnung.Modul.InnereModule Then
                farbe = System.Drawing.Color.LightBlue
            End If
        End If
        Return farbe
    End Function
#End Region

#Region "Utilities"
    ''' <summary>
    ''' Returns the largest entry of SchluesselSpalteL that does not exceed p_vergleichsWert; for
    ''' example, entries 2, 4 and 8 with value 5 give 4, and an exact match returns itself.
    ''' Enumerable.First throws InvalidOperationException when every entry is larger.
    ''' </summary>
    Private Function getModulanzahlNiedrigerAlsVergleichswert(ByVal p_vergleichsWert As Integer) As Integer
        Return (From item In SchluesselSpalteL Where item <= p_vergleichsWert Order By item Descending).First
    End Function

    ''' <summary>
    ''' Each strip lookup converts the building height and one roof dimension from mm to m and
    ''' passes them with getVarianteNr() to its table function. getL3_m, getL2_m and getL1_m use the
    ''' width (AnzahlModule_Feld), while getL4_m and getL5_m use the depth (wertModulausrichtung).
    ''' </summary>
    Private Function getL3_m() As Double
        Return getWert(getVarianteNr(), Me.Randbedingungen.Gebaeudehoehe_mm / 1000, Me.Randbedingungen.AnzahlModule_Feld / 1000)
    End Function

    Private Function getL4_m() As Double
        Return getWert2(getVarianteNr(), Me.Randbedingungen.Gebaeudehoehe_mm / 1000, Me.Randbedingungen.wertModulausrichtung / 1000)
    End Function

    Private Function getL5_m() As Double
        Return GetL5Wert(getVarianteNr(), Me.Randbedingungen.Gebaeudehoehe_mm / 1000, Me.Randbedingungen.wertModulausrichtung / 1000)
    End Function

    Private Function getL2_m() As Double
        Return getL2Wert(getVarianteNr(), Me.Randbedingungen.Gebaeudehoehe_mm / 1000, Me.Randbedingungen.AnzahlModule_Feld / 1000)
    End Function

    Private Function getL1_m() As Double
        Return GetL1Wert(getVarianteNr(), Me.Randbedingungen.Gebaeudehoehe_mm / 1000, Me.Randbedingungen.AnzahlModule_Feld / 1000)
    End Function

    ''' <summary>
    ''' getL6_m depends only on the variant and the roof depth, not on the building height.
    ''' </summary>
    Private Function getL6_m() As Double
        Return getL6Wert(getVarianteNr(), Me.Randbedingungen.wertModulausrichtung / 1000)
    End Function

#End Region

#End Region

End Class
End Namespace
