Namespace Galnelio.Lizenz

    ''' <summary>
    ''' Die Version, die die aktuelle Lizenz freischaltet (Lizenzverwaltung.AktuelleLizenz).
    ''' </summary>
    Public Class Lizenzversion

        ''' <summary>
        ''' Vollversion nur mit gültiger Lizenz (LizenzInfo.istVollversion).
        ''' </summary>
        Public ReadOnly Property IstVollversion As Boolean
            Get
                Return LizenzInfo.istVollversion()
            End Get
        End Property

        ''' <summary>
        ''' Keine Lizenzstufe des Programms steht für die Ballastversion, daher schaltet keine
        ''' Lizenz sie frei.
        ''' </summary>
        Public ReadOnly Property IstBallastversion As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Keine Lizenzstufe des Programms steht für die Quavitec- oder die portable Version, daher
        ''' schaltet keine Lizenz sie frei.
        ''' </summary>
        Public ReadOnly Property IstQuavitec As Boolean
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property IstPortable As Boolean
            Get
                Return False
            End Get
        End Property

    End Class

End Namespace
