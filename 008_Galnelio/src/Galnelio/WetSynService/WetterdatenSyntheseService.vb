' Die Wetterdatensynthese (Zeitschritte aus den Rohdaten eines Standorts), von der der Dienst
' Galnelio.WetSynService.service erbt, aus ihren Aufrufern (ModPVScout.35) geschrieben. Die Synthese
' selbst liegt nicht vor; in ihrer schlichtesten Form verteilt sie die Monatssummen der Einstrahlung
' auf die Horizontale (kWh/m²) nach der Sonnenhöhe auf die Viertelstunden eines Jahres, teilt sie
' nach dem Klarheitsindex des Monats in direkt und diffus (Erbs) und rechnet sie auf die geneigte
' Ebene um (isotroper Himmel, Bodenreflexion mit der Albedo); die Temperatur ist das Monatsmittel mit
' einem Tagesgang von ±4 K (am wärmsten um 15 Uhr). Ausrichtung 0° ist Süden, positiv nach Westen.
' Das Ergebnis geht in das Objekt, das ihr mit Inject übergeben wurde.

Namespace Galnelio.WetterdatenSynthese

    Public Class WetterdatenSyntheseService

        Private m_Rueckgabe As Galnelio.WetterdatenSynthese.Data.Zeitschritte.ZeitschritteRueckgabe

        ''' <summary>Das Objekt, in das die Synthese ihre Zeitschritte schreibt.</summary>
        Public Sub Inject(ByVal p_Rueckgabe As Galnelio.WetterdatenSynthese.Data.Zeitschritte.ZeitschritteRueckgabe)
            m_Rueckgabe = p_Rueckgabe
        End Sub

        ''' <summary>
        ''' Die Viertelstundenwerte eines Jahres (365 Tage, 35040 Schritte) zu den Rohdaten und
        ''' Parametern der Übergabe: Einstrahlung auf die geneigte Ebene (W/m²) und Temperatur (°C);
        ''' ohne Übergabe (FrmMain.Wetterdaten) bleiben die Reihen leer.
        ''' </summary>
        Public Sub GetZeitschritteFuenfZehnMinuten(ByVal p_Uebergabe As Object)
            If m_Rueckgabe Is Nothing OrElse p_Uebergabe Is Nothing Then Return
            Dim roh = DirectCast(p_Uebergabe, Galnelio.WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteUebergabe).Rohdaten
            Dim par = DirectCast(p_Uebergabe, Galnelio.WetterdatenSynthese.Interface.Zeitschritte.IZeitschritteUebergabe).ZeitschritteParameter
            Dim tage() As Integer = {31, 28, 31, 30, 31, 30, 31, 31, 30, 31, 30, 31}
            Dim n As Integer = 365 * 96
            Dim rad As Double = Math.PI / 180
            Dim phi As Double = roh.Breitengrad * rad
            Dim beta As Double = par.Neigung * rad
            Dim gamma As Double = par.Ausrichtung * rad
            Dim sinH(n - 1), cosTheta(n - 1) As Double
            Dim monat(n - 1) As Integer
            Dim sinSumme(11), extraterrestrisch(11) As Double
            Dim i As Integer = 0
            Dim tag As Integer = 0
            For m = 0 To 11
                For d = 1 To tage(m)
                    tag += 1
                    Dim b As Double = 2 * Math.PI * (tag - 81) / 364
                    Dim zeitgleichung_h As Double = (9.87 * Math.Sin(2 * b) - 7.53 * Math.Cos(b) - 1.5 * Math.Sin(b)) / 60
                    Dim delta As Double = 23.45 * rad * Math.Sin(2 * Math.PI * (284 + tag) / 365)
                    Dim e0 As Double = 1367 * (1 + 0.033 * Math.Cos(2 * Math.PI * tag / 365))
                    For q = 0 To 95
                        ' Mitte der Viertelstunde als wahre Ortszeit (Zonenzeit, Längengrad, Zeitgleichung)
                        Dim omega As Double = ((q + 0.5) / 4 + (roh.Laengengrad - 15 * par.Zeitzone) / 15 + zeitgleichung_h - 12) * 15 * rad
                        Dim sh As Double = Math.Sin(phi) * Math.Sin(delta) + Math.Cos(phi) * Math.Cos(delta) * Math.Cos(omega)
                        monat(i) = m
                        If sh > 0 Then
                            Dim ch As Double = Math.Sqrt(1 - sh * sh)
                            Dim cosAz As Double = (sh * Math.Sin(phi) - Math.Sin(delta)) / (Math.Max(ch, 0.000001) * Math.Cos(phi))
                            Dim az As Double = Math.Sign(omega) * Math.Acos(Math.Max(-1, Math.Min(1, cosAz)))
                            sinH(i) = sh
                            cosTheta(i) = sh * Math.Cos(beta) + ch * Math.Sin(beta) * Math.Cos(az - gamma)
                            sinSumme(m) += sh
                            extraterrestrisch(m) += e0 * sh * 0.25 / 1000
                        End If
                        i += 1
                    Next
                Next
            Next

            Dim einstrahlung(n - 1), temperatur(n - 1) As Double
            For i = 0 To n - 1
                Dim m As Integer = monat(i)
                temperatur(i) = roh.Temperaturwerte(m) + 4 * Math.Cos(2 * Math.PI * (((i Mod 96) + 0.5) / 4 - 15) / 24)
                If sinH(i) <= 0 Then Continue For
                ' Horizontale Globalstrahlung (W/m²): die Monatssumme im Verhältnis der Sonnenhöhe
                Dim gh As Double = roh.Einstrahlungsdaten(m) * 1000 / 0.25 * sinH(i) / sinSumme(m)
                Dim kt As Double = roh.Einstrahlungsdaten(m) / extraterrestrisch(m)
                Dim fd As Double = 0.165
                If kt <= 0.22 Then
                    fd = 1 - 0.09 * kt
                ElseIf kt <= 0.8 Then
                    fd = 0.9511 - 0.1604 * kt + 4.388 * kt ^ 2 - 16.638 * kt ^ 3 + 12.336 * kt ^ 4
                End If
                einstrahlung(i) = gh * (1 - fd) * Math.Max(0, cosTheta(i)) / Math.Max(sinH(i), 0.05) _
                                + gh * fd * (1 + Math.Cos(beta)) / 2 + gh * par.Albedo * (1 - Math.Cos(beta)) / 2
            Next
            m_Rueckgabe.GesamtSchiefeEbende = einstrahlung
            m_Rueckgabe.Temperatur = temperatur
        End Sub

    End Class

End Namespace

Namespace Galnelio.WetterdatenSynthese.Data.Zeitschritte

    ''' <summary>Das Ergebnis der Zeitschritt-Synthese: Einstrahlung auf die geneigte Ebene und Temperatur je Zeitschritt.</summary>
    Public Class ZeitschritteRueckgabe
        Public Property GesamtSchiefeEbende As Double() = New Double() {}
        Public Property Temperatur As Double() = New Double() {}
    End Class

End Namespace
