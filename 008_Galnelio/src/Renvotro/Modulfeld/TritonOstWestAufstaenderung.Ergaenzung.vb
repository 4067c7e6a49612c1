Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls

Namespace Renvotro.Modulfeld
    Partial Public Class TritonOstWestAufstaenderung

        ' Used by .5.vb: the module field's edges, which the callers multiply by
        ' 1000 and compare with the roof's edges in mm, so they hold metres like Oben_m/Unten_m.
        Private ReadOnly Property PVModulObererRand_mm As Double
            Get
                Return Me.Oben_m
            End Get
        End Property
        Private ReadOnly Property PVModulUntererRand_mm As Double
            Get
                Return Me.Unten_m
            End Get
        End Property
        Private Function getPVModulRechterRand_mm() As Double
            Return Me.Rechts_m
        End Function
        Private Function getPVModulLinkerRand_mm() As Double
            Return Me.Links_m
        End Function

        ' Used by .5.vb: the roof area's four edges in mm, as the roof elements
        ' give them.
        Private ReadOnly Property Dachflaeche As DachflaechenRaender
            Get
                Return New DachflaechenRaender With {.ObererRand_mm = Me.RoofElemente.RoofTop_mm, .UntererRand_mm = Me.RoofElemente.RoofBottom_mm,
                                                     .LinkerRand_mm = Me.RoofElemente.RoofLeft_mm, .RechterRand_mm = Me.RoofElemente.Roofright_mm}
            End Get
        End Property

        Private Class DachflaechenRaender
            Public ObererRand_mm As Double
            Public UntererRand_mm As Double
            Public RechterRand_mm As Double
            Public LinkerRand_mm As Double
        End Class

        ' Used by .5.vb: the parapet correction and its standard value before
        ' the Triton rule; held values, 0 until the statics set them.
        Public Property Attikakorrektur As Double
        Public Property AttikakorrekturStandard As Double

        ' The generator unit whose orientation decides the support width
        ' (the field's first unit).
        Private ReadOnly Property Generatoreinheit As Global.Renvotro.Gestellsystem.GeneratorEinheitControl
            Get
                For Each einheit As Global.Renvotro.Gestellsystem.GeneratorEinheitControl In Me.PVGeneratorEinheiten
                    Return einheit
                Next
                Return Nothing
            End Get
        End Property

        ' Written from its caller setzeGestellsystem: the three steps it runs. The purlin spacing
        ' (the profile spacings getSpannweite_m reads) has no data in the field and nothing reached
        ' reads it; the rails are the field's own ground rails and clamp bars (.2). The wind step is
        ' the ballast per module by zone, row and place (BallastwerteAufModuleDesModulfeldesVerteilen,
        ' .3), which is not built yet: it stays without effect.
        Private Sub SollMittelPfettenAbstandAusrechnen()
        End Sub
        Private Sub schienenBefestigungAusrechnen()
            Me.setzeBodenschienen()
            Me.setzeModulklemmleisten()
        End Sub
        Private Sub windFaktorBestimmen()
        End Sub

        ' Used by .2.vb, as the east-west Flex field has them: the field's height
        ' is its greatest height; the roof's height, depth and width without overhang in mm come
        ' from the roof elements.
        Private ReadOnly Property ModulfeldHoehe As Double
            Get
                Return Me.MaximaleHoehe_m
            End Get
        End Property

        Private Class Dachdaten
            Public Dachhoehe_mm As Double
            Public BemassungslaengeDachflaeche_mm As Double
            Public BemassungRechtwinkligeDachbreiteohneUeberstand_mm As Double
        End Class
        Private ReadOnly Property Dach As Dachdaten
            Get
                Return New Dachdaten With {.Dachhoehe_mm = Me.RoofElemente.DachHoehe_mm,
                                           .BemassungslaengeDachflaeche_mm = Me.RoofElemente.RoofBottom_mm - Me.RoofElemente.RoofTop_mm,
                                           .BemassungRechtwinkligeDachbreiteohneUeberstand_mm = Me.RoofElemente.Roofright_mm - Me.RoofElemente.RoofLeft_mm}
            End Get
        End Property

        ' Written from its caller getSpannweite_m (.2.vb): the stand's tilt is the system's; the
        ' support and upper profile spacings and whether the profiles lie flush are held (0/False
        ' until set).
        Private Class Profildaten
            Public Tragschienenabstand_mm As Double
            Public oberenTragprofilAbstand_mm As Double
        End Class
        Private Class Montagedatendaten
            Public Aufstaenderungswinkel As Decimal
            Public Profile As New Profildaten
        End Class
        Private m_Profile As New Profildaten
        Private ReadOnly Property Montagedaten As Montagedatendaten
            Get
                Return New Montagedatendaten With {.Aufstaenderungswinkel = Me.Gestellsystem.Aufstaenderungswinkel_Grad, .Profile = m_Profile}
            End Get
        End Property
        Private Property TragprofileBündigeingelegt As Boolean

    End Class
