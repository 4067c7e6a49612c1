Namespace Datentypen

    Partial Public Class Anschlussklemmenliste

        ''' <summary>
        ''' Liste aus den übergebenen Anschlussklemmen (das Feld wird übernommen, nicht kopiert).
        ''' </summary>
        Public Sub New(ByVal p_arrAnschlussklemmen() As Anschlussklemme)
            MyBase.New()
            m_arrAnschlussklemmen = p_arrAnschlussklemmen
        End Sub

    End Class

End Namespace
