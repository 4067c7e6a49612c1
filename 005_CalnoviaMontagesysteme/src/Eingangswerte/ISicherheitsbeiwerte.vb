' Safety factor inputs: six Double factors and Grenzhoehe, the only Integer member.
Namespace Eingangswerte
Public Interface ISicherheitsbeiwerte
    Property GammaGuenstig As Double
    Property GammaG As Double
    Property GammaQ As Double
    Property PsiW As Double
    Property PsiS As Double
    Property Grenzhoehe As Integer
    Property PsiS2 As Double
End Interface
End Namespace
