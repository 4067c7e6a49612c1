Imports Galnelio.Sprache
Imports Galnelio.Typ.Sprache
'Imports Style = Galnelio.Forms.Style

Namespace Galnelio.PVscout
Partial Public Class PrintRangeDachzeichnung
    Inherits Druck.PrintRangeDachzeichnung


#Region "Seitenanzahl"

    ''' <summary>Anzahl der Gesamtansichtsseiten</summary>

    ''' <summary>Anzahl der Dachhaken-Raster-Seiten</summary>

    ''' <summary>Anzahl der Seiten für Ballast abheben</summary>


    ''' <summary>Anzahl der Verschattungsseiten</summary>

    ''' <summary>Anzahl der Infoblockseiten</summary>

    ''' <summary>Anzahl der absoluten BemassungsAussen-Seiten </summary>

    ''' <summary>Anzahl der absoluten BemassungsInnen-Seiten</summary>

    ''' <summary>Anzahl der Bemassung der Außenabmessungen: Breite, Höhe, Winkel</summary>

    ''' <summary>Anzahl der BemassungsAbstand-Seiten</summary>

    ''' <summary>Anzahl der StrangverschaltungsDeckblatt-Seiten </summary>

    ''' <summary>Anzahl der Strangverschaltungs-Seiten</summary>

    ''' <summary>Anzahl der Strangverschaltungs- oder Verdrahtungsseiten</summary>


#End Region


