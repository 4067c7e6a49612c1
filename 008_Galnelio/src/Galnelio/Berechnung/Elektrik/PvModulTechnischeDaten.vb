Namespace Galnelio.Berechnung.Elektrik

    ''' <summary>Die Kennwerte eines Moduls, mit denen die Erzeugung abgeschätzt wird (aus dem Aufrufer in UserPVSpeicherPraesentation geschrieben).</summary>
    Public Class PvModulTechnischeDaten

        Public ReadOnly Property Nennleistung_W As Double
        Public ReadOnly Property Wirkungsgrad As Double
        ''' <summary>Temperaturkoeffizient der Leistung je Kelvin, relativ (z. B. -0,0042).</summary>
        Public ReadOnly Property Temperaturkoeffizient As Double
        Public ReadOnly Property Flaeche_m2 As Double

        Public Sub New(ByVal p_Nennleistung_W As Double, ByVal p_Wirkungsgrad As Double, ByVal p_Temperaturkoeffizient As Double, ByVal p_Flaeche_m2 As Double)
            Nennleistung_W = p_Nennleistung_W
            Wirkungsgrad = p_Wirkungsgrad
            Temperaturkoeffizient = p_Temperaturkoeffizient
            Flaeche_m2 = p_Flaeche_m2
        End Sub

    End Class

End Namespace
