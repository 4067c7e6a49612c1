' Gives shared entry points, typed as Object, to single members of several objects: the module
' field, its force-coefficient object, the project, the site, the roof drawing and six country
' wind-load standard objects. It also holds thin wrappers over Math and StrComp. Most helpers cast
' their argument with DirectCast and touch one member, so a wrong type throws InvalidCastException
' and Nothing throws NullReferenceException at the member access. Some values take two steps: one
' reader returns an intermediate object, such as a standard, a site or a wind zone, and the caller
' passes it to the reader typed for it. The setters write straight into the Kraftbeiwerte instance
' they are given, so no state is kept here.
Option Strict Off
Option Explicit On

Namespace LANDANEX.Modulfeld

    Partial Public Class FlexOstWestAufstaenderung
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        ''' <summary>
        ''' Takes no instance and reads no state, so every call gives the same named color.
        ''' </summary>
        Friend Shared Function LiesHellgruen() As Color
            Return Color.LightGreen
        End Function

        ''' <summary>
        ''' Casts the instance to this class and passes the comparison value unchanged to
        ''' getModulanzahlNiedrigerAlsVergleichswert. The counting rule, including whether equality
        ''' counts, lies in that method. LiesModulanzahlHoeher below is its counterpart for the
        ''' other direction.
        ''' </summary>
        Friend Shared Function LiesModulanzahlNiedriger(p_Instanz As Object, p_vergleichsWert As Integer) As Integer
            Return DirectCast(p_Instanz, FlexOstWestAufstaenderung).getModulanzahlNiedrigerAlsVergleichswert(p_vergleichsWert)
        End Function

        Friend Shared Function LiesModulanzahlHoeher(p_Instanz As Object, p_vergleichsWert As Integer) As Integer
            Return DirectCast(p_Instanz, FlexOstWestAufstaenderung).getModulanzahlHoeherAlsVergleichswert(p_vergleichsWert)
        End Function

        ''' <summary>
        ''' Unlike the readers around it, this one casts to Kraftbeiwerte, not to this class, so the
        ''' instance argument must be the force-coefficient object. The result comes back as Object,
        ''' so the caller has to convert it before using it as a number.
        ''' </summary>
        Friend Shared Function LiesKraftbeiwertOstWest(p_Instanz As Object, p_Modulanstellwinkel As Integer, p_Modulanzahl As Integer, p_Zone As Renvotro.Gestellsystem.Ballastberechnung.Zone, p_Reihe As Renvotro.Gestellsystem.Ballastberechnung.Reihe, p_Modul As Renvotro.Gestellsystem.Ballastberechnung.Modul) As Object
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte).getKraftbeiwertOstWest(p_Modulanstellwinkel, p_Modulanzahl, p_Zone, p_Reihe, p_Modul)
        End Function

        ''' <summary>
        ''' The Verschieben_cFx, cFy, cFz and cFxy readers and setters and the Abheben_cFz pair
        ''' below all cast to Kraftbeiwerte and pass the value through with no checks. None of them
        ''' clamps or rounds, so a setter followed by the matching reader on the same instance gives
        ''' back what that property stores.
        ''' </summary>
        Friend Shared Function LiesVerschiebenCFx(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte).Verschieben_cFx
        End Function

        ''' <summary>
        ''' Changes the Kraftbeiwerte object the caller passes in, so any later reader on that same
        ''' object, including LiesVerschiebenCFx, sees the new value.
        ''' </summary>
        Friend Shared Sub SetzeVerschiebenCFx(p_Instanz As Object, p_Wert As Double)
            DirectCast(p_Instanz, Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte).Verschieben_cFx = p_Wert
        End Sub

        Friend Shared Function LiesVerschiebenCFy(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte).Verschieben_cFy
        End Function

        Friend Shared Sub SetzeVerschiebenCFy(p_Instanz As Object, p_Wert As Double)
            DirectCast(p_Instanz, Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte).Verschieben_cFy = p_Wert
        End Sub

        Friend Shared Function LiesVerschiebenCFz(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte).Verschieben_cFz
        End Function

        ''' <summary>
        ''' Although it sits between the cFz reader and setter, it casts to this class, so it needs
        ''' the module field, not the force-coefficient object.
        ''' </summary>
        Friend Shared Function LiesAttikakorrekturVerschieben(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, FlexOstWestAufstaenderung).getAttikakorrekturVerschieben()
        End Function

        Friend Shared Sub SetzeVerschiebenCFz(p_Instanz As Object, p_Wert As Double)
            DirectCast(p_Instanz, Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte).Verschieben_cFz = p_Wert
        End Sub

        ''' <summary>
        ''' Plain Math.Pow: Potenz(2, 3) gives 8 and Potenz(4, 0.5) gives 2. A negative base with a
        ''' fractional exponent, such as Potenz(-8, 1/3), gives NaN rather than an exception.
        ''' </summary>
        Friend Shared Function Potenz(p_Basis As Double, p_Exponent As Double) As Double
            Return Math.Pow(p_Basis, p_Exponent)
        End Function

        ''' <summary>
        ''' Math.Sqrt: Wurzel(9) gives 3 and Wurzel(0) gives 0. A negative input gives NaN with no
        ''' exception, so the NaN flows on silently into whatever uses the result.
        ''' </summary>
        Friend Shared Function Wurzel(p_Wert As Double) As Double
            Return Math.Sqrt(p_Wert)
        End Function

        ''' <summary>
        ''' Sets the combined horizontal coefficient; its reader, LiesVerschiebenCFxy, comes further
        ''' down.
        ''' </summary>
        Friend Shared Sub SetzeVerschiebenCFxy(p_Instanz As Object, p_Wert As Double)
            DirectCast(p_Instanz, Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte).Verschieben_cFxy = p_Wert
        End Sub

        Friend Shared Function LiesAbhebenCFz(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte).Abheben_cFz
        End Function

        ''' <summary>
        ''' Calls getAttikakorrekturAbheben with no arguments, so whatever that correction depends
        ''' on must already be set on the instance passed in.
        ''' </summary>
        Friend Shared Function LiesAttikakorrekturAbheben(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, FlexOstWestAufstaenderung).getAttikakorrekturAbheben()
        End Function

        Friend Shared Sub SetzeAbhebenCFz(p_Instanz As Object, p_Wert As Double)
            DirectCast(p_Instanz, Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte).Abheben_cFz = p_Wert
        End Sub

        Friend Shared Function LiesVerschiebenCFxy(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.Ballastberechnung.Kraftbeiwerte).Verschieben_cFxy
        End Function

        ''' <summary>
        ''' Passes the comparison value first, then the tilt, zone, row and module.
        ''' LiesKraftbeiwertOstWest puts the tilt first and a module count second, and both are
        ''' Integer, so swapping the two still compiles but sends the wrong values.
        ''' </summary>
        Friend Shared Function LiesKraftbeiwertInterpoliert(p_Instanz As Object, p_vergleichsWert As Integer, p_Modulanstellwinkel As Integer, p_Zone As Renvotro.Gestellsystem.Ballastberechnung.Zone, p_Reihe As Renvotro.Gestellsystem.Ballastberechnung.Reihe, p_Modul As Renvotro.Gestellsystem.Ballastberechnung.Modul) As Object
            Return DirectCast(p_Instanz, FlexOstWestAufstaenderung).getKraftbeiwertInterpoliert(p_vergleichsWert, p_Modulanstellwinkel, p_Zone, p_Reihe, p_Modul)
        End Function

        ''' <summary>
        ''' From here down to LiesRandabstandkorrekturVerschiebenXY, each reader casts to this class
        ''' and reads one member, with no calculation of its own.
        ''' </summary>
        Friend Shared Function LiesSicherheitsbeiwertAbheben(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, FlexOstWestAufstaenderung).SicherheitsbeiwertAbheben
        End Function

        ''' <summary>
        ''' Reads Boenstaudruck_kNproqm from this class. The member of the same name on the standard
        ''' objects is read by LiesBoenstaudruckDE and its siblings, so pick the reader that matches
        ''' the object in hand.
        ''' </summary>
        Friend Shared Function LiesBoenstaudruck(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, FlexOstWestAufstaenderung).Boenstaudruck_kNproqm
        End Function

        Friend Shared Function LiesModulfaecheEinerEinheit(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, FlexOstWestAufstaenderung).ModulfaecheEinerEinheit
        End Function

        Friend Shared Function LiesRandabstandkorrekturAbhebenZ(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, FlexOstWestAufstaenderung).RandabstandkorrekturAbhebenZ
        End Function

        Friend Shared Function LiesKorrekturkoeffizient(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, FlexOstWestAufstaenderung).Korrekturkoeffizient
        End Function

        Friend Shared Function LiesSicherheitsStaendigeLast(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, FlexOstWestAufstaenderung).SicherheitsStaendigeLast
        End Function

        Friend Shared Function LiesEigengewichtProModulflaeche(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, FlexOstWestAufstaenderung).EigengewichtProModulflaeche
        End Function

        Friend Shared Function LiesSicherheitsbeiwertVerschieben(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, FlexOstWestAufstaenderung).SicherheitsbeiwertVerschieben
        End Function

        Friend Shared Function LiesRandabstandkorrekturVerschiebenXY(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, FlexOstWestAufstaenderung).RandabstandkorrekturVerschiebenXY
        End Function

        ''' <summary>
        ''' Casts to LANDANEX.Gestellsystem.FlexOstWestAufstaenderung, a type in a different namespace
        ''' from this class. An instance of LANDANEX.Modulfeld.FlexOstWestAufstaenderung fails this
        ''' cast.
        ''' </summary>
        Friend Shared Function LiesHaftreibungsbeiwert(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, LANDANEX.Gestellsystem.FlexOstWestAufstaenderung).Haftreibungsbeiwert
        End Function

        ''' <summary>
        ''' Back to this Modulfeld class: the object given to this reader and to
        ''' LiesRandabstandkorrekturVerschiebenXY is not the one LiesHaftreibungsbeiwert expects.
        ''' </summary>
        Friend Shared Function LiesRandabstandkorrekturVerschiebenZ(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, FlexOstWestAufstaenderung).RandabstandkorrekturVerschiebenZ
        End Function

        ''' <summary>
        ''' Takes the same five arguments, in the same order, as LiesKraftbeiwertInterpoliert, so
        ''' both can be called with one set of values. The _kg suffix of the target method is the
        ''' only unit hint here.
        ''' </summary>
        Friend Shared Function LiesBallastGegenVerschieben(p_Instanz As Object, p_vergleichsWert As Integer, p_Modulanstellwinkel As Integer, p_Zone As Renvotro.Gestellsystem.Ballastberechnung.Zone, p_Reihe As Renvotro.Gestellsystem.Ballastberechnung.Reihe, p_Modul As Renvotro.Gestellsystem.Ballastberechnung.Modul) As Double
            Return DirectCast(p_Instanz, FlexOstWestAufstaenderung).getBallastGegenVerschieben_kg(p_vergleichsWert, p_Modulanstellwinkel, p_Zone, p_Reihe, p_Modul)
        End Function

        ''' <summary>
        ''' Counterpart for lifting. It has the same argument order and returns a Double directly,
        ''' unlike the coefficient readers that return Object.
        ''' </summary>
        Friend Shared Function LiesBallastGegenAbheben(p_Instanz As Object, p_vergleichsWert As Integer, p_Modulanstellwinkel As Integer, p_Zone As Renvotro.Gestellsystem.Ballastberechnung.Zone, p_Reihe As Renvotro.Gestellsystem.Ballastberechnung.Reihe, p_Modul As Renvotro.Gestellsystem.Ballastberechnung.Modul) As Double
            Return DirectCast(p_Instanz, FlexOstWestAufstaenderung).getBallastGegenAbheben_kg(p_vergleichsWert, p_Modulanstellwinkel, p_Zone, p_Reihe, p_Modul)
        End Function

        ''' <summary>
        ''' Math.Max: Maximum(1.5, 2.0) gives 2.0. If either argument is NaN the result is NaN, so a
        ''' NaN from Wurzel or Potenz is not filtered out here.
        ''' </summary>
        Friend Shared Function Maximum(p_Wert1 As Double, p_Wert2 As Double) As Double
            Return Math.Max(p_Wert1, p_Wert2)
        End Function

        ''' <summary>
        ''' First step of the site chain: the project's Standort comes back as Object.
        ''' LiesIDKontinent, LiesIDLand, LiesHoeheNN and LiesStandortID each cast that result to
        ''' Galnelio.Standort.Standort.
        ''' </summary>
        Friend Shared Function LiesStandort(p_Instanz As Object) As Object
            Return DirectCast(p_Instanz, Projekt).Standort
        End Function

        ''' <summary>
        ''' The result is typed Object, so VergleicheText can take it directly; its CStr call does
        ''' the conversion.
        ''' </summary>
        Friend Shared Function LiesIDKontinent(p_Instanz As Object) As Object
            Return DirectCast(p_Instanz, Galnelio.Standort.Standort).IDKontinent
        End Function

        ''' <summary>
        ''' Wraps StrComp, which returns -1, 0 or 1. With the flag True the comparison ignores case,
        ''' so "abc" against "ABC" gives 0. With False it is binary, and since 'a' (97) sorts after
        ''' 'A' (65), the same pair gives 1. CStr converts each argument first, so a value that
        ''' cannot become a string throws InvalidCastException.
        ''' </summary>
        Friend Shared Function VergleicheText(p_Text1 As Object, p_Text2 As Object, p_TextVergleich As Boolean) As Integer
            Return StrComp(CStr(p_Text1), CStr(p_Text2), If(p_TextVergleich, CompareMethod.Text, CompareMethod.Binary))
        End Function

        Friend Shared Function LiesIDLand(p_Instanz As Object) As Object
            Return DirectCast(p_Instanz, Galnelio.Standort.Standort).IDLand
        End Function

        ''' <summary>
        ''' Returns the German standard object held by this class. Pass that result, not the module
        ''' field, to the DE readers below, such as LiesSicherheitsbeiwertAbhebenDE. The A, CH, PL,
        ''' DK and GB readers follow the same two-step pattern.
        ''' </summary>
        Friend Shared Function LiesDIN_EN1991_1_4_DE(p_Instanz As Object) As Object
            Return DirectCast(p_Instanz, FlexOstWestAufstaenderung).DIN_EN1991_1_4_DE
        End Function

        Friend Shared Function LiesSicherheitsbeiwertAbhebenDE(p_Instanz As Object) As Double
            ' Casts to the DIN standard type, so an object from another country's reader throws
            ' InvalidCastException unless its type derives from this one.
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.WindlastBerechnungen.DIN_EN1991_1_4_DE).SicherheitsbeiwertAbheben
        End Function

        Friend Shared Function LiesOENORM_EN_1991_1_4_A(p_Instanz As Object) As Object
            Return DirectCast(p_Instanz, FlexOstWestAufstaenderung).OENORM_EN_1991_1_4_A
        End Function

        Friend Shared Function LiesSicherheitsbeiwertAbhebenA(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.WindlastBerechnungen.OENORM_EN_1991_1_4_A).SicherheitsbeiwertAbheben
        End Function

        Friend Shared Function LiesSIA_261_CH(p_Instanz As Object) As Object
            Return DirectCast(p_Instanz, FlexOstWestAufstaenderung).SIA_261_CH
        End Function

        Friend Shared Function LiesSicherheitsbeiwertAbhebenCH(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.WindlastBerechnungen.SIA_261_CH).SicherheitsbeiwertAbheben
        End Function

        Friend Shared Function LiesPN_EN_1991_1_4_PL(p_Instanz As Object) As Object
            Return DirectCast(p_Instanz, FlexOstWestAufstaenderung).PN_EN_1991_1_4_PL
        End Function

        Friend Shared Function LiesSicherheitsbeiwertAbhebenPL(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.WindlastBerechnungen.PN_EN_1991_1_4_PL).SicherheitsbeiwertAbheben
        End Function

        Friend Shared Function LiesDS_EN_1991_1_4_DK(p_Instanz As Object) As Object
            Return DirectCast(p_Instanz, FlexOstWestAufstaenderung).DS_EN_1991_1_4_DK
        End Function

        Friend Shared Function LiesSicherheitsbeiwertAbhebenDK(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.WindlastBerechnungen.DS_EN_1991_1_4_DK).SicherheitsbeiwertAbheben
        End Function

        Friend Shared Function LiesBS_EN_1991_1_4_GB(p_Instanz As Object) As Object
            Return DirectCast(p_Instanz, FlexOstWestAufstaenderung).BS_EN_1991_1_4_GB
        End Function

        Friend Shared Function LiesSicherheitsbeiwertAbhebenGB(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.WindlastBerechnungen.BS_EN_1991_1_4_GB).SicherheitsbeiwertAbheben
        End Function

        ''' <summary>
        ''' The Verschieben, StaendigeLasten and Boenstaudruck readers repeat the per-country split
        ''' used for SicherheitsbeiwertAbheben. The suffix DE, A, CH, PL, DK or GB names the type
        ''' the argument is cast to, and it must match the standard object from the corresponding
        ''' reader above.
        ''' </summary>
        Friend Shared Function LiesSicherheitsbeiwertVerschiebenDE(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.WindlastBerechnungen.DIN_EN1991_1_4_DE).SicherheitsbeiwertVerschieben
        End Function

        Friend Shared Function LiesSicherheitsbeiwertVerschiebenA(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.WindlastBerechnungen.OENORM_EN_1991_1_4_A).SicherheitsbeiwertVerschieben
        End Function

        Friend Shared Function LiesSicherheitsbeiwertVerschiebenCH(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.WindlastBerechnungen.SIA_261_CH).SicherheitsbeiwertVerschieben
        End Function

        Friend Shared Function LiesSicherheitsbeiwertVerschiebenPL(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.WindlastBerechnungen.PN_EN_1991_1_4_PL).SicherheitsbeiwertVerschieben
        End Function

        Friend Shared Function LiesSicherheitsbeiwertVerschiebenDK(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.WindlastBerechnungen.DS_EN_1991_1_4_DK).SicherheitsbeiwertVerschieben
        End Function

        Friend Shared Function LiesSicherheitsbeiwertVerschiebenGB(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.WindlastBerechnungen.BS_EN_1991_1_4_GB).SicherheitsbeiwertVerschieben
        End Function

        Friend Shared Function LiesSicherheitsbeiwertStaendigeLastenDE(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.WindlastBerechnungen.DIN_EN1991_1_4_DE).SicherheitsbeiwertStaendigeLasten
        End Function

        Friend Shared Function LiesSicherheitsbeiwertStaendigeLastenA(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.WindlastBerechnungen.OENORM_EN_1991_1_4_A).SicherheitsbeiwertStaendigeLasten
        End Function

        Friend Shared Function LiesSicherheitsbeiwertStaendigeLastenCH(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.WindlastBerechnungen.SIA_261_CH).SicherheitsbeiwertStaendigeLasten
        End Function

        Friend Shared Function LiesSicherheitsbeiwertStaendigeLastenPL(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.WindlastBerechnungen.PN_EN_1991_1_4_PL).SicherheitsbeiwertStaendigeLasten
        End Function

        Friend Shared Function LiesSicherheitsbeiwertStaendigeLastenDK(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.WindlastBerechnungen.DS_EN_1991_1_4_DK).SicherheitsbeiwertStaendigeLasten
        End Function

        Friend Shared Function LiesSicherheitsbeiwertStaendigeLastenGB(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.WindlastBerechnungen.BS_EN_1991_1_4_GB).SicherheitsbeiwertStaendigeLasten
        End Function

        ''' <summary>
        ''' Reads the gust pressure from the German standard object rather than from the module
        ''' field. LiesBoenstaudruck reads a member of the same name from this class, and no code
        ''' here ties the two together.
        ''' </summary>
        Friend Shared Function LiesBoenstaudruckDE(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.WindlastBerechnungen.DIN_EN1991_1_4_DE).Boenstaudruck_kNproqm
        End Function

        Friend Shared Function LiesBoenstaudruckA(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.WindlastBerechnungen.OENORM_EN_1991_1_4_A).Boenstaudruck_kNproqm
        End Function

        Friend Shared Function LiesBoenstaudruckCH(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.WindlastBerechnungen.SIA_261_CH).Boenstaudruck_kNproqm
        End Function

        Friend Shared Function LiesBoenstaudruckPL(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.WindlastBerechnungen.PN_EN_1991_1_4_PL).Boenstaudruck_kNproqm
        End Function

        Friend Shared Function LiesBoenstaudruckDK(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.WindlastBerechnungen.DS_EN_1991_1_4_DK).Boenstaudruck_kNproqm
        End Function

        Friend Shared Function LiesBoenstaudruckGB(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, Renvotro.Gestellsystem.WindlastBerechnungen.BS_EN_1991_1_4_GB).Boenstaudruck_kNproqm
        End Function

        ''' <summary>
        ''' Returns the project's terrain category as Object. Together with the site from
        ''' LiesStandort it forms the two arguments the LiesGelaendekategorieWert readers take.
        ''' </summary>
        Friend Shared Function LiesGelaendeKategorie(p_Instanz As Object) As Object
            Return DirectCast(p_Instanz, Projekt).GelaendeKategorie
        End Function

        ''' <summary>
        ''' Calls a shared method on the DIN type, so no standard instance is needed. Category and
        ''' site are passed on as Object, and any checks on them happen inside
        ''' getGelaendekategorieValue. The A, CH, PL, DK and GB variants call the method of the same
        ''' name on their own types.
        ''' </summary>
        Friend Shared Function LiesGelaendekategorieWertDE(p_Kategorie As Object, p_Standort As Object) As Integer
            Return Renvotro.Gestellsystem.WindlastBerechnungen.DIN_EN1991_1_4_DE.getGelaendekategorieValue(p_Kategorie, p_Standort)
        End Function

        ''' <summary>
        ''' First step of the wind-zone chain. The project's Windlastzone comes back as Object and
        ''' goes into LiesWindlastzoneWert, which casts it to Galnelio.Standort.Typ.Windlastzone and
        ''' calls getValue to get an Integer.
        ''' </summary>
        Friend Shared Function LiesWindlastzone(p_Instanz As Object) As Object
            Return DirectCast(p_Instanz, Projekt).Windlastzone
        End Function

        Friend Shared Function LiesWindlastzoneWert(p_Instanz As Object) As Integer
            Return DirectCast(p_Instanz, Galnelio.Standort.Typ.Windlastzone).getValue()
        End Function

        ''' <summary>
        ''' Returned as Integer. Should Hoehe_NN_m have another numeric type, Option Strict Off lets
        ''' the narrowing compile and checks it only at run time. A fractional value would then
        ''' round half to even, so 2.5 gives 2 and 3.5 gives 4.
        ''' </summary>
        Friend Shared Function LiesHoeheNN(p_Instanz As Object) As Integer
            Return DirectCast(p_Instanz, Galnelio.Standort.Standort).Hoehe_NN_m
        End Function

        ''' <summary>
        ''' Casts to the roof drawing type, not to the project or the module field, and returns the
        ''' stored height unchanged.
        ''' </summary>
        Friend Shared Function LiesAttikaHoehe(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, Galnelio.Dachzeichnung.Data.Dachzeichnung).AttikaHoehe_m
        End Function

        Friend Shared Function LiesWiederkehrintervall(p_Instanz As Object) As Double
            ' Same precondition as LiesHaftreibungsbeiwert: the instance must be a
            ' LANDANEX.Gestellsystem.FlexOstWestAufstaenderung. The same holds for the site and wind
            ' readers below that name that type.
            Return DirectCast(p_Instanz, LANDANEX.Gestellsystem.FlexOstWestAufstaenderung).Wiederkehrintervall
        End Function

        Friend Shared Function LiesTopograhiebeiwert(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, LANDANEX.Gestellsystem.FlexOstWestAufstaenderung).Topograhiebeiwert
        End Function

        ''' <summary>
        ''' Returns a Decimal while the nearby wind readers return Double. Decimal widens to Double
        ''' without an explicit conversion, but digits beyond Double's precision are lost.
        ''' </summary>
        Friend Shared Function LiesWindgeschwindigkeitManuell(p_Instanz As Object) As Decimal
            Return DirectCast(p_Instanz, Projekt).Windgeschwindigkeit_Manuell
        End Function

        Friend Shared Function LiesGelaendekategorieWertA(p_Kategorie As Object, p_Standort As Object) As Integer
            Return Renvotro.Gestellsystem.WindlastBerechnungen.OENORM_EN_1991_1_4_A.getGelaendekategorieValue(p_Kategorie, p_Standort)
        End Function

        ''' <summary>
        ''' Returns the site's own ID as Object, separate from IDLand and IDKontinent.
        ''' VergleicheText can compare it as text, since it applies CStr.
        ''' </summary>
        Friend Shared Function LiesStandortID(p_Instanz As Object) As Object
            Return DirectCast(p_Instanz, Galnelio.Standort.Standort).ID
        End Function

        Friend Shared Function LiesGelaendekategorieWertCH(p_Kategorie As Object, p_Standort As Object) As Integer
            Return Renvotro.Gestellsystem.WindlastBerechnungen.SIA_261_CH.getGelaendekategorieValue(p_Kategorie, p_Standort)
        End Function

        ''' <summary>
        ''' Reads Referenzstaudruck from the Gestellsystem instance. Unlike the Boenstaudruck
        ''' readers, there are no per-country variants of it here.
        ''' </summary>
        Friend Shared Function LiesReferenzstaudruck(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, LANDANEX.Gestellsystem.FlexOstWestAufstaenderung).Referenzstaudruck
        End Function

        Friend Shared Function LiesGelaendekategorieWertPL(p_Kategorie As Object, p_Standort As Object) As Integer
            Return Renvotro.Gestellsystem.WindlastBerechnungen.PN_EN_1991_1_4_PL.getGelaendekategorieValue(p_Kategorie, p_Standort)
        End Function

        Friend Shared Function LiesGelaendekategorieWertDK(p_Kategorie As Object, p_Standort As Object) As Integer
            Return Renvotro.Gestellsystem.WindlastBerechnungen.DS_EN_1991_1_4_DK.getGelaendekategorieValue(p_Kategorie, p_Standort)
        End Function

        ''' <summary>
        ''' The result is returned unchanged; no conversion or range check is done here.
        ''' </summary>
        Friend Shared Function LiesEntfernungZurNordsee(p_Instanz As Object) As Double
            ' Reads the distance in km from a LANDANEX.Gestellsystem.FlexOstWestAufstaenderung. It is
            ' a plain value, not computed here from the location.
            Return DirectCast(p_Instanz, LANDANEX.Gestellsystem.FlexOstWestAufstaenderung).EntfernungStandortZuNordseeBzwRingkobingFjord_km
        End Function

        Friend Shared Function LiesGelaendekategorieWertGB(p_Kategorie As Object, p_Standort As Object) As Integer
            Return Renvotro.Gestellsystem.WindlastBerechnungen.BS_EN_1991_1_4_GB.getGelaendekategorieValue(p_Kategorie, p_Standort)
        End Function

        ''' <summary>
        ''' Returns the stored value unchanged; this reader applies no height or terrain factor.
        ''' </summary>
        Friend Shared Function LiesGrundwertBasiswindgeschwindigkeit(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, LANDANEX.Gestellsystem.FlexOstWestAufstaenderung).GrundwertBasiswindgeschwinigkeitOhneHoeheneinfluss_ms
        End Function

        ''' <summary>
        ''' The only Boolean reader in this part of the class; the flag is returned as stored.
        ''' </summary>
        Friend Shared Function LiesSignifikanterGelaendeeinfluss(p_Instanz As Object) As Boolean
            Return DirectCast(p_Instanz, LANDANEX.Gestellsystem.FlexOstWestAufstaenderung).LiegtSignifikanterGelaendeeinflussVor
        End Function

        ''' <summary>
        ''' Gelaendefaktor and GelaendeKorrekturfaktorStadtgebiet are read separately and never
        ''' combined here; if they are to be multiplied, that happens outside these readers.
        ''' </summary>
        Friend Shared Function LiesGelaendefaktor(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, LANDANEX.Gestellsystem.FlexOstWestAufstaenderung).Gelaendefaktor
        End Function

        Friend Shared Function LiesGelaendeKorrekturfaktorStadtgebiet(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, LANDANEX.Gestellsystem.FlexOstWestAufstaenderung).GelaendeKorrekturfaktorStadtgebiet
        End Function

        ''' <summary>
        ''' The same split holds for the roughness factor and its city correction read just below:
        ''' two independent reads, no product formed.
        ''' </summary>
        Friend Shared Function LiesRauigkeitsfaktor(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, LANDANEX.Gestellsystem.FlexOstWestAufstaenderung).Rauigkeitsfaktor
        End Function

        Friend Shared Function LiesRauigkeitsKorrekturfaktorStadtgebiet(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, LANDANEX.Gestellsystem.FlexOstWestAufstaenderung).RauigkeitsKorrekturfaktorStadtgebiet
        End Function

        ''' <summary>
        ''' Last of the Gestellsystem readers. Like the others, it reads one member and checks
        ''' neither range nor sign.
        ''' </summary>
        Friend Shared Function LiesTurbulenzintensitaet(p_Instanz As Object) As Double
            Return DirectCast(p_Instanz, LANDANEX.Gestellsystem.FlexOstWestAufstaenderung).Turbulenzintensitaet
        End Function

    End Class
End Namespace
