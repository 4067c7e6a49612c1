' Adds to this partial class a private value type that bundles one Zone, one Reihe and one Modul
' together.
Imports Renvotro.Gestellsystem.Ballastberechnung

Namespace Renvotro.Modulfeld
Partial Public Class TritonOstWestAufstaenderung
	Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Ballastberechnung Koeffizienten"

	''' <summary>
	''' As a Structure, two instances are equal by default when all three property values are equal.
	''' </summary>
	Private Structure KeyMatrix
		Public Property Zone As Zone
		Public Property Reihe As Reihe
		Public Property Modul As Modul
	End Structure

#End Region

End Class
End Namespace
