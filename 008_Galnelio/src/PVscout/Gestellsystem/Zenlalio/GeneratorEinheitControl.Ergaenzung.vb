Namespace PVscout.Gestellsystem.Zenlalio

Partial Public Class GeneratorEinheitControl

    ''' <summary>
    ''' Gruppe der Abstandsprüfung, der die Einheit angehört; -1 = noch keiner (AbstaendePruefen setzt sie zurück).
    ''' </summary>
    Public Property AbstandsGruppe As Integer = -1

    ' The unit's gap state at each edge, as its gap check sets it (StatusAbstand*), read by the TRICF duo
    ' east-west field's disturbance marking (Zenlalio/Modulfeld/TRICFduoOstWestAufstaenderung.5.vb).
    Public ReadOnly Property RandEinheitLinks As Global.Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende
        Get
            Return Me.StatusAbstandLinks
        End Get
    End Property
    Public ReadOnly Property RandEinheitRechts As Global.Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende
        Get
            Return Me.StatusAbstandRechts
        End Get
    End Property
    Public ReadOnly Property RandEinheitOben As Global.Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende
        Get
            Return Me.StatusAbstandOben
        End Get
    End Property
    Public ReadOnly Property RandEinheitUnten As Global.Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende
        Get
            Return Me.StatusAbstandUnten
        End Get
    End Property

    ' The gap state at the unit's top and bottom corners: that of its top and bottom edge (TRICF duo
    ' east-west .4 asks for the corners before it notes set-back corners).
    Public ReadOnly Property StatusAbstandEckeOben As Global.Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende
        Get
            Return Me.StatusAbstandOben
        End Get
    End Property
    Public ReadOnly Property StatusAbstandEckeUnten As Global.Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende
        Get
            Return Me.StatusAbstandUnten
        End Get
    End Property

    ' Whether the unit is the left/upper one of its pair (TRICF duo east-west end clamps, .2); held.
    Public Property LinksOben As Boolean

    ' The units east (child) and west (parent) of this one, as the TRICF box east-west disturbance
    ' marking walks them (.7: east marks the child, west the parent): its right and left neighbour.
    Public ReadOnly Property ChildEinheitControl As GeneratorEinheitControl
        Get
            Return Me.RechterNachbar
        End Get
    End Property
    Public ReadOnly Property HatChildEinheitControl As Boolean
        Get
            Return Me.hatRechtenNachbar
        End Get
    End Property
    Public ReadOnly Property ParentEinheitControl As GeneratorEinheitControl
        Get
            Return Me.LinkerNachbar
        End Get
    End Property
    Public ReadOnly Property HatParentEinheitControl As Boolean
        Get
            Return Me.hatLinkenNachbar
        End Get
    End Property
End Class

End Namespace
