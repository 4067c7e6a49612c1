Imports Obrotor.Modulfeld

Namespace PVscout.BaseGestellsystem
    Partial Public Class Obrotor

        ' Written from the callers in Obrotor.5.vb (the trapezoidal fastener and rail checks): the module loads per roof
        ' zone follow CalvetraBerechnung's load formulas; j (rafter/corrugation spacing) only enters the rail value.

        ' Uplift per module (negative = suction wins, as get_F_Sog_Modul gives it); the caller passes no wind value, so the
        ' project's wind pressure is read as the frame builds the system with it (Konverter: the manual value where the
        ' loads are entered by hand, else the location's and the current roof's).
        Private Shared Function Abhebelast_kN(ByVal p_Dachneigung_Grad As Decimal, ByVal p_Bereich As CalvetraBerechnung.DachbereichVerfeinert, ByVal p_Dachart As Galnelio.Typ.Dachart, ByVal p_Abstand As Integer, ByVal p_Modul As Galnelio.Artikel.PVModul) As Double
            Dim l_Wind As Double = 0
            If ModPVscout.g_projekt IsNot Nothing Then l_Wind = CDbl(Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(ModPVscout.g_projekt, ModPVscout.getAktuellesDach()).Item2)
            Return CalvetraBerechnung.get_F_Sog_Modul(l_Wind, p_Bereich, p_Dachart, CInt(p_Dachneigung_Grad), p_Modul)
        End Function

        ' Holders needed for the uplift (CalvetraBerechnung's count: 2 to 5, -1 when even 5 do not hold).
        Private Shared Function AnzahlNiederhaltendePunkte(ByVal p_Abhebung_kN As Double, ByVal p_Ausreisswert_kN As Double) As Integer
            Return CalvetraBerechnung.getAnzahlHalterProModulseite(Math.Abs(p_Abhebung_kN), p_Ausreisswert_kN)
        End Function

        ' Snow-leading combination on one module, the area load p_Last_kN_pro_m2 taken as snow.
        Private Shared Function Schneelast_kN(ByVal p_Dachneigung_Grad As Decimal, ByVal p_Last_kN_pro_m2 As Double, ByVal p_Bereich As CalvetraBerechnung.DachbereichVerfeinert, ByVal p_Dachart As Galnelio.Typ.Dachart, ByVal p_Abstand As Integer, ByVal p_Modul As Galnelio.Artikel.PVModul) As Double
            Return CalvetraBerechnung.get_F_Druck_Modul1(0, p_Last_kN_pro_m2, p_Bereich, p_Dachart, CInt(p_Dachneigung_Grad), p_Modul)
        End Function

        ' Wind-leading combination on one module, the area load p_Last_kN_pro_m2 taken as wind.
        Private Shared Function Winddrucklast_kN(ByVal p_Dachneigung_Grad As Decimal, ByVal p_Last_kN_pro_m2 As Double, ByVal p_Bereich As CalvetraBerechnung.DachbereichVerfeinert, ByVal p_Dachart As Galnelio.Typ.Dachart, ByVal p_Abstand As Integer, ByVal p_Modul As Galnelio.Artikel.PVModul) As Double
            Return CalvetraBerechnung.get_F_Druck_Modul2(p_Last_kN_pro_m2, 0, p_Bereich, p_Dachart, CInt(p_Dachneigung_Grad), p_Modul)
        End Function

        ' Permissible rail load: the static pressure value of the carrier profile table for the spacing, N to kN.
        Private Shared Function ZulaessigeSchienenlast_kN(ByVal p_Abstand As Integer) As Double
            Return CalvetraBerechnung.getStatischeDruckwerteTraegerprofile(p_Abstand) / 1000
        End Function

    End Class
End Namespace
