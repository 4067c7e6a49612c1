Namespace welvinex.Modulfeld

    Partial Public Class SewafixEinlegeSystemHorizontal
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        ' Kanten des Modulfelds in Metern, wie sie die Suche nach den Dachkonstruktionen braucht.
        Private ReadOnly Property ModulfeldLinks_m As Double
            Get
                Return Me.Links_m
            End Get
        End Property

        Private ReadOnly Property ModulfeldRechts_m As Double
            Get
                Return Me.Rechts_m
            End Get
        End Property

        Private ReadOnly Property ModulfeldOben_m As Double
            Get
                Return Me.Oben_m
            End Get
        End Property

        Private ReadOnly Property ModulfeldUnten_m As Double
            Get
                Return Me.Unten_m
            End Get
        End Property

    End Class

End Namespace

Namespace welvinex.Modulfeld

    ' Members the horizontal Sewafix field calls and that no file declares; written from its
    ' callers. Distances and counts with no source in the drawing are held (0/False until set).
    Partial Public Class SewafixEinlegeSystemHorizontal

        Private Function istModulInDiagonalenVerschiebung(ByVal p_DiagonaleVerschiebung As Boolean) As Boolean
            Return True
        End Function

        Private Function Richtung_hat_kante_auf_seite(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung) As Boolean
            Return Me.istModulRelevantZumVerlaengern(p_Modul, p_Richtung)
        End Function

        ' The steps of the layout, with the field's own routines: the system needs no sign-in,
        ' the rail layer is the ground rails, the fastening points follow the rails, and the
        ' check of all modules is the field's check of faulty modules.
        Private Sub GestellsystemAnmelden()
        End Sub
        Private Sub setzteSchienenLayer()
            Me.setzeGrundSchienen()
        End Sub
        Private Sub setzeMontageSchienenGeradeModulReiheManuell()
            Me.setzeBefestigungsmittel()
        End Sub
        Private Sub AlleStatischenModulePrüfen()
            Me.fehlerhafteModuleAufVerlaengernPruefen()
        End Sub

        Public Property VerbinderEinlegeEinlegeschiene As Integer
        Public Property VerbinderGrundschieneGrundschiene As Integer
        Public Property VerbinderGleichRailModulAndererGestell As Integer
        Public Property VerbinderEinlegeSchieneVonEinlegeschiene As Integer
        Public Property vxsBefestigungsAbstad As Decimal
        Public Property AuflastPunkteAbstandAchsenHoehe As Decimal
        Public Property Auflastpunkte As Integer
        Public Property Randabstand_cm As Double
        Public Property DachKonstruktionenMinRand_cm As Double
        Public Property ModulAbstandHorizontal_m As Double
        Public Property ModulAbstandVertikal_m As Double
        Public Property ModulAbstand_cm As Double

        ' Written from SewafixEinlegeSystemHorizontal.3.vb (fastening free or on the roof members,
        ' overhang check): the field's system data, the edge distance in m and whether the roof is
        ' flat.
        Private ReadOnly Property Gestelldaten As Global.PVscout.Gestellsystem.welvinex.SewafixEinlegeSystemHorizontal
            Get
                Return Me.Gestellsystem
            End Get
        End Property
        Private ReadOnly Property Randabstand As Double
            Get
                Return Me.Randabstand_cm / 100
            End Get
        End Property
        Private ReadOnly Property IstFlachdach As Boolean
            Get
                Return Me.DatenZeichnung.Dachart = Galnelio.Typ.Dachart.FLACHDACH
            End Get
        End Property

        ' Written from SewafixEinlegeSystemHorizontal.4.vb (overhang correction): positions are
        ' counted from the left where the roof members run upright; the member next to a position
        ' is the field's getDachkonstruktionLautPos for the reference member's kind; the module
        ' area is the field, its width from the left to the right module edge.
        Private ReadOnly Property ModulPositionAbZaehlungVonLinks_BisberigeVorgehensweise As Boolean
            Get
                Return Me.DachKonstruktionenAusrichtungVertikal
            End Get
        End Property
        Private Function setzeDachkonstruktion_(ByVal p_pos_cm As Single, ByVal p_naechstKleinerer As Boolean, ByVal p_AusrichtungVertikal As Boolean,
                                                ByVal p_RefDk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion) As Galnelio.Dachzeichnung.Controls.Dachkonstruktion
            Return Me.getDachkonstruktionLautPos(p_pos_cm, p_naechstKleinerer, p_AusrichtungVertikal, p_RefDk.ArtDerDachkonstruktion)
        End Function
        Private ReadOnly Property Modulflaeche As SewafixEinlegeSystemHorizontal
            Get
                Return Me
            End Get
        End Property
        Private ReadOnly Property Breite_m As Double
            Get
                Return Me.Rechts_m - Me.Links_m
            End Get
        End Property

    End Class

End Namespace

Namespace PVscout.Gestellsystem.welvinex

    ' Written from the Sewafix field's callers (welvinex/Modulfeld/Sewafix*.vb): held values, the
    ' minimum fastening distance from the system's minimum distances.
    Partial Public Class SewafixEinlegeSystemHorizontal
        Public Property Kabelschacht_m As Double
        Public Property DiagonaleVerschiebung As Boolean
        Public Property Sparrenabstand As Decimal
        Public Property Lattenabstand As Decimal
        Public Property GestellFeldAbstand_cm As Double
        Public Property AbstandMittelschienen_cm As Decimal
        Public Property AbstandModuleUnterkante_cm As Decimal
        Public Property AnzahlSchienenJeEinlegeSchiene As Integer
        Public Property AbstandModuleZuSchiene_cmWert As Decimal
        Public ReadOnly Property AbstandModuleZuSchiene_cm(ByVal p_Hochkant As Boolean) As Decimal
            Get
                Return Me.AbstandModuleZuSchiene_cmWert
            End Get
        End Property
        Public ReadOnly Property MinBefestigungsMittelabstand_m(ByVal p_Hochkant As Boolean) As Double
            Get
                If p_Hochkant Then Return CDbl(Me.MindestBefestigungsmittelabstandVertikal_m)
                Return CDbl(Me.MindestBefestigungsmittelabstandHorizontal_m)
            End Get
        End Property

        ' The fastening of the system: no hook calculation is set, so the field keeps its own
        ' minimum.
        Public Class Befestigungsdaten
            Public Property Berechnung As Object
            Public Property IstManuell As Boolean
            Public Property OhneMindestwert As Boolean
        End Class
        Public ReadOnly Property Befestigung As New Befestigungsdaten

        ' Written from the Sewafix field's fastening and overhang routines (.3.vb): the length kept
        ' free at a rail's ends in m (the one-dimensional overhang), the largest overhang and the
        ' end clamp distance in mm.
        Public ReadOnly Property Einhaltelaenge As Decimal
            Get
                Return Me.KragarmEindimensional_m
            End Get
        End Property
        Public ReadOnly Property MaxKragarm As Decimal
            Get
                Return Me.KragarmEindimensional_m * 1000D
            End Get
        End Property
        Public ReadOnly Property MinKragarm As Decimal
            Get
                Return Me.EndklemmAbstand_m * 1000D
            End Get
        End Property
    End Class

End Namespace
