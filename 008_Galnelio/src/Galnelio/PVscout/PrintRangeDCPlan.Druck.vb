Namespace Galnelio.PVscout
Partial Public Class PrintRangeDCPlan

    ' Die Teile des DC-Plans, von ihren Aufrufern (druckeDCAnschlussplan) her geschrieben: je Aufbau
    ' der Verschaltung die Zeichnung des Plans, die dieselben Teile zeichnet (druckeVerschaltungPVG...);
    ' für Y-Stecker ohne Freischalter hat der Plan keine, dort die Kette der Teile als Kästen;
    ' mehrere gleiche Wechselrichter zeichnet der Plan wie einen (ihre Anzahl steht in den
    ' Kenndaten).

    ''' <summary>
    ''' Wie viele Stränge der Plan einzeln zeichnet: ein Platz je Verteiler der ersten Stufe und je
    ''' einer für den ersten und letzten Strang (bei 4 Verteilern 6, wie .8 rechnet).
    ''' </summary>
    Private Function ermittleMaxAnzahlStraenge(ByVal p_MaxAnzahlVerteilerErsteStufe As Integer) As Single
        Return p_MaxAnzahlVerteilerErsteStufe + 2
    End Function

    ''' <summary>Die Kette der Teile als Kästen gleicher Breite mit Lücken, mittig im Bereich, durch die Leitung verbunden.</summary>
    Private Sub zeichneKette(ByVal p_rect As RectangleF, ByVal p_teile As String())
        If p_teile Is Nothing OrElse p_teile.Length = 0 Then Return
        Dim breite As Single = p_rect.Width / (p_teile.Length * 2 - 1)
        Dim hoehe As Single = Math.Min(breite, p_rect.Height / 3)
        Dim mitteY As Single = p_rect.Top + p_rect.Height / 2
        For i As Integer = 0 To p_teile.Length - 1
            Dim kasten As New RectangleF(p_rect.Left + i * 2 * breite, mitteY - hoehe / 2, breite, hoehe)
            PrintEngine.doPrintRectangle(m_Druck_DCAnschlussplan_Pen, kasten)
            PrintEngine.doPrintText(PrintEngine.getText(p_teile(i)), m_fontArial8Regular, kasten, Galnelio.Druck.PrintEngine.Alignment.Mitte)
            If i > 0 Then PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, kasten.Left - breite, mitteY, kasten.Left, mitteY)
        Next
    End Sub

    ''' <summary>Y-Stecker und DC-Freischalter ohne Modulverteiler, mehrere Wechselrichter.</summary>
    Private Sub druckeMehrereVerteiler(ByVal p_rect As RectangleF, ByVal p_Verschaltung As Verschaltung)
        druckeEinzelverteiler(p_rect, p_Verschaltung)
    End Sub

    ''' <summary>Y-Stecker und DC-Freischalter ohne Modulverteiler.</summary>
    Private Sub druckeEinzelverteiler(ByVal p_rect As RectangleF, ByVal p_Verschaltung As Verschaltung)
        druckeVerschaltungPVGundYSundDCFundWR(p_rect, p_Verschaltung)
    End Sub

    Private Sub druckeYSteckerMehrereWR(ByVal p_rect As RectangleF, ByVal p_Verschaltung As Verschaltung)
        druckeYStecker(p_rect, p_Verschaltung)
    End Sub

    ''' <summary>Y-Stecker ohne Freischalter und Modulverteiler.</summary>
    Private Sub druckeYStecker(ByVal p_rect As RectangleF, ByVal p_Verschaltung As Verschaltung)
        zeichneKette(p_rect, New String() {"PVGenerator", "YStecker", "Wechselrichter"})
    End Sub

    Private Sub druckeModulverteilerMehrereWR(ByVal p_rect As RectangleF, ByVal p_Verschaltung As Verschaltung)
        druckeModulverteiler(p_rect, p_Verschaltung)
    End Sub

    ''' <summary>Modulverteiler mit DC-Freischalter.</summary>
    Private Sub druckeModulverteiler(ByVal p_rect As RectangleF, ByVal p_Verschaltung As Verschaltung)
        druckeVerschaltungPVGUndMV1UndMV2DCFUndWR(p_rect, m_Auslegungsverschaltung)
    End Sub

    Private Sub druckeStraengeMehrereWR(ByVal p_rect As RectangleF, ByVal p_Verschaltung As Verschaltung)
        druckeStraenge(p_rect, p_Verschaltung)
    End Sub

    ''' <summary>Die Stränge über Modulverteiler zum Wechselrichter.</summary>
    Private Sub druckeStraenge(ByVal p_rect As RectangleF, ByVal p_Verschaltung As Verschaltung)
        druckeVerschaltungPVGUndYSTUndMVUndWR(p_rect, p_Verschaltung)
    End Sub

End Class
End Namespace
