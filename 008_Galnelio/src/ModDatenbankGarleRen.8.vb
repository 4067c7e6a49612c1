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

    End Class

End Module
#End Region
