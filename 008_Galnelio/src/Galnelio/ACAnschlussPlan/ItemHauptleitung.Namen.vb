Namespace Galnelio.ACAnschlussPlan

' Die Namen, unter denen die Seite des AC-Anschlussplans die Absicherung der Hauptleitung (in der
' Hauptverteilung, vor dem Zähler) liest und setzt.
Partial Public Class ItemHauptleitung

    Public Property UeberstromschutzNennstrom As Decimal
        Get
            Return SicherungStufeVorZaehler
        End Get
        Set(value As Decimal)
            SicherungStufeVorZaehler = value
        End Set
    End Property

    Public Property UeberstromschutzTyp As Galnelio.Typ.Sicherungstyp
        Get
            Return SicherungArtVorZaehler
        End Get
        Set(value As Galnelio.Typ.Sicherungstyp)
            SicherungArtVorZaehler = value
        End Set
    End Property

End Class

End Namespace
