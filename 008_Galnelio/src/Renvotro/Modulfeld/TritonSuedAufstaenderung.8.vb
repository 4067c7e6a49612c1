' Adds to this partial class a private value type that holds one Zone, one Reihe and one Modul
' value from the ballast calculation types together.
Imports PVScout.Gestellsystem
Imports Galnelio.Tools
Imports Galnelio.Standort
Imports Galnelio.Artikel
Imports Galnelio.Lizenz
Imports Galnelio.Dachzeichnung
Imports Galnelio.Berechnung
Imports Renvotro.Gestellsystem.Ballastberechnung
Namespace Renvotro.Modulfeld

	Partial Public Class TritonSuedAufstaenderung
		Inherits StatischesModulfeld

		''' <summary>
		''' Being a Structure, it is copied on assignment, and the default ValueType.Equals compares
		''' all three properties.
		''' </summary>
		Private Structure KeyMatrix
			Public Property Zone As Renvotro.Gestellsystem.Ballastberechnung.Zone
			Public Property Reihe As Renvotro.Gestellsystem.Ballastberechnung.Reihe
			Public Property Modul As Renvotro.Gestellsystem.Ballastberechnung.Modul
		End Structure

	End Class

End Namespace
