Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Statik
Imports Galnelio.Typ
Imports Calnovia.Montagesysteme
Imports Galnelio.Lastberechnung
Imports Calnovia.Montagesysteme.Auflastberechnung

Namespace PVscout.Dachzeichnung
    Partial Public Class DatenDachzeichnung
        Inherits Galnelio.Dachzeichnung.Data.Dachzeichnung

        ''' <summary>
        ''' Statisches Module, wird für Last- und Statikberechnung sowie für die Eigenlast verwendet.
        ''' </summary>
        ''' <param name="p_PvModul">PVScout Modul</param>
        ''' <param name="p_Neigung_Grad">Statische Neigung des Moduls (muss über Höhe berechnet werden)</param>
        ''' <param name="p_Hochkant">Modul Hochkant (über Breite), siehe p_Neigung</param>
        ''' <returns>Solarmodul für die RECalcs</returns>
        Public Overloads Shared Function getModul(ByVal p_PvModul As Galnelio.Artikel.PVModul, ByVal p_Neigung_Grad As Double, ByVal p_Hochkant As Boolean) As Galnelio.Statik.PVModul
            Dim PVModulBreite_cm As Decimal
            Dim PVModulHoehe_cm As Decimal
            Dim PVModulGewicht_kg As Decimal
            Dim PVModulDicke_cm As Decimal

            PVModulGewicht_kg = p_PvModul.Gewicht
            PVModulBreite_cm = p_PvModul.Breite
            PVModulDicke_cm = p_PvModul.Dicke_mm
            PVModulHoehe_cm = p_PvModul.Laenge_mm

            ' The tilt in degrees is passed on unchanged, with no conversion.
            Dim neigung As Double = p_Neigung_Grad
            Dim hochkant As Boolean = p_Hochkant

            Dim LastPVModul As Galnelio.Statik.PVModul

            ' Arguments go in the order weight, width, height. Orientation is never expressed by
            ' swapping the sizes: a module 100 cm wide and 170 cm high passes 100 then 170 even
            ' when Hochkant is set.
            LastPVModul = New Galnelio.Statik.PVModul(PVModulGewicht_kg, PVModulBreite_cm, PVModulHoehe_cm)
            LastPVModul.istHochkantMontage = hochkant
            LastPVModul.Gewicht_Kg = PVModulGewicht_kg
            LastPVModul.Neigung_Grad = neigung
            ' Thickness is not a constructor argument, so it must be set here, after construction.
            LastPVModul.Dicke_mm = PVModulDicke_cm

            Return LastPVModul
        End Function

    End Class
End Namespace
