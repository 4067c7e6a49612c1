' Draws the stage-4 and stage-4.5 symbols of a cabling row as bitmaps sized to their picture
' boxes, in the given colour and the shared pen width. Each method paints a fresh bitmap cleared
' to the box's back colour and records the chosen shape in a field. It then draws either one
' centre line or two lines offset by m_LeitungsabstandWennYStecker, and assigns the bitmap to its
' box. Stage 4 also writes the Verschaltung label when it branches.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Artikel
Imports Galnelio.Auslegung
Imports Galnelio.Sprache


Namespace GUI.Auslegung
Partial Public Class UserAuslegungItem
    Inherits UserControl

#Region " public "

#End Region

#Region " geschützt"
#Region " - variablen"


#End Region
#Region "- zeichne"

    Protected Sub zeichneStufe4(p_Abzweigung As Boolean, p_color As Color)
        Dim p As Object
        Dim Breite, Hoehe, YMitte As Integer

        Breite = picStufe4.Width
        Hoehe = picStufe4.Height

        '. Ausgangspunkt ist die Mitte des Symbols.
        YMitte = CInt(Hoehe / 2)

        ' CInt rounds halves to even, so a height of 21 gives 10.5, which becomes YMitte 10.
        Dim img As New Bitmap(Breite, Hoehe)
        ' Reduced only after the bitmap exists, so the bitmap keeps the full width and lines
        ' ending at Breite reach its last pixel column.
        Breite = Breite - 1
        Dim gr As Graphics = Graphics.FromImage(img)

        gr.Clear(picStufe4.BackColor)
        gr.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        m_Stufe4Komponente = p_Abzweigung

        p = New Pen(p_color, m_penWidth)

        If p_Abzweigung Then

            ' Y shape: two diagonals run from the right edge at mid-height out to rows YMitte
            ' minus and plus the offset, then straight lines continue to the left edge; with
            ' height 20 and offset 4 they sit at rows 6 and 14.
            gr.DrawLine(p, Breite, YMitte, Breite - m_LeitungsabstandWennYStecker, YMitte - m_LeitungsabstandWennYStecker)
            gr.DrawLine(p, Breite, YMitte, Breite - m_LeitungsabstandWennYStecker, YMitte + m_LeitungsabstandWennYStecker)
            gr.DrawLine(p, Breite - m_LeitungsabstandWennYStecker, YMitte - m_LeitungsabstandWennYStecker, 0, YMitte - m_LeitungsabstandWennYStecker)
            gr.DrawLine(p, Breite - m_LeitungsabstandWennYStecker, YMitte + m_LeitungsabstandWennYStecker, 0, YMitte + m_LeitungsabstandWennYStecker)

        Else

            '. Mittellinie
            gr.DrawLine(p, 0, YMitte, Breite, YMitte)

        End If

        '. Text zur Verschaltung
        If m_Verschaltung IsNot Nothing And p_Abzweigung Then

            gr.DrawString(m_Verschaltung.Bezeichnung & "x",
                          New Font(m_fontFamily, 6),
                          New SolidBrush(Color.Black),
                          New Rectangle(0, 0, Breite, Hoehe),
                          m_strF)


        End If

        picStufe4.BackgroundImage = img

    End Sub

    Protected Sub zeichneStufe45(p_AnzahlDerLeitungen As Boolean,
                                 p_color As Color)

        Dim p As Object
        Dim Breite, Hoehe, XMitte, YMitte As Integer

        ' Reduced before the bitmap is created, so this bitmap is one pixel narrower than its box.
        Breite = picStufe45.Width - 1
        Hoehe = picStufe45.Height

        XMitte = CInt(Breite / 2)
        YMitte = CInt(Hoehe / 2)

        Dim img As New Bitmap(Breite, Hoehe)
        Dim gr As Graphics = Graphics.FromImage(img)

        gr.Clear(picStufe45.BackColor)
        gr.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        m_Stufe45ZweiLeitungen = p_AnzahlDerLeitungen

        p = New Pen(p_color, m_penWidth)

        If p_AnzahlDerLeitungen Then

            ' The two parallel lines use the same offset as the branch drawn by zeichneStufe4.
            gr.DrawLine(p, 0, YMitte - m_LeitungsabstandWennYStecker, Breite, YMitte - m_LeitungsabstandWennYStecker)
            gr.DrawLine(p, 0, YMitte + m_LeitungsabstandWennYStecker, Breite, YMitte + m_LeitungsabstandWennYStecker)

        Else

            gr.DrawLine(p, 0, YMitte, Breite, YMitte)

        End If

        ' the stage's picture is its Image, as the cabling row reads it back (drawBorder, the PV end of the run) and as
        ' zeichneStufe01 sets it; as BackgroundImage, each highlight of the run stopped on the missing Image
        picStufe45.Image = img


    End Sub


#End Region

#End Region

#Region " privat"

#End Region

End Class
End Namespace
