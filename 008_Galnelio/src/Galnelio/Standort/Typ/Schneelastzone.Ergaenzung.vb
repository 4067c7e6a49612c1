Namespace Galnelio.Standort.Typ

    Partial Public Class Schneelastzone

        ''' <summary>Leere Zone, die ReadXml füllt; -1: noch kein Wert (wie Windlastzone).</summary>
        Public Sub New()
            m_Value = -1
        End Sub

        ''' <summary>Kopie mit Textschlüssel und Wert des Originals.</summary>
        Public Sub New(ByVal p_Schneelastzone As Schneelastzone)
            m_TextKey = p_Schneelastzone.m_TextKey
            m_Value = p_Schneelastzone.m_Value
        End Sub

        ''' <summary>Alle Schneelastzonen (die Shared-Werte dieser Klasse, aller Länder), wie Gelaendekategorie.Values.</summary>
        Public Shared ReadOnly Property Values As Schneelastzone()
            Get
                Return GetType(Schneelastzone).GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static) _
                    .Where(Function(f) f.FieldType Is GetType(Schneelastzone)) _
                    .Select(Function(f) CType(f.GetValue(Nothing), Schneelastzone)).ToArray()
            End Get
        End Property


        ''' <summary>Die Nummer der Zone (getValue), wie Windlastzone.Zone.</summary>
        Public ReadOnly Property Zone() As Integer
            Get
                Return m_Value
            End Get
        End Property

        ''' <summary>Ob die Zone verfeinert ist (UserGestellsystemVelterex.3); ein gehaltener Wert.</summary>
        Public Property isVerfeinert As Boolean

    End Class

End Namespace
