Imports Galnelio.Artikel

Namespace Galnelio.Stufe

    ' Konstruktor mit Anzahl (und Artikeln), wie die Copy-Funktion der Stufe ihn aufruft; die
    ' Artikel werden als Verweise übernommen.
    Partial Public Class Reduzierer
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_Reduzierer As Galnelio.Artikel.Freischalter, ByVal p_Anzahl As Integer)
            MyBase.New(p_Anzahl)
            m_Reduzierer = p_Reduzierer
        End Sub
    End Class

End Namespace
