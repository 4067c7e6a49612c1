Imports Galnelio.Artikel

Namespace Galnelio.Stufe

    ' Konstruktor mit Anzahl (und Artikeln), wie die Copy-Funktion der Stufe ihn aufruft; die
    ' Artikel werden als Verweise übernommen.
    Partial Public Class Modulverteiler
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_Modulverteiler As Galnelio.Artikel.Modulverteiler, ByVal p_Anzahl As Integer)
            MyBase.New(p_Anzahl)
            m_Modulverteiler = p_Modulverteiler
        End Sub
    End Class

End Namespace
