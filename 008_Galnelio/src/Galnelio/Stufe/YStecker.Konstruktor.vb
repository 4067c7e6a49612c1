Imports Galnelio.Artikel

Namespace Galnelio.Stufe

    ' Konstruktor mit Anzahl (und Artikeln), wie die Copy-Funktion der Stufe ihn aufruft; die
    ' Artikel werden als Verweise übernommen.
    Partial Public Class YStecker
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_YSteckerStecker As Verbindung, ByVal p_YSteckerBuchse As Verbindung, ByVal p_Anzahl As Integer)
            MyBase.New(p_Anzahl)
            m_YSteckerStecker = p_YSteckerStecker
            m_YSteckerBuchse = p_YSteckerBuchse
        End Sub
    End Class

End Namespace
