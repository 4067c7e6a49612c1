Namespace Galnelio.Standort.Typ

    Partial Public Class Schneelastzone

        ''' <summary>Kopie mit Textschlüssel und Wert des Originals.</summary>
        Public Sub New(ByVal p_Schneelastzone As Schneelastzone)
            m_TextKey = p_Schneelastzone.m_TextKey
            m_Value = p_Schneelastzone.m_Value
        End Sub

    End Class

End Namespace
