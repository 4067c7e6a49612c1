Namespace Zenlalio.Modulfeld

    Partial Public Class TRICFboxOstWestAufstaenderung

        ''' <summary>
        ''' Suchrichtung der Nachbarschaftspruefung: horizontal sucht linke/rechte Nachbarn, vertikal obere/untere.
        ''' </summary>
        Private Enum enumRichtung
            horizontal
            vertikal
        End Enum

        ''' <summary>
        ''' Die beiden Einheiten ueberlappen quer zur Suchrichtung um mindestens p_Minimum_cm
        ''' (horizontal: in der Hoehe, vertikal: in der Breite).
        ''' </summary>
        Private Shared Function IntersectsMinimum(ByVal p_a As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit, ByVal p_b As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit, ByVal p_Minimum_cm As Single, ByVal p_Richtung As enumRichtung) As Boolean
            Dim spanneA As Single() = getSpanneQuer(p_a, p_Richtung)
            Dim spanneB As Single() = getSpanneQuer(p_b, p_Richtung)
            Return Math.Min(spanneA(1), spanneB(1)) - Math.Max(spanneA(0), spanneB(0)) >= p_Minimum_cm
        End Function

        ''' <summary>
        ''' Eine der beiden Einheiten liegt quer zur Suchrichtung ganz in der anderen, bis auf p_Minimum_cm.
        ''' </summary>
        Private Shared Function ContainsMinimum(ByVal p_a As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit, ByVal p_b As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit, ByVal p_Minimum_cm As Single, ByVal p_Richtung As enumRichtung) As Boolean
            Dim spanneA As Single() = getSpanneQuer(p_a, p_Richtung)
            Dim spanneB As Single() = getSpanneQuer(p_b, p_Richtung)
            Return (spanneA(0) <= spanneB(0) + p_Minimum_cm AndAlso spanneA(1) >= spanneB(1) - p_Minimum_cm) _
                OrElse (spanneB(0) <= spanneA(0) + p_Minimum_cm AndAlso spanneB(1) >= spanneA(1) - p_Minimum_cm)
        End Function

        Private Shared Function getSpanneQuer(ByVal p_Einheit As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit, ByVal p_Richtung As enumRichtung) As Single()
            If p_Richtung = enumRichtung.horizontal Then
                Return New Single() {p_Einheit.Top_cm, p_Einheit.Bottom_cm}
            End If
            Return New Single() {p_Einheit.Left_cm, p_Einheit.Right_cm}
        End Function


        ''' <summary>
        ''' True, wenn p_Wert zwischen p_Von und p_Bis liegt (beide Grenzen eingeschlossen).
        ''' </summary>
        Private Shared Function istZwischen(ByVal p_Von As Integer, ByVal p_Bis As Integer, ByVal p_Wert As Integer) As Boolean
            Return p_Wert >= p_Von AndAlso p_Wert <= p_Bis
        End Function

        ''' <summary>
        ''' Trägt den Bereich für die Modulposition in die Übersicht der Bereiche ein; eine dort schon
        ''' vermerkte Modul-ID bleibt erhalten (-1, wenn noch keine vermerkt ist).
        ''' </summary>
        Private Sub SetzeBereich(ByVal p_Koordinate As Point, ByVal p_Bereich As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich)
            Dim modulID As Integer = -1
            If UebersichtBereiche IsNot Nothing AndAlso UebersichtBereiche.ContainsKey(p_Koordinate) Then
                modulID = UebersichtBereiche(p_Koordinate).Item2
            End If
            setzeDatenInUebersichtBereiche(p_Koordinate, p_Bereich, modulID)
        End Sub

        ''' <summary>
        ''' Setzt den Bereich (Eck, Rand, Stör) eines TRICF-Moduls; andere Module tragen keinen Bereich.
        ''' </summary>
        Private Sub SetzeModulDerart(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_Bereich As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich)
            Dim modulTRICF As Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF = TryCast(p_Modul, Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF)
            If modulTRICF IsNot Nothing Then modulTRICF.Bereich = p_Bereich
        End Sub

        ' The element the field's ground rails come from (setzeBodenschienen with the field height, .2): the
        ' system, which carries the field on the rails at its two edges (no inner rails: two rails, spaced
        ' by the field height), joins segments across half its row gap and gives the expansion joint.
        Private Class ErzeugendesElement
            Private ReadOnly m_Gestellsystem As PVscout.Gestellsystem.Zenlalio.TRICFboxOstWestAufstaenderung
            Public Sub New(ByVal p_Gestellsystem As PVscout.Gestellsystem.Zenlalio.TRICFboxOstWestAufstaenderung)
                m_Gestellsystem = p_Gestellsystem
            End Sub
            Public ReadOnly Property ContainingRoofElement As PVscout.Gestellsystem.Zenlalio.TRICFboxOstWestAufstaenderung
                Get
                    Return m_Gestellsystem
                End Get
            End Property
            Public Function AnzahlSchienen(ByVal p_Feldhoehe_m As Double) As Integer
                Return 2
            End Function
            Public Function SchienenAbstand_m(ByVal p_Feldhoehe_m As Double) As Double
                Return p_Feldhoehe_m
            End Function
            Public ReadOnly Property SchienenAbstand_mm As Double
                Get
                    Return CDbl(m_Gestellsystem.VertikalAbstand_m(False)) * 1000.0
                End Get
            End Property
        End Class
        Private ReadOnly Property ContainingErzeugendesElement As ErzeugendesElement
            Get
                Return New ErzeugendesElement(Me.Gestellsystem)
            End Get
        End Property

        ' The first rail's offset from the field edge in m: half the system's row gap (as .2 reckons Versatz).
        Private ReadOnly Property Versatz_m As Double
            Get
                Return CDbl(Me.Gestellsystem.VertikalAbstand_m(False)) / 2.0
            End Get
        End Property

        ' Whether the ballast is reckoned for modules not optimised for the roof's slope (.4); held.
        Private Property nichtNeigungsoptimiert As Boolean

        ' A unit more than 5 m from its neighbours is taken up afresh by the set-back corner walk
        ' (setzeBereicheDerModule, .5): its separate treatment is reset.
        Private Sub Status_Bereich_Zuruecksetzen(ByVal p_Einheit As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl)
            p_Einheit.IDfuerGesonderteBehandlung = -1
        End Sub

        ' The set-back corners noted by ZurueckgesetzteEckenDefinierenOben/Unten (.5, .6): each unit of the
        ' noted area (its IDfuerGesonderteBehandlung) gets its corner split (GesonderteEckBreicheSetzen).
        Private Sub ZurueckgesetzteEckeSetzen(ByVal p_ID As Integer, ByVal p_Links As Boolean, ByVal p_Rechts As Boolean, ByVal p_Oben As Boolean, ByVal p_Unten As Boolean)
            For Each einheit In Me.PVGeneratorEinheiten.OfType(Of PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl)().Where(Function(e) e.IDfuerGesonderteBehandlung = p_ID)
                Me.GesonderteEckBreicheSetzen(einheit)
            Next
        End Sub

        ' The disturbance marking (StoerStellenUndSchneisseSetzen, .7): a side of the unit (east, west, the
        ' aisle below, the whole aisle above) is disturbed when its gap state is the one asked for.
        Private Function StoerstelleVorhanden(ByVal p_Einheit As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl, ByVal p_Seite As Global.Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende, ByVal p_BereichVorgabe As Global.Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende) As Boolean
            Return p_Seite = p_BereichVorgabe
        End Function
        Private Function StoerstelleOst(ByVal p_Einheit As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl) As Global.Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende
            Return p_Einheit.StatusAbstandRechts
        End Function
        Private Function StoerstelleWest(ByVal p_Einheit As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl) As Global.Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende
            Return p_Einheit.StatusAbstandLinks
        End Function
        Private Function SchneisseBoden(ByVal p_Einheit As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl) As Global.Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende
            Return p_Einheit.StatusAbstandUnten
        End Function
        Private Function SchneisseGanzeleiter(ByVal p_Einheit As PVscout.Gestellsystem.Zenlalio.GeneratorEinheitControl) As Global.Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende
            Return p_Einheit.StatusAbstandOben
        End Function

        ' The corner modules of a unit (GesonderteEckBreicheSetzen, .6): the module stands for its
        ' position, and the split position takes the area as SetzeModulDerart sets it.
        Private Function ModulInfo(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul) As Galnelio.Dachzeichnung.Controls.PVModul
            Return p_Modul
        End Function
        Private Sub ZeichnePositionenNachSplitten(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_Bereich As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich)
            Me.SetzeModulDerart(p_Modul, p_Bereich)
        End Sub

        ''' <summary>Zustand der Nachbarsuche (fh): Suchfenster nach rechts (anp) und nach oben/unten (anq), in mm.</summary>
        Partial Friend Class fg
            Public anp As Double
            Public anq As Double
        End Class

    End Class

    ' The segment tolerance of the ground rails (.2: SchienenAbstand_mm.nicht0.half): a spacing that is
    ' not 0 (1 mm where it is) and its half.
    Friend Module SchienenAbstandErweiterung
        <System.Runtime.CompilerServices.Extension>
        Public Function nicht0(ByVal p_Wert As Double) As Double
            Return If(p_Wert = 0, 1.0, p_Wert)
        End Function
        <System.Runtime.CompilerServices.Extension>
        Public Function half(ByVal p_Wert As Double) As Double
            Return p_Wert / 2.0
        End Function
    End Module

End Namespace
