Namespace Welvotia.Artikel
Partial Public Class Profil

    ''' <summary>
    ''' Die Namen, unter denen die Garleren-Datenbank (ModDatenbankGarleRen.2) das Profil liest:
    ''' Richtung ist die Lage des Profils, Oberflächenart seine Oberfläche.
    ''' </summary>
    Public Property Richtung() As Galnelio.Typ.Richtung
        Get
            Return Me.Position
        End Get
        Set(ByVal value As Galnelio.Typ.Richtung)
            Me.Position = value
        End Set
    End Property

    Public Property Oberflächenart() As Welvotia.Typ.GarlerenOberflaeche
        Get
            Return Me.Oberflaeche
        End Get
        Set(ByVal value As Welvotia.Typ.GarlerenOberflaeche)
            Me.Oberflaeche = value
        End Set
    End Property

End Class
End Namespace
