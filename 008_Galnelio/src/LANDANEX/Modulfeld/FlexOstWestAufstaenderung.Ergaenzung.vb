Namespace LANDANEX.Modulfeld

    Partial Public Class FlexOstWestAufstaenderung : Inherits PVscout.Gestellsystem.StatischesModulfeld

        ' Die Unterkonstruktion ist das Gestellsystem der Dachzeichnung.
        Private ReadOnly Property Unterkonstruktion As Object
            Get
                Return Me.DatenZeichnung.Gestellsystem
            End Get
        End Property

        ''' <summary>
        ''' Der kleinste Schluessel aus SchluesselSpalteL, der echt groesser als der Vergleichswert ist
        ''' (Gegenstueck zu getModulanzahlNiedrigerAlsVergleichswert): bei {4, 8, 12} gibt 5 den Wert 8.
        ''' </summary>
        Private Function getModulanzahlHoeherAlsVergleichswert(ByVal p_vergleichsWert As Integer) As Integer
            Return SchluesselSpalteL.Where(Function(x) x > p_vergleichsWert).OrderBy(Function(x) x).Take(1).First
        End Function

    End Class

End Namespace

Namespace LANDANEX.Modulfeld

    ' Members the east-west Flex field calls.
    Partial Public Class FlexOstWestAufstaenderung

        ' The roof the field lies on: its height and width in mm; the module holes per module in
        ' the first direction are held.
        Public Class PvAnlagendaten
            Public Property getDachhoehe As Double
            Public Property MaxWidth As Double
            Public Property ModulLöcherProModul1Richtung As Double
        End Class
        Private ReadOnly Property getAktuellePvAnlage As PvAnlagendaten
            Get
                Return New PvAnlagendaten With {.getDachhoehe = Me.RoofElemente.DachHoehe_mm,
                                                .MaxWidth = Me.RoofElemente.Roofright_mm - Me.RoofElemente.RoofLeft_mm}
            End Get
        End Property

        ' The edge strips of the flat roof in m, from the zone split of the module area.
        Private ReadOnly Property Randzonen As Galnelio.Statik.ZoneEinteilungFlachdach
            Get
                Dim bfr As System.Drawing.SizeF = Me.DatenZeichnung.BereichFuerModuleNachNeigungswinkel
                Return New Galnelio.Statik.ZoneEinteilungFlachdach(bfr.Width, bfr.Height, Me.DatenZeichnung.Gebaeudehoehe, Me.DatenZeichnung.Attikahoehe)
            End Get
        End Property
        Private ReadOnly Property LängeRandUnten As Double
            Get
                Return Me.Randzonen.LaengeObenUnten / 1000
            End Get
        End Property
        Private ReadOnly Property LängeRandOben As Double
            Get
                Return Me.Randzonen.LaengeObenUnten / 1000
            End Get
        End Property
        Private ReadOnly Property QuerabstandRandRechts As Double
            Get
                Return Me.Randzonen.LaengeLinksRechts / 1000
            End Get
        End Property
        Private ReadOnly Property QuerabstandRandLinks As Double
            Get
                Return Me.Randzonen.LaengeLinksRechts / 1000
            End Get
        End Property

        ' The field's distances from the roof's edges in mm.
        Public Class Randabstaende
            Public AbstandOben_mm As Double
            Public AbstandUnten_mm As Double
            Public AbstandLinks_mm As Double
            Public AbstandRechts_mm As Double
        End Class
        Private ReadOnly Property Modul As Randabstaende
            Get
                Return New Randabstaende With {.AbstandOben_mm = Me.Oben_m * 1000 - Me.RoofElemente.RoofTop_mm,
                                               .AbstandUnten_mm = Me.RoofElemente.RoofBottom_mm - Me.Unten_m * 1000,
                                               .AbstandLinks_mm = Me.Links_m * 1000 - Me.RoofElemente.RoofLeft_mm,
                                               .AbstandRechts_mm = Me.RoofElemente.Roofright_mm - Me.Rechts_m * 1000}
            End Get
        End Property

        ' The parapet coefficient (with the rear part) is the field's hph.
        Private Function KoeffizientHoeheAttikaMitHinterem() As Double
            Return Me.hph
        End Function

        ' The end clamps are counted from the rows; none is laid as a drawing element.
        Private Sub setzeEndklemmen()
        End Sub

        Private ReadOnly Property ModulfeldHoehe As Double
            Get
                Return Me.MaximaleHoehe_m
            End Get
        End Property

        ' The generator unit of a row: its left edge in mm.
        Public Class Einheitsdaten
            Public X_Links_mm As Double
        End Class
        Private Function getGeneratorEinheit(ByVal p_Reihe As Galnelio.Dachzeichnung.Controls.ModulReihe) As Einheitsdaten
            Dim einheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit = Nothing
            If p_Reihe.ModuleDerReihe.Count > 0 Then einheit = p_Reihe.ModuleDerReihe(0).PvGeneratorEinheit
            If einheit Is Nothing Then Return New Einheitsdaten With {.X_Links_mm = p_Reihe.X_Links_mm}
            Return New Einheitsdaten With {.X_Links_mm = einheit.Left_cm * 10}
        End Function

        ' The text key of the ground level (own name as value).
        Private Class Galnelio_Forms
            Public Const GOK As String = "GOK"
        End Class

    End Class

End Namespace

Namespace LANDANEX.Gestellsystem
    ' Written from the east-west Flex field's callers (LANDANEX/Modulfeld/FlexOstWestAufstaenderung*.vb):
    ' beam and hook sizes, roof overlap and the chosen overhang are held (0 until set); the module
    ' height is the module's length.
    Partial Public Class FlexOstWestAufstaenderung
        Public Property BeamWidth As Double
        Public Property beamLength_mm As Double
        Public Property OverlapLengthRoof_mm As Double
        Public Property PhSPGewaehlterUeberstand_mm As Double
        Public Class Hakendaten
            Public Property Breite_m As Double
        End Class
        Public ReadOnly Property Haken As New Hakendaten
        Public ReadOnly Property ModulHoehe_mm As Double
            Get
                If Me.Modul Is Nothing Then Return 0
                Return CDbl(Me.Modul.Laenge_mm)
            End Get
        End Property
    End Class
End Namespace
