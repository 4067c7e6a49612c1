Namespace Renvotro.Modulfeld
    ' Members the south Triton field calls.
    Partial Public Class TritonSuedAufstaenderung

        ' Display setting: strong colours for the ballast areas; held.
        Public Property Kontrastdarstellung As Boolean

        ' The wind-load inputs of the field that the project does not hold (module field length and
        ' width, the Swiss width, the Danish zone and the British site data); held, 0 until set.
        Public Class Windlastdaten
            Public LG As Double
            Public BG As Double
            Public BG_CH As Double
            Public WindlastZoneDK As Double
            Public WindLastZoneUKTerrain As Double
            Public WindLastZoneUKCoastal As Boolean
            Public Cheight As Double
            Public WindTerrainUK As Double
            Public WindgradeUK As Double
            Public UKorientation As Double
            Public UKAltitude As Double
            Public UKDistanceToSea As Double
        End Class
        Public ReadOnly Property Modulfelddaten As New Windlastdaten

#Region "Zonenstreifen L1 bis L6"
        ' The strip widths come from the mounting system's own rules (cal_L1_m .. cal_L6_m); the
        ' variant number picks no other table there.
        Public Property VarianteNr As Integer
        Private Function getVarianteNr() As Integer
            Return Me.VarianteNr
        End Function
        Private Function GetL1Wert(ByVal p_Variante As Integer, ByVal p_Hoehe_m As Double, ByVal p_Breite_m As Double) As Double
            Return Me.Gestellsystem.cal_L1_m(p_Hoehe_m, p_Breite_m)
        End Function
        Private Function getL2Wert(ByVal p_Variante As Integer, ByVal p_Hoehe_m As Double, ByVal p_Breite_m As Double) As Double
            Return Me.Gestellsystem.cal_L2_m(p_Hoehe_m, p_Breite_m)
        End Function
        Private Function getWert(ByVal p_Variante As Integer, ByVal p_Hoehe_m As Double, ByVal p_Breite_m As Double) As Double
            Return Me.Gestellsystem.cal_L3_m(p_Hoehe_m, p_Breite_m)
        End Function
        Private Function getWert2(ByVal p_Variante As Integer, ByVal p_Hoehe_m As Double, ByVal p_Tiefe_m As Double) As Double
            Return Me.Gestellsystem.cal_L4_m(p_Hoehe_m, p_Tiefe_m)
        End Function
        Private Function GetL5Wert(ByVal p_Variante As Integer, ByVal p_Hoehe_m As Double, ByVal p_Tiefe_m As Double) As Double
            Return Me.Gestellsystem.cal_L5_m(p_Hoehe_m, p_Tiefe_m)
        End Function
        Private Function getL6Wert(ByVal p_Variante As Integer, ByVal p_Tiefe_m As Double) As Double
            Return Me.Gestellsystem.cal_L6_m(p_Tiefe_m)
        End Function
