Namespace Galnelio.ACAnschlussPlan

' Die Namen, unter denen die Seite des AC-Anschlussplans (GUI/ACAnschlussplan) die Werte eines
' Wechselrichters liest und setzt.
Partial Public Class ItemWechselrichter

    Public Property PhaseL1 As Boolean
        Get
            Return AnPhase1
        End Get
        Set(value As Boolean)
            AnPhase1 = value
        End Set
    End Property

    Public Property PhaseL2 As Boolean
        Get
            Return AnPhase2
        End Get
        Set(value As Boolean)
            AnPhase2 = value
        End Set
    End Property

    Public Property PhaseL3 As Boolean
        Get
            Return AnPhase3
        End Get
        Set(value As Boolean)
            AnPhase3 = value
        End Set
    End Property

    Public Property Sicherungsstufe As Decimal
        Get
            Return SicherungStufe
        End Get
        Set(value As Decimal)
            SicherungStufe = value
        End Set
    End Property

    Public Property SicherungsArt As Galnelio.Typ.Sicherungstyp
        Get
            Return SicherungArt
        End Get
        Set(value As Galnelio.Typ.Sicherungstyp)
            SicherungArt = value
        End Set
    End Property

    ''' <summary>Die Sicherung, die zum AC-Strom des Wechselrichters passt.</summary>
    Public ReadOnly Property SicherungsstufeEmpfohlen As Decimal
        Get
            Return getWechselrichterACSicherung()
        End Get
    End Property

    ''' <summary>Der kleinste Querschnitt, der Spannungsfall und Strombelastbarkeit einhält.</summary>
    Public ReadOnly Property KabelquerschnittMinimal As Decimal
        Get
            Return getMinimalerQueschnittAC_AbWR_qmm()
        End Get
    End Property

    Public Property Spannungsfall As Decimal
        Get
            Return Spannungsabfall_prozent
        End Get
        Set(value As Decimal)
            Spannungsabfall_prozent = value
        End Set
    End Property

    ' Die Namen, unter denen ModPVscout.61 die Phasen und die Unterverteilung eines
    ' Wechselrichters setzt und liest.
    Public Property m_Phase1 As Boolean
        Get
            Return AnPhase1
        End Get
        Set(value As Boolean)
            AnPhase1 = value
        End Set
    End Property

    Public Property m_Phase2 As Boolean
        Get
            Return AnPhase2
        End Get
        Set(value As Boolean)
            AnPhase2 = value
        End Set
    End Property

    Public Property m_Phase3 As Boolean
        Get
            Return AnPhase3
        End Get
        Set(value As Boolean)
            AnPhase3 = value
        End Set
    End Property

    ''' <summary>True, wenn der Wechselrichter an mindestens einer Phase hängt.</summary>
    Public ReadOnly Property IstBeschaltet As Boolean
        Get
            Return istAngeschlossen()
        End Get
    End Property

    Public Property m_UnterverteilungID As Integer
        Get
            Return Unterverteilung
        End Get
        Set(value As Integer)
            Unterverteilung = value
        End Set
    End Property

    ''' <summary>Ordnet den Wechselrichter der Unterverteilung p_ID zu (-1: keiner).</summary>
    Public Sub setAnschlussUVID_SolarCheck(ByVal p_ID As Integer)
        Unterverteilung = p_ID
    End Sub

    ''' <summary>Die Unterverteilung, an der der Wechselrichter hängt (-1: keine).</summary>
    Public Function getAnschlussUVID_SolarCheck() As Integer
        Return Unterverteilung
    End Function

End Class

End Namespace
