Namespace Galnelio.PVscout

    Partial Public Class PrintRangeDCPlan

        ''' <summary>Der Datensatz der Auslegung zur Verschaltung (die Zeichnung mit zwei Modulverteilerstufen liest ihn).</summary>
        Private m_Auslegungsverschaltung As Galnelio.Auslegung.Verschaltung

        ''' <summary>
        ''' Der DC-Anschlussplan einer Verschaltung des Projekts (des Datensatzes der Auslegung, wie ModDruck
        ''' ihn übergibt; gezeichnet wird seine berechnete Verschaltung); p_SeiteDCPlan wählt die Seite, die nach
        ''' reset() gedruckt wird, p_AnzahlderVerschaltung sagt, für wie viele gleiche Verschaltungen der
        ''' Plan steht (p_Index ist ihre Stelle in der Liste der Verschaltungen).
        ''' </summary>
        Public Sub New(ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung, ByVal p_SeiteDCPlan As Boolean, ByVal p_Projekt As Projekt, ByVal p_Index As Integer, ByVal p_AnzahlderVerschaltung As Integer)
            m_Auslegungsverschaltung = p_Verschaltung
            m_Verschaltung = p_Verschaltung.BerechneteVerschaltung
            m_SeiteDCPlan = p_SeiteDCPlan
            m_Projekt = p_Projekt
            m_AnzahlderVerschaltung = p_AnzahlderVerschaltung
            initFonts()
            ' Schriften, Stifte und Pinsel des Plans, wie der AC-Plan sie anlegt (declareFonts, declarePens).
            m_fontArial2Regular = Style.Font.Druck.getArial2Regular()
            m_fontArial4Regular = Style.Font.Druck.getArial4Regular()
            m_fontArial6Regular = Style.Font.Druck.getArial6Regular()
            m_fontArial8Regular = Style.Font.Druck.getArial8Regular()
            m_fontArial10Regular = Style.Font.Druck.getArial10Regular()
            m_fontArial12Regular = Style.Font.Druck.getArial12Regular()
            m_fontArial13Regular = Style.Font.Druck.getArial13Regular()
            m_fontArial16Regular = Style.Font.Druck.getArial16Regular()
            m_fontArial10Bold = Style.Font.Druck.getArial10Bold()
            m_penBlack = New Pen(Color.Black, 0.3)
            m_penBlackDotted = New Pen(Color.Black, 0.1)
            m_penBlackDotted.DashPattern = New Single() {3, 3}
            m_Druck_DCAnschlussplan_Pen = New Pen(Color.FromArgb(50, 100, 0), 0.6)
            m_Druck_DCAnschlussplan_PenThinDash = New Pen(Color.FromArgb(50, 100, 0), 0.1)
            m_Druck_DCAnschlussplan_PenThinDash.DashPattern = New Single() {2, 3}
            m_brushGrau = New SolidBrush(Color.Gray)
            m_brushGrauLight = New SolidBrush(Color.LightGray)
        End Sub

        ''' <summary>True, wenn die Stufe fehlt oder keines ihrer Teile gelegt ist (Anzahl 0).</summary>
        Private Function istLeer(ByVal p_stufe As Galnelio.Stufe.Stufe) As Boolean
            Return p_stufe Is Nothing OrElse p_stufe.Anzahl <= 0
        End Function

        ''' <summary>True, wenn die Stufe Teile hat (das Gegenteil von istLeer).</summary>
        Private Function hatElemente(ByVal p_stufe As Galnelio.Stufe.Stufe) As Boolean
            Return Not istLeer(p_stufe)
        End Function

        ''' <summary>Ein neuer hellgrauer Pinsel, mit dem der Plan Flächen hinterlegt.</summary>
        Private Function ErzeugeResource_Brush_Hellgrau() As Brush
            Return New SolidBrush(Color.LightGray)
        End Function

        ''' <summary>Ein Modul des Plans: sein Rahmen, mit dem Stift der Leitungen gezeichnet.</summary>
        Private Sub ZeichneModul(ByVal p_rahmen As RectangleF)
            PrintEngine.doPrintRectangle(m_Druck_DCAnschlussplan_Pen, p_rahmen)
        End Sub

        ''' <summary>
        ''' Das Zeichen einer Unterbrechung auf einer waagrechten Leitung: zwei schräge Striche der Höhe
        ''' p_hoehe um den Punkt p_punkt, p_abstand voneinander entfernt.
        ''' </summary>
        Private Sub ZeichneUnterbrechung(ByVal p_punkt As PointF, ByVal p_hoehe As Single, ByVal p_abstand As Single)
            For Each versatz As Single In New Single() {-p_abstand / 2, p_abstand / 2}
                PrintEngine.doPrintLine(m_Druck_DCAnschlussplan_Pen, p_punkt.X + versatz - p_hoehe / 4, p_punkt.Y + p_hoehe / 2, p_punkt.X + versatz + p_hoehe / 4, p_punkt.Y - p_hoehe / 2)
            Next
        End Sub

        ''' <summary>
        ''' Auslassungspunkte zwischen zwei gleichen Teilen des Plans (die weiteren sind nicht gezeichnet),
        ''' wie ZeichenDreiPunkte. Die Teile des Plans rufen sie auch als YposBerechnung und ZeichneKnotenpunkt.
        ''' </summary>
        Private Sub ZeichneAuslassungspunkte(ByVal p_MaxAbstand As Single, ByVal p_xPosition As Single, ByVal p_yStartPositionMitte As Single)
            Me.ZeichenDreiPunkte(p_MaxAbstand, p_xPosition, p_yStartPositionMitte)
        End Sub

        Private Sub YposBerechnung(ByVal p_MaxAbstand As Single, ByVal p_xPosition As Single, ByVal p_yStartPositionMitte As Single)
            Me.ZeichenDreiPunkte(p_MaxAbstand, p_xPosition, p_yStartPositionMitte)
        End Sub

        Private Sub ZeichneKnotenpunkt(ByVal p_MaxAbstand As Single, ByVal p_xPosition As Single, ByVal p_yStartPositionMitte As Single)
            Me.ZeichenDreiPunkte(p_MaxAbstand, p_xPosition, p_yStartPositionMitte)
        End Sub

    End Class

End Namespace