#Region "Seiten drucken"

    ''' <summary>Die Gesamtansicht soll gedruckt werden</summary>
    Private m_SeiteGesamtansichtDrucken As Boolean

    ''' <summary>Vorgabe: Die Gesamtansicht soll gedruckt werden</summary>
    Private m_SeiteGesamtansichtDruckenVorgabe As Boolean

    ''' <summary>Das AluGrid soll gedruckt werden</summary>
    Private m_SeiteAluGridDrucken As Boolean

    ''' <summary>Das AluGrid-Info soll gedruckt werden</summary>
    Private m_SeiteAluGridInfoDrucken As Boolean

    ''' <summary>Vorgabe: Das AluGrid soll gedruckt werden</summary>
    Private m_SeiteAluGridDruckenVorgabe As Boolean

    ''' <summary>Info der FixZ soll gedruckt werden</summary>
    Private m_SeiteFixZInfoDrucken As Boolean

    ''' <summary>Vorgabe: Die Info der FixZ soll gedruckt werden</summary>
    Private m_SeiteFixZInfoDruckenVorgabe As Boolean

    ''' <summary>Info der Zenlalio Jack soll gedruckt werden</summary>
    Private m_SeiteZenlalioInfoDrucken As Boolean

    ''' <summary>Vorgabe: Die Info der ZenlalioJack soll gedruckt werden</summary>
    Private m_SeiteZenlalioInfoDruckenVorgabe As Boolean

    ''' <summary>Das Dachhakenraster soll gedruckt werden</summary>
    Private m_SeiteDachhakenrasterDrucken As Boolean

    ''' <summary>Vorgabe: Das Dachhakenraster soll gedruckt werden</summary>
    Private m_SeiteDachhakenrasterDruckenVorgabe As Boolean

    ''' <summary>Ballast gegen Abheben sichern soll gedruckt werden</summary>
    Private m_SeiteDachBallastgegenAbheben As Boolean

    ''' <summary>Vorgabe: Ballast gegen Abheben sichern soll gedruckt werden</summary>
    Private m_SeiteDachBallastgegenAbhebenVorgabe As Boolean

    ''' <summary>Die Bemaßung der Detailliste  absolut oder Extrusionsmaß zur FDO  soll gedruckt werden</summary>
    Private m_SeiteBemassungAbsolutInnenDrucken As Boolean

    ''' <summary>Vorgabe: Die Bemaßung der Detailliste  absolut oder Extrusionsmaß zur FDO  soll gedruckt werden</summary>
    Private m_SeiteBemassungAbsolutInnenDruckenVorgabe As Boolean

    ''' <summary>Die Aussenabmessungen der Verschaltung soll gedruckt werden</summary>
    Private m_SeiteBemassungAussenabmessungenDrucken As Boolean

    ''' <summary>Vorgabe: Die Aussenabmessungen der Verschaltung soll gedruckt werden</summary>
    Private m_SeiteBemassungAussenabmessungenDruckenVorgabe As Boolean

    ''' <summary>Die absolute Bemaßung der Detailliste ab der Außenkante soll gedruckt werden</summary>
    Private m_SeiteBemassungAbsolutAussenDrucken As Boolean

    ''' <summary>Vorgabe: Die absolute Bemaßung der Detailliste ab der Außenkante soll gedruckt werden</summary>
    Private m_SeiteBemassungAbsolutAussenDruckenVorgabe As Boolean

    ''' <summary>Die BemaßungAbstand-Seiten sollen gedruckt werden</summary>
    Private m_SeiteBemassungRelativAussenDrucken As Boolean

    ''' <summary>Vorgabe: Die BemaßungAbstand-Seiten sollen gedruckt werden</summary>
    Private m_SeiteBemassungRelativAussenDruckenVorgabe As Boolean

    ''' <summary>Die Infoblöcke sollen gedruckt werden</summary>
    Private m_SeiteInfoBloeckeDrucken As Boolean

    ''' <summary>Vorgabe: Die Infoblöcke sollen gedruckt werden</summary>
    Private m_SeiteInfoBloeckeDruckenVorgabe As Boolean


    ''' <summary>Die StrangverschaltungDeckblatt-Seiten sollen gedruckt werden</summary>
    Private m_SeiteStrangverschaltungDeckblattDrucken As Boolean

    ''' <summary>Vorgabe: StrangverschaltungDeckblatt soll gedruckt werden</summary>
    Private m_SeiteStrangverschaltungDeckblattDruckenVorgabe As Boolean

    ''' <summary>Die Strangverschaltungs-Seite(n) sollen gedruckt werden</summary>
    Private m_SeiteStrangverschaltungDrucken As Boolean

    ''' <summary>Vorgabe: Die Strangverschaltungs-Seite(n) sollen gedruckt werden</summary>
    Private m_SeiteStrangverschaltungDruckenVorgabe As Boolean

    ''' <summary>Detailangaben zur Verkabelung die Seite(n) sollen gedruckt werden</summary>
    Private m_SeiteStrangverschaltungVerkabelungDrucken As Boolean

    ''' <summary>Die Verschattung soll gedruckt werden</summary>
    Private m_SeiteVerschattungDrucken As Boolean

    ''' <summary>Vorgabe: Die Verschattung soll gedruckt werden</summary>
    Private m_SeiteVerschattungDruckenVorgabe As Boolean

#End Region

#Region "Fonts"


    'Font für den Infoblock

    'Font für Überschriften

    'Font für die Fußzeile

    'Font für die Fußzeile Dachhaken

#End Region

#Region "Allgemeine Variablen"

    'Nummer des Blocks mit Eingabefeld

    'Nummer einer EingabeZeile innerhalb des Blocks

#End Region

#Region "Farbe"

#Region "Dachdarstellung"

    'Die Farbe der Schrägdachsteine:
    Private m_colDachSchraeg As Color

    'Die Farbe des Flachdachs:
    Private m_colDachFlach As Color

    'Die Farbe des Dachrandes (Attika):
    Private m_colDachRand As Color

    'Die Farbe des flachen Dachrandes:
    Private m_colFlachdachRand As Color

#End Region

#Region "Sparrendarstellung"

    'Die Farbe der Sparren:
    Private m_colSparren As Color

    'Die Farbe der Sparrenumrandung:
    Private m_colSparrenRand As Color

#End Region

#Region "Pfettendarstellung"

    'Die Farbe der Pfette:
    Private m_colPfetten As Color

    'Die Farbe der Pfettenumrandung:
    Private m_colPfettenRand As Color

