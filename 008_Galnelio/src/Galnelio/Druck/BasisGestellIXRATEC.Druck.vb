Namespace PVscout.Gestellsystem.IXRATEC

    Partial Public Class BasisGestellIXRATEC

        ''' <summary>Ein Hersteller mit seinem Namen in der Sprache des Programms.</summary>
        Public Class GestellHersteller
            Public Property Name As String
        End Class

        ''' <summary>
        ''' Der Hersteller des Gestellsystems (IXRATEC), dessen Namen die Zusammenfassung prüft; von ihr
        ''' her geschrieben, benannt wie BaseGestellsystem.GestellsystemHersteller den Schlüssel übersetzt.
        ''' </summary>
        Public ReadOnly Property Hersteller As GestellHersteller
            Get
                Return New GestellHersteller With {.Name = Global.Galnelio.Sprache.Sprache.getText(Global.PVscout.Gestellsystem.Hersteller.IXRATEC.ToString())}
            End Get
        End Property

    End Class

End Namespace
