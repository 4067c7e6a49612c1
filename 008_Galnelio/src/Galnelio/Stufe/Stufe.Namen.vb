Namespace Galnelio.Stufe

    Partial Public Class Stufe

        ''' <summary>Erhöht die Anzahl der Stufe um p_Anzahl (die Verschaltung sammelt so gleiche Teile).</summary>
        Public Sub addAnzahl(ByVal p_Anzahl As Integer)
            Me.Anzahl += p_Anzahl
        End Sub

    End Class

End Namespace
