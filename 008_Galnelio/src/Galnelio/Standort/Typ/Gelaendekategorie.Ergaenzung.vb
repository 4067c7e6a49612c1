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

        ' Used by the location screen: the country list that holds the
        ' category (index 0 is the country's unknown entry); the German list for a category of none.
        Public Shared Function getGelaendekategorienVon(ByVal p_gk As Gelaendekategorie) As Gelaendekategorie()
            For Each l_Liste As Gelaendekategorie() In {getGelaendekategorienDE(), getGelaendekategorienIT(), getGelaendekategorienFR(), getGelaendekategorienES(), _
                                                        getGelaendekategorienGB(), getGelaendekategorienCZ(), getGelaendekategorienEUR(), getGelaendekategorienTR(), _
                                                        getGelaendekategorienAT(), getGelaendekategorienCH(), getGelaendekategorienPL(), getGelaendekategorienBE(), _
                                                        getGelaendekategorienNL(), getGelaendekategorienLI(), getGelaendekategorienSK(), getGelaendekategorienGR()}
                If Array.IndexOf(l_Liste, p_gk) >= 0 Then Return l_Liste
            Next
            Return getGelaendekategorien()
        End Function

        ' Used by Galnelio/UserStandort.2.vb: the entry p_Index of that list.
        Public Shared Function Unbekannt(ByVal p_gk As Gelaendekategorie, ByVal p_Index As Integer) As Gelaendekategorie
            Return getGelaendekategorienVon(p_gk)(p_Index)
        End Function

        ''' <summary>
        ''' Used by Userstandort.12.setGK: a category that names none, as the
        ''' parameterless constructor makes it (no text key).
        ''' </summary>
        Public ReadOnly Property IsEmpty As Boolean
            Get
                Return String.IsNullOrEmpty(m_TextKey)
            End Get
        End Property


        ''' <summary>Ob die Kategorie verfeinert ist (UserGestellsystemVelterex.3); ein gehaltener Wert.</summary>
        Public Property isVerfeinert As Boolean

    End Class

End Namespace
