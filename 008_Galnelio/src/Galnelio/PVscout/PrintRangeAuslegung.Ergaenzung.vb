Namespace Galnelio.PVscout
Partial Public Class PrintRangeAuslegung

    ''' <summary>
    ''' Die Breite eines Teils des Schaltbilds in mm: sein Anteil (m_AuslegungProcent...Width) an
    ''' der Breite des Schaltbilds, wie die Teile des Schaltbilds ihre Breiten rechnen.
    ''' </summary>
    Private Function berechneBreite_mm(ByVal p_anteil As Single) As Single
        Return p_anteil * Me.m_AuslegungSchaltbildWidth
    End Function

    ''' <summary>
    ''' Der Titel einer Seite der Auslegung: die Hauptüberschrift, wie die Druckmaschine sie für die
    ''' Seite setzt (auf der ersten Seite des Bereichs oder mit p_immer die volle).
    ''' </summary>
    Private Function getSeitenTitel(ByVal p_Titel As String, ByVal p_immer As Boolean) As String
        Return Galnelio.PVscout.PrintEngine.getHauptUeberschriftBySeite(p_Titel, p_immer OrElse PrintEngine.isCurrentPageFirstPageInRage())
    End Function

    ''' <summary>
    ''' Die Anzahl der parallelen Stränge rechts unten an den Strich einer Kabelstrecke, wie
    ''' zeichneVerkablungsAnzahlStraenge.
    ''' </summary>
    Private Sub ZeichneAnzahlStraengeNachRechtsUntenAmLinierten(ByVal p_width As Single, ByVal p_anzahlStraenge As Integer)
        Me.zeichneVerkablungsAnzahlStraenge(p_width, p_anzahlStraenge)
    End Sub

    ''' <summary>
    ''' Die Bezeichnung einer Kabelstrecke unter ihren Strich, wie zeichneVerkabelungStreckeBezeichnung.
    ''' </summary>
    Private Sub ZeichneKabelstrangNachRechtsUntenAmLinierten(ByVal p_width As Single, ByVal p_StreckenBezeichnung As String)
        Me.zeichneVerkabelungStreckeBezeichnung(p_width, p_StreckenBezeichnung)
    End Sub

    ''' <summary>
    ''' Der Bereich unter einem gedruckten Teil: um p_x/p_y verschoben und um ebenso viel kleiner, wie
    ''' transformRectangleF.
    ''' </summary>
    Private Function moveRectangle(ByVal p_rect As RectangleF, ByVal p_x As Single, ByVal p_y As Single) As RectangleF
        Return Me.transformRectangleF(p_rect, p_x, p_y)
    End Function

End Class
End Namespace
