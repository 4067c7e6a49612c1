Namespace Galnelio.Auslegung.Stufe

    ''' <summary>
    ''' Datensatz einer Stufe (Zubehör zwischen Strängen und Wechselrichter) für die Auslegung: die
    ''' Anzahl der verbauten Teile.
    ''' </summary>
    Public Class Base
        Public Property Anzahl As Integer

        ''' <summary>
        ''' Die Nummer der Stufe, wie die Standardverkabelung (ModPVscout.10) sie liest: wie viele
        ''' Strecken von ihr abgehen, eine je verbautem Teil; 0 oder weniger heißt keine Stufe.
        ''' </summary>
        Public ReadOnly Property Nummer As Integer
            Get
                Return Anzahl
            End Get
        End Property

        ''' <summary>Die verbauten Teile, wie der Ausdruck sie als Verteileranzahl liest.</summary>
        Public ReadOnly Property AnzahlVerteiler As Integer
            Get
                Return Anzahl
            End Get
        End Property

        ''' <summary>
        ''' Wie viele Strecken der Stufe auf welche Anschlussklemme (ASK) fallen; Nothing, solange
        ''' keine nachträgliche Verteilung gesetzt ist.
        ''' </summary>
        Public Property AnzahlList As List(Of Integer)
    End Class

End Namespace
