Namespace Galnelio.Artikel

    Partial Public Class PVModul
        ''' <summary>
        ''' Der Temperaturkoeffizient der Leistung in W/K, wie der Ausdruck des Monitorings ihn
        ''' druckt (von ihm her geschrieben): der Koeffizient in %/K mal der Nennleistung.
        ''' </summary>
        Public ReadOnly Property TK_Pmpp_WproK As Decimal
            Get
                Return Me.TemperaturkoeffizientLeistung * Me.Pmpp_W / 100D
            End Get
        End Property
    End Class

End Namespace