#End Region


#Region "GRM Farben"
    'Die Farbe des Modulfeldes(das entspricht Module+Aluschiene+Querschiene)
    Private m_colModulFeld As Color
    'Die Farbe des Modulfeldrandes:(das entspricht Module+Aluschiene+Querschiene)
    Private m_colModulFeldRand As Color
    'Die Farbe des Moduls:
    Private m_colModul As Color
    'Die Farbe der Modulumrandung:
    Private m_colModulRand As Color
    'Die Farbe des Stoerobjektes:
    Private m_colStoerobjekt As Color
    'Die Farbe der Stoerobjektumrandung:
    Private m_colStoerobjektRand As Color

    'Die Farbe der Dachhakenposition (commited)
    Private m_colDachhakenpositionGesetzt As Color
    'Die Farbe der Dachhakenposition (not commited)
    Private m_colDachhakenpositionNichtGesetzt As Color

    'Die Farbe der Aluschiene:
    Private m_colSchiene As Color
    'Die Farbe der Aluschienenumrandung:
    Private m_colSchieneRand As Color
    'Die Farbe der Querschiene:
    Private m_colQuerSchiene As Color
    'Die Farbe der QuerschienenRand:
    Private m_colQuerSchieneRand As Color

    'Die Farbe der Strangverschaltung:
    Private m_colStrangverschaltung As Color

#End Region

#End Region

#Region "ZeichenPinsel"


#Region "GRM-Spezifische Variable"

#Region "Dachdarstellung"
    'Pinsel für die Dachfläche:
    Private m_brushDachSchraegdach As Brush
    Private m_brushDachFlachdach As Brush
#End Region

#Region "Sparrendarstellung"

    'Pinsel für die Sparren:
    Private m_brushSparren As Brush

#End Region


#Region "Pfettendarstellung"

    'Pinsel für die Pfettenfläche:
    Private m_brushPfetten As Brush

#End Region


#Region "GRM - Pinsel"

    'Pinsel für  das Modulfeld(das entspricht Module + Aluschiene + Querschiene)
    Private m_brushModulFeld As Brush

    'Pinsel  für das Modul
    Private m_brushModul As Brush
    'Pinsel für das Stoerobjekt
    Private m_brushStoerobjekt As Brush

    'Pinsel für die Dachhakenposition (commited)
    Private m_brushDachhakenpositionGesetzt As Brush
    'Pinsel für die Dachhakenposition (not commited)
    Private m_brushDachhakenpositionNichtGesetzt As Brush

    'Pinsel für die Aluschiene
    Private m_brushSchiene As Brush
    'Pinsel für die Querschiene
    Private m_brushQuerSchiene As Brush


    'Pinsel für die Zone F und G
    Private m_brushZoneF As Brush
    Private m_brushZoneG As Brush
    'Pinsel für die QuerLattung
    Private m_brushQuerlattung As Brush

    'Pinsel für den Bügel oben (links)
    Private m_brushBuegelObenFarbe As Brush

    'Pinsel für die Bügel-Profilfarbe
    Private m_brushBuegelProfilFarbe As Brush

    'Pinsel für die Bügel-Glasfarbe
    Private m_brushBuegelGlasFarbe As Brush

    'Pinsel für den Firstblech-links-Unten
    Private m_brushFirstBlechLiRe As Brush

    'Pinsel für den Firstblech-links-Oben
    Private m_brushFirstBlechMitte As Brush

    'Pinsel für den SeitenBlech-Ecke-links-Oben
    Private m_brushSeitenBlechObenLiRe As Brush

    'Pinsel für die SeitenBlech-links-rechts
    Private m_brushSeitenBlechLiRe As Brush

    'Pinsel für die Traufschuerze
    Private m_brushTraufschuerze As Brush


#End Region

