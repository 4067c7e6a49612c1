Namespace Galnelio.Standort.Typ

    Partial Public Class Gelaendekategorie

        Public Sub New(ByVal p_TextKey As String, ByVal p_Value As Integer)
            m_TextKey = p_TextKey
            m_Value = p_Value
        End Sub

        ''' <summary>Alle Geländekategorien (die Shared-Werte dieser Klasse, aller Länder).</summary>
        Public Shared Function GetValues() As Gelaendekategorie()
            Return GetType(Gelaendekategorie).GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static) _
                .Where(Function(f) f.FieldType Is GetType(Gelaendekategorie)) _
                .Select(Function(f) CType(f.GetValue(Nothing), Gelaendekategorie)).ToArray()
        End Function

        ''' <summary>Alle Geländekategorien (wie GetValues).</summary>
        Public Shared ReadOnly Property Values As Gelaendekategorie()
            Get
                Return GetValues()
            End Get
        End Property

        ''' <summary>Die Kennzahl der Geländekategorie (getValue), wie die Gestellsystem-Masken sie lesen.</summary>
        Public ReadOnly Property Kategorie As Integer
            Get
                Return getValue()
            End Get
        End Property

    End Class

End Namespace
