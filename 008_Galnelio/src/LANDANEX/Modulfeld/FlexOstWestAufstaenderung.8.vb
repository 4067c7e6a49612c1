' Adds to the partial FlexOstWestAufstaenderung module field a private structure that groups a
' zone, row and module value from the Renvotro ballast calculation into one value.
#Region "Imports"

Imports LANDANEX.Gestellsystem
Imports LANDANEX.Lastberechnung
Imports Obrotor.Ballastberechnung
Imports Renvotro.Gestellsystem.Ballastberechnung
Imports Galnelio.Artikel.PVModul
Imports VariationFlexOstWest = LANDANEX.Gestellsystem.FlexOstWestAufstaenderung.Variation

#End Region

Namespace LANDANEX.Modulfeld

    Partial Public Class FlexOstWestAufstaenderung
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        ''' <summary>
        ''' Being a Structure, it is copied on assignment, and its default Equals compares all three
        ''' properties.
        ''' </summary>
        Private Structure KeyMatrix
            Public Property Zone As Renvotro.Gestellsystem.Ballastberechnung.Zone
            Public Property Reihe As Renvotro.Gestellsystem.Ballastberechnung.Reihe
            Public Property Modul As Renvotro.Gestellsystem.Ballastberechnung.Modul
        End Structure

    End Class

End Namespace
