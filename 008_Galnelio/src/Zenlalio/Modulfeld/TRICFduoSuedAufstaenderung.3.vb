' Assigns a ballast record to each TRICF module in the field. The ballast comes from
' gibModulballast, using the rack system, the module's area, the single-row flag, the building
' height divided by 1000, the module lower edge and both roof pitches. The module's area also
' selects its marking color.
Imports Galnelio
Imports Galnelio.Typ
Imports Galnelio.Interface
Imports Galnelio.Serialisation
Imports PVscout.Gestellsystem.Zenlalio

Namespace Zenlalio.Modulfeld

	Partial Public Class TRICFduoSuedAufstaenderung
		Inherits PVscout.Gestellsystem.StatischesModulfeld

		Private Sub setzeBallastwerte()
			' Groups the modules by azimuth, in ascending azimuth order, into lists keyed by that
			' azimuth.
			Dim _modulGruppen As Dictionary(Of Single, List(Of Galnelio.Dachzeichnung.Controls.PVModul)) = PvModule.OrderBy(Function(y) y.getAzimuth()).GroupBy(Function(y) y.getAzimuth(), Function(_azimut, _gr) New With {.Azimut = _azimut, .Gruppe = _gr}).OrderBy(Function(_gr) _gr.Azimut).ToDictionary(Function(_gr) _gr.Azimut, Function(_gr) _gr.Gruppe.ToList())

			Dim _modulBallast As Double = CDbl(Gestellsystem.GelaendeRauigkeit(True) * 100D) * 0.5

			' Only PVModulTRICF modules receive a ballast record; other module types are left
			' untouched.
			For Each _m As Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF In PvModule.OfType(Of Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF)()
				Dim _b As New PVscout.Gestellsystem.Zenlalio.Ballastierung
				Dim _f As Color = Farbe.KommissionierplatteSchraubgelenk
				' Modulballast, Pauschalwert:
				Dim _ballast As Double = gibModulballast(Gestellsystem, _m.Bereich, Einreihig, DirectCast(Roofelemente, Galnelio.Dachzeichnung.RoofElemente).parentRoof.Gebaeudehoehe / 1000.0, Gestellsystem.ModulUnterkante, Gestellsystem.DachneigungX, Gestellsystem.DachneigungY)
				' Stored rounded to two decimals, so 12.3468 becomes 12.35.
				_b.Ballast_kg = Math.Round(_ballast, 2)

				' Normal and any unlisted area keep the default color, corner and edge share one
				' color, and the disturbance area gets its own.
				Select Case _m.Bereich
					Case BasisGestellZenlalio.Bereich.Normal
					Case BasisGestellZenlalio.Bereich.Eck
						_f = Farbe.PunkthalterBeschwert
					Case BasisGestellZenlalio.Bereich.Rand
						_f = Farbe.PunkthalterBeschwert
					Case BasisGestellZenlalio.Bereich.Stoer
						_f = Farbe.PVModulPseudo

				End Select
				_b.KennzeichnungsFarbe = _f
				_b.createTerminal(New PointFEx(26, -1))
				' Replaces any ballast record already attached to the module.
				_m.Ballastierung = _b


			Next
		End Sub

	End Class

End Namespace
