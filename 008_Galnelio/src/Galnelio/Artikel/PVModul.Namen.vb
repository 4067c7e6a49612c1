Namespace Galnelio.Artikel

    ''' <summary>
    ''' Die Werte des PV-Moduls unter den Namen, unter denen ModPVscout und der GarleRen-Modulimport
    ''' sie lesen und setzen.
    ''' </summary>
    Partial Public Class PVModul

        ''' <summary>Art des DC-Anschlusses (Anschluss).</summary>
        Public ReadOnly Property TypDCAnschluss As Galnelio.Typ.Anschluss
            Get
                Return Me.Anschluss
            End Get
        End Property

        ''' <summary>Leistung im MPP in Watt (Pmpp_W).</summary>
        Public Property PMax_W As Decimal
            Get
                Return Me.Pmpp_W
            End Get
            Set(ByVal value As Decimal)
                Me.Pmpp_W = value
            End Set
        End Property

        Public Function getLeistung() As Decimal
            Return Me.Pmpp_W
        End Function

        Public Function getHersteller() As String
            Return Me.Hersteller
        End Function

    End Class

End Namespace
