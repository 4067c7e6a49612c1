Namespace LANDANEX.Modulfeld

    ' Members the two-layer LANDANEX insertion field calls and that no file declares; written from
    ' its callers. Values with no source in the drawing are held (0/False until set).
    Partial Public Class EinlegesystemZweilagig

        ' The roof type is the drawing's roof construction.
        Private ReadOnly Property Dachtyp As Galnelio.Typ.Dachkonstruktion
            Get
                Return Me.DatenZeichnung.DachkonstruktionTyp
            End Get
        End Property

        Private ReadOnly Property Massstab As Single
            Get
                Return Me.Skalierungsfaktor
            End Get
        End Property

        ' The system's fastener: free to place when it fastens directly on the roof covering, or on a rafter
        ' roof, where the field lays its ground rails on the rafters (GrundschieneParallelDachkonstruktion); its
        ' width in cm from the system's fastener size.
        Public Class Befestigungsmitteldaten
            Public Property Haken As LANDANEX.Artikel.Haken
            Public Property Breite As Double
            Public Function istFreiPositionierbar(ByVal p_Dachtyp As Galnelio.Typ.Dachkonstruktion) As Boolean
                Return p_Dachtyp = Galnelio.Typ.Dachkonstruktion.SPARRENDACH OrElse (Me.Haken IsNot Nothing AndAlso Me.Haken.istBefestigungDirektAufDacheindeckung())
            End Function
        End Class
        Private ReadOnly Property Befestigungsmittel As Befestigungsmitteldaten
            Get
                Return New Befestigungsmitteldaten With {.Haken = Me.Gestellsystem.Befestigungsmittel,
                                                         .Breite = Me.Gestellsystem.Befestigungsmittelabmessung_m.Width * 100}
            End Get
        End Property

        ' Fastening on the rafters: the points where the ground rails cross the roof members.
        Private Sub setzeBefestigungsmittelAufSparren()
            GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(Me.BefestigungsPunkte, Me.GrundSchienen, Me.DachKonstruktionen, Me.RoofElemente, Me.DachKonstruktionenAusrichtungVertikal, Me.AbstandDK_cm)
        End Sub

        ' Other roofs than trapezoidal sheet: the field's own fastening (.2), free on the roof covering where the
        ' fastener allows it, else at the crossings of the ground rails with the rafters.
        Private Sub DkKreuzungsPunkteVerlaengern()
            Me.setzeBefestigungsmittel()
        End Sub

        ' Every module's frame height is accepted.
        Private Function istModulZulaessig(ByVal p_Rahmenhoehe_mm As Decimal) As Boolean
            Return True
        End Function

        ' Inputs of the free ground-rail layout (LANDANEX/EinlegesystemZweilagig.vb): held values.
        Public Property isDachkonstruktionEingabe As Boolean
        Public Property isDkAnzahlGesetzt As Boolean
        Public Property SchieneneigeneDACHVERSATZZugeben As Boolean
        Public Property det_dk_min_belegung As Double
        Public Property det_dk_min_belegung_eingabe As Double
        Public Property det_bis_dk_maximaler_grundschienenabstand As Double
        Public Property detMindestBelegungDachfache As Double
        Public Property detMindestBelegungDachflaecheEingabe As Double

        ' The ground rails' faults are found by the field's check of faulty modules.
        Private Sub fehlersucheGrundschienen()
            Me.fehlerhafteModuleAufVerlaengernPruefen()
        End Sub

        ' Whether the ground rails run along the roof members: the field's own rule (.5), on every rafter roof
        ' whichever way the modules lie, as its insertion rails always run across the slope.
        Private Class CalculationHelper
            Public Shared Function isGrundschienenParalellZurDk(ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung, ByVal p_Hochkant As Boolean) As Boolean
                Return GrundschieneParallelDachkonstruktion(p_DatenZeichnung, p_Hochkant)
            End Function
        End Class

        Public Property MinRandabstand As Double
        ' Whether the ground rails run down the roof (the fastening points then go down each rail).
        Private ReadOnly Property GrundschienenVertikal As Boolean
            Get
                Return Me.GrundSchienen.Exists(Function(s) s.IstVertikal)
            End Get
        End Property
        Public Property istNachtraeglichesEinlegemodulFeld As Boolean
        Public Property anzahlSchienenverbinder As Integer
        Public Property anzahlKreuzverbinder As Integer

        ' The module data the layout starts from: the drawing module's size, the system's gaps and
        ' its statics (none held: the field keeps its minimum hook rate).
        Public Class Grundlagendaten
            Public Class Systemdaten
                Public Property Statik As Object
                Public Property Kassettendach As Boolean
                Public Property IstKurzschienenGestellsystem As Boolean
            End Class
            Private ReadOnly m_Gestellsystem As LANDANEX.Gestellsystem.EinlegesystemZweilagig
            Public Sub New(ByVal p_Gestellsystem As LANDANEX.Gestellsystem.EinlegesystemZweilagig)
                m_Gestellsystem = p_Gestellsystem
            End Sub
            Public Property Rahmenhoehe_mm As Decimal
            Public Property Breite_mm As Decimal
            Public Property Laenge_mm As Decimal
            Public Property LeistungParallelesStringSet As Decimal
            Public ReadOnly Property Gestellsystem As New Systemdaten
            Public Function getAbstandHorizontal_m(ByVal p_Hochkant As Boolean) As Decimal
                Return m_Gestellsystem.HorizontalAbstand_m(p_Hochkant)
            End Function
        End Class
        Private ReadOnly Property GrundlagenDatenModul As Grundlagendaten
            Get
                Dim daten As New Grundlagendaten(Me.Gestellsystem)
                daten.Breite_mm = Me.ModulTyp.Abmessungen.Breite_mm
                daten.Laenge_mm = Me.ModulTyp.Abmessungen.Laenge_mm
                Return daten
            End Get
        End Property

        ''' <summary>
        ''' Auswahl der Module, über die eine Grundträgerschiene bei hochkant liegenden Modulen läuft:
        ''' die Schiene steht senkrecht an der Stelle reihenverbindungOberkante_cm (x, in cm), ein Modul
        ''' trägt sie, wenn es diese Stelle waagrecht überdeckt.
        ''' </summary>
        Private Class VariablenHochkant
            Public reihenverbindungOberkante_cm As Single

            Public Function selectionCriteriaSearchFirstHorizontalNeighbour(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul) As Boolean
                Return p_Modul.Left_cm <= reihenverbindungOberkante_cm AndAlso p_Modul.Right_cm >= reihenverbindungOberkante_cm
            End Function
        End Class

        ''' <summary>
        ''' Wie VariablenHochkant für quer liegende Module: die Schiene läuft waagrecht an der Stelle
        ''' reihenverbindungLinks_cm (y, in cm), ein Modul trägt sie, wenn es diese Stelle senkrecht überdeckt.
        ''' </summary>
        Private Class VariablenQuer
            Public reihenverbindungLinks_cm As Single

            Public Function selectionCriteriaSearchFirstVerticalNeighbour(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul) As Boolean
                Return p_Modul.Top_cm <= reihenverbindungLinks_cm AndAlso p_Modul.Bottom_cm >= reihenverbindungLinks_cm
            End Function
        End Class

        ' Written from its caller UeberkragungKoriegieren (.3.vb): the field's module rails run
        ' horizontally.
        Private ReadOnly Property getHorizontal As Boolean
            Get
                Return Me.EinlegeSchienen.Count > 0 AndAlso Me.EinlegeSchienen(0).istHorizontal()
            End Get
        End Property
    End Class

End Namespace

Namespace LANDANEX.Gestellsystem
    ' Written from the two-layer insertion field's callers (LANDANEX/Modulfeld/EinlegesystemZweilagig.2.vb):
    ' insertion-rail width in m and rail overhang; held, 0 until set.
    Partial Public Class EinlegesystemZweilagig
        Public Property EinlegeschienenBreite As Decimal
        Public Property Ueberstand As Decimal
        Public Property Dachziegelueberstand_cm As Decimal
        ' Written from the field's .3 (kragArmPruefen, UeberkragungKoriegieren): the carrier's
        ' cantilever and the least distance to a roof member; held, 0 until set.
        Public Property Kraegerauskragung As Decimal
        Public Property Mindestabstand As Decimal
        Public Function getEinlegeschienenBreite(ByVal p_Dachtyp As Galnelio.Typ.Dachkonstruktion) As Decimal
            Return Me.EinlegeschienenBreite
        End Function
    End Class
End Namespace