#End Region

        ' The ground rails of a row stand at equal distances between the outermost two.
        Private Sub SetzeAbstaendeEquidistant()
            Dim sortiert As List(Of Galnelio.Dachzeichnung.Controls.Rail) = Me.Schienen.OrderBy(Function(s) s.positionInCM.X).ToList()
            If sortiert.Count < 3 Then Return
            Dim links As Single = sortiert.First.positionInCM.X
            Dim abstand As Single = (sortiert.Last.positionInCM.X - links) / (sortiert.Count - 1)
            For i As Integer = 1 To sortiert.Count - 2
                sortiert(i).positionInCM = New System.Drawing.PointF(links + i * abstand, sortiert(i).positionInCM.Y)
            Next
        End Sub

        ' The clamps and supports go into the bill of materials by their counts.
        Private Sub ZeichneEndklemmen(ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe, ByVal p_Anzahl As Integer)
            r_bedarfsListe.AnzahlEndklemmen_St += p_Anzahl
        End Sub
        Private Sub ZeichneMittelklemmen(ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe, ByVal p_Anzahl As Integer)
            r_bedarfsListe.AnzahlMittelklemmen_St += p_Anzahl
        End Sub
        Private Sub ZeichneStuetzen(ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe, ByVal p_Anzahl As Integer)
            r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St += p_Anzahl
        End Sub

        ' A module lies on the outer boundary when its centre is in the roof's edge area.
        Private Function LiegtModulAufDerRandaußenbegrenzung(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul) As Boolean
            Dim mitte As New System.Drawing.PointF((p_Modul.Left_cm + p_Modul.Right_cm) * 5.0F, (p_Modul.Top_cm + p_Modul.Bottom_cm) * 5.0F)
            Return Me.Randbereiche.IstInRandbereich(Me.RoofElemente.RoofLeft_mm, Me.RoofElemente.Roofright_mm, Me.RoofElemente.RoofTop_mm, Me.RoofElemente.RoofBottom_mm, mitte)
        End Function

        ' Used by .5.vb: the roof object is the field's drawing with its pitch;
        ' its mean thickness and specific weight are held (0 until set).
        Private Class Dachobjektdaten
            Public Dachneigung As Double
            Public Durchschnittsdicke As Double
            Public Gewichtspezifisch As Double
        End Class
        Private m_DachObjekt As New Dachobjektdaten
        Private ReadOnly Property DachObjekt As Dachobjektdaten
            Get
                m_DachObjekt.Dachneigung = Me.DatenZeichnung.Dachneigung
                Return m_DachObjekt
            End Get
        End Property

        ' Written from its caller RandabstandModulFeldKleinerAlsXMeter (.5.vb): the roof's ground
        ' plan, its four edges in mm as the roof elements give them.
        Private Class Grundrissdaten
            Public Links_mm As Double
            Public Rechts_mm As Double
            Public Oben_mm As Double
            Public Unten_mm As Double
        End Class
        Private ReadOnly Property Grundriss As Grundrissdaten
            Get
                Return New Grundrissdaten With {.Links_mm = Me.RoofElemente.RoofLeft_mm, .Rechts_mm = Me.RoofElemente.Roofright_mm,
                                                .Oben_mm = Me.RoofElemente.RoofTop_mm, .Unten_mm = Me.RoofElemente.RoofBottom_mm}
            End Get
        End Property

        ' Written from the ballast calculation (.4.vb): the norm values of the six wind-load
        ' standards the field builds, under the names .4 reads; the standard is DE, the variants
        ' follow in the order the field declares them (A, CH, PL, DK, GB).
        Private Class Normwerte
            Public SicherheitsbeiwertAbheben As Double
            Public SicherheitsbeiwertVerschieben As Double
            Public SicherheitsStaendigeLast As Double
            Public BoehenStaudruck As Double
            Public Sub New(ByVal p_Norm As Object)
                Me.SicherheitsbeiwertAbheben = p_Norm.SicherheitsbeiwertAbheben
                Me.SicherheitsbeiwertVerschieben = p_Norm.SicherheitsbeiwertVerschieben
                Me.SicherheitsStaendigeLast = p_Norm.SicherheitsbeiwertStaendigeLasten
                Me.BoehenStaudruck = p_Norm.Boenstaudruck_kNproqm
            End Sub
        End Class
        Private ReadOnly Property NormwerteStandard As Normwerte
            Get
                Return New Normwerte(Me.DIN_EN1991_1_4_DE)
            End Get
        End Property
        Private ReadOnly Property NormwerteVariante1 As Normwerte
            Get
                Return New Normwerte(Me.OENORM_EN_1991_1_4_A)
            End Get
        End Property
        Private ReadOnly Property NormwerteVariante2 As Normwerte
            Get
                Return New Normwerte(Me.SIA_261_CH)
            End Get
        End Property
        Private ReadOnly Property NormwerteVariante3 As Normwerte
            Get
                Return New Normwerte(Me.PN_EN_1991_1_4_PL)
            End Get
        End Property
        Private ReadOnly Property NormwerteVariante4 As Normwerte
            Get
                Return New Normwerte(Me.DS_EN_1991_1_4_DK)
            End Get
        End Property
        Private ReadOnly Property NormwerteVariante5 As Normwerte
            Get
                Return New Normwerte(Me.BS_EN_1991_1_4_GB)
            End Get
        End Property

        ' The next table row above the value (the row below is getModulanzahlNiedrigerAlsVergleichswert),
        ' as the Flex field's getModulanzahlHoeherAlsVergleichswert.
        Private Function getTabellenGroesseOben(ByVal p_vergleichsWert As Integer) As Integer
            Return SchluesselSpalteL.Where(Function(x) x > p_vergleichsWert).OrderBy(Function(x) x).Take(1).First
        End Function

        ' The substructure layer: its module's area from the system's module; the reference
        ' coefficient c_ref held (1 until set).
        Private Class Modultypdaten
            Public Modulflaeche As Double
        End Class
        Private Class Modulstatikdaten
            Public Modultyp As New Modultypdaten
        End Class
        Private Class Unterkonstruktionsdaten
            Public Modulstatik As New Modulstatikdaten
            Public c_ref As Double = 1
        End Class
        Private m_UnterkonstruktionsLage As New Unterkonstruktionsdaten
        Private ReadOnly Property UnterkonstruktionsLage As Unterkonstruktionsdaten
            Get
                If Me.Gestellsystem.Modul IsNot Nothing Then m_UnterkonstruktionsLage.Modulstatik.Modultyp.Modulflaeche = Me.Gestellsystem.Modul.Flaeche_m2
                Return m_UnterkonstruktionsLage
            End Get
        End Property

        ' The correction factors of the ballast formulas (.4.vb), held and neutral (1) until set;
        ' the own weight per area MAVW held (0 until set); a field is not semiflexible until set.
        Private Property Erntefaktor As Double = 1
        Private Property ErntefaktorVertikal As Double = 1
        Private Property H As Double = 1
        Private Property B As Double = 1
        Private Property RahmenHoeheC As Double = 1
        Private Property LCTKorrekturfaktor As Double = 1
        Private Property MAVW As Double
        Private Property istSemiflexiblesModulfeld As Boolean
        Private Function getGebaeudeProjektionsfaktor_sigma() As Double
            Return 1
        End Function

    End Class
End Namespace
