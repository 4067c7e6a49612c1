' Supplies a fixed palette of named, fully opaque System.Drawing colors as read-only module
' fields, so other code shares one set of turquoise, blue and grey shades; every value is assigned
' once in the module's constructor.
Namespace Galnelio.ModStyle
Friend Module Color

	''' <summary>
	''' ReadOnly means these fields can be assigned only inside the Sub New below.
	''' </summary>
	Public ReadOnly TuerkisDunkel As System.Drawing.Color
	Public ReadOnly TuerkisHell As System.Drawing.Color
	Public ReadOnly BlauDunkel As System.Drawing.Color
	Public ReadOnly BlauDunkelAktiv As System.Drawing.Color
	Public ReadOnly BlauHell As System.Drawing.Color
	Public ReadOnly GrauMittel As System.Drawing.Color
	Public ReadOnly GrauDunkel As System.Drawing.Color
	Public ReadOnly GrauSchrift As System.Drawing.Color
	Public ReadOnly GrauSchriftVersion As System.Drawing.Color
	Public ReadOnly GrauSchriftDruckBackground As System.Drawing.Color
	Public ReadOnly GrauHell As System.Drawing.Color
	Public ReadOnly GrauHellMittel As System.Drawing.Color

	''' <summary>
	''' Runs once, before any member of the module is first used; the three-argument FromArgb sets
	''' alpha to 255.
	''' </summary>
	Sub New()
		TuerkisDunkel = System.Drawing.Color.FromArgb(81, 160, 168)
		TuerkisHell = System.Drawing.Color.FromArgb(124, 202, 209)
		BlauDunkel = System.Drawing.Color.FromArgb(84, 119, 175)
		BlauDunkelAktiv = System.Drawing.Color.FromArgb(92, 128, 189)
		BlauHell = System.Drawing.Color.FromArgb(133, 161, 198)
		GrauMittel = System.Drawing.Color.FromArgb(212, 212, 212)
		GrauDunkel = System.Drawing.Color.FromArgb(172, 172, 172)
		GrauSchrift = System.Drawing.Color.FromArgb(71, 71, 71)
		GrauSchriftVersion = System.Drawing.Color.FromArgb(121, 121, 121)
		' Unlike the other greys, its channels differ slightly (216, 215, 220).
		GrauSchriftDruckBackground = System.Drawing.Color.FromArgb(216, 215, 220)
		GrauHell = System.Drawing.Color.FromArgb(245, 245, 245)
		GrauHellMittel = System.Drawing.Color.FromArgb(230, 230, 230)
	End Sub

End Module
End Namespace