End Namespace

Namespace Renvotro.Gestellsystem
    Partial Public Class TritonOstWestAufstaenderung

        ' Written from the east-west Triton field's callers (Renvotro/Modulfeld/TritonOstWestAufstaenderung*.vb):
        ' the wind inputs its load calculators take. Held values (0/Nothing until set), except the
        ' project and its wind zone, which are read where they are.
        Public ReadOnly Property GestellProjekt As Projekt
            Get
                Return g_projekt
            End Get
        End Property
        Public ReadOnly Property Windzone As Integer
            Get
                Return g_projekt.Windlastzone.Windzone
            End Get
        End Property
        Public Property IstHochkant As Boolean
        Public ReadOnly Property Modulart As Galnelio.Artikel.PVModul
            Get
                Return Me.Modul
            End Get
        End Property
        Public Property Gebäudehöhe As Double
        Public Property ModulFlaecheL As Double
        Public Property VorderkanteL As Double
        Public Property Windgebiet As Integer
        Public Property WindlastFaktor As Double
        Public Property StaendigeLast As Double
        Public Property Gebäudeart As String
        Public Property HinderniseP As Double
        Public Property TerrainP As Double
        Public Property DachneigungHauptdachW As Double
        Public Property DachformP As Double
        Public Property TrauflageF As Double
        Public Property LastrichtungP As Double

        ' The support (Stock) width in mm, for the module orientation
        ' given; held value, 0 until the article data sets it.
        Public Property StockbreiteF_mm_Wert As Double
        Public ReadOnly Property StockbreiteF_mm(ByVal p_mitToleranz As Boolean) As Double
            Get
                Return Me.StockbreiteF_mm_Wert
            End Get
        End Property
        Public ReadOnly Property StockbreiteF_mm(ByVal p_Ausrichtung As Integer, ByVal p_mitToleranz As Boolean) As Double
            Get
                Return Me.StockbreiteF_mm_Wert
            End Get
        End Property

    End Class
End Namespace

