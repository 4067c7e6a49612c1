' Overlays cable-count markers on the wiring stage images. Each routine first calls a zeichneStufe
' method for its stage. Then, once m_Verschaltung holds wiring data, it draws a short diagonal
' slash through the centre of that stage's bitmap and writes a count beside it. The count comes
' either from the peripheral routes for one peripheral index or from the summed Anzahl of the PV
' routes. All routines share m_strfWR, m_penWidth, the slash offsets and the label font size.
Imports Galnelio.Auslegung
Imports Galnelio.Interface.Elektrik
Imports Galnelio.Typ

Namespace GUI.Auslegung
Partial Public Class UserVerkabelungitem
    Inherits UserAuslegungItem


#Region "Offset-Konstanten"

#End Region

#Region "private Variablen zur Berechnung für den Druck"

#End Region

#Region "Kabel aller Module zusammenschalten anzeigen"

    ''' <summary>
    ''' Counts the DCF peripheral routes and marks picStufe23 with the number. A connection line
    ''' (ANSCHLUSSLEITUNG) counts only if its Stecker is STECKER, and every other route type counts.
    ''' Example: one connection line with STECKER, one without, and one other route give 2. If
    ''' Verkabelung or its Peripherie is Nothing, nothing is drawn, but the image is still written
    ''' back.
    ''' </summary>
    Private Sub zeichneDCtoYSteckerKabel(ByVal p_color As Drawing.Color)


        Dim pen As Object
        Dim g As Drawing.Graphics
        Dim objBild As Drawing.Bitmap
        Dim x, y, n As Integer
        Dim strecke As Galnelio.Auslegung.Verkabelung.Strecke

        ' Called first, so the overlay below lands on the image as it stands after zeichneStufe23.
        Me.zeichneStufe23(p_color)

        x = 0
        y = 0
        pen = New Drawing.Pen(p_color, CType(Me.m_penWidth, Single))
        ' Read before any check, so an image that is not a Bitmap already fails here.
        objBild = CType(Me.picStufe23.Image, Drawing.Bitmap)
        n = 0

        'nur, wenn schon verschaltet, linien ziehen
        If Not Me.m_Verschaltung Is Nothing Then

            If Not Me.m_Verschaltung.Verkabelung Is Nothing AndAlso Not Me.m_Verschaltung.Verkabelung.Peripherie Is Nothing Then

                For Each strecke In Me.m_Verschaltung.Verkabelung.Peripherie.getStreckenZuHM(Galnelio.Typ.PerepherieIndex.DCF).ToArray()
                    If strecke.Typ = Galnelio.Typ.Strecke.ANSCHLUSSLEITUNG Then
                        If strecke.Stecker = Galnelio.Typ.Stecker.STECKER Then
                            n += 1
                        End If
                    Else
                        n += 1
                    End If
                Next

                g = Drawing.Graphics.FromImage(objBild)
                g.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

                ' Centre of the bitmap. CInt rounds halves to even, so a width of 201 gives 100.
                x = CInt(objBild.Width / 2)
                y = CInt(objBild.Height / 2)

                ' Slash from upper right to lower left through the centre. With offsets 5 and 4
                ' and centre (100,50), it runs from (105,46) to (95,54).
                g.DrawLine(pen, x + Me.m_offsetStrichHalbeX, y - Me.m_offsetStrichHalbeY, x - Me.m_offsetStrichHalbeX, y + Me.m_offsetStrichHalbeY)

                ' m_strfWR is shared with other drawing code, so it is set to Near only for this
                ' label and reset to Center right after.
                Me.m_strfWR.Alignment = Drawing.StringAlignment.Near
                Using fnt As New Drawing.Font(Me.m_fontFamily, 6), brush As New Drawing.SolidBrush(p_color)
                    ' The label box starts 2 pixels left of the slash's upper end and sits one
                    ' label height plus 2 pixels above it. It is ten X-offsets wide.
                    g.DrawString(CStr(n), fnt, brush, New Drawing.Rectangle(x + Me.m_offsetStrichHalbeX - 2, y - Me.m_offsetStrichHalbeY - Me.c_fontSizeDescriptionKabel - 2, 10 * Me.m_offsetStrichHalbeX, Me.c_fontSizeDescriptionKabel), Me.m_strfWR)
                End Using
                Me.m_strfWR.Alignment = Drawing.StringAlignment.Center
                g.Dispose()

            End If

            ' Writes the bitmap back even when no count was drawn.
            Me.picStufe23.Image = objBild

        End If
        CType(pen, Drawing.Pen).Dispose()


    End Sub

    ''' <summary>
    ''' zeichnet eine Verbindung das PV - WR.
    ''' </summary>
    ''' <param name="p_color"></param>
    Private Sub zeichneWRtoPVKabel(ByVal p_color As Drawing.Color)

        Dim g As Drawing.Graphics
        Dim pen As Object
        Dim x, y As Integer
        Dim anzahlKabel As Integer
        Dim objBild As Drawing.Bitmap
        Dim intWRPVIndex As Integer

        ' The overlay goes onto picStufe3 after zeichneStufe3 has been called.
        Me.zeichneStufe3(False, p_color)

        x = 0
        y = 0
        pen = New Drawing.Pen(p_color, CType(Me.m_penWidth, Single))

        anzahlKabel = 0

        'nur, wenn schon verschaltet, linien ziehen
        If Not Me.m_Verschaltung.PVVerkabelung Is Nothing Then

            objBild = CType(Me.picStufe3.Image, Drawing.Bitmap)
            g = Drawing.Graphics.FromImage(objBild)
            g.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

            x = CInt(objBild.Width / 2)
            y = CInt(objBild.Height / 2)

            g.DrawLine(pen, x + Me.m_offsetStrichHalbeX, y - Me.m_offsetStrichHalbeY, x - Me.m_offsetStrichHalbeX, y + Me.m_offsetStrichHalbeY)

            ' Adds the Anzahl for each index of the first dimension of Strecken. An empty array
            ' leaves the total at 0, and that 0 is still drawn.
            For intWRPVIndex = 0 To Me.m_Verschaltung.PVVerkabelung.Strecken.GetLength(0) - 1
                ' Indexes whose route set is Nothing are skipped, not counted.
                If Not Me.m_Verschaltung.PVVerkabelung.getStreckenZuPV(intWRPVIndex) Is Nothing Then
                    anzahlKabel += Me.m_Verschaltung.PVVerkabelung.getStreckenZuPV(intWRPVIndex).Anzahl
                End If
            Next

            Me.m_strfWR.Alignment = Drawing.StringAlignment.Near
            Using fnt As New Drawing.Font(Me.m_fontFamily, 6), brush As New Drawing.SolidBrush(p_color)
                g.DrawString(CStr(anzahlKabel), fnt, brush, New Drawing.Rectangle(x + Me.m_offsetStrichHalbeX - 2, y - Me.m_offsetStrichHalbeY - Me.c_fontSizeDescriptionKabel - 2, 10 * Me.m_offsetStrichHalbeX, Me.c_fontSizeDescriptionKabel), Me.m_strfWR)
            End Using
            Me.m_strfWR.Alignment = Drawing.StringAlignment.Center
            g.Dispose()

            Me.picStufe3.Image = objBild

        End If
        CType(pen, Drawing.Pen).Dispose()

    End Sub

    ''' <summary>
    ''' Computes the same PV route total as zeichneWRtoPVKabel, but draws on picStufe34 after
    ''' zeichneStufe34. The total is summed before the Graphics object is opened.
    ''' </summary>
    Private Sub zeichneDCtoPVKabel(ByVal p_color As Drawing.Color)

        Dim g As Drawing.Graphics
        Dim pen As Object
        Dim x, y As Integer
        Dim anzahlKabel As Integer
        Dim objBild As Drawing.Bitmap
        Dim intWRPVIndex As Integer

        Me.zeichneStufe34(p_color)

        x = 0
        y = 0
        pen = New Drawing.Pen(p_color, CType(Me.m_penWidth, Single))

        anzahlKabel = 0

        'nur, wenn schon verschaltet, linien ziehen
        If Not Me.m_Verschaltung.PVVerkabelung Is Nothing Then

            objBild = CType(Me.picStufe34.Image, Drawing.Bitmap)

            For intWRPVIndex = 0 To Me.m_Verschaltung.PVVerkabelung.Strecken.GetLength(0) - 1
                If Not Me.m_Verschaltung.PVVerkabelung.getStreckenZuPV(intWRPVIndex) Is Nothing Then
                    anzahlKabel += Me.m_Verschaltung.PVVerkabelung.getStreckenZuPV(intWRPVIndex).Anzahl
                End If
            Next

            g = Drawing.Graphics.FromImage(objBild)
            g.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

            x = CInt(objBild.Width / 2)
            y = CInt(objBild.Height / 2)

            g.DrawLine(pen, x + Me.m_offsetStrichHalbeX, y - Me.m_offsetStrichHalbeY, x - Me.m_offsetStrichHalbeX, y + Me.m_offsetStrichHalbeY)

            Me.m_strfWR.Alignment = Drawing.StringAlignment.Near
            Using fnt As New Drawing.Font(Me.m_fontFamily, 6), brush As New Drawing.SolidBrush(p_color)
                g.DrawString(CStr(anzahlKabel), fnt, brush, New Drawing.Rectangle(x + Me.m_offsetStrichHalbeX - 2, y - Me.m_offsetStrichHalbeY - Me.c_fontSizeDescriptionKabel - 2, 10 * Me.m_offsetStrichHalbeX, Me.c_fontSizeDescriptionKabel), Me.m_strfWR)
            End Using
            Me.m_strfWR.Alignment = Drawing.StringAlignment.Center
            g.Dispose()

            Me.picStufe34.Image = objBild

        End If
        CType(pen, Drawing.Pen).Dispose()

    End Sub

    ''' <summary>
    ''' Counts the routes for the MV2 peripheral index with the same connection-line rule as
    ''' zeichneDCtoYSteckerKabel and draws on picStufe34.
    ''' </summary>
    Private Sub zeichneMV2toYSteckerKabel(ByVal p_color As Drawing.Color)


        Dim g As Drawing.Graphics
        Dim pen As Object
        Dim x, y As Integer

        Dim n As Integer

        Dim objBild As Drawing.Bitmap
        Dim strecke As Galnelio.Auslegung.Verkabelung.Strecke

        Me.zeichneStufe34(p_color)

        x = 0
        y = 0
        pen = New Drawing.Pen(p_color, CType(Me.m_penWidth, Single))

        n = 0

        'nur, wenn schon verschaltet, linien ziehen
        If Not Me.m_Verschaltung Is Nothing Then

            If Not Me.m_Verschaltung.Verkabelung Is Nothing AndAlso Not Me.m_Verschaltung.Verkabelung.Peripherie Is Nothing Then

                For Each strecke In Me.m_Verschaltung.Verkabelung.Peripherie.getStreckenZuHM(Galnelio.Typ.PerepherieIndex.MV2).ToArray()
                    If strecke.Typ = Galnelio.Typ.Strecke.ANSCHLUSSLEITUNG Then
                        If strecke.Stecker = Galnelio.Typ.Stecker.STECKER Then
                            n += 1
                        End If
                    Else
                        n += 1
                    End If
                Next

            End If

            ' Outside the Verkabelung check, so the slash and label are drawn whenever
            ' m_Verschaltung exists. Missing peripheral data shows a count of 0, unlike the DCF
            ' routine.
            objBild = CType(Me.picStufe34.Image, Drawing.Bitmap)
            g = Drawing.Graphics.FromImage(objBild)
            g.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

            x = CInt(objBild.Width / 2)
            y = CInt(objBild.Height / 2)

            g.DrawLine(pen, x + Me.m_offsetStrichHalbeX, y - Me.m_offsetStrichHalbeY, x - Me.m_offsetStrichHalbeX, y + Me.m_offsetStrichHalbeY)

            Me.m_strfWR.Alignment = Drawing.StringAlignment.Near
            Using fnt As New Drawing.Font(Me.m_fontFamily, 6), brush As New Drawing.SolidBrush(p_color)
                g.DrawString(CStr(n), fnt, brush, New Drawing.Rectangle(x + Me.m_offsetStrichHalbeX - 2, y - Me.m_offsetStrichHalbeY - Me.c_fontSizeDescriptionKabel - 2, 10 * Me.m_offsetStrichHalbeX, Me.c_fontSizeDescriptionKabel), Me.m_strfWR)
            End Using
            Me.m_strfWR.Alignment = Drawing.StringAlignment.Center
            g.Dispose()

            Me.picStufe34.Image = objBild

        End If
        CType(pen, Drawing.Pen).Dispose()

    End Sub

#End Region

End Class
End Namespace