#Region "GRM - Stifte"
    'Stift für den Dachrand,: die Dachkante!
    Private m_penDachRand As Pen
    'Stift für den flachen Dachrand, : die Dachkante!
    Private m_penFlachdachRand As Pen

    'Stift für die Außen-Umrandung der Sparren
    Private m_penSparrenRand As Pen

    'Stift für die Außen-Umrandung der Pfetten
    Private m_penPfettenRand As Pen
#End Region

#End Region


#Region "GRM-unabhängige Variable"

    'Stift für die Außen-Umrandung des Modulfeldes(das entspricht Modul + Schiene + Querschiene)
    Private m_penModulFeldRand As Pen
    'Stift für die Außen-Umrandung des Moduls
    Private m_penModulRand As Pen
    'Stift für die Außen-Umrandung des Stoerobjektes
    Private m_penStoerobjektRand As Pen

    'Stift für die Außen-Umrandung der Aluschienen
    Private m_penSchieneRand As Pen
    'Stift für die Außen-Umrandung der Querschienen
    Private m_penQuerSchieneRand As Pen

    'Stift für die Umrandung eines Moduls(= Modulumriss)
    Private m_penModulumriss As Pen

#End Region

#End Region

#Region "Flags"

    'Flag: True, wenn es ein schwarzweißer Ausdruck ist:
    Private m_schwarzweiss As Boolean


