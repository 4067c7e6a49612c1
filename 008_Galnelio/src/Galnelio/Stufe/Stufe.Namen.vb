Namespace Galnelio.Stufe

    Partial Public Class Stufe

        ''' <summary>Erhöht die Anzahl der Stufe um p_Anzahl (die Verschaltung sammelt so gleiche Teile).</summary>
        Public Sub addAnzahl(ByVal p_Anzahl As Integer)
            Me.Anzahl += p_Anzahl
        End Sub

        ''' <summary>Die Teile der Stufe (die Verschaltung zählt so die Elemente der ersten Stufe).</summary>
        Public ReadOnly Property AnzahlElemente As Integer
            Get
                Return Me.Anzahl
            End Get
        End Property

    End Class

End Namespace
