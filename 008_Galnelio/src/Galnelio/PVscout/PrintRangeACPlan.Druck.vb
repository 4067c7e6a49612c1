Namespace Galnelio.PVscout

    Partial Public Class PrintRangeACPlan

        ' Die folgenden Teile des AC-Anschlussplans sind von ihren Aufrufern her geschrieben: die
        ' Kästen des Plans zeichnen ihren Rahmen mit Beschriftung auf die Seite, wie die Zellen des
        ' Plans (Rahmen mit m_Druck_ACAnschlussplan_Pen, Text mit m_Druck_ACAnschlussplan_Brush).

        ''' <summary>Sehr helles Grau, für die Hinterlegung der Sicherungen.</summary>
        Private ReadOnly Property SehrHellesGrau As Color
            Get
                Return Color.WhiteSmoke
            End Get
        End Property

        ''' <summary>Die Farbe der Beschriftung der Unterverteilung im Farbdruck.</summary>
        Private ReadOnly Property Farbe As Color
            Get
                Return Color.Black
            End Get
        End Property

        ''' <summary>Die Bezeichnung und die Klemmenbezeichnung der Unterverteilung, die gerade gedruckt wird (leer, bis eine gesetzt ist).</summary>
        Private akutelleUnterverteilungbezeichnung As String = String.Empty
        Private akutelleUnterverteilungKlemmenbezeichnung As String = String.Empty

        ''' <summary>Die Einstellungen des Drucks des AC-Plans im Projekt (Umrissschrift).</summary>
        Private NotInheritable Class ProjektVariablen
            Public Class ACPlanVariablen
                ''' <summary>Ob die Beschriftung als Umriss (schwarz umrandet) statt farbig gedruckt wird.</summary>
                Public Property druckeOutlineText As Boolean
            End Class
            Public Property ACPlan As New ACPlanVariablen
            Private Shared ReadOnly s_Aktuelle As New ProjektVariablen
            Public Shared ReadOnly Property getCurrentProjektvariablen As ProjektVariablen
                Get
                    Return s_Aktuelle
                End Get
            End Property
        End Class

        ''' <summary>Die Fläche, auf die der Plan zeichnet: der Bereich selbst.</summary>
        Private ReadOnly Property BaseForm As PrintRangeACPlan
            Get
                Return Me
            End Get
        End Property

        Private Sub DruckeRechteck(ByVal p_pen As Pen, ByVal p_rect As Rectangle)
            Me.PrintEngine.doPrintRectangle(p_pen, p_rect)
        End Sub

        Private Sub DruckeLinie(ByVal p_pen As Pen, ByVal p_x1 As Single, ByVal p_y1 As Single, ByVal p_x2 As Single, ByVal p_y2 As Single)
            Me.PrintEngine.doPrintLine(p_pen, p_x1, p_y1, p_x2, p_y2)
        End Sub

        ''' <summary>Ein Text im Rechteck auf der Fläche p_flaeche, schwarz.</summary>
        Private Sub DruckeText(ByVal p_flaeche As PrintRangeACPlan, ByVal p_text As String, ByVal p_font As Font, ByVal p_rect As Rectangle, ByVal p_alignment As Galnelio.Druck.PrintEngine.Alignment)
            DruckeText(p_flaeche, p_text, p_font, Color.Black, p_rect, p_alignment)
        End Sub

        ''' <summary>Ein Text im Rechteck auf der Fläche p_flaeche, in der Farbe p_farbe.</summary>
        Private Sub DruckeText(ByVal p_flaeche As PrintRangeACPlan, ByVal p_text As String, ByVal p_font As Font, ByVal p_farbe As Color, ByVal p_rect As Rectangle, ByVal p_alignment As Galnelio.Druck.PrintEngine.Alignment)
            Using pinsel As New SolidBrush(p_farbe)
                p_flaeche.PrintEngine.doPrintText(p_text, p_font, pinsel, p_rect, p_alignment)
            End Using
        End Sub

        ''' <summary>Ob der Plan unter einer Kopfzeile beginnt: der Rahmen des Plans trägt keine, er beginnt oben im Druckbereich.</summary>
        Private Function Druck_mit_Kopfzeile() As Boolean
            Return False
        End Function

        ''' <summary>Der Titel des Programms, wie er in Meldungen steht.</summary>
        Private Function GetProgrammTitel(ByVal p_mitVersion As Boolean) As String
            If p_mitVersion Then Return My.Application.Info.Title & " " & My.Application.Info.Version.ToString()
            Return My.Application.Info.Title
        End Function

        ''' <summary>Ein Kasten des Plans: Rahmen und Beschriftung mittig.</summary>
        Private Sub ZeichneKasten(ByVal p_rahmen As RectangleF, ByVal p_text As String)
            Me.PrintEngine.doPrintRectangle(m_Druck_ACAnschlussplan_Pen, p_rahmen)
            Me.PrintEngine.doPrintText(p_text, m_Druck_ACAnschlussplan_Beschriftung_Gross, m_Druck_ACAnschlussplan_Brush, p_rahmen, Galnelio.Druck.PrintEngine.Alignment.Mitte)
        End Sub

        ''' <summary>Die PV-Leistung der Dächer (kWp) im Infokasten des Deckblatts.</summary>
        Private Sub DrawPvWpPanels(ByVal p_rahmen As Rectangle)
            ZeichneKasten(p_rahmen, Galnelio.Helper.Format.Format2Dezimal(m_Projekt.Anlagenleistung_kWp) & " kWp")
        End Sub

        ''' <summary>Der Generator oben im Plan, mittig über der Spalte der Wechselrichter.</summary>
        Private Sub ZeichneACGenerator(ByVal p_rahmen As Rectangle, ByVal p_xMitte As Single, ByVal p_spaltenBreite As Single)
            ZeichneKasten(New Rectangle(CInt(p_xMitte - p_spaltenBreite / 2), p_rahmen.Y, CInt(p_spaltenBreite), p_rahmen.Height), Me.PrintEngine.getText("PVGenerator"))
        End Sub

        Private Sub ZeichneWechselrichter(ByVal p_rahmen As RectangleF)
            ZeichneKasten(p_rahmen, Me.PrintEngine.getText("Wechselrichter"))
        End Sub

        Private Sub ZeichneACVerteiler(ByVal p_rahmen As RectangleF)
            ZeichneKasten(p_rahmen, Me.PrintEngine.getText("ACVerteiler"))
        End Sub

        Private Sub ZeichneEnergieVerbraucher(ByVal p_rahmen As RectangleF)
            ZeichneKasten(p_rahmen, Me.PrintEngine.getText("EnergieVerbraucher"))
        End Sub

        ''' <summary>Das Logo des Anwenders (des Projektanten) im Bereich, wie die Druckmaschine Logos druckt.</summary>
        Private Sub ZeichneProjektantenLogo(ByVal p_printingArea As RectangleF)
            Dim anwender As Galnelio.Kontakt.Anwenderdaten = ModPVscout.getAnwenderdaten()
            If anwender Is Nothing OrElse anwender.Logo Is Nothing Then Return
            Me.PrintEngine.doPrintLogo(p_printingArea, anwender.Logo, 15.0F, False)
        End Sub

        ''' <summary>
        ''' Das Zeichen einer Meldeleuchte: Kreis (Radius p_radius) um p_mitte, gefüllt mit p_pinsel,
        ''' darin das Kreuz der Lampe (Halbmesser p_lampenHalbmesser), um p_winkel Grad gedreht.
        ''' </summary>
        Private Sub ZeichneLampe(ByVal p_radius As Double, ByVal p_mitte As PointF, ByVal p_lampenHalbmesser As Double, ByVal p_aufsetzHalbmesser As Double, ByVal p_winkel As Double, ByVal p_pinsel As Brush, ByVal p_pen As Pen, ByVal p_fuellen As Boolean, ByVal p_kreuz As Boolean, ByVal p_gestrichelt As Boolean)
            Dim r As Single = CSng(p_radius)
            If p_fuellen Then Me.Graphics.FillEllipse(p_pinsel, p_mitte.X - r, p_mitte.Y - r, 2 * r, 2 * r)
            Me.Graphics.DrawEllipse(p_pen, p_mitte.X - r, p_mitte.Y - r, 2 * r, 2 * r)
            If Not p_kreuz Then Return
            Dim w As Double = (p_winkel + 45.0) * Math.PI / 180.0
            Dim l As Single = CSng(p_lampenHalbmesser)
            For i As Integer = 0 To 1
                Dim dx As Single = CSng(Math.Cos(w + i * Math.PI / 2)) * l
                Dim dy As Single = CSng(Math.Sin(w + i * Math.PI / 2)) * l
                Me.Graphics.DrawLine(p_pen, p_mitte.X - dx, p_mitte.Y - dy, p_mitte.X + dx, p_mitte.Y + dy)
            Next
        End Sub

    End Class

End Namespace
