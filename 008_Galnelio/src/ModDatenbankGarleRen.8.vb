Imports Galnelio.Artikel
Imports Galnelio.Typ
Imports Galnelio.Helper.XML
Imports Welvotia.Typ
Imports System.Data.SqlClient
Imports Galnelio.Interface.Artikel
Imports PVSOL.App

#Region "Liste für GarleRen-Module erstellen"

Partial Friend Module ModDatenbankGarleRen

    Partial Friend Class GarleRenModul
        Public Property ID As String
        Public Property Bezeichnung As String
        Public Property Breite_mm As Double
        Public Property Laenge_mm As Double
        ''' <summary>
        ''' Area is stored, not computed from width and length; 1000 mm by 1700 mm would be 1.7 m2.
        ''' </summary>
        Public Property Flaeche_m2 As Double

        Public Property GarleRen As String
        Public Property Gewicht_kg As Double
        ''' <summary>
        ''' The flag is held as text, and nothing here limits its values.
        ''' </summary>
        Public Property erweitertes_Sortiment As String
        Public Property Artikel_Nr As String
        ' The fields of a line of the module list (get_GarleRen_Module): type, diodes, blank MPP voltage
        ' and open-circuit voltage, currents, temperature coefficient, string wiring, diode threshold,
        ' cells and their pitch, hidden and available.
        Public Property ModulTyp As String
        Public Property Anzahl_Dioden As Double
        Public Property VmppBlanko As Double
        Public Property Impp As Double
        Public Property VocBlanko As String
        Public Property Isc As Double
        Public Property Kt As String
        Public Property Strings_Verschaltung As String
        Public Property Schwellenspannung_Diode As Double
        Public Property Zellen As Galnelio.Typ.Zellen
        Public Property ZellenTeilung_mm As Double
        Public Property Ausgeblendet As Boolean
        Public Property Verfuegbar As Boolean

    End Class

End Module
#End Region
