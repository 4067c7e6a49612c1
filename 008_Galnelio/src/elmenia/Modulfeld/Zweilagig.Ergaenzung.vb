Namespace elmenia.Modulfeld

	Partial Public Class Zweilagig
		Inherits PVscout.Gestellsystem.StatischesModulfeld

		''' <summary>
		''' Millimeter in Zentimeter, z. B. 350 mm zu 35 cm.
		''' </summary>
		Private Shared Function CM(ByVal p_Wert_mm As Double) As Double
			Return p_Wert_mm / 10
		End Function

		' Querformat: das Feld liegt nicht hochkant.
		Private ReadOnly Property istModulLandscape As Boolean
			Get
				Return Not Me.ModulausrichtungHochkant
			End Get
		End Property

	End Class

End Namespace
