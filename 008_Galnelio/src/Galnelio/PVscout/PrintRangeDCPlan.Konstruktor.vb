Namespace Galnelio.PVscout

    Partial Public Class PrintRangeDCPlan

        ''' <summary>
        ''' Der DC-Anschlussplan einer Verschaltung des Projekts; p_SeiteDCPlan wählt die Seite, die nach
        ''' reset() gedruckt wird, p_AnzahlderVerschaltung sagt, für wie viele gleiche Verschaltungen der
        ''' Plan steht (p_Index ist ihre Stelle in der Liste der Verschaltungen).
        ''' </summary>
        Public Sub New(ByVal p_Verschaltung As Verschaltung, ByVal p_SeiteDCPlan As Boolean, ByVal p_Projekt As Projekt, ByVal p_Index As Integer, ByVal p_AnzahlderVerschaltung As Integer)
            m_Verschaltung = p_Verschaltung
            m_SeiteDCPlan = p_SeiteDCPlan
            m_Projekt = p_Projekt
            m_AnzahlderVerschaltung = p_AnzahlderVerschaltung
            initFonts()
        End Sub

    End Class

End Namespace
