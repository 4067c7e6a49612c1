' Maps five cable values of an entry onto several sets of names, for the AC connection plan page,
' the plan printout and callers that set values. The five backing values are KabelLaenge_m,
' KabelQuerschnitt_qmm, Spannungsabfall_prozent, KabelMaterial and KabelVerlegeart. Every
' property, setter and getter below reads or writes one of them directly, with no conversion,
' range check or recalculation. A value written under any name is therefore read back unchanged
' under all the others, and the order of calls does not matter.
Namespace Galnelio.ACAnschlussPlan

' Die Namen, unter denen die Seite des AC-Anschlussplans die Leitung eines Eintrags liest und setzt.
Partial Public Class Item

    ''' <summary>
    ''' Kabellaenge, Laenge_m, m_Kabellaenge_m, setKabellaenge_m and getKabellaenge_m all share the
    ''' single value KabelLaenge_m.
    ''' </summary>
    Public Property Kabellaenge As Decimal
        Get
            Return KabelLaenge_m
        End Get
        Set(value As Decimal)
            KabelLaenge_m = value
        End Set
    End Property

    Public Property Kabelquerschnitt As Decimal
        Get
            Return KabelQuerschnitt_qmm
        End Get
        Set(value As Decimal)
            KabelQuerschnitt_qmm = value
        End Set
    End Property

    Public Property Spannungsabfall As Decimal
        Get
            Return Spannungsabfall_prozent
        End Get
        Set(value As Decimal)
            Spannungsabfall_prozent = value
        End Set
    End Property

    ' Die Namen, unter denen der Ausdruck des AC-Plans (PrintRangeACPlan) die Leitung liest.
    Public ReadOnly Property Laenge_m As Decimal
        Get
            Return KabelLaenge_m
        End Get
    End Property

    Public ReadOnly Property Querschnitt_mm2 As Decimal
        Get
            Return KabelQuerschnitt_qmm
        End Get
    End Property

    ''' <summary>
    ''' Read-only here; the material can only be changed through m_Kabelmaterial or
    ''' setKabelmaterial.
    ''' </summary>
    Public ReadOnly Property Kabeltyp As Galnelio.Typ.Kabelmaterial
        Get
            Return KabelMaterial
        End Get
    End Property

    ''' <summary>
    ''' Read-only here; the laying method can only be changed through m_KabelVerlegeart or
    ''' setKabelverlegeart.
    ''' </summary>
    Public ReadOnly Property Verlegeart As Galnelio.Typ.KabelVerlegeart
        Get
            Return KabelVerlegeart
        End Get
    End Property

    ''' <summary>
    ''' Spannungsfall_Prozent is the read-only name for the percentage that Spannungsabfall,
    ''' m_Spannungsabfall and setSpannungsabfallInProzent_UV write.
    ''' </summary>
    Public ReadOnly Property Spannungsfall_Prozent As Decimal
        Get
            Return Spannungsabfall_prozent
        End Get
    End Property

    ' Die Namen, unter denen ModPVscout.61 die Leitung eines Eintrags setzt.
    Public Property m_Kabelmaterial As Galnelio.Typ.Kabelmaterial
        Get
            Return KabelMaterial
        End Get
        Set(value As Galnelio.Typ.Kabelmaterial)
            KabelMaterial = value
        End Set
    End Property

    Public Property m_KabelVerlegeart As Galnelio.Typ.KabelVerlegeart
        Get
            Return KabelVerlegeart
        End Get
        Set(value As Galnelio.Typ.KabelVerlegeart)
            KabelVerlegeart = value
        End Set
    End Property

    Public Property m_Kabellaenge_m As Decimal
        Get
            Return KabelLaenge_m
        End Get
        Set(value As Decimal)
            KabelLaenge_m = value
        End Set
    End Property

    Public Property m_Spannungsabfall As Decimal
        Get
            Return Spannungsabfall_prozent
        End Get
        Set(value As Decimal)
            Spannungsabfall_prozent = value
        End Set
    End Property

    ''' <summary>Setzt den Querschnitt der Leitung (den kleinsten, der die Grenzen einhält).</summary>
    Public Sub setMinimalerQueschnittAC_AbUV_qmm(ByVal p_Querschnitt_qmm As Decimal)
        ' Stores the given value as it is, so any minimum has to be worked out by the caller; the
        ' result is what Kabelquerschnitt and Querschnitt_mm2 then return.
        KabelQuerschnitt_qmm = p_Querschnitt_qmm
    End Sub

    ' Die Setzer, mit denen ModPVscout.62 die Änderungen der Seite in die Leitung schreibt.
    Public Sub setKabellaenge_m(ByVal p_Laenge_m As Decimal)
        KabelLaenge_m = p_Laenge_m
    End Sub

    Public Sub setKabelverlegeart(ByVal p_Verlegeart As Galnelio.Typ.KabelVerlegeart)
        KabelVerlegeart = p_Verlegeart
    End Sub

    Public Sub setKabelmaterial(ByVal p_Material As Galnelio.Typ.Kabelmaterial)
        KabelMaterial = p_Material
    End Sub

    Public Sub setSpannungsabfallInProzent_UV(ByVal p_Spannungsabfall_prozent As Decimal)
        Spannungsabfall_prozent = p_Spannungsabfall_prozent
    End Sub

    Public Function getKabellaenge_m() As Decimal
        Return KabelLaenge_m
    End Function

    Public Function getMinimalerQueschnittAC_AbUV_qmm() As Decimal
        ' Returns the current cross-section, whichever name last set it, not a freshly computed
        ' minimum.
        Return KabelQuerschnitt_qmm
    End Function

    Public Function getKabelmaterial() As Galnelio.Typ.Kabelmaterial
        Return KabelMaterial
    End Function

End Class

End Namespace
