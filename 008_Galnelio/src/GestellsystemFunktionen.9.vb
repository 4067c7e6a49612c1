Imports Galnelio.Dachzeichnung.Controls
Imports System.Math
Imports Galnelio.Typ
Partial Module GestellsystemFunktionen

#Region "Auslastung"
    ''' <summary>
    ''' Berechnung der Belastung der Befestigungsmittellasten in %
    ''' </summary>
    ''' <param name="p_hakenProQm">Anzahl der Haken pro Quadratmeter</param>
    ''' <param name="modulfeldflaeche">Größe der Moduflächen</param>
    ''' <param name="anzahlhaken">Anzahl der Haken die das Modulfeld tragen</param>
    ''' <returns>Belastung in Prozent</returns>
    ''' <remarks></remarks>
    Public Function AuslastungBefMittel(p_hakenProQm As Decimal, modulfeldflaeche As Double, anzahlhaken As Integer) As Double

        Dim fc_belastung_pro_hacken, fc_hakenProQm,
            fc_flaeche_beansprucht, fc_belastung_in_prozent As Double

        fc_hakenProQm = CType(p_hakenProQm, Double)
        ' Rounds the required hook count up, so a fraction of a hook counts as a whole one.
        ' Example: 12.5 qm at 0.8 per qm gives 10.
        fc_flaeche_beansprucht = Math.Ceiling(modulfeldflaeche * fc_hakenProQm) ' anzahl der Haken/Rails nach oben aufrunden
        ' This is Double division, so anzahlhaken = 0 gives Infinity, or NaN when the area is also
        ' 0, and does not throw. Example: 10 needed over 8 hooks gives 1.25.
        fc_belastung_pro_hacken = fc_flaeche_beansprucht / anzahlhaken ' m2 beanspruchte fläche pro haken/rail
        fc_belastung_in_prozent = Math.Round(fc_belastung_pro_hacken * 100, 2) ' Umrechnen in Prozent

        Return fc_belastung_in_prozent
    End Function

    ''' <summary>
    ''' Berechnet die Auslastung der Befestigungsfläche in Prozent
    ''' </summary>
    ''' <param name="p_hakenProQm">Anzahl der Haken bzw. Rails pro Quadratmeter</param>
    ''' <param name="p_abstand_m">Abstand der Haken bzw. Rails in Meter</param>
    ''' <param name="p_maxLaenge_m">Bereichslänge (längster Bereich des Moduls) in Meter</param>
    ''' <param name="p_maxBreite_m">Bereichsbreite (kürzeste Breite des Moduls) in Meter</param>
    ''' <param name="p_AnzahlSchienen">Anzahl der Schienen pro Reihe bzw. Anzahl der Rail-Reihen</param>
    ''' <param name="p_AusrichtungSchieneUeberBfmHorizontal">Ausrichtung der Schienen im Bereich</param>
    ''' <returns>Die Belastung in Prozent als Double</returns>
    ''' <remarks>Flächen sind die von den Schienen belegten Rechtecke!!!! Nicht zu verwechseln mit dem Bereich. Gerechnet wird nur mit den Haken, die auch in den Schienen sind.</remarks>
    Public Function getAuslastungBFM(p_hakenProQm As Decimal, p_abstand_m As Decimal,
                                      p_maxLaenge_m As Decimal, p_maxBreite_m As Decimal, p_AnzahlSchienen As Integer,
                                      p_AusrichtungSchieneUeberBfmHorizontal As Boolean) As Double


        ' The field area is the full rectangle of the span, not the area of single modules.
        Dim p_flaecheMF_qm As Decimal = (p_maxBreite_m * p_maxLaenge_m)

        Return getAuslastungBFM(p_hakenProQm, p_abstand_m, p_maxLaenge_m, p_maxBreite_m, p_flaecheMF_qm, p_AnzahlSchienen, p_AusrichtungSchieneUeberBfmHorizontal)
    End Function
    ''' <summary>
    ''' Berechnet die Auslastung der Befestigungsfläche in Prozent
    ''' </summary>
    ''' <param name="p_hakenProQm">Anzahl der Haken bzw. Rails pro Quadratmeter</param>
    ''' <param name="p_abstand_m">Abstand der Haken bzw. Rails in Meter</param>
    ''' <param name="p_maxLaenge_m">Bereichslänge (längster Bereich des Moduls) in Meter</param>
    ''' <param name="p_maxBreite_m">Bereichsbreite (kürzeste Breite des Moduls) in Meter</param>
    ''' <param name="p_flaecheMF_qm">Die vom Modul belegte Fläche in QM</param>
    ''' <param name="p_AnzahlSchienen">Anzahl der Schienen pro Reihe bzw. Anzahl der Rail-Reihen</param>
    ''' <param name="p_AusrichtungSchieneUeberBfmHorizontal">Ausrichtung der Schienen im Bereich</param>
    ''' <returns>Die Belastung in Prozent als Double</returns>
    ''' <remarks>Flächen sind die von den Schienen belegten Rechtecke!!!! Nicht zu verwechseln mit dem Bereich. Gerechnet wird nur mit den Haken, die auch in den Schienen sind.</remarks>
    Public Function getAuslastungBFM(p_hakenProQm As Decimal, p_abstand_m As Decimal,
                                       p_maxLaenge_m As Decimal, p_maxBreite_m As Decimal, p_flaecheMF_qm As Decimal, p_AnzahlSchienen As Integer,
                                       p_AusrichtungSchieneUeberBfmHorizontal As Boolean) As Double
        Dim fc_hakenZaehler, fc_hakenNenner As Integer
        Dim fc_flaecheBeansprucht As Decimal
        fc_flaecheBeansprucht = p_flaecheMF_qm

        ' Berechnung der Anzahl der benötigten Haken und Prozentualerauslastung
        fc_hakenZaehler = CType(Math.Ceiling(fc_flaecheBeansprucht * p_hakenProQm), Integer)
        fc_hakenNenner = 0

        ' wenn Schiene übers gesamte modulfeld geht
        If p_AusrichtungSchieneUeberBfmHorizontal = True Then
            ' Hooks available are the hook positions along the span times the rail count. The
            ' Decimal division throws DivideByZeroException when p_abstand_m is 0. Example: ceil(5
            ' / 1.2) = 5, and 5 * 2 rails gives 10.
            fc_hakenNenner = (CType(Math.Ceiling(p_maxBreite_m / p_abstand_m), Integer)) * p_AnzahlSchienen
        Else
            fc_hakenNenner = (CType(Math.Ceiling(p_maxLaenge_m / p_abstand_m), Integer)) * p_AnzahlSchienen
        End If

        ' In VB, / on two Integers returns a Double, so the ratio is not truncated. A zero
        ' denominator gives Infinity. Example: 24 needed over 10 available gives 240.
        getAuslastungBFM = Math.Round(fc_hakenZaehler / fc_hakenNenner * 100, 2)

    End Function

    ''' <summary>
    ''' Berechnet die Auslastung der Befestigungsfläche in Prozent
    ''' </summary>
    ''' <param name="p_hakenProQm">Anzahl der Haken bzw. Rails pro Quadratmeter</param>
    ''' <param name="p_abstandBfm_m">Abstand der Haken bzw. Rails in Meter</param>
    ''' <param name="p_klemmabstand_m">Abstand des Moduls von den Randklemmen bzw. MimimunExtention in Meter</param>
    ''' <param name="p_anzSchienenLagen">Anzahl der Schienen pro Reihe bzw. Anzahl der Rail-Reihen</param>
    ''' <param name="p_kurzeSeiteGeklemmt">Das Modul soll mit der kurzen Seite auf der Schiene liegen</param>
    ''' <returns>Die Belastung in Prozent als Double</returns>
    ''' <remarks>Flächen sind die von den Schienen belegten Rechtecke!!!! Nicht zu verwechseln mit dem Bereich. Gerechnet wird nur mit den Haken, die auch in den Schienen sind.</remarks>
    Public Function getAuslastungBfmModulTheoretisch(p_hakenProQm As Decimal, p_abstandBfm_m As Decimal, p_abstandGrundschienen_m As Decimal,
                                                     p_ModulLaenge_m As Decimal, p_ModulBreite_m As Decimal, p_Klemmabstand_m As Decimal,
                                                      p_anzSchienenLagen As Integer, p_moduleHochkant As Boolean, p_kurzeSeiteGeklemmt As Boolean, p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion) As Double
        Dim l_maxLaenge_m, l_maxbreite_m As Decimal
        Dim l_modulReihen, l_moduleProSchiene, l_anzSchienen As Integer
        Dim l_BreiteBereichNotwendig As Boolean

        ' The load is rated on an assumed field of 10 rows by 10 modules, not on a real layout.
        l_modulReihen = 10
        l_moduleProSchiene = 10

        ' Each module takes up its own size plus the clamp distance. Example: 1.7 m + 0.02 m gives
        ' 17.2 m over 10 modules.
        l_maxLaenge_m = (p_ModulLaenge_m + p_Klemmabstand_m) * l_moduleProSchiene
        l_maxbreite_m = (p_ModulBreite_m + p_Klemmabstand_m) * l_modulReihen

        ' Modules lying flat swap which module side runs along the rail.
        If p_moduleHochkant = False Then
            l_maxLaenge_m = (p_ModulBreite_m + p_Klemmabstand_m) * l_moduleProSchiene
            l_maxbreite_m = (p_ModulLaenge_m + p_Klemmabstand_m) * l_modulReihen
        End If

        ' Picks the span the rails run along. With an even number of layers only the orientation
        ' decides. With an odd number, PFETTENDACH uses the length and every other roof type uses
        ' the width.
        l_BreiteBereichNotwendig = True
        If p_anzSchienenLagen Mod 2 = 0 Then
            l_BreiteBereichNotwendig = Not p_moduleHochkant
        ElseIf p_Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
            l_BreiteBereichNotwendig = False
            If p_moduleHochkant = True Then
                ' p_kurzeSeiteGeklemmt is ByVal, so this override stays inside this call. It
                ' forces the flip below for upright modules on a PFETTENDACH.
                p_kurzeSeiteGeklemmt = True
            End If
        Else
            l_BreiteBereichNotwendig = True
            If p_moduleHochkant = False Then
                p_kurzeSeiteGeklemmt = True
            End If
        End If

        ' $Kurzseitegeklemmt = true modul so drehen das kurzeseite geklemmt ist!!!
        If p_kurzeSeiteGeklemmt = True Then
            ' Clamping on the short side turns the module, so the span swaps between length and
            ' width.
            l_BreiteBereichNotwendig = Not l_BreiteBereichNotwendig
        End If

        ' Two rails per module row, so this is always 20.
        l_anzSchienen = l_modulReihen * 2
        Return getAuslastungBFM(p_hakenProQm, p_abstandBfm_m, l_maxLaenge_m, l_maxbreite_m, l_anzSchienen, l_BreiteBereichNotwendig)
    End Function

    ''' <summary>
    ''' Funfktion zur Berechnung der Auslastung einer Schiene als Mittelwert zwischen horiontaler und vertikaler Ausrichtung
    ''' </summary>
    ''' <param name="p_spannweiteIst">Istmaas der Spannweite in Meter</param>
    ''' <param name="p_spannweiteSollQuer">Mindestabmaas Quer der Spannweite in Meter</param>
    ''' <param name="p_spannweiteSollHoch">Mindestabmaas Hoch der Spannweite in Meter</param>
    ''' <returns>Die Spannweitenauslastung in Prozent</returns>
    ''' <remarks></remarks>
    Public Function getAuslastungSchieneMittelwertModuleHochUndQuer(p_spannweiteIst As Double, p_spannweiteSollQuer As Double, p_spannweiteSollHoch As Double) As Double
        Dim l_auslastungHoch, l_auslastungQuer, l_auslastungMittelwert As Double
        l_auslastungHoch = getAuslastungSchiene(p_spannweiteIst, p_spannweiteSollHoch)
        l_auslastungQuer = getAuslastungSchiene(p_spannweiteIst, p_spannweiteSollQuer)
        ' The mean of two values that are each already rounded to 2 places, so the result may
        ' differ by up to 0.01 from the unrounded mean.
        l_auslastungMittelwert = (l_auslastungHoch + l_auslastungQuer) / 2
        Return Math.Round(l_auslastungMittelwert, 2)
    End Function
    ''' <summary>
    ''' Funfktion zur Berechnung der Auslastung einer Schiene
    ''' </summary>
    ''' <param name="p_spannweiteIst">Istmaas der Spannweite in Meter</param>
    ''' <param name="p_spannweiteSoll">Mindestabmaas der Spannweite in Meter</param>
    ''' <returns>Die Spannweitenauslastung in Prozent</returns>
    ''' <remarks></remarks>
    Public Function getAuslastungSchiene(p_spannweiteIst As Double, p_spannweiteSoll As Double) As Double
        ' This is Double division, so a target span of 0 gives Infinity or NaN instead of an
        ' exception.
        Return Math.Round(p_spannweiteIst / p_spannweiteSoll * 100, 2)
    End Function

#End Region

End Module
