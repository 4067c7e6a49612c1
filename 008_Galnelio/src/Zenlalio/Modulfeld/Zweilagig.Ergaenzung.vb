Namespace Zenlalio.Modulfeld

Partial Public Class Zweilagig
    Inherits PVscout.Gestellsystem.StatischesModulfeld

    ' Die Dachzeichnung, zu der das Modulfeld gehört.
    Private ReadOnly Property DachZeichnung() As PVscout.Dachzeichnung.DatenDachzeichnung
        Get
            Return Me.DatenZeichnung
        End Get
    End Property

End Class

End Namespace

Namespace Zenlalio.Modulfeld

    ' Members the two-layer Zenlalio field calls and that no file declares; written from its
    ' callers. Flags and values with no source in the drawing are held (default until set).
    Partial Public Class Zweilagig

        Private ReadOnly Property IstAufständerung As Boolean
            Get
                Return Me.Gestellsystem.IstAufständerung
            End Get
        End Property
        Private ReadOnly Property IstDreilagigeModulausrichtung As Boolean
            Get
                Return Me.Gestellsystem.IstDreilagigeModulausrichtung
            End Get
        End Property
        Public Property RandAbstand As Double
        Public Property RandAbschließenObenUntenRechtsLinks As Boolean
        Public Property IstBerechnungReazwarWemema As Boolean
        Public Property GesamtGewicht As Double

        Private ReadOnly Property AnzahlModuleTraegerSchiene As Integer
            Get
                Return Me.ModultraegerSchienen.Count
            End Get
        End Property
        Private ReadOnly Property AnzahlBefestigungen As Integer
            Get
                Return Me.BefestigungsPunkte.Count
            End Get
        End Property
        ' Length of all rails of the field in m.
        Private ReadOnly Property TotalLaenge As Double
            Get
                Dim summe As Double = 0
                For Each schiene As Galnelio.Dachzeichnung.Controls.Rail In Me.GrundSchienen
                    summe += schiene.Laenge_m
                Next
                For Each schiene As Galnelio.Dachzeichnung.Controls.Rail In Me.ModultraegerSchienen
                    summe += schiene.Laenge_m
                Next
                Return summe
            End Get
        End Property

        Private Function GetNeigung() As Double
            Return Me.DatenZeichnung.Dachneigung
        End Function

        Private Function IstLastberechnungErfolgt(ByVal p_Lastberechnung As Object) As Boolean
            Return p_Lastberechnung IsNot Nothing
        End Function

        ' The fastening points, each one a hook: along the ground rails where they lie on the roof members (as
        ' Abstandshalter lays them; at least the system's hook rate), else where they cross them; selected, as the
        ' drawing's hooks count only selected points (the routines set them unselected).
        Private Sub setzeBefestigungsmittel()
            If Me.DatenZeichnung.GrundschienenParallelZurDk(Me.ModulausrichtungHochkant) Then
                GestellsystemFunktionen.setzeBefestigungspunkteFreiAufDk(Me.BefestigungsPunkte, Me.GrundSchienen, Me.RoofElemente, Me.DachKonstruktionenAusrichtungVertikal, Me.BreiteDK_cm, Me.Gestellsystem.KragarmZweidimensional_m, Me.Gestellsystem.HakenProQm, Me.Gestellsystem.MaximalerBefestigungsMittelabstandZweiteDimension_m(Me.ModulausrichtungHochkant), Me.GeneratorFlaeche_m2, Me.getBreiteRandbereichVertikal_m(), Me.getHoeheRandbereichHorizontal_m())
            Else
                GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(Me.BefestigungsPunkte, Me.GrundSchienen, Me.DachKonstruktionen, Me.RoofElemente, Me.DachKonstruktionenAusrichtungVertikal, Me.DatenZeichnung.BreiteDachkonstruktion_cm)
            End If
            Me.BefestigungsPunkte.ForEach(Sub(p) p.Selected = True)
        End Sub

        ' The first step of the layout, before the carrier rails: the ground rails under them with the field's own
        ' routines (.3), along the roof members where the drawing lays them so, else free.
        Private Sub Abstandshalter()
            If Me.DatenZeichnung.GrundschienenParallelZurDk(Me.ModulausrichtungHochkant) Then
                Me.setzeGrundSchienenParalellZurDk(Me.DachKonstruktionen)
            Else
                Me.setzeGrundSchienenFrei()
            End If
        End Sub
        ' Rail angle and slope: the field holds no rule of its own for them; they change nothing.
        Private Sub sWinkelUndSchienenneigung()
        End Sub
        ' The last step (also after an extension, which empties the points first): the fastening points on the
        ' ground rails.
        Private Sub RandAbschließen()
            Me.setzeBefestigungsmittel()
        End Sub

        Private Function IstHaveAlleBefestigungenVorhanden() As Boolean
            Return Me.BefestigungsPunkte.Count > 0
        End Function

        ' A failed layout marks every module of the field as faulty, as a field without roof
        ' members does.
        Private Sub setzeGestellsystemHaveNichtErfolgt()
            For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In Me.PvModule
                pvm.HasError = True
            Next
        End Sub

        ' The ground rails laid free of the roof members, in the 18-argument form of the routine
        ' (.5.vb): the module carrier spacing as ground-rail distance, the maximum distance to the
        ' roof member as cantilever.
        Private Sub setzeGrundSchienenFrei(ByRef Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail), ByVal p_PvModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul),
                                           ByVal p_DachKonstruktionen As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion),
                                           ByVal p_MaximaleBreite_m As Decimal, ByVal p_MaximaleHoehe_m As Decimal, ByVal p_Befestigungsabstand_m As Decimal,
                                           ByVal p_Dimension1_m As Decimal, ByVal p_BreiteDK_cm As Decimal, ByVal p_Schienenbreite_m As Decimal,
                                           ByVal p_FirstRoofRailHeight_cm As Decimal, ByVal p_Dimension1b_m As Decimal, ByVal p_Dimension2_m As Decimal,
                                           ByVal p_Schienenbreite2_m As Decimal, ByVal p_MaxAbstandbisDK_cm As Decimal, ByVal p_DKVertikal As Boolean,
                                           ByVal p_Skalierung As Single, ByVal p_RoofElemente As Object, ByVal p_Befestigungsart As Integer,
                                           ByVal p_Hochkant As Boolean, ByVal p_Neigung As Double)
            Me.setzeGrundSchienenFrei(Schienen, p_PvModule, p_DachKonstruktionen, p_MaximaleBreite_m, p_MaximaleHoehe_m, CDec(Me.GeneratorFlaeche_m2),
                                      p_Schienenbreite_m, CDec(Me.Links_m), CDec(Me.Oben_m), p_BreiteDK_cm / 100D, p_Skalierung,
                                      DirectCast(p_RoofElemente, Galnelio.Dachzeichnung.RoofElemente), p_DKVertikal, p_Hochkant, 1,
                                      p_Befestigungsabstand_m * 100D, p_MaxAbstandbisDK_cm / 100D, 0)
        End Sub

    End Class