Namespace Renvotro.Gestellsystem
    ' Written from its caller (Renvotro/Modulfeld/TritonOstWestAufstaenderung.vb AnzahlStuetzen):
    ' the orientation of the unit's modules (its first module's).
    Partial Public Class GeneratorEinheitControl
        Public ReadOnly Property Ausrichtung As Integer
            Get
                If Me.PV_Module Is Nothing OrElse Me.PV_Module.Count = 0 Then Return 0
                Return Me.PV_Module(0).Ausrichtung
            End Get
        End Property
    End Class
End Namespace

Namespace Renvotro.Gestellsystem.WindlastBerechnungen

    ' Written from the east-west Triton field's callers: the calculators built from the project, the
    ' site, the wind zone, the building height and the system's load inputs. The wind zone and the
    ' building height go to the calculator's own inputs; the rest is held.
    Partial Friend Class DIN_EN1991_1_4_DE
        Public Sub New(ByVal p_Projekt As Object, ByVal p_Standort As Object, ByVal p_KennzahlWindzone As Integer, ByVal p_Gebaeudehoehe_m As Double, ByVal p_Hoehe_m As Double, ByVal p_Windgebiet As Object, ByVal p_WindlastFaktor As Double, ByVal p_StaendigeLast As Double)
            Me.New()
            Me.KennzahlWindzone = p_KennzahlWindzone
            Me.DachhoeheInclAttikahoehe_m = p_Gebaeudehoehe_m
        End Sub
    End Class

    Partial Class OENORM_EN_1991_1_4_A
        Public Sub New(ByVal p_Projekt As Object, ByVal p_Standort As Object, ByVal p_KennzahlWindzone As Integer, ByVal p_Gebaeudehoehe_m As Double, ByVal p_Hoehe_m As Double, ByVal p_Windgebiet As Object, ByVal p_WindlastFaktor As Double, ByVal p_Gebaeudeart As String, ByVal p_StaendigeLast As Double)
            Me.New()
            Me.KennzahlWindzone = p_KennzahlWindzone
            Me.DachhoeheInclAttikahoehe_m = p_Gebaeudehoehe_m
        End Sub
    End Class

    Partial Friend Class SIA_261_CH
        Public Sub New(ByVal p_Projekt As Object, ByVal p_Standort As Object, ByVal p_KennzahlWindzone As Integer, ByVal p_Gebaeudehoehe_m As Double, ByVal p_Hoehe_m As Double, ByVal p_Windgebiet As Object, ByVal p_StaendigeLast As Double)
            Me.New()
            Me.KennzahlWindzone = p_KennzahlWindzone
            Me.DachhoeheInclAttikahoehe_m = p_Gebaeudehoehe_m
        End Sub
    End Class

    Partial Class PN_EN_1991_1_4_PL
        Public Sub New(ByVal p_Projekt As Object, ByVal p_Standort As Object, ByVal p_KennzahlWindzone As Integer, ByVal p_Gebaeudehoehe_m As Double, ByVal p_Hoehe_m As Double, ByVal p_Windgebiet As Object, ByVal p_WindlastFaktor As Double, ByVal p_StaendigeLast As Double)
            Me.New()
            Me.KennzahlWindzone = p_KennzahlWindzone
            Me.DachhoeheInclAttikahoehe_m = p_Gebaeudehoehe_m
        End Sub
    End Class

    Partial Class DS_EN_1991_1_4_DK
        Public Sub New(ByVal p_Projekt As Object, ByVal p_Standort As Object, ByVal p_KennzahlWindzone As Integer, ByVal p_Gebaeudehoehe_m As Double, ByVal p_Hoehe_m As Double, ByVal p_Windgebiet As Object, ByVal p_WindlastFaktor As Double, ByVal p_Hindernis As Double, ByVal p_StaendigeLast As Double)
            Me.New()
            Me.KennzahlWindzone = p_KennzahlWindzone
            Me.DachhoeheInclAttikahoehe_m = p_Gebaeudehoehe_m
        End Sub
    End Class

    Partial Class BS_EN_1991_1_4_GB
        Public Sub New(ByVal p_Projekt As Object, ByVal p_Standort As Object, ByVal p_KennzahlWindzone As Integer, ByVal p_Gebaeudehoehe_m As Double, ByVal p_Hoehe_m As Double, ByVal p_Windgebiet As Object, ByVal p_WindlastFaktor As Double, ByVal p_Terrain As Double, ByVal p_DachneigungHauptdach As Double, ByVal p_Dachform As Double, ByVal p_Trauflage As Double, ByVal p_Lastrichtung As Double, ByVal p_StaendigeLast As Double)
            Me.New()
            Me.KennzahlWindzone = p_KennzahlWindzone
            Me.DachhoeheInclAttikahoehe_m = p_Gebaeudehoehe_m
        End Sub
    End Class

End Namespace
