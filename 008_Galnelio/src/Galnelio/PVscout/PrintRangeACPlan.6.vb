' Draws two small figures onto the shared m_Druck_Graphics surface, which must already be set when
' either method runs. zeichnePESymbol stacks three centred horizontal lines with a pen passed in
' by the caller. druckPfeilACAnschlussplanzaehler draws a right-pointing arrow with the fixed
' m_Druck_ACAnschlussplan_Pen and can add a left-pointing twin.
Namespace Galnelio.PVscout

    Partial Public Class PrintRangeACPlan
        Inherits PrintRange

#Region " Methode zum Einzeichnen eines PE Symbols"

        Private Sub zeichnePESymbol(p_start As PointF, p_width As Single, p_pen As Pen)

            Dim x As Single
            Dim s As Single

            ' x is half the length of the top line and s is an eighth of x. Example: width 16
            ' gives x 8 and s 1, so the lines are 16, 10 and 4 long at Y, Y+4 and Y+8, all centred
            ' on p_start.X.
            x = p_width / 2
            s = x / 8

            m_Druck_Graphics.DrawLine(p_pen, p_start.X - x, p_start.Y, p_start.X + x, p_start.Y)
            m_Druck_Graphics.DrawLine(p_pen, p_start.X - x + 3 * s, p_start.Y + x / 2, p_start.X + x - 3 * s, p_start.Y + x / 2)
            m_Druck_Graphics.DrawLine(p_pen, p_start.X - x + 6 * s, p_start.Y + x, p_start.X + x - 6 * s, p_start.Y + x)

        End Sub

#End Region


#Region " Methode zum Einzeichnen eines Pfeils"

        Private Sub druckPfeilACAnschlussplanzaehler(p_x_pos_start As Single,
                                                     p_y_pos_start As Single,
                                                     p_width As Single,
                                                     p_spitzenhoehe As Single,
                                                     p_spitzenlaenge As Single,
                                                     Optional p_beidseitig As Boolean = False)

            Dim startPfeil As System.Drawing.PointF()
            Dim spitze As System.Drawing.PointF
            Dim versatz As Integer

            startPfeil = New PointF(2) {}

            ' versatz moves the two arrows one unit apart vertically and narrows the head from a
            ' quarter to a fifth of p_spitzenhoehe. For example, a height of 20 puts the barbs 5
            ' units from the shaft for one arrow or 4 units for two.
            versatz = 0
            If p_beidseitig Then
                versatz = 1
            End If

            spitze = New PointF(p_x_pos_start + p_width, p_y_pos_start - versatz)
            ' Index 0 holds the tip and indexes 1 and 2 hold the barb ends; the same array is
            ' reused for the second arrow.
            startPfeil(0) = spitze
            spitze = New PointF(p_x_pos_start + p_width - p_spitzenlaenge, p_y_pos_start - p_spitzenhoehe / (4 + versatz) - versatz)
            startPfeil(1) = spitze
            spitze = New PointF(p_x_pos_start + p_width - p_spitzenlaenge, p_y_pos_start + p_spitzenhoehe / (4 + versatz) - versatz)
            startPfeil(2) = spitze

            m_Druck_Graphics.DrawLine(m_Druck_ACAnschlussplan_Pen, p_x_pos_start, p_y_pos_start - versatz, p_x_pos_start + p_width, p_y_pos_start - versatz)
            m_Druck_Graphics.DrawLine(m_Druck_ACAnschlussplan_Pen, startPfeil(0), startPfeil(1))
            m_Druck_Graphics.DrawLine(m_Druck_ACAnschlussplan_Pen, startPfeil(0), startPfeil(2))

            If p_beidseitig Then

                ' The second arrow lies one unit below the baseline with its tip at the start X,
                ' so its head points left.
                spitze = New PointF(p_x_pos_start, p_y_pos_start + versatz)
                startPfeil(0) = spitze
                spitze = New PointF(p_x_pos_start + p_spitzenlaenge, p_y_pos_start - p_spitzenhoehe / (4 + versatz) + versatz)
                startPfeil(1) = spitze
                spitze = New PointF(p_x_pos_start + p_spitzenlaenge, p_y_pos_start + p_spitzenhoehe / (4 + versatz) + versatz)
                startPfeil(2) = spitze

                m_Druck_Graphics.DrawLine(m_Druck_ACAnschlussplan_Pen, p_x_pos_start, p_y_pos_start + versatz, p_x_pos_start + p_width, p_y_pos_start + versatz)
                m_Druck_Graphics.DrawLine(m_Druck_ACAnschlussplan_Pen, startPfeil(0), startPfeil(1))
                m_Druck_Graphics.DrawLine(m_Druck_ACAnschlussplan_Pen, startPfeil(0), startPfeil(2))

            End If

        End Sub

#End Region

    End Class

End Namespace
