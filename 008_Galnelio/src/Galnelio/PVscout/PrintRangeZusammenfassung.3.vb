' Prints a cover-page section that lists fixed key/value rows for roof drawings whose mounting
' system is a BasisGestellIXRATEC from a matching manufacturer, and provides layout helpers used
' when drawing. Layout flows by rectangle. Each print step takes the remaining printable area and
' returns the area below what it drew, so calls must be chained top to bottom, with each result
' fed into the next call. transformRectangleF moves the top edge down while keeping the bottom
' edge fixed. doPrintKeyValueUnit forwards one row to the PVscout print engine with the class's
' fonts, and doPrintColorTable draws one text cell followed by five colored cells.
Option Strict Off
Option Explicit On

Namespace Galnelio.PVscout

  Partial Public Class PrintRangeZusammenfassung
    Inherits PrintRange



#Region "Methods"

    ''' <summary>
    ''' Walks m_DDZ and prints at most one aluminium block and at most one second block, each for
    ''' the first qualifying drawing that reaches its branch. It then prints the footer in whatever
    ''' area remains and always returns True.
    ''' </summary>
    Private Function druckeDeckblattSeite6( _
        ByVal p_printingArea As RectangleF) As Boolean

      ' Value column width is a third of the area width, passed to every row; for an area 180
      ' wide, values get 60.
      Dim wDachEbene As Single = p_printingArea.Width / 3.0F
      ' These flags stop each block from printing more than once per call, however many qualifying
      ' drawings follow.
      Dim aluGedruckt As Boolean = False
      Dim andereGedruckt As Boolean = False
      Dim wHoeheAlu As Single
      Dim wHoeheAndere As Single

      For Each DDZ As Global.PVscout.Dachzeichnung.DatenDachzeichnung In m_DDZ

        ' GestellTyp must be Nothing or a BasisGestellIXRATEC, because DirectCast throws
        ' InvalidCastException for any other type; Nothing simply skips the drawing. AndAlso
        ' short-circuits, so Hersteller.Name is read only when Hersteller exists, and IndexOf <>
        ' -1 tests whether the name contains localized text 48686.
        If DirectCast(DDZ.GestellTyp, Global.PVscout.Gestellsystem.IXRATEC.BasisGestellIXRATEC) IsNot Nothing AndAlso _
           DirectCast(DDZ.GestellTyp, Global.PVscout.Gestellsystem.IXRATEC.BasisGestellIXRATEC).Hersteller IsNot Nothing AndAlso _
           DirectCast(DDZ.GestellTyp, Global.PVscout.Gestellsystem.IXRATEC.BasisGestellIXRATEC).Hersteller.Name.IndexOf(Galnelio.Sprache.Sprache.getText(48686)) <> -1 Then

          Select Case True
            ' DDZ was already dereferenced in the condition above and the loop variable has this
            ' type, so this case is always true when reached.
            Case TypeOf DDZ Is Global.PVscout.Dachzeichnung.DatenDachzeichnung

              ' An aluminium drawing that arrives after the aluminium block is done fails this
              ' test and falls to the ElseIf. That means the second block goes to the first
              ' qualifying drawing not taking this branch, whatever its material.
              If DirectCast(DDZ, Global.PVscout.Dachzeichnung.DatenDachzeichnung).Material = Global.Galnelio.Typ.Materialart.Aluminium AndAlso Not aluGedruckt Then

                'Aluminium
                '##########################################################################
                wHoeheAlu = PrintEngine.doPrintHeadlineSub(True, p_printingArea, PrintEngine.getText(Galnelio.Sprache.Sprache.getText(48696)))
                ' Shifts the top below the heading and shrinks the height by the same amount, so
                ' the bottom edge stays where it was.
                p_printingArea = Me.transformRectangleF(p_printingArea, 0, wHoeheAlu)

                ' Each row appends suffix text 27256 to its localized key. The returned rectangle
                ' becomes the area for the next row, so the order of these calls is the order on
                ' the page.
                p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Galnelio.Sprache.Sprache.getText(48808)) & Galnelio.Sprache.Sprache.getText(27256), _
                                                        Galnelio.Sprache.Sprache.getText(48930), wDachEbene)
                p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Galnelio.Sprache.Sprache.getText(48944)) & Galnelio.Sprache.Sprache.getText(27256), _
                                                        Galnelio.Sprache.Sprache.getText(49064), wDachEbene)
                p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Galnelio.Sprache.Sprache.getText(49078)) & Galnelio.Sprache.Sprache.getText(27256), _
                                                        Galnelio.Sprache.Sprache.getText(49214), wDachEbene)
                ' The value here is the enum member name of Material, not a localized text.
                p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Galnelio.Sprache.Sprache.getText(49230)) & Galnelio.Sprache.Sprache.getText(27256), _
                                                        DirectCast(DDZ, Global.PVscout.Dachzeichnung.DatenDachzeichnung).Material.ToString(), wDachEbene)
                p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Galnelio.Sprache.Sprache.getText(49358)) & Galnelio.Sprache.Sprache.getText(27256), _
                                                        Galnelio.Sprache.Sprache.getText(49494), wDachEbene)
                p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Galnelio.Sprache.Sprache.getText(49506)) & Galnelio.Sprache.Sprache.getText(27256), _
                                                        Galnelio.Sprache.Sprache.getText(49638), wDachEbene)
                p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Galnelio.Sprache.Sprache.getText(49652)) & Galnelio.Sprache.Sprache.getText(27256), _
                                                        Galnelio.Sprache.Sprache.getText(49780), wDachEbene)
                p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Galnelio.Sprache.Sprache.getText(49786)) & Galnelio.Sprache.Sprache.getText(27256), _
                                                        Galnelio.Sprache.Sprache.getText(49896), wDachEbene)
                p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Galnelio.Sprache.Sprache.getText(49902)) & Galnelio.Sprache.Sprache.getText(27256), _
                                                        Galnelio.Sprache.Sprache.getText(50012), wDachEbene)

                Me.transformRectangleF(p_printingArea, 0, wHoeheAlu * 2)
                aluGedruckt = True

              ElseIf Not andereGedruckt Then

                'andere Materialien
                '##########################################################################
                wHoeheAndere = PrintEngine.doPrintHeadlineSub(True, p_printingArea, PrintEngine.getText(Galnelio.Sprache.Sprache.getText(50024)))
                p_printingArea = Me.transformRectangleF(p_printingArea, 0, wHoeheAndere)

                ' These rows mirror the aluminium block key for key; only the heading and the
                ' fifth row's value differ, so a row change in one block usually needs the same
                ' change in the other.
                p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Galnelio.Sprache.Sprache.getText(48808)) & Galnelio.Sprache.Sprache.getText(27256), _
                                                        Galnelio.Sprache.Sprache.getText(48930), wDachEbene)
                p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Galnelio.Sprache.Sprache.getText(48944)) & Galnelio.Sprache.Sprache.getText(27256), _
                                                        Galnelio.Sprache.Sprache.getText(49064), wDachEbene)
                p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Galnelio.Sprache.Sprache.getText(49078)) & Galnelio.Sprache.Sprache.getText(27256), _
                                                        Galnelio.Sprache.Sprache.getText(49214), wDachEbene)
                p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Galnelio.Sprache.Sprache.getText(49230)) & Galnelio.Sprache.Sprache.getText(27256), _
                                                        DirectCast(DDZ, Global.PVscout.Dachzeichnung.DatenDachzeichnung).Material.ToString(), wDachEbene)
                ' The constant 0.7 is formatted with the format string from text 18810, using the
                ' current culture, and then gets suffix text 50140.
                p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Galnelio.Sprache.Sprache.getText(49358)) & Galnelio.Sprache.Sprache.getText(27256), _
                                                        (0.7).ToString(Galnelio.Sprache.Sprache.getText(18810)) & Galnelio.Sprache.Sprache.getText(50140), wDachEbene)
                p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Galnelio.Sprache.Sprache.getText(49506)) & Galnelio.Sprache.Sprache.getText(27256), _
                                                        Galnelio.Sprache.Sprache.getText(49638), wDachEbene)
                p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Galnelio.Sprache.Sprache.getText(49652)) & Galnelio.Sprache.Sprache.getText(27256), _
                                                        Galnelio.Sprache.Sprache.getText(49780), wDachEbene)
                p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Galnelio.Sprache.Sprache.getText(49786)) & Galnelio.Sprache.Sprache.getText(27256), _
                                                        Galnelio.Sprache.Sprache.getText(49896), wDachEbene)
                p_printingArea = Me.doPrintKeyValueUnit(p_printingArea, PrintEngine.getText(Galnelio.Sprache.Sprache.getText(49902)) & Galnelio.Sprache.Sprache.getText(27256), _
                                                        Galnelio.Sprache.Sprache.getText(50012), wDachEbene)

                Me.transformRectangleF(p_printingArea, 0, wHoeheAndere * 2)
                andereGedruckt = True

              End If
          End Select
        End If

      Next

      ' If no drawing qualified, the footer is drawn in the untouched area that was passed in.
      ZusammenfassungDruckeFusszeile(p_printingArea, True)

      Return True
    End Function

    ''' <summary>
    ''' Returns a copy of p_rect moved by (p_x, p_y) with its right and bottom edges unchanged.
    ''' RectangleF is a structure passed ByVal, so the caller's value only changes if it assigns the
    ''' result.
    ''' </summary>
    Private Function transformRectangleF( _
       ByVal p_rect As RectangleF, _
       ByVal p_x As Single, _
       ByVal p_y As Single) As RectangleF
      Dim x As Single = p_rect.X
      Dim y As Single = p_rect.Y
      ' Width and height shrink by the actual X and Y displacement. For example, (10, 20, 100,
      ' 200) moved by (0, 30) becomes (10, 50, 100, 170), while a negative p_y makes the rectangle
      ' taller.
      p_rect.Offset(p_x, p_y)
      p_rect.Width -= (p_rect.X - x)
      p_rect.Height -= (p_rect.Y - y)
      Return p_rect
    End Function

    ''' <summary>
    ''' Draws one row with a white key cell and five colored value cells filling the full area
    ''' width, and returns the area below the row.
    ''' </summary>
    Private Function doPrintColorTable( _
       ByVal p_printingArea As RectangleF, _
       ByVal p_key As String, _
       ByVal p_value1 As String, _
       ByVal p_value2 As String, _
       ByVal p_value3 As String, _
       ByVal p_value4 As String, _
       ByVal p_value5 As String, _
       ByVal p_color1 As Color, _
       ByVal p_color2 As Color, _
       ByVal p_color3 As Color, _
       ByVal p_color4 As Color, _
       ByVal p_color5 As Color) As RectangleF

      'alle Felder
      Dim Zeile As RectangleF = New RectangleF(p_printingArea.Left, p_printingArea.Top, p_printingArea.Width, 0)
      Dim halberBreite As Single = Zeile.Width / 2.0F
      ' Each colored cell is a tenth of the width minus 5. For example, width 200 gives a half of
      ' 100 and a cell width of 15.
      Dim Breite As Single = halberBreite / 5.0F - 5.0F

      ' The key cell width is chosen so that the key cell plus five cells, each preceded by a
      ' 1-unit gap, end exactly at the right edge: (W − 5B − 5) + 5(B + 1) = W. With W 200 the key
      ' cell spans 0–120 and the last cell spans 185–200.
      Dim Farbfeld47260 As RectangleF = New RectangleF(p_printingArea.Left, p_printingArea.Top, p_printingArea.Width - 5.0F * Breite - 5.0F, 0)
      Dim Farbfeld51274 As RectangleF = New RectangleF(Farbfeld47260.Left + Farbfeld47260.Width + 1, p_printingArea.Top, Breite, 0)
      Dim Farbfeld51276 As RectangleF = New RectangleF(Farbfeld51274.Left + Farbfeld51274.Width + 1, p_printingArea.Top, Breite, 0)
      Dim Farbfeld51278 As RectangleF = New RectangleF(Farbfeld51276.Left + Farbfeld51276.Width + 1, p_printingArea.Top, Breite, 0)
      Dim Farbfeld51280 As RectangleF = New RectangleF(Farbfeld51278.Left + Farbfeld51278.Width + 1, p_printingArea.Top, Breite, 0)
      Dim Farbfeld51282 As RectangleF = New RectangleF(Farbfeld51280.Left + Farbfeld51280.Width + 1, p_printingArea.Top, Breite, 0)
      Dim Höhe As Single
      Dim Ausrichtung As Global.Galnelio.Druck.PrintEngine.Alignment

      ' Only the key text, wrapped to the key cell width truncated to an integer, sets the row
      ' height; value texts do not affect it.
      Dim Textgroesse As SizeF = PrintEngine.Graphics.MeasureString(p_key, m_fontsKey, CInt(Farbfeld47260.Width))
      Höhe = Textgroesse.Height

      ' Cells are drawn 0.5 taller than the measured text.
      Zeile.Height = Höhe + 0.5F
      Farbfeld47260.Height = Höhe + 0.5F
      Farbfeld51274.Height = Höhe + 0.5F
      Farbfeld51276.Height = Höhe + 0.5F
      Farbfeld51278.Height = Höhe + 0.5F
      Farbfeld51280.Height = Höhe + 0.5F
      Farbfeld51282.Height = Höhe + 0.5F

      'farbige Rechtecke
      PrintEngine.doPrintFillRectangle(New SolidBrush(Color.White), Farbfeld47260)
      ' All fills are drawn before any text, so the labels appear on top of the colors.
      PrintEngine.doPrintFillRectangle(New SolidBrush(p_color1), Farbfeld51274)
      PrintEngine.doPrintFillRectangle(New SolidBrush(p_color2), Farbfeld51276)
      PrintEngine.doPrintFillRectangle(New SolidBrush(p_color3), Farbfeld51278)
      PrintEngine.doPrintFillRectangle(New SolidBrush(p_color4), Farbfeld51280)
      PrintEngine.doPrintFillRectangle(New SolidBrush(p_color5), Farbfeld51282)

      'Beschriftung
      Ausrichtung = Global.Galnelio.Druck.PrintEngine.Alignment.Center
      PrintEngine.doPrintText(p_key, m_fontsKey, Farbfeld47260, Ausrichtung)

      Ausrichtung = Global.Galnelio.Druck.PrintEngine.Alignment.Center
      PrintEngine.doPrintText(p_value1, m_fontsValue, Farbfeld51274, Ausrichtung)
      PrintEngine.doPrintText(p_value2, m_fontsValue, Farbfeld51276, Ausrichtung)
      PrintEngine.doPrintText(p_value3, m_fontsValue, Farbfeld51278, Ausrichtung)
      PrintEngine.doPrintText(p_value4, m_fontsValue, Farbfeld51280, Ausrichtung)
      PrintEngine.doPrintText(p_value5, m_fontsValue, Farbfeld51282, Ausrichtung)

      ' The next area starts Höhe + 1 below the top and loses the same height, leaving 0.5 between
      ' the filled cells and the following row.
      Return New RectangleF( _
            p_printingArea.Left, _
            p_printingArea.Top + Höhe + 1.0F, _
            p_printingArea.Width, _
            p_printingArea.Height - Höhe - 1.0F)

    End Function
#End Region

    ''' <summary>
    ''' Draws one key/value/unit row through the PVscout print engine, using the class fonts for
    ''' key, value and unit, and returns the engine's rectangle, which callers use as the area for
    ''' the next row.
    ''' </summary>
    Private Function doPrintKeyValueUnit( _
        ByVal p_printingArea As RectangleF, _
        ByVal p_key As String, _
        ByVal p_value As String, _
        ByVal p_widthValue_mm As Single, _
        Optional ByVal p_unit As String = "", _
        Optional ByVal p_widthUnit_mm As Single = 0.0F, _
        Optional ByVal p_Zweispaltig As Boolean = False) As RectangleF

      ' m_printEngine must be a PVscout.PrintEngine or DirectCast throws InvalidCastException. The
      ' final argument is always False here.
      Return DirectCast(m_printEngine, PVscout.PrintEngine).doPrintKeyValueUnit(p_printingArea, p_key, m_fontsKey, p_value, p_widthValue_mm, m_fontsValue, p_unit, p_widthUnit_mm, m_fontsUnit, p_Zweispaltig, False)
    End Function

  End Class

End Namespace
