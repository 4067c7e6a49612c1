Imports Galnelio.Artikel

Namespace Galnelio.Stufe

    ' Konstruktor mit Anzahl (und Artikeln), wie die Copy-Funktion der Stufe ihn aufruft; die
    ' Artikel werden als Verweise übernommen.
    Partial Public Class Freischalter
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_Freischalter As Global.PVscout.Artikel.Freischalter, ByVal p_Anzahl As Integer)
            MyBase.New(p_Anzahl)
            m_Freischalter = p_Freischalter
        End Sub
    End Class

End Namespace
