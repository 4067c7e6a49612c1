' Picks a wind-load standard for the project's site and reads from it a sliding safety factor, a
' permanent-load safety factor and the gust pressure for a module field on this mounting. Each
' standard object is built on first access from the project's terrain, land category, site
' altitude, rack height plus build height in metres, and module tilt and area. It is then cached
' in its backing field, so later reads return that same object. Sites outside Europe and unlisted
' European countries use the GB standard. The file also supplies a tilt-based correction
' coefficient, the weight per module area and an edge-distance correction based on the module
' count.
Imports LANDANEX.Gestellsystem
Imports Renvotro.Gestellsystem.WindlastBerechnungen

Namespace LANDANEX.Modulfeld
Partial Public Class FlexOstWestAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

    ''' <summary>
    ''' Only the standard chosen here is built, because the standard's getter runs only when its
    ''' property is read.
    ''' </summary>
    Private ReadOnly Property SicherheitsbeiwertVerschieben() As Double
        Get
            ' The continent check runs before the country switch, so a site outside Europe uses GB
            ' even when its Land is one of the listed countries.
            If g_projekt.Standort.Kontinent <> Kontinente.Europa Then Return Me.BS_EN_1991_1_4_GB.SicherheitsbeiwertVerschieben
            Select Case g_projekt.Standort.Land
                Case Laender.UK : Return Me.BS_EN_1991_1_4_GB.SicherheitsbeiwertVerschieben
                Case Laender.Deutschland : Return Me.DIN_EN1991_1_4_DE.SicherheitsbeiwertVerschieben
                Case Laender.Oesterreich : Return Me.OENORM_EN_1991_1_4_A.SicherheitsbeiwertVerschieben
                Case Laender.Schweiz : Return Me.SIA_261_CH.SicherheitsbeiwertVerschieben
                Case Laender.Polen : Return Me.PN_EN_1991_1_4_PL.SicherheitsbeiwertVerschieben
                Case Laender.Daenemark : Return Me.DS_EN_1991_1_4_DK.SicherheitsbeiwertVerschieben
                Case Else : Return Me.BS_EN_1991_1_4_GB.SicherheitsbeiwertVerschieben
            End Select
        End Get
    End Property

    ''' <summary>
    ''' This uses the same dispatch as the sliding factor. When a country is added, all three
    ''' selector properties need the same new case to stay consistent.
    ''' </summary>
    Private ReadOnly Property SicherheitsStaendigeLast() As Double
        Get
            If g_projekt.Standort.Kontinent <> Kontinente.Europa Then Return Me.BS_EN_1991_1_4_GB.SicherheitsbeiwertStaendigeLasten
            Select Case g_projekt.Standort.Land
                Case Laender.UK : Return Me.BS_EN_1991_1_4_GB.SicherheitsbeiwertStaendigeLasten
                Case Laender.Deutschland : Return Me.DIN_EN1991_1_4_DE.SicherheitsbeiwertStaendigeLasten
                Case Laender.Oesterreich : Return Me.OENORM_EN_1991_1_4_A.SicherheitsbeiwertStaendigeLasten
                Case Laender.Schweiz : Return Me.SIA_261_CH.SicherheitsbeiwertStaendigeLasten
                Case Laender.Polen : Return Me.PN_EN_1991_1_4_PL.SicherheitsbeiwertStaendigeLasten
                Case Laender.Daenemark : Return Me.DS_EN_1991_1_4_DK.SicherheitsbeiwertStaendigeLasten
                Case Else : Return Me.BS_EN_1991_1_4_GB.SicherheitsbeiwertStaendigeLasten
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Gust pressure in kN/m² from the standard for the site's country.
    ''' </summary>
    Private ReadOnly Property Boenstaudruck_kNproqm() As Double
        Get
            ' This uses the same continent-then-country dispatch, so gust pressure and both safety
            ' factors always come from one standard.
            If g_projekt.Standort.Kontinent <> Kontinente.Europa Then Return Me.BS_EN_1991_1_4_GB.Boenstaudruck_kNproqm
            Select Case g_projekt.Standort.Land
                Case Laender.UK
                    Return Me.BS_EN_1991_1_4_GB.Boenstaudruck_kNproqm
                Case Laender.Deutschland : Return Me.DIN_EN1991_1_4_DE.Boenstaudruck_kNproqm
                Case Laender.Oesterreich
                    Return Me.OENORM_EN_1991_1_4_A.Boenstaudruck_kNproqm
                Case Laender.Schweiz
                    Return Me.SIA_261_CH.Boenstaudruck_kNproqm
                Case Laender.Polen
                    Return Me.PN_EN_1991_1_4_PL.Boenstaudruck_kNproqm
                Case Laender.Daenemark
                    Return Me.DS_EN_1991_1_4_DK.Boenstaudruck_kNproqm
                Case Else : Return Me.BS_EN_1991_1_4_GB.Boenstaudruck_kNproqm
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The height argument is the rack height plus the build height, both converted from
    ''' millimetres. For example, 500 mm plus 300 mm gives 0.8 m. Changes to the project after first
    ''' access don't reach the cached object.
    ''' </summary>
    Private ReadOnly Property DIN_EN1991_1_4_DE() As DIN_EN1991_1_4_DE
        Get
            If Not m_DIN_EN1991_1_4_DE Is Nothing Then Return m_DIN_EN1991_1_4_DE
            m_DIN_EN1991_1_4_DE = New DIN_EN1991_1_4_DE(ModulHelper.Bodenrauigkeitsklasse(g_projekt.Gelaende, Nothing), ModulHelper.Kategorie(g_projekt.Land), g_projekt.Standort.Hoehe_m, Me.Gestellsystem.Hoehe_mm / 1000 + Me.Gestellsystem.Aufbauhoehe_mm / 1000, Me.EinzelmodulInDerAufstaenderung.ModulneigungInGrad, Me.EinzelmodulInDerAufstaenderung.ModulflaecheEinerEinheit, CDbl(g_projekt.DachausDIN1055Import))
            Return m_DIN_EN1991_1_4_DE
        End Get
    End Property

    ''' <summary>
    ''' Unlike the German standard, the Austrian one also takes the site's wind zone from the
    ''' project location.
    ''' </summary>
    Private ReadOnly Property OENORM_EN_1991_1_4_A() As OENORM_EN_1991_1_4_A
        Get
            If Not m_OENORM_EN_1991_1_4_A Is Nothing Then Return m_OENORM_EN_1991_1_4_A
            m_OENORM_EN_1991_1_4_A = New OENORM_EN_1991_1_4_A(ModulHelper.Bodenrauigkeitsklasse_A(g_projekt.Gelaende, Nothing), ModulHelper.Kategorie(g_projekt.Land), g_projekt.Standort.Hoehe_m, Me.Gestellsystem.Hoehe_mm / 1000 + Me.Gestellsystem.Aufbauhoehe_mm / 1000, Me.EinzelmodulInDerAufstaenderung.ModulneigungInGrad, Me.EinzelmodulInDerAufstaenderung.ModulflaecheEinerEinheit, g_projekt.Standort.ZoneWindlast, CDbl(g_projekt.DachausDIN1055Import))
            Return m_OENORM_EN_1991_1_4_A
        End Get
    End Property

    ''' <summary>
    ''' The Swiss standard uses an exposure helper instead of a roughness class and the CH-specific
    ''' unit area. It gets no DachausDIN1055Import argument.
    ''' </summary>
    Private ReadOnly Property SIA_261_CH() As SIA_261_CH
        Get
            If Not m_SIA_261_CH Is Nothing Then Return m_SIA_261_CH
            m_SIA_261_CH = New SIA_261_CH(ModulHelper.Exposition_SIA_261_CH(g_projekt.Gelaende, Nothing), ModulHelper.Kategorie(g_projekt.Land), g_projekt.Standort.Hoehe_m, Me.Gestellsystem.Hoehe_mm / 1000 + Me.Gestellsystem.Aufbauhoehe_mm / 1000, Me.EinzelmodulInDerAufstaenderung.ModulneigungInGrad, Me.EinzelmodulInDerAufstaenderung.ModulflaecheEinerEinheit_CH)
            Return m_SIA_261_CH
        End Get
    End Property

    ''' <summary>
    ''' The Polish standard takes the same arguments as the German one, except that it uses the PL
    ''' roughness helper.
    ''' </summary>
    Private ReadOnly Property PN_EN_1991_1_4_PL() As PN_EN_1991_1_4_PL
        Get
            If Not m_PN_EN_1991_1_4_PL Is Nothing Then Return m_PN_EN_1991_1_4_PL
            m_PN_EN_1991_1_4_PL = New PN_EN_1991_1_4_PL(ModulHelper.Bodenrauigkeitsklasse_PL(g_projekt.Gelaende, Nothing), ModulHelper.Kategorie(g_projekt.Land), g_projekt.Standort.Hoehe_m, Me.Gestellsystem.Hoehe_mm / 1000 + Me.Gestellsystem.Aufbauhoehe_mm / 1000, Me.EinzelmodulInDerAufstaenderung.ModulneigungInGrad, Me.EinzelmodulInDerAufstaenderung.ModulflaecheEinerEinheit, CDbl(g_projekt.DachausDIN1055Import))
            Return m_PN_EN_1991_1_4_PL
        End Get
    End Property

    ''' <summary>
    ''' The Danish wind zone comes from the single module rather than from the site, unlike the
    ''' Austrian case.
    ''' </summary>
    Private ReadOnly Property DS_EN_1991_1_4_DK() As DS_EN_1991_1_4_DK
        Get
            If Not m_DS_EN_1991_1_4_DK Is Nothing Then Return m_DS_EN_1991_1_4_DK
            m_DS_EN_1991_1_4_DK = New DS_EN_1991_1_4_DK(ModulHelper.Bodenrauigkeitsklasse_DK(g_projekt.Gelaende, Nothing), ModulHelper.Kategorie(g_projekt.Land), g_projekt.Standort.Hoehe_m, Me.Gestellsystem.Hoehe_mm / 1000 + Me.Gestellsystem.Aufbauhoehe_mm / 1000, Me.EinzelmodulInDerAufstaenderung.ModulneigungInGrad, Me.EinzelmodulInDerAufstaenderung.ModulflaecheEinerEinheit, Me.EinzelmodulInDerAufstaenderung.ZoneWindlast_DK, CDbl(g_projekt.DachausDIN1055Import))
            Return m_DS_EN_1991_1_4_DK
        End Get
    End Property

    ''' <summary>
    ''' The GB standard is also the fallback, so it is the object built for any non-European site or
    ''' unlisted country. It takes many GB-specific values from the single module.
    ''' </summary>
    Private ReadOnly Property BS_EN_1991_1_4_GB() As BS_EN_1991_1_4_GB
        Get
            If Not m_BS_EN_1991_1_4_GB Is Nothing Then Return m_BS_EN_1991_1_4_GB
            m_BS_EN_1991_1_4_GB = New BS_EN_1991_1_4_GB(ModulHelper.Bodenrauigkeitsklasse_GB(g_projekt.Gelaende, Nothing), ModulHelper.Kategorie(g_projekt.Land), g_projekt.Standort.Hoehe_m, Me.Gestellsystem.Hoehe_mm / 1000 + Me.Gestellsystem.Aufbauhoehe_mm / 1000, Me.EinzelmodulInDerAufstaenderung.ModulneigungInGrad, Me.EinzelmodulInDerAufstaenderung.ModulflaecheEinerEinheit, Me.EinzelmodulInDerAufstaenderung.Windzone_GB, Me.EinzelmodulInDerAufstaenderung.Mittellinie_GB, Me.EinzelmodulInDerAufstaenderung.Haupthoehenanteil_GB, Me.EinzelmodulInDerAufstaenderung.Dachschraege_GB, Me.EinzelmodulInDerAufstaenderung.Windgeschwindigkeit_GB, Me.EinzelmodulInDerAufstaenderung.Windrichtungsfaktor_GB, Me.EinzelmodulInDerAufstaenderung.Kuestenentfernung_GB, Me.EinzelmodulInDerAufstaenderung.Orographiefaktor_GB, CDbl(g_projekt.DachausDIN1055Import))
            Return m_BS_EN_1991_1_4_GB
        End Get
    End Property

    Private ReadOnly Property ModulfaecheEinerEinheit() As Double
        Get
            ' This gives twice the listed article's area. For example, 1.7 m² gives 3.4 m². The
            ' standards above receive the single module's own unit area instead of this value.
            Return CDbl(Me.EinzelmodulInDerAufstaenderung.PVModulliste.Sysartikel_Flaeche_m2) * 2
        End Get
    End Property

    ''' <summary>
    ''' The coefficient uses the rack's tilt, not the single module's tilt that the standards
    ''' receive.
    ''' </summary>
    Private ReadOnly Property Korrekturkoeffizient() As Double
        Get
            ' At 10° or less with ImDachliegend set, the result is 1. The next line returns 0 for
            ' any tilt above 10°, whatever the flag.
            If Me.Gestellsystem.ModulneigungInGrad <= 10 AndAlso Me.EinzelmodulInDerAufstaenderung.ImDachliegend Then Return 1
            If Me.Gestellsystem.ModulneigungInGrad > 10 Then Return 0.0
            If Me.EinzelmodulInDerAufstaenderung.ImDachliegend Then Return 0.0
            ' This is the cotangent of the tilt. For example, 5° gives 1/tan(0.0873 rad), about
            ' 11.43. At 0°, the Double division gives positive infinity rather than raising an
            ' error.
            Return 1 / Math.Tan(Me.Gestellsystem.ModulneigungInGrad / 180 * Math.PI)
        End Get

    End Property

    Private ReadOnly Property EigengewichtProModulflaeche() As Double
        Get
            ' The listed article's weight per square metre is converted to Double.
            Return CDbl(Me.EinzelmodulInDerAufstaenderung.PVModulliste.Sysartikel_Gewicht_kg_pro_m2)
        End Get
    End Property

    ''' <summary>
    ''' Select Case takes the first matching range. For example, 12 modules give 1.1 and 100 modules
    ''' give 1. Counts of 0 or 1, and counts above 160, both give 1.2.
    ''' </summary>
    Private ReadOnly Property RandabstandkorrekturVerschiebenXY() As Double
        Get
            Select Case Me.PvModule.Count
                Case Is <= 1 : Return 1.2
                Case 2 To 4 : Return 1.15
                Case 5 To 8 : Return 1.15
                Case 9 To 20 : Return 1.1
                Case 21 To 40 : Return 1.05
                Case 41 To 80 : Return 1.05
                Case 81 To 160 : Return 1
                Case Else : Return 1.2
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The Z correction always equals the XY value, so it follows any change to the count table.
    ''' </summary>
    Private ReadOnly Property RandabstandkorrekturVerschiebenZ() As Double
        Get
            Return RandabstandkorrekturVerschiebenXY()
        End Get
    End Property
End Class
End Namespace
