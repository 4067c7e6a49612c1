' Draws the cable-route diagram for one wiring layout and puts a figure on each route's picture.
' The public override first lets the base draw the layout, then creates and shows five route menu
' items, optionally wires their handlers, and draws five cables. Each private drawing method first
' draws its stage and creates a pen, and stops if the wiring data it needs is missing. Otherwise
' it draws a short slash through the centre of the picture's existing bitmap and writes a total
' length, a segment count or a single length above it. Each one briefly switches the shared
' m_strfWR format to Near and then sets it to Center.
Imports System.Drawing.Drawing2D
Imports Galnelio.[Interface].Elektrik

Namespace GUI.Auslegung
Partial Public Class UserVerkabelungitem
    Inherits UserAuslegungItem



    ''' <summary>
    ''' Order matters: the base draws first, then the route items are built and shown, then handlers
    ''' are added, then cables are drawn. Each call with p_addhandlerFlag True adds another
    ''' subscription, so an event would then run its handler once per such call.
    ''' </summary>
    Public Overrides Sub zeichneWrMitGeneratorUndDCFUndZweiMVUndYStecker(Optional ByVal p_addhandlerFlag As Boolean = True)
        ' Passes False to the base, and this override attaches all handlers itself below when
        ' p_addhandlerFlag is True.
        MyBase.zeichneWrMitGeneratorUndDCFUndZweiMVUndYStecker(False)

        With Me
            ' The Visible assignments and AddHandler calls below use the m_kabelStrecke items, so
            ' they are created first.
            .erzeugeKabelStreckenItems()

            ' All five items become visible whether or not handlers are attached.
            .m_kabelStrecke1Item.Visible = True
            .m_kabelStrecke2Item.Visible = True
            .m_kabelStrecke3Item.Visible = True
            .m_kabelStrecke4Item.Visible = True
            .m_kabelStrecke5Item.Visible = True

            If p_addhandlerFlag Then
            ' Menüeinträge der Kabelstrecken
            AddHandler .m_kabelStrecke1Item.Click, AddressOf openVerkabelungWRbisDCTrennschalter_click
            AddHandler .m_kabelStrecke1Item.MouseEnter, AddressOf openVerkabelungWRbisDCTrennschalter_MouseEnter

            AddHandler .m_kabelStrecke2Item.Click, AddressOf openVerkabelungDCTrennschalterbisMV1_click
            AddHandler .m_kabelStrecke2Item.MouseEnter, AddressOf openVerkabelungDCTrennschalterbisMV1_MouseEnter

            AddHandler .m_kabelStrecke3Item.Click, AddressOf openVerkabelungMV1bisMV2_click
            AddHandler .m_kabelStrecke3Item.MouseEnter, AddressOf openVerkabelungMV1bisMV2_MouseEnter

            AddHandler .m_kabelStrecke4Item.Click, AddressOf openVerkabelungMV2bisYStecker_click
            AddHandler .m_kabelStrecke4Item.MouseEnter, AddressOf openVerkabelungMV2bisYStecker_MouseEnter

            AddHandler .m_kabelStrecke5Item.Click, AddressOf openVerkabelungYSteckerbisPV_click
            AddHandler .m_kabelStrecke5Item.MouseEnter, AddressOf openVerkabelungYSteckerbisPV_MouseEnter

            ' Bilder der Kabelstrecken
            AddHandler .picKabelStrecke1.Click, AddressOf openVerkabelungWRbisDCTrennschalter_click
            ' The pictures also get MouseLeave handlers; the menu items only get Click and
            ' MouseEnter.
            AddHandler .picKabelStrecke1.MouseEnter, AddressOf openVerkabelungWRbisDCTrennschalter_MouseEnter
            AddHandler .picKabelStrecke1.MouseLeave, AddressOf openVerkabelungWRbisDCTrennschalter_MouseLeave

            AddHandler .picKabelStrecke2.Click, AddressOf openVerkabelungDCTrennschalterbisMV1_click
            AddHandler .picKabelStrecke2.MouseEnter, AddressOf openVerkabelungDCTrennschalterbisMV1_MouseEnter
            AddHandler .picKabelStrecke2.MouseLeave, AddressOf openVerkabelungDCTrennschalterbisMV1_MouseLeave

            AddHandler .picKabelStrecke3.Click, AddressOf openVerkabelungMV1bisMV2_click
            AddHandler .picKabelStrecke3.MouseEnter, AddressOf openVerkabelungMV1bisMV2_MouseEnter
            AddHandler .picKabelStrecke3.MouseLeave, AddressOf openVerkabelungMV1bisMV2_MouseLeave

            AddHandler .picKabelStrecke4.Click, AddressOf openVerkabelungMV2bisYStecker_click
            AddHandler .picKabelStrecke4.MouseEnter, AddressOf openVerkabelungMV2bisYStecker_MouseEnter
            AddHandler .picKabelStrecke4.MouseLeave, AddressOf openVerkabelungMV2bisYStecker_MouseLeave

            AddHandler .picKabelStrecke5.Click, AddressOf openVerkabelungYSteckerbisPV_click
            AddHandler .picKabelStrecke5.MouseEnter, AddressOf openVerkabelungYSteckerbisPV_MouseEnter
            AddHandler .picKabelStrecke5.MouseLeave, AddressOf openVerkabelungYSteckerbisPV_MouseLeave
            End If

            ' Kabel zeichnen
            .zeichneWRtoDCKabel(m_Color)
            .zeichneDCtoMV1Kabel(m_Color)
            .zeichneMV1toMV2Kabel(m_Color)
            .zeichneMV2toYSteckerKabel(m_Color)
            .zeichneYSteckerPVKabel(m_Color)
        End With
    End Sub

    Private Sub zeichneMV1toPVKabel(ByVal p_color As Color)
        ' zeichnet die Kabel-Strecke von MV1 bis zum PV-Generator
        Dim g As Graphics
        Dim Pen1 As Object
        Dim eintragen As Integer
        Dim x_left As Integer
        Dim y_top As Integer
        Dim bmp1 As Bitmap
        Dim i As Integer

        ' The stage is drawn before the data check, so it appears even when the method exits
        ' early.
        Me.zeichneStufe34(p_color)

        x_left = 0
        y_top = 0
        ' The pen is created before the early exit, so both exit paths dispose it.
        Pen1 = New Pen(p_color, CSng(Me.m_penWidth))
        eintragen = 0

        If Me.m_Verschaltung.getMV1ToPV Is Nothing Then
            DirectCast(Pen1, Pen).Dispose()
            Exit Sub
        End If

        ' Bild beziehen
        bmp1 = DirectCast(Me.picKabelStrecke4.Image, Bitmap)
        ' Drawing goes straight into the picture's current bitmap, so earlier marks on it stay.
        g = Graphics.FromImage(bmp1)

        g.SmoothingMode = SmoothingMode.AntiAlias

        ' Mittelpunkt des Bildes
        x_left = CInt(bmp1.Width / 2)
        ' CInt rounds halves to even: width 41 gives 20.5, which becomes 20; width 43 gives 21.5,
        ' which becomes 22.
        y_top = CInt(bmp1.Height / 2)

        ' Strich eintragen
        g.DrawLine(Pen1, x_left + Me.m_offsetStrichHalbeX, y_top - Me.m_offsetStrichHalbeY, x_left - Me.m_offsetStrichHalbeX, y_top + Me.m_offsetStrichHalbeY)

        ' Längen aller Teilstrecken aufsummieren
        For i = 0 To Me.m_Verschaltung.getMV1ToPV.ToArray.GetLength(0) - 1
            If Me.m_Verschaltung.getMV1ToPV.Item(i) IsNot Nothing Then
                eintragen += Me.m_Verschaltung.getMV1ToPV.Item(i).getLaenge
            End If
        Next

        ' Länge über dem Strich eintragen
        Me.m_strfWR.Alignment = StringAlignment.Near
        Using font1 As New Font(Me.m_fontFamily, 6), brush1 As New SolidBrush(p_color)
            ' The text box starts 2 px left of the slash's upper end and sits font size plus 2
            ' above it. With centre (20,15), offsets 3 and 4, and size 6, the rectangle is x=21,
            ' y=3, width 30, height 6.
            g.DrawString(CStr(eintragen), font1, brush1, New Rectangle(x_left + Me.m_offsetStrichHalbeX - 2, y_top - Me.m_offsetStrichHalbeY - Me.c_fontSizeDescriptionKabel - 2, 10 * Me.m_offsetStrichHalbeX, Me.c_fontSizeDescriptionKabel), Me.m_strfWR) ' in eine Zeile
        End Using
        ' The shared format is left at Center on return, whatever it was on entry.
        Me.m_strfWR.Alignment = StringAlignment.Center

        ' The same bitmap is assigned back to the picture, which also triggers a repaint.
        Me.picKabelStrecke4.Image = bmp1
        g.Dispose()
        DirectCast(Pen1, Pen).Dispose()

    End Sub

    ''' <summary>
    ''' Writes a count of segments after MV1 instead of a length.
    ''' </summary>
    Private Sub zeichneMV1toYSteckerKabel(ByVal p_color As Color)
        ' zeichnet die Kabel-Strecke von MV1 bis zum Y-Stecker
        Dim g As Graphics
        Dim Pen1 As Object
        Dim eintragen As Integer
        Dim x_left As Integer
        Dim y_top As Integer
        Dim bmp1 As Bitmap
        Dim strecke As Galnelio.Auslegung.Verkabelung.Strecke
        Dim i As Integer
        Dim streckenarray() As IStrecke
        Dim anzahl As Integer = 0

        Me.zeichneStufe3(False, p_color)

        x_left = 0
        y_top = 0
        Pen1 = New Pen(p_color, CSng(Me.m_penWidth))
        eintragen = 0

        ' The method needs both MV1 and its route; if either is missing, nothing is drawn beyond
        ' the stage.
        If Me.m_Verschaltung.getMV1 Is Nothing OrElse Me.m_Verschaltung.getMV1.getVerlauf Is Nothing Then
            DirectCast(Pen1, Pen).Dispose()
            Exit Sub
        End If

        ' Bild beziehen
        bmp1 = DirectCast(Me.picKabelMV1toYStecker.Image, Bitmap)
        g = Graphics.FromImage(bmp1)

        g.SmoothingMode = SmoothingMode.AntiAlias

        ' Mittelpunkt des Bildes
        x_left = CInt(bmp1.Width / 2)
        y_top = CInt(bmp1.Height / 2)

        ' Strich eintragen
        g.DrawLine(Pen1, x_left + Me.m_offsetStrichHalbeX, y_top - Me.m_offsetStrichHalbeY, x_left - Me.m_offsetStrichHalbeX, y_top + Me.m_offsetStrichHalbeY)

        ' Strecken nach dem MV1 zählen: Anschlussleitungen nur, wenn sie Stecker sind
        If Me.m_Verschaltung.getMV1 IsNot Nothing AndAlso Me.m_Verschaltung.getMV1.getVerlauf IsNot Nothing AndAlso Me.m_Verschaltung.getMV1.getVerlauf.getObjekteNachTyp(Galnelio.Typ.PerepherieIndex.MV1.ToString()) IsNot Nothing Then
            ' The route objects are selected by the MV1 peripheral name as a string.
            streckenarray = Me.m_Verschaltung.getMV1.getVerlauf.getObjekteNachTyp(Galnelio.Typ.PerepherieIndex.MV1.ToString()).ToArray()
            i = 0

            While (i < streckenarray.Length)
                ' Every entry must be a Strecke, or DirectCast throws InvalidCastException.
                strecke = DirectCast(streckenarray(i), Galnelio.Auslegung.Verkabelung.Strecke)

                ' A connection line counts only when it is a plug; any other segment type always
                ' counts. A plug line, a non-plug line and a cable segment give 2.
                If strecke.Typ = Galnelio.Typ.Strecke.ANSCHLUSSLEITUNG Then
                    If strecke.SteckerTyp = Galnelio.Typ.Stecker.STECKER Then
                        eintragen += 1
                    End If
                Else
                    eintragen += 1
                End If

                i += 1
            End While
        End If

        ' Anzahl über dem Strich eintragen
        Me.m_strfWR.Alignment = StringAlignment.Near
        Using font1 As New Font(Me.m_fontFamily, 6), brush1 As New SolidBrush(p_color)
            g.DrawString(CStr(eintragen), font1, brush1, New Rectangle(x_left + Me.m_offsetStrichHalbeX - 2, y_top - Me.m_offsetStrichHalbeY - Me.c_fontSizeDescriptionKabel - 2, 10 * Me.m_offsetStrichHalbeX, Me.c_fontSizeDescriptionKabel), Me.m_strfWR) ' in eine Zeile
        End Using
        Me.m_strfWR.Alignment = StringAlignment.Center

        Me.picKabelMV1toYStecker.Image = bmp1
        g.Dispose()
        DirectCast(Pen1, Pen).Dispose()

    End Sub

    ''' <summary>
    ''' Writes the single length of the WR-to-MV1 link, with no summing.
    ''' </summary>
    Private Sub zeichneWRtoMV1Kabel(ByVal p_color As Color)
        ' zeichnet die Kabel-Strecke von WR bis zum MV1
        Dim g As Graphics
        Dim Pen1 As Object
        Dim x_left As Integer
        Dim y_top As Integer
        Dim bmp1 As Bitmap

        Me.zeichneStufe1(False, p_color)

        x_left = 0
        y_top = 0
        Pen1 = New Pen(p_color, CSng(Me.m_penWidth))
        Dim eintragen As Integer = 0

        ' Without that link, only the stage is drawn.
        If Me.m_Verschaltung.getKWRToMV1 Is Nothing Then
            DirectCast(Pen1, Pen).Dispose()
            Exit Sub
        End If

        ' Bild beziehen
        bmp1 = DirectCast(Me.picKabelWRtoMV1.Image, Bitmap)
        g = Graphics.FromImage(bmp1)

        g.SmoothingMode = SmoothingMode.AntiAlias

        ' Mittelpunkt des Bildes
        x_left = CInt(bmp1.Width / 2)
        y_top = CInt(bmp1.Height / 2)

        ' Strich eintragen
        g.DrawLine(Pen1, x_left + Me.m_offsetStrichHalbeX, y_top - Me.m_offsetStrichHalbeY, x_left - Me.m_offsetStrichHalbeX, y_top + Me.m_offsetStrichHalbeY)

        ' Länge über dem Strich eintragen
        Me.m_strfWR.Alignment = StringAlignment.Near
        Using font1 As New Font(Me.m_fontFamily, 6), brush1 As New SolidBrush(p_color)
            ' The length is written as CStr of the value, unformatted.
            g.DrawString(CStr(Me.m_Verschaltung.getKWRToMV1.getLaenge), font1, brush1, New Rectangle(x_left + Me.m_offsetStrichHalbeX - 2, y_top - Me.m_offsetStrichHalbeY - Me.c_fontSizeDescriptionKabel - 2, 10 * Me.m_offsetStrichHalbeX, Me.c_fontSizeDescriptionKabel), Me.m_strfWR) ' in eine Zeile
        End Using
        Me.m_strfWR.Alignment = StringAlignment.Center

        Me.picKabelWRtoMV1.Image = bmp1
        g.Dispose()
        DirectCast(Pen1, Pen).Dispose()

    End Sub


End Class
End Namespace
