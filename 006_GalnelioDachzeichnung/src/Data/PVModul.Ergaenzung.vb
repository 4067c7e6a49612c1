Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class PVModul

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>The data of a drawn PVModul, its corners in m from the drawing's lower left (p_minX_mm, p_maxY_mm).</summary>
    Public Sub New(ByVal p_Control As Controls.PVModul, ByVal p_minX_mm As Decimal, ByVal p_maxY_mm As Decimal)
        MyBase.New(p_Control.ID, p_Control.Name, EckpunkteAusControl_m(p_Control, p_minX_mm, p_maxY_mm))
    End Sub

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
