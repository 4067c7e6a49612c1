Namespace ALVAVEL.Ertrag

''' <summary>
''' Die Namen, unter denen die Standortsuche (ModPVscout_Datenbanken) die Rohdaten liest:
''' KompletteID ist die Id, Latitude der Breitengrad, Longitude der Längengrad.
''' </summary>
Partial Public Class Rohdaten

    Public ReadOnly Property KompletteID As String
        Get
            Return Me.Id
        End Get
    End Property

    Public ReadOnly Property Latitude As Double
        Get
            Return Me.Breitengrad
        End Get
    End Property

    Public ReadOnly Property Longitude As Double
        Get
            Return Me.Laengengrad
        End Get
    End Property

End Class

End Namespace
