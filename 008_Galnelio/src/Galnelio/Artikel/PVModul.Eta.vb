Namespace Galnelio.Artikel

    Partial Public Class PVModul

        ''' <summary>
        ''' Wirkungsgrad des Moduls bei STC als Anteil (0,2 für 20 %): der angegebene Wirkungsgrad,
        ''' ohne ihn die Nennleistung durch die bei 1000 W/m² eingestrahlte Leistung auf der
        ''' Modulfläche; 0 ohne Fläche. Beispiel: 400 W auf 2 m² gibt 400 / 2000 = 0,2.
        ''' </summary>
        Public Property ETA_STC_absolut As Decimal Implements Galnelio.Interface.Elektrik.IPVModul.ETA_STC_absolut
            Get
                If Wirkungsgrad > 0 Then Return Wirkungsgrad / 100D
                If Flaeche_qm <= 0 Then Return 0D
                Return Pmpp_W / (Flaeche_qm * 1000D)
            End Get
            Set(value As Decimal)
                ' Gesetzt (SetzeETA der Modul-Hilfsroutinen) wird der angegebene Wirkungsgrad, in Prozent gehalten.
                Wirkungsgrad = value * 100D
            End Set
        End Property

    End Class

End Namespace
