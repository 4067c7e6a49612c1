Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class PVModul

    Protected Const c_XML_ELEMENT_BALLASTIERUNG As String = "Ballastierung"
    Protected Const c_XML_ELEMENT_BALLASTIERUNG_ZWEITERWERT As String = "BallastierungZweiterWert"

    Public Property X As Object

    Public Property SpannungssystemAnzahlSerielleModule As Object

    Public Property Y As Object

    Public Property Pol As Object

    Public Property IstModulVerschalten As Boolean

    Public Sub SetzeSpannungsversorgung(ByVal p1 As Integer, ByVal p2 As Integer, ByVal p3 As Object, ByVal p4 As Integer, ByVal p5 As Integer, ByVal p6 As Integer, ByVal p7 As Global.Galnelio.Typ.Richtung)
    End Sub

    Public Property WechselrichterNr As Integer

    Public Property StrangNr As Integer

    Public Property AnschlussdoseID As Integer

    Public Property getModulfeld As System.Drawing.Size

    Public Property IstHochkant As Boolean

    Public Property Hersteller As Object

    Public Property Modulname As Object

    Public Property Leistung_Wp As Object

    Public Property Laenge_mm As Object

    Public Property Breite_mm As Object

    Public Property Dicke_mm As Object

    Public Property Modulbezeichnung As Object

    Public Property IsColumnmount As Boolean

    Public Property Zusatzdaemmung As Object

    Public Property ModulAussparungOben_cm As Object

    Public Property Position_m As Object

    Public Property ModulAussparungLinksRechts_cm As Object

    Public Property PVModulID As Object

    Public Property Version As Object

End Class

End Namespace