#End Region

    ''' <summary>Referenz auf die Dachzeichnung, die gedruckt werden soll</summary>
    Private m_DDZ As Global.PVscout.Dachzeichnung.DatenDachzeichnung


#Region "Masspfeile"

    ''' <summary> Anzahl der horizontalen Masspfeile</summary>
    Private m_anzahlMasspfeile As Integer

    ''' <summary> Anzahl der horizontalen Masspfeile auf der Seite plus der auf der nächsten Seite</summary>
    Private m_anzahlMasspfeileSeite As Integer

    ''' <summary> Anzahl der horizontalen Masspfeile unten</summary>
    Private m_anzahlMasspfeileUnten As Integer

    ''' <summary>Sammlung aller Masspfeile mit ihrer Nummer als Key</summary>
    Dim dictAnzahlen As Dictionary(Of Integer, Integer)

#End Region


#Region "Properties"

    ''' <summary>
    ''' Can return Nothing; getText relies on that to switch to Language.GetText.
    ''' </summary>
    Public ReadOnly Property PrintEngine As PrintEngine
        Get
            Return m_PrintEngine
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Texts come from the print engine when one is set. Without one they fall back to the global
    ''' language table, so text lookup also works before an engine is assigned.
    ''' </summary>
    Protected Overrides Function getText(p_TextNummer As Integer) As String

        ' Only this Nothing check decides the text source; the text number is passed on unchanged.
        If CType(Me.PrintEngine, PrintEngine) Is Nothing Then
            Return Language.GetText(p_TextNummer)
        Else
            Return CType(Me.PrintEngine, PrintEngine).getText(p_TextNummer)
        End If

    End Function

    ''' <summary>
    ''' Same fallback as the numeric overload, but looked up by key.
    ''' </summary>
    Protected Overrides Function getText(p_TextKey As String) As String

        If CType(Me.PrintEngine, PrintEngine) Is Nothing Then
            Return Language.GetText(p_TextKey)
        Else
            Return CType(Me.PrintEngine, PrintEngine).getText(p_TextKey)
        End If

    End Function


#Region "Farben und Pinsel"


    ''' <summary>
    ''' Die Farbdefinitionen der Zeichnungsteile
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub initFarben()

        ' m_schwarzweiss must be set before initFarben, initPinsel and initStifte run, because all
        ' three branch on it. Changing it afterwards has no effect until they are called again.
        If m_schwarzweiss Then
            'Schwarzweiß:

            'Dachteil-Farben:
            m_colDachSchraeg = FarbeSW_DachSchraeg()
            ' The flat roof uses the same style colour in both print modes.
            m_colDachFlach = Style.Color.Roof.getFlatroofBackColor()
            m_colDachRand = FarbeSW_DachRand()

            ' Rafter fill and rafter edge share one colour, so the rafter outline does not stand
            ' out from its fill.
            m_colSparren = FarbeSW_Sparren()
            m_colSparrenRand = FarbeSW_Sparren()

            m_colPfetten = FarbeSW_Pfetten()
            m_colFlachdachRand = Farbe_FlachdachRand()
            m_colPfettenRand = FarbeSW_Pfetten()

            m_colModulFeld = FarbeSW_ModulFeld()
            m_colModulFeldRand = FarbeSW_ModulRand()
            m_colModul = FarbeSW_Modul()
            m_colModulRand = FarbeSW_ModulRand()
            m_colStoerobjekt = FarbeSW_Stoerobjekt()
            m_colStoerobjektRand = FarbeSW_StoerobjektRand()

            m_colDachhakenpositionGesetzt = FarbeSW_DachhakenpositionGesetzt()
            ' Uncommitted hook positions are white in both print modes, so only committed ones
            ' carry a fill colour.
            m_colDachhakenpositionNichtGesetzt = Color.White

            m_colSchiene = FarbeSW_Schiene()
            m_colSchieneRand = FarbeSW_SchieneRand()
            m_colQuerSchiene = FarbeSW_QuerSchiene()
            m_colQuerSchieneRand = FarbeSW_QuerSchieneRand()
        Else
            'Dachteil-Farben:
            m_colDachSchraeg = Style.Color.Roof.getRoofBackColor(True)
            m_colDachFlach = Style.Color.Roof.getFlatroofBackColor()
            m_colFlachdachRand = Farbe_FlachdachRand()
            m_colDachRand = Style.Color.Roof.getRoofBorderColor(True)

            m_colSparren = Farbe_Sparren()
            m_colSparrenRand = Farbe_Sparren()

            m_colPfetten = Farbe_Sparren()
            m_colPfettenRand = Farbe_Sparren()

            m_colModulFeld = Farbe_ModulFeld()
            m_colModulFeldRand = Farbe_ModulRand()
            m_colModul = Farbe_Modul()
            m_colModulRand = Farbe_ModulRand()
            m_colStoerobjekt = Farbe_Stoerobjekt()
            m_colStoerobjektRand = Farbe_StoerobjektRand()

            m_colDachhakenpositionGesetzt = Farbe_DachhakenpositionGesetzt()
            m_colDachhakenpositionNichtGesetzt = Color.White

            m_colSchiene = Farbe_Schiene()
            m_colSchieneRand = Farbe_SchieneRand()
            m_colQuerSchiene = Farbe_QuerSchiene()
            m_colQuerSchieneRand = Farbe_QuerSchieneRand()
        End If

        'Farbdefinitionen für die Strangverschaltung:
        If m_schwarzweiss Then
            m_colStrangverschaltung = FarbeSW_Strangverschaltung()
        Else
            ' In colour prints the string wiring colour is always white. Only black-and-white
            ' prints take it from FarbeSW_Strangverschaltung.
            m_colStrangverschaltung = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Die Pinseldefinitionen der Zeichnungsteile
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub initPinsel()

        'Für Schwarzweiß:
        If m_schwarzweiss Then

            ' In black-and-white every hatched area is drawn black on white, so the roof parts are
            ' told apart by their pattern rather than by a grey tone.
            m_brushDachSchraegdach = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Shingle, Color.Black, Color.White)
            m_brushDachFlachdach = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent10, Color.Black, Color.White)

            'Sparren und Pfetten:
            m_brushSparren = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent60, Color.Black, Color.White)
            m_brushPfetten = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent60, Color.Black, Color.White)

            'GRM:
            m_brushModulFeld = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent50, Color.Black, Color.White)
            ' The module field (50 %), the module (40 %) and the obstacle (diagonal cross) use
            ' different patterns, so overlapping areas stay distinguishable on a black-and-white
            ' print.
            m_brushModul = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent40, Color.Black, Color.White)
            m_brushStoerobjekt = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DiagonalCross, Color.Black, Color.White)

            'Die Farbe der Dachhakenposition (committed)
            m_brushDachhakenpositionGesetzt = New SolidBrush(m_colDachhakenpositionGesetzt)
            'Die Farbe der Dachhakenposition (not committed)
            m_brushDachhakenpositionNichtGesetzt = New SolidBrush(m_colDachhakenpositionNichtGesetzt)

            ' Rails are hatched vertically and cross rails horizontally, so the two rail layers
            ' can be told apart without colour.
            m_brushSchiene = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DarkVertical, Color.Black, Color.White)
            m_brushQuerSchiene = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DarkHorizontal, Color.Black, Color.White)

            m_brushZoneF = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent50, Color.Black, Color.White)
            m_brushZoneG = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent25, Color.Black, Color.White)

            ' Built from the same RGB values as the colour branch, passed through Graustufe. This
            ' way zone F (139, 69, 19) and zone G (222, 184, 135) keep their relative lightness in
            ' black-and-white.
            m_brushZoneF = New SolidBrush(Graustufe(Color.FromArgb(139, 69, 19)))
            m_brushZoneG = New SolidBrush(Graustufe(Color.FromArgb(222, 184, 135)))

            'Sonderteile:
            m_brushBuegelObenFarbe = New SolidBrush(Graustufe(Color.White))
            ' Same style colours as the colour branch, passed through Graustufe, so
            ' black-and-white and colour prints start from one palette.
            m_brushBuegelProfilFarbe = New SolidBrush(Graustufe(Style.Color.Aufdachbauteile.BuegelProfil))
            m_brushBuegelGlasFarbe = New SolidBrush(Graustufe(Style.Color.Aufdachbauteile.BuegelGlas))

            m_brushFirstBlechLiRe = New SolidBrush(Graustufe(Style.Color.Header.FirstblechLiOberKante))
            m_brushFirstBlechMitte = New SolidBrush(Graustufe(Style.Color.Header.FirstblechMithte))
            m_brushSeitenBlechObenLiRe = New SolidBrush(Graustufe(Style.Color.Header.SeitenblechLiRo))
            m_brushSeitenBlechLiRe = New SolidBrush(Graustufe(Style.Color.Header.SeitenblechLiRe))

            m_brushTraufschuerze = New SolidBrush(Graustufe(Style.Color.Header.Traufschuerze))
            m_brushQuerlattung = New SolidBrush(Graustufe(Style.Color.Light.QuerLattung))
        Else

            'Dachteile
            m_brushDachSchraegdach = New SolidBrush(m_colDachSchraeg)
            m_brushDachFlachdach = New SolidBrush(m_colDachFlach)

            m_brushSparren = New SolidBrush(m_colSparren)
            m_brushPfetten = New SolidBrush(m_colPfetten)

            m_brushModulFeld = New SolidBrush(m_colModulFeld)
            m_brushModul = New SolidBrush(m_colModul)
            m_brushStoerobjekt = New SolidBrush(m_colStoerobjekt)

            'Die Farbe der Dachhakenposition (committed)
            m_brushDachhakenpositionGesetzt = New SolidBrush(m_colDachhakenpositionGesetzt)

            'Die Farbe der Dachhakenposition (not committed)
            m_brushDachhakenpositionNichtGesetzt = New SolidBrush(m_colDachhakenpositionNichtGesetzt)

            m_brushSchiene = New SolidBrush(m_colSchiene)
            m_brushQuerSchiene = New SolidBrush(m_colQuerSchiene)

            ' Zone F and zone G use fixed RGB values rather than style colours, so they do not
            ' follow changes to Style.Color.
            m_brushZoneF = New SolidBrush(Color.FromArgb(139, 69, 19))
            m_brushZoneG = New SolidBrush(Color.FromArgb(222, 184, 135))

            'Sonderteile:
            m_brushBuegelObenFarbe = New SolidBrush(Color.White)
            m_brushBuegelProfilFarbe = New SolidBrush(Style.Color.Aufdachbauteile.BuegelProfil)
            m_brushBuegelGlasFarbe = New SolidBrush(Style.Color.Aufdachbauteile.BuegelGlas)

            m_brushFirstBlechLiRe = New SolidBrush(Style.Color.Header.FirstblechLiOberKante)
            m_brushFirstBlechMitte = New SolidBrush(Style.Color.Header.FirstblechMithte)
            m_brushSeitenBlechObenLiRe = New SolidBrush(Style.Color.Header.SeitenblechLiRo)
            m_brushSeitenBlechLiRe = New SolidBrush(Style.Color.Header.SeitenblechLiRe)

            m_brushTraufschuerze = New SolidBrush(Style.Color.Header.Traufschuerze)
            m_brushQuerlattung = New SolidBrush(Style.Color.Light.QuerLattung)
        End If

    End Sub

    ''' <summary>
    ''' Die Stiftdefinitionen der Zeichnungsteile
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub initStifte()

        ' Reads m_colDachRand, so initFarben must have run before initStifte. Otherwise the pen
        ' gets the default Color value.
        m_penDachRand = New Pen(m_colDachRand)

        'Bei FiDo/FiDu oder Flachdach:
        If Not m_DDZ Is Nothing AndAlso (DDTNicht_kein_Sattel_Dach(m_DDZ.Dachart) Or FDTFlachdach(m_DDZ.Dachart)) Then
            ' For these roof types the general roof-edge pen is replaced by one in the flat-roof
            ' edge colour. The pen created just above is then no longer referenced by this field.
            m_penDachRand = New Pen(m_colFlachdachRand)
        End If

        ' m_penFlachdachRand is only assigned when a drawing is set and one of the two roof-type
        ' checks holds. Otherwise it keeps whatever it held before, which is Nothing on the first
        ' call, so code drawing with it must cope with that.
        If Not m_DDZ Is Nothing AndAlso (DDTNicht_kein_Sattel_Dach(m_DDZ.Dachart) Or FDTFlachdach(m_DDZ.Dachart)) Then
            m_penFlachdachRand = New Pen(m_colFlachdachRand)
        End If

        m_penSparrenRand = New Pen(m_colSparrenRand)

        m_penPfettenRand = New Pen(m_colPfettenRand)

        'Modulfeldrand: (=Dachhaken+Aluschienen+Querschienen)
        If m_schwarzweiss Then
            ' In black-and-white the module field edge is always black and thinner (0.2) than the
            ' coloured edge (0.3).
            m_penModulFeldRand = New Pen(Color.Black, 0.2F)
        Else
            m_penModulFeldRand = New Pen(m_colModulFeldRand, 0.3F)
        End If

        m_penModulRand = New Pen(m_colModulRand)

        'Stift zur Darstellung der StörobjektUmrandung:
        m_penStoerobjektRand = New Pen(m_colStoerobjektRand, 0.2F)

        'Stift für die Außen-Umrandung der Aluschienen
        m_penSchieneRand = New Pen(m_colSchieneRand, 0.01F)
        m_penSchieneRand.DashStyle = Drawing2D.DashStyle.Solid

        ' The cross-rail edge is dotted and ten times wider than the rail edge (0.1 against 0.01),
        ' so the two edges look different even in the same colour.
        m_penQuerSchieneRand = New Pen(m_colQuerSchieneRand, 0.1F)
        m_penQuerSchieneRand.DashStyle = Drawing2D.DashStyle.Dot

        'Stift für die Außen-Umrandung der modularen Systeme und Schienen
        m_penModulumriss = New Pen(Color.Black, 0.001F)
        ' The module outline is always black and dotted, independent of the print mode.
        m_penModulumriss.DashStyle = Drawing2D.DashStyle.Dot

    End Sub

#End Region

End Class

End Namespace
