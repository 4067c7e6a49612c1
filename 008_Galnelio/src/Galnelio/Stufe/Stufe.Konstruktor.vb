Imports Galnelio.Artikel

Namespace Galnelio.Stufe

    ' Konstruktor mit Anzahl (und Artikeln), wie die Copy-Funktion der Stufe ihn aufruft; die
    ' Artikel werden als Verweise übernommen.
    Partial Public Class Stufe
        Public Sub New(ByVal p_Anzahl As Integer)
            MyBase.New()
            m_Anzahl = p_Anzahl
        End Sub
    End Class

End Namespace