End Namespace

Namespace PVscout.Gestellsystem.Zenlalio

    ' Written from the two-layer Zenlalio field's callers (Zenlalio/Modulfeld/Zweilagig*.vb).
    ' Values with no source in the article data are held (default until set).
    Partial Public Class Zweilagig

        Public Property Querrichtung As Boolean
        Public Property Abstand_Dachhaken_mm As Decimal
        Public Property KonsolenabstandObenFuerModuleMitRand As Decimal
        Public Property KonsolenabstandUntenFuerModuleMitRand As Decimal
        Public Property FirstRoofRailHeight_cm As Decimal
        Public Property MaxAbstandbisDK_cm As Decimal
        Public Property BefestigungsartDachkonstruktion As Integer
        Public Property IstInselAnlage As Boolean
        Public Property IstAufständerung As Boolean
        Public Property IstDreilagigeModulausrichtung As Boolean
        ' The load calculation the field's layout waits for: the wind pressure and snow load the system is built with
        ' (GestellsystemManager from the location); Nothing while neither is known.
        Public ReadOnly Property Lastberechnung As Object
            Get
                If Me.Winddruck_kN_pro_m2 = 0D AndAlso Me.SchneelastAmBoden_kN_pro_m2 = 0D Then Return Nothing
                Return New Tuple(Of Decimal, Decimal)(Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2)
            End Get
        End Property

        ' The module's length and width in cm.
        Public ReadOnly Property Laenge_cm As Decimal
            Get
                If Me.Modul Is Nothing Then Return 0
                Return Me.Modul.Laenge_mm / 10D
            End Get
        End Property
        Public ReadOnly Property Breite_cm As Decimal
            Get
                If Me.Modul Is Nothing Then Return 0
                Return Me.Modul.Breite_mm / 10D
            End Get
        End Property

        ' The module's effective size in the two dimensions of the field.
        Public ReadOnly Property Dimension_1_m(ByVal p_Hochkant As Boolean) As Decimal
            Get
                Return CDec(Me.ModulAbmessungEffektiv_m(p_Hochkant).Width)
            End Get
        End Property
        Public ReadOnly Property Dimension_2_m(ByVal p_Hochkant As Boolean) As Decimal
            Get
                Return CDec(Me.ModulAbmessungEffektiv_m(p_Hochkant).Height)
            End Get
        End Property

        ' Direction of the fastening.
        Public Class Befestigungsrichtung
            Public Property istVertikal As Boolean
        End Class
        Public ReadOnly Property Befestigung As New Befestigungsrichtung

        ' The statics of the roof areas: no area holds an entry of its own, so the field keeps its
        ' hook rate of 1 per m² and the minimum applies.
        Public Class ZweilagigStatik
            Public Property IstAlleLastwerteVorhanden As Boolean
            Public Property IstOhneMindestwert As Boolean
            Public Function getStatikDachflaeche(ByVal p_Dachflaeche As Object) As Object
                Return Nothing
            End Function
        End Class
        Public ReadOnly Property Statik As New ZweilagigStatik

    End Class

End Namespace

Namespace PVscout.BaseGestellsystem

    ' Written from the two-layer Zenlalio field's callers (getHakenProQmTheoretisch): the module
    ' factor and the raised-mounting distances in mm; held, 0 until set.
    Partial Public Class LANNELIA
        Public Property ModulFaktor As Double
        Public Class AbstaendeLANNELIA
            Public Property AbstandAufstaenderung As Decimal
            Public Property AutoGenAbstandZwischenModulEndeUndNaechsterUnterkonstruktionAbMitte As Decimal
        End Class
        Public ReadOnly Property Abstaende As New AbstaendeLANNELIA
    End Class

End Namespace
