Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Data

' Members that the module choice (008 ModPVscout.36) calls on the drawing surface, joined to its own members.
Partial Public Class RoofElemente

    ''' <summary>Die Ränder in cm (RandOben_cm ...).</summary>
    Public Property RandOben As Single
        Get
            Return Me.RandOben_cm
        End Get
        Set(ByVal value As Single)
            Me.RandOben_cm = value
        End Set
    End Property

    Public Property RandUnten As Single
        Get
            Return Me.RandUnten_cm
        End Get
        Set(ByVal value As Single)
            Me.RandUnten_cm = value
        End Set
    End Property

    Public Property RandLinks As Single
        Get
            Return Me.RandLinks_cm
        End Get
        Set(ByVal value As Single)
            Me.RandLinks_cm = value
        End Set
    End Property

    Public Property RandRechts As Single
        Get
            Return Me.RandRechts_cm
        End Get
        Set(ByVal value As Single)
            Me.RandRechts_cm = value
        End Set
    End Property

    ''' <summary>Rechnet die Belegungsfläche nach geänderten Rändern neu (Dachkonstruktion, Regionen) und zeichnet neu.</summary>
    Public Sub berechneBelegung()
        Me.UpdateDachkonstruktion()
        Me.AktualisiereRegionen()
        Me.Invalidate()
    End Sub

End Class
