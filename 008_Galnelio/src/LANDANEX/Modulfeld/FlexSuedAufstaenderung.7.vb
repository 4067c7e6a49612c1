' Adds a private value type to this part of the Flex Süd class that groups one ballast-calculation
' zone, row and module into a single value.
Imports Galnelio.Typ
Imports LANDANEX.Modulfeld
Imports LANDANEX.Gestellsystem
Imports LANDANEX.Gestellsystem.Flachdach
Imports Galnelio.Auslegung
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports System.Windows.Forms
Imports Galnelio.Forms
Imports LANDANEX.Forms
Imports Galnelio
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.BedarfsListe
Imports Galnelio.Artikel
Imports LANDANEX.KonstruktiveParameter
Imports Galnelio.Helper
Imports Galnelio.Lizenz
Imports Galnelio.Dokument
Imports Galnelio.Auslegung.ZoneEinteilenFlachdach
Imports Galnelio.Statik
Imports Galnelio.Sprache

Imports Calnovia.Formen
Imports Calnovia.Montagesysteme

Namespace LANDANEX.Modulfeld

''' <summary> Modulfeld-Logik für die Flex Süd Aufständerung
''' </summary>
Partial Public Class FlexSuedAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

    ''' <summary>
    ''' As a Structure, each instance is copied on assignment, and the inherited ValueType equality
    ''' compares all three properties, so two instances holding the same zone, row and module count
    ''' as equal.
    ''' </summary>
    Private Structure KeyMatrix
        Public Property Zone As Renvotro.Gestellsystem.Ballastberechnung.Zone
        Public Property Reihe As Renvotro.Gestellsystem.Ballastberechnung.Reihe
        Public Property Modul As Renvotro.Gestellsystem.Ballastberechnung.Modul
    End Structure

End Class
End Namespace
