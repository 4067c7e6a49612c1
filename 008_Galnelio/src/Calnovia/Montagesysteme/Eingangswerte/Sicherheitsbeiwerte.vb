Namespace Calnovia.Montagesysteme.Eingangswerte
''' <summary>
''' Klasse, die vom Typ ISicherheitsbeiwerte ist und die Teilsicherheits- und Kombinationsbeiwerte des Landes halten soll.
''' Objekt wird nur temporär für die Berechnung benötigt.
''' </summary>
Public Class Sicherheitsbeiwerte
  Implements ISicherheitsbeiwerte

  Public Property GammaGuenstig() As Double Implements ISicherheitsbeiwerte.GammaGuenstig

  Public Property GammaG() As Double Implements ISicherheitsbeiwerte.GammaG

  Public Property GammaQ() As Double Implements ISicherheitsbeiwerte.GammaQ

  Public Property PsiW() As Double Implements ISicherheitsbeiwerte.PsiW

  Public Property PsiS() As Double Implements ISicherheitsbeiwerte.PsiS

  Public Property Grenzhoehe() As Integer Implements ISicherheitsbeiwerte.Grenzhoehe

  Public Property PsiS2() As Double Implements ISicherheitsbeiwerte.PsiS2

End Class
End Namespace
