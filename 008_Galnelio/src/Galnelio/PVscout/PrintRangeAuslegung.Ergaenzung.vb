Namespace Galnelio.PVscout
Partial Public Class PrintRangeAuslegung

    ''' <summary>
    ''' Die Breite eines Teils des Schaltbilds in mm: sein Anteil (m_AuslegungProcent...Width) an
    ''' der Breite des Schaltbilds, wie die Teile des Schaltbilds ihre Breiten rechnen.
    ''' </summary>
    Private Function berechneBreite_mm(ByVal p_anteil As Single) As Single
        Return p_anteil * Me.m_AuslegungSchaltbildWidth
    End Function

End Class
End Namespace
