' Provides the drawing helpers for a partial print-range class. Factory methods build new fonts
' and pens from shared style settings. A family of Write and WriteText overloads all funnel into
' one routine that draws text through PrintEngine, and key/value and table-header writers build on
' them. These routines share the vertical cursor m_CursorY: every call made with newLine set moves
' it down, so consecutive calls stack lines down the page. Setting Querformat swaps the stored
' maximum dimensions into PaperSize_mm before the paper size is reinitialised, so widths taken
' from PaperSize_mm afterwards follow the new orientation.
Imports Galnelio.Style.Font
Imports System.Drawing.Drawing2D

Namespace Galnelio.PVscout
Partial Public Class PrintRangeACPlan
    Inherits PrintRange

#Region "Fonts"
    ''' <summary>
    ''' Each getter allocates a new Font that the caller owns and may dispose. The size comes from a
    ''' Style.Font.Allgemein constant, not from the number in the method name: getArial16Regular,
    ''' getArial12Bold and getArialArial18Kursiv all use c_XtraLargeSize.
    ''' </summary>
    Public Shared Function getArial16Regular() As Font
        Return New Font(CStr(Style.Font.Allgemein.FontName), Style.Font.Allgemein.c_XtraLargeSize, FontStyle.Regular)
    End Function

    Public Shared Function getArial10Bold() As Font
        Return New Font(CStr(Style.Font.Allgemein.FontName), Style.Font.Allgemein.c_BetweenLargeSize, FontStyle.Bold)
    End Function
    Public Shared Function getArial8Bold() As Font
        Return New Font(CStr(Style.Font.Allgemein.FontName), Style.Font.Allgemein.c_mediumSize, FontStyle.Bold)
    End Function

    Public Shared Function getArial12Bold() As Font
        Return New Font(CStr(Style.Font.Allgemein.FontName), Style.Font.Allgemein.c_XtraLargeSize, FontStyle.Bold)
    End Function

    Public Shared Function getArial21Bold() As Font
        Return New Font(CStr(Style.Font.Allgemein.FontName), Style.Font.Allgemein.c_GiantSize, FontStyle.Bold)
    End Function

    Public Shared Function getArialArial18Kursiv() As Font
        Return New Font(CStr(Style.Font.Allgemein.FontName), Style.Font.Allgemein.c_XtraLargeSize, FontStyle.Italic)
    End Function

    Public Shared Function getArialArial10Kursiv() As Font
        Return New Font(CStr(Style.Font.Allgemein.FontName), Style.Font.Allgemein.c_mediumSize, FontStyle.Italic)
    End Function
#End Region

#Region "Pens"
    ''' <summary>
    ''' Each getter returns a new black Pen whose width is in the drawing surface's current page
    ''' unit, so 0.5 is half of one such unit.
    ''' </summary>
    Public Shared Function getBlack05Solid() As Pen
        Return New Pen(Color.Black, 0.5)
    End Function

    Public Shared Function getBlack01Solid() As Pen
        Return New Pen(Color.Black, 0.1)
    End Function

    Public Shared Function getBlack025Solid() As Pen
        Return New Pen(Color.Black, 0.25)
    End Function

    ''' <summary>
    ''' Builds the same pen as getBlack05Solid: black, width 0.5.
    ''' </summary>
    Public Shared Function getCheckboxChecked() As Pen
        Return New Pen(Color.Black, 0.5)
    End Function

    ''' <summary>
    ''' Assigning to the function name sets the return value. DashOffset 4 moves where the dot
    ''' pattern starts along the line.
    ''' </summary>
    Public Shared Function getBlack025Dotedt() As Pen
        getBlack025Dotedt = New Pen(Color.Black, 0.25)
        getBlack025Dotedt.DashStyle = DashStyle.Dot
        getBlack025Dotedt.DashOffset = 4
    End Function

    Public Shared Function getBlack01Dash() As Pen
        getBlack01Dash = New Pen(Color.Black, 0.1)
        getBlack01Dash.DashStyle = DashStyle.Dash
    End Function

#End Region

