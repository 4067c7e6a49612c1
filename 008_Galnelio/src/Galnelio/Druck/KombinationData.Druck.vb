Namespace Galnelio.Auslegung.Kombination

    Partial Public Class Data
        ''' <summary>
        ''' Das Verhältnis der nutzbaren Speicherkapazität zur PV-Leistung (kWh je kWp), das die
        ''' Zusammenfassung neben den Speicher schreibt; von ihr her geschrieben. Ohne Speicher oder
        ''' Leistung 0.
        ''' </summary>
        Public ReadOnly Property SpeicherVerhaeltnis As Decimal
            Get
                Dim leistung As Double = Me.getWattLeistungTotal(False)
                If Me.PVSpeicher Is Nothing OrElse leistung <= 0 Then Return 0D
                Return CDec(Me.PVSpeicher.Nutzkapazitaet / leistung)
            End Get
        End Property
    End Class

End Namespace
