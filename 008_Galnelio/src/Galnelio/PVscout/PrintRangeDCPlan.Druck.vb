Namespace Galnelio.PVscout
Partial Public Class PrintRangeDCPlan

    ' Die Teile des DC-Plans, von ihren Aufrufern (druckeDCAnschlussplan) her geschrieben: je Aufbau
    ' der Verschaltung die Zeichnung, die der Plan für ihn schon hat; mehrere gleiche Wechselrichter
    ' zeichnet der Plan wie einen (ihre Anzahl steht in den Kenndaten).

    ''' <summary>
    ''' Wie viele Stränge der Plan einzeln zeichnet: ein Platz je Verteiler der ersten Stufe und je
    ''' einer für den ersten und letzten Strang (bei 4 Verteilern 6, wie .8 rechnet).
    ''' </summary>
    Private Function ermittleMaxAnzahlStraenge(ByVal p_MaxAnzahlVerteilerErsteStufe As Integer) As Single
        Return p_MaxAnzahlVerteilerErsteStufe + 2
    End Function

    ''' <summary>Die Kenndaten des Wechselrichters (seine Beschriftung) im Bereich, über der Höhe p_yUnten.</summary>
    Private Sub druckeKenndaten(ByVal p_rect As RectangleF, ByVal p_yUnten As Single)
        Dim hoehe As Single = Math.Max(0, p_yUnten - p_rect.Top)
        If hoehe <= 0 Then Return
        ZeicheneStringInRechteck(getWRUnterBeschriftung(p_rect), New RectangleF(p_rect.Left, p_rect.Top, p_rect.Width, hoehe))
    End Sub

    ''' <summary>Y-Stecker und DC-Freischalter ohne Modulverteiler, mehrere Wechselrichter.</summary>
    Private Sub druckeMehrereVerteiler(ByVal p_rect As RectangleF, ByVal p_Verschaltung As Verschaltung)
        druckeEinzelverteiler(p_rect, p_Verschaltung)
    End Sub

    ''' <summary>Y-Stecker und DC-Freischalter ohne Modulverteiler: Generator, Freischalter, Wechselrichter.</summary>
    Private Sub druckeEinzelverteiler(ByVal p_rect As RectangleF, ByVal p_Verschaltung As Verschaltung)
        druckeVerschaltungPVGundDCFundWR(p_rect, p_Verschaltung)
    End Sub

    Private Sub druckeYSteckerMehrereWR(ByVal p_rect As RectangleF, ByVal p_Verschaltung As Verschaltung)
        druckeYStecker(p_rect, p_Verschaltung)
    End Sub

    ''' <summary>Y-Stecker ohne Freischalter und Modulverteiler.</summary>
    Private Sub druckeYStecker(ByVal p_rect As RectangleF, ByVal p_Verschaltung As Verschaltung)
        druckeVerschaltungPVGUndYSTUndMVUndWR(p_rect, p_Verschaltung)
    End Sub

    Private Sub druckeModulverteilerMehrereWR(ByVal p_rect As RectangleF, ByVal p_Verschaltung As Verschaltung)
        druckeModulverteiler(p_rect, p_Verschaltung)
    End Sub

    ''' <summary>Modulverteiler mit DC-Freischalter.</summary>
    Private Sub druckeModulverteiler(ByVal p_rect As RectangleF, ByVal p_Verschaltung As Verschaltung)
        druckeVerschaltungPVGUndMVUndWR(p_rect, p_Verschaltung)
    End Sub

    Private Sub druckeStraengeMehrereWR(ByVal p_rect As RectangleF, ByVal p_Verschaltung As Verschaltung)
        druckeStraenge(p_rect, p_Verschaltung)
    End Sub

    ''' <summary>Die Stränge über Modulverteiler zum Wechselrichter.</summary>
    Private Sub druckeStraenge(ByVal p_rect As RectangleF, ByVal p_Verschaltung As Verschaltung)
        druckeVerschaltungPVGUndMVUndWR(p_rect, p_Verschaltung)
    End Sub

End Class
End Namespace