#Region "FUNCTIONS"
    ''' <summary>
    ''' Draws the header into the rectangle from getRectFuerTabellenKopf. The extra 0.8 gap is added
    ''' even when newLine is False, so the cursor always moves down.
    ''' </summary>
    Private Sub druckeTabellenKopf(ByVal text As String, ByVal isHalf As Boolean,
                                   Optional ByVal isRight As Boolean = False,
                                   Optional ByVal newLine As Boolean = True)
        ' Reading Color from a pen built on a black SolidBrush just yields black.
        Write(text, m_fontArial12Bold, New Pen(New SolidBrush(Color.Black)).Color, getRectFuerTabellenKopf(text, isHalf, isRight), Alignment.LinksMitte, newLine)
        m_CursorY += 0.8
    End Sub

    ''' <summary>
    ''' Fills a grey box of the given width at p_position, one text height plus
    ''' HeaderAdditionHeight(2) tall, then prints the text inside it. At the end m_CursorY is set
    ''' absolutely, which replaces any advance Write made.
    ''' </summary>
    Private Sub druckeTabellenKopf(ByVal text As String, ByVal p_width As Single, ByVal p_position As PointF,
                                   Optional ByVal newLine As Boolean = True)
        Dim p_heigt As Single
        Dim r As Rectangle
        Dim w As Single
        w = p_width
        Dim levelStrSize As SizeF
        levelStrSize = PrintEngine.MeasureString(text, m_fontArial12Bold)
        p_heigt = levelStrSize.Height
        p_heigt += Me.HeaderAdditionHeight(2)
        ' Rectangle takes integers, so the Single values are rounded when converted. For example,
        ' an X of 10.4 becomes 10.
        r = New Rectangle(p_position.X, p_position.Y, w, p_heigt)
        PrintEngine.doPrintRectangle(m_brushGrau, r)

        Write(text, m_fontArial12Bold, New Pen(New SolidBrush(Color.Black)).Color, r, Alignment.LinksMitte, newLine)
        ' With p_position.Y = 20 and a box height of 5, the cursor ends at 25.8.
        m_CursorY = p_position.Y + 0.8 + p_heigt
    End Sub

    ''' <summary>
    ''' The format patterns are held in resources (US_Number0 to US_Number3), so the digits and
    ''' separators produced depend on those strings.
    ''' </summary>
    Private Function Format0Dezimal(ByVal pZahl As Decimal) As String
        Return String.Format(My.Resources.US_Number0, pZahl)
    End Function

    Private Function Format1Dezimal(ByVal pZahl As Decimal) As String
        Return String.Format(My.Resources.US_Number1, pZahl)
    End Function

    Private Function Format2Dezimal(ByVal pZahl As Decimal) As String
        Return String.Format(My.Resources.US_Number2, pZahl)
    End Function
    ''' <summary>
    ''' CDec raises OverflowException for NaN, infinities or values outside the Decimal range.
    ''' </summary>
    Private Function Format2Dezimal(ByVal pZahl As Double) As String
        Return Format2Dezimal(CDec(pZahl))
    End Function

    Private Function Format3Dezimal(ByVal pZahl As Decimal) As String
        Return String.Format(My.Resources.US_Number3, pZahl)
    End Function
    ''' <summary>
    ''' Writes the key at m_CursorX and the value at xPosition2 on the current line in the regular
    ''' font, always requesting a new line.
    ''' </summary>
    Private Sub WriteKeyValueLine(ByVal key As String, ByVal xPosition2 As Single, ByVal value As String)
        WriteKeyValue(m_CursorX, key, xPosition2, value, m_CursorY, m_fontArial10Regular, True)
    End Sub
    ''' <summary>
    ''' p_boldAndRegular selects the WriteKeyValue overload that also receives the bold font.
    ''' </summary>
    Private Sub WriteKeyValueLine(ByVal key As String, ByVal xPosition2 As Single, ByVal value As String, ByVal p_boldAndRegular As Boolean, Optional ByVal p_newline As Boolean = True)
        If p_boldAndRegular Then
            WriteKeyValue(m_CursorX, key, xPosition2, value, m_CursorY, m_fontArial10Regular, m_fontArial10Bold, p_newline)
        Else
            WriteKeyValue(m_CursorX, key, xPosition2, value, m_CursorY, m_fontArial10Regular, p_newline)
        End If
    End Sub
    Private Sub WriteKeyValueLine(ByVal key As String, ByVal xPosition2 As Single, ByVal value As String,
                                  ByVal alignment2 As Alignment, Optional ByVal p_newline As Boolean = True)
        ' For right alignment, the value's start is moved left by its measured width so it ends at
        ' xPosition2. For example, 150 minus a width of 12 gives 138. Every other alignment leaves
        ' xPosition2 unchanged.
        If alignment2 = Alignment.RechtsMitte Then
            xPosition2 -= PrintEngine.MeasureString(value, m_fontArial10Regular).Width
        End If
        WriteKeyValue(m_CursorX, key, xPosition2, value, m_CursorY, m_fontArial10Regular, p_newline)
    End Sub

    Private Sub setAktuellenStyle(ByVal p_foreColor As Color, ByVal p_font As Font)
        m_aktuelleForeColor = p_foreColor
        m_aktuelleFont = p_font
    End Sub

#End Region

    Public Property PaperSize_mm() As Size
        Get
            Return m_PaperSize_mm
        End Get
        Set(ByVal value As Size)
            m_PaperSize_mm = value
        End Set
    End Property

    ''' <summary>
    ''' The portrait setting uses (m_real_maxX, m_real_maxY) and landscape swaps them, so 210 by 297
    ''' becomes 297 by 210.
    ''' </summary>
    Public Property Querformat() As Boolean
        Get
            Return m_Querformat
        End Get
        Set(ByVal value As Boolean)
            m_Querformat = value
            If Not m_Querformat Then
                PaperSize_mm = New Size(m_real_maxX, m_real_maxY)
            Else
                PaperSize_mm = New Size(m_real_maxY, m_real_maxX)
            End If
            ' Runs only after PaperSize_mm has been replaced, so anything it reads from
            ' PaperSize_mm reflects the new orientation.
            SetInitPaperSize()

        End Set
    End Property

    ''' <summary>
    ''' Returns its argument unchanged, as convertSingle does.
    ''' </summary>
    Private Function ConvertInteger(ByVal p_val As Integer) As Integer
        Return p_val
    End Function

    Public Function convertSingle(ByVal p_val As Single) As Single
        Return p_val
    End Function

    ''' <summary>
    ''' These overloads size the box to the measured text and draw in black. Because the box fits
    ''' the text, alignment barely moves it.
    ''' </summary>
    Private Sub Write(ByVal text As String, ByVal x As Single, ByVal y As Single, ByVal font As Font,
                          ByVal alignment As Alignment)
        Write(text, font, Color.Black, x, y, PrintEngine.MeasureString(text, font).Width, PrintEngine.MeasureString(text, font).Height, alignment)
    End Sub
    Private Sub Write(ByVal text As String, ByVal x As Single, ByVal y As Single, ByVal font As Font)
        Write(text, font, Color.Black, x, y, PrintEngine.MeasureString(text, font).Width, PrintEngine.MeasureString(text, font).Height, Alignment.LinksMitte)
    End Sub

    Private Sub Write(ByVal text As String, ByVal font As Font,
                           ByVal x As Single, ByVal y As Single)
        Write(text, font, Color.Black, x, y, PrintEngine.MeasureString(text, font).Width, PrintEngine.MeasureString(text, font).Height, Alignment.LinksMitte)
    End Sub

    ''' <summary>
    ''' Passes False, so this overload never advances the cursor.
    ''' </summary>
    Private Sub Write(ByVal text As String, ByVal font As Font, ByVal color As Color, ByVal x As Single, ByVal y As Single,
                           ByVal width As Single, ByVal height As Single, ByVal alignment As Alignment)
        Dim rect As New RectangleF(x, y, width, height)
        Write(text, font, color, rect, alignment, False)
    End Sub
    Private Sub Write(ByVal text As String, ByVal font As Font, ByVal color As Color, ByVal x As Single, ByVal y As Single,
                           ByVal width As Single, ByVal height As Single, ByVal alignment As Alignment, ByVal newLine As Boolean)
        Dim rect As New RectangleF(x, y, width, height)
        Write(text, font, color, rect, alignment, newLine)
    End Sub

    ''' <summary>
    ''' The central text routine that every other Write overload reaches. It maps Alignment to the
    ''' horizontal (Alignment) and vertical (LineAlignment) StringFormat settings. An Alignment
    ''' value not listed here leaves both settings at the StringFormat default, Near.
    ''' </summary>
    Private Sub Write(ByVal text As String, ByVal font As Font, ByVal color As Color,
                           ByVal rect As RectangleF, ByVal p_alignment As Alignment, ByVal newLine As Boolean)

        Dim format As StringFormat
        format = New StringFormat
        Select Case p_alignment
            Case Alignment.LinksOben
                format.Alignment = StringAlignment.Near
                format.LineAlignment = StringAlignment.Near
            Case Alignment.LinksMitte
                format.Alignment = StringAlignment.Near
                format.LineAlignment = StringAlignment.Center
            Case Alignment.LinksUnten
                format.Alignment = StringAlignment.Near
                format.LineAlignment = StringAlignment.Far
            Case Alignment.MitteOben
                format.Alignment = StringAlignment.Center
                format.LineAlignment = StringAlignment.Near
            Case Alignment.Zentriert
                format.Alignment = StringAlignment.Center
                format.LineAlignment = StringAlignment.Center
            Case Alignment.MitteUnten
                format.Alignment = StringAlignment.Center
                format.LineAlignment = StringAlignment.Far
            Case Alignment.RechtsOben
                format.Alignment = StringAlignment.Far
                format.LineAlignment = StringAlignment.Near
            Case Alignment.RechtsMitte
                format.Alignment = StringAlignment.Far
                format.LineAlignment = StringAlignment.Center
            Case Alignment.RechtsUnten
                format.Alignment = StringAlignment.Far
                format.LineAlignment = StringAlignment.Far
        End Select
        PrintEngine.doPrintText(text, font, New SolidBrush(color), rect, format)
        ' The cursor advances by whichever is larger, the box height or the measured text height.
        ' A 4-high box holding text 5.2 high adds 5.2, so tall text still pushes later lines down.
        If newLine Then
            If rect.Height > PrintEngine.MeasureString(text, font).Height Then
                m_CursorY += rect.Height
            Else
                m_CursorY += PrintEngine.MeasureString(text, font).Height
            End If
        End If
    End Sub

    Private Sub WriteText(ByVal text As String, ByVal alignment As Alignment, ByVal newLine As Boolean)
        WriteText(text, alignment, m_fontArial10Regular, newLine)
    End Sub
    ''' <summary>
    ''' The box starts at m_CursorX, spans the printable width and is one text height tall. With a
    ''' paper width of 210 and margins of 20 and 15, that width is 175, so RechtsMitte puts the text
    ''' against the right margin.
    ''' </summary>
    Private Sub WriteText(ByVal text As String, ByVal alignment As Alignment, ByVal font As Font, ByVal newLine As Boolean)
        Dim diffY As Single
        Dim stringSize As SizeF
        stringSize = PrintEngine.MeasureString(text, font)
        diffY = stringSize.Height
        Write(text, font, Color.Black, m_CursorX, m_CursorY, PaperSize_mm.Width - m_randLinks - m_randRechts, diffY, alignment, newLine)
    End Sub


    Private Sub WriteText(ByVal text As String, ByVal alignment As Alignment)
        WriteText(text, alignment, False)
    End Sub
    Private Sub WriteTextLine(ByVal text As String, ByVal alignment As Alignment)
        WriteText(text, alignment, True)
    End Sub

    Private Sub WriteTextLine(ByVal text As String, ByVal font As Font)
        WriteText(text, Alignment.LinksMitte, font, True)
    End Sub

    ''' <summary>
    ''' Printing an empty string with newLine set produces a blank line whose height is whatever
    ''' PrintEngine measures for "".
    ''' </summary>
    Private Sub WriteTextLine()
        WriteText("", Alignment.LinksMitte, True)
    End Sub

    ''' <summary>
    ''' Writes number blank lines; zero or a negative count does nothing.
    ''' </summary>
    Private Sub WriteTextLine(ByVal number As Integer)
        For i As Integer = 1 To number
            WriteTextLine()
        Next
    End Sub
End Class
End Namespace
