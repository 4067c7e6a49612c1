' Adds a keyed constructor and lookups to the wind load zone. Values finds the shared instances by
' reflection, and Zone and Windzone both read the stored number m_Value.
Namespace Galnelio.Standort.Typ

    Partial Public Class Windlastzone

        Public Sub New(ByVal p_TextKey As String, ByVal p_Value As Integer)
            m_TextKey = p_TextKey
            m_Value = p_Value
        End Sub

        ''' <summary>Alle Windlastzonen (die Shared-Werte dieser Klasse, aller Länder), wie Gelaendekategorie.Values.</summary>
        Public Shared ReadOnly Property Values As Windlastzone()
            Get
                ' The code takes only public static fields whose declared type is exactly
                ' Windlastzone. GetValue(Nothing) works because the fields are static. A new array
                ' is built on every call.
                Return GetType(Windlastzone).GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static) _
                    .Where(Function(f) f.FieldType Is GetType(Windlastzone)) _
                    .Select(Function(f) CType(f.GetValue(Nothing), Windlastzone)).ToArray()
            End Get
        End Property

        ''' <summary>Die Nummer der Windlastzone (getValue), unter den Namen der Windlastberechnungen.</summary>
        Public ReadOnly Property Zone() As Integer
            Get
                Return m_Value
            End Get
        End Property

        ''' <summary>
        ''' Returns the same number as Zone under a second name.
        ''' </summary>
        Public ReadOnly Property Windzone() As Integer
            Get
                Return m_Value
            End Get
        End Property

    End Class

End Namespace
