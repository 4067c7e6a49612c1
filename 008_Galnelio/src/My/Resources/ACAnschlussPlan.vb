' Gives typed access to the AC plan's localized labels. Each property looks up the resource whose
' key equals its own name through one shared ResourceManager. That manager picks the string for
' the current UI culture and falls back to the neutral resources when no culture-specific entry
' exists.
Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Die Beschriftungen des AC-Anschlussplans im Ausdruck (PrintRangeACPlan), aus ACAnschlussPlan.resx; jeder Eintrag ist der Textschlüssel.
    ''' </summary>
    Friend Module ACAnschlussPlan

        ''' <summary>
        ''' Created once when the module is first used. The base name must match the embedded
        ''' .resources name, or every lookup fails with a missing-resource exception.
        ''' </summary>
        Private ReadOnly m_ResourceManager As New Global.System.Resources.ResourceManager("My.Resources.ACAnschlussPlan", GetType(ACAnschlussPlan).Assembly)

        ''' <summary>
        ''' GetString returns Nothing for a key that is absent from every resource set, so callers
        ''' can receive Nothing here.
        ''' </summary>
        Friend ReadOnly Property Ergebnisse_AC() As String
            Get
                Return m_ResourceManager.GetString("Ergebnisse_AC")
            End Get
        End Property

        Friend ReadOnly Property Hauptleitung() As String
            Get
                Return m_ResourceManager.GetString("Hauptleitung")
            End Get
        End Property

        Friend ReadOnly Property Kabeltyp() As String
            Get
                Return m_ResourceManager.GetString("Kabeltyp")
            End Get
        End Property

        Friend ReadOnly Property LeistungGesamt() As String
            Get
                Return m_ResourceManager.GetString("LeistungGesamt")
            End Get
        End Property

        Friend ReadOnly Property LeistungL1() As String
            Get
                Return m_ResourceManager.GetString("LeistungL1")
            End Get
        End Property

        Friend ReadOnly Property LeistungL2() As String
            Get
                Return m_ResourceManager.GetString("LeistungL2")
            End Get
        End Property

        Friend ReadOnly Property LeistungL3() As String
            Get
                Return m_ResourceManager.GetString("LeistungL3")
            End Get
        End Property

        ''' <summary>
        ''' The key contains an umlaut and must match the resx entry exactly, because lookups are
        ''' case-sensitive by default.
        ''' </summary>
        Friend ReadOnly Property Länge() As String
            Get
                Return m_ResourceManager.GetString("Länge")
            End Get
        End Property

        Friend ReadOnly Property Maximaleschieflast() As String
            Get
                Return m_ResourceManager.GetString("Maximaleschieflast")
            End Get
        End Property

        Friend ReadOnly Property Querschnitt() As String
            Get
                Return m_ResourceManager.GetString("Querschnitt")
            End Get
        End Property

        Friend ReadOnly Property Schieflast() As String
            Get
                Return m_ResourceManager.GetString("Schieflast")
            End Get
        End Property

        Friend ReadOnly Property Spannungsfall() As String
            Get
                Return m_ResourceManager.GetString("Spannungsfall")
            End Get
        End Property

        ''' <summary>
        ''' Like the other properties, this reads on every call, so a change to the UI culture takes
        ''' effect on the next read.
        ''' </summary>
        Friend ReadOnly Property Verlegeart() As String
            Get
                Return m_ResourceManager.GetString("Verlegeart")
            End Get
        End Property

    End Module

End Namespace
