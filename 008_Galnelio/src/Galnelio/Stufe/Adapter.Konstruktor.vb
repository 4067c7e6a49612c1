Imports Galnelio.Artikel

Namespace Galnelio.Stufe

    ' Konstruktor mit Anzahl (und Artikeln), wie die Copy-Funktion der Stufe ihn aufruft; die
    ' Artikel werden als Verweise übernommen.
    Partial Public Class Adapter
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_AdapterStecker As Galnelio.Artikel.Verbindung, ByVal p_AdapterBuchse As Galnelio.Artikel.Verbindung, ByVal p_Anzahl As Integer)
            MyBase.New(p_Anzahl)
            m_AdapterStecker = p_AdapterStecker
            m_AdapterBuchse = p_AdapterBuchse
        End Sub
    End Class

End Namespace
