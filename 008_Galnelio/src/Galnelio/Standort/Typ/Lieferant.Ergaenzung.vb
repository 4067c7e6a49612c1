Namespace Galnelio.Standort.Typ

    Partial Public Class Lieferant

        ''' <summary>Der Lieferant der Standortdateien ohne Lieferantenkennung im Namen (ohne Unterstrich), den die Standortwahl vorzieht.</summary>
        Public Shared ReadOnly LIEFERANT_SELVOLOR As New Lieferant("Lieferant.Selvolor", "Selvolor")

        Public Sub New(ByVal p_TextKey As String, ByVal p_Key As String)
            m_TextKey = p_TextKey
            m_Key = p_Key
        End Sub

    End Class

End Namespace
