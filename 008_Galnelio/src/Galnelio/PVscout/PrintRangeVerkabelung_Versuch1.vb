' Prints a cabling section as one range of a larger print engine job. reset arms a page flag from
' a preset field, hasMorePages reports that flag, and print asks the engine for a frame and hands
' it to druckeVerkabelung, clearing the flag once that returns True, which here happens after the
' first page. The private helpers print one cable run as a headline followed by key/value/unit
' rows, each row shrinking the remaining area. initFonts must run before any row is printed,
' because the row helper uses the three font fields.
Option Strict On

Namespace Galnelio.PVscout

    Public Class PrintRangeVerkabelung_Versuch1 : Inherits PrintRange

        Private m_SeiteVerkabelung As Boolean
        Private m_SeiteVerkabelungVorgabe As Boolean
        Private m_fontsKey As Font
        Private m_fontsValue As Font
        Private m_fontsUnit As Font
        Private m_KombinationListe As Galnelio.Auslegung.Kombination.DataList
        Private m_AktuellerVerschaltungsIndex As Integer


        ''' <summary>
        ''' Pages remain only while the cabling flag set by reset is still True.
        ''' </summary>
        Public Overrides Function hasMorePages() As Boolean
            Dim ret As Boolean = False
            ret = ret Or m_SeiteVerkabelung
            Return ret
        End Function

        Public Overrides Function print() As Boolean
            ' Returning False tells the engine this range produced no page.
            If Not m_SeiteVerkabelung Then Return False

            ' Only the first page of the range asks for the main heading for "G_VERKABELUNG";
            ' later pages get a frame without it.
            If Me.PrintEngine.isCurrentPageFirstPageInRage() Then
                If druckeVerkabelung(Me.PrintEngine.doPrintFrame(True, True, "", CBool(PrintEngine.getHauptUeberschriftBySeite("G_VERKABELUNG", Me.PrintEngine.isCurrentPageFirstPageInRage())), False, Nothing)) Then
                    ' A True result means the content fit, so clearing the flag ends the range
                    ' after this page.
                    m_SeiteVerkabelung = False
                End If
            Else
                If druckeVerkabelung(Me.PrintEngine.doPrintFrame(True, False, "", False, False, Nothing)) Then
                    m_SeiteVerkabelung = False
                End If
            End If

            Return True

        End Function

        Public Overrides Sub Border(ByRef r_borderLeft_mm As Single, ByRef r_borderTop_mm As Single, ByRef r_borderRight_mm As Single, ByRef r_borderBottom_mm As Single)
            Me.PrintEngine.DefaultBorder_mm(r_borderLeft_mm, r_borderTop_mm, r_borderRight_mm, r_borderBottom_mm)
        End Sub

        ''' <summary>
        ''' Both paths return False, so every page of this range is portrait.
        ''' </summary>
        Public Overrides Function Landscape() As Boolean
            If m_SeiteVerkabelung Then
                Return False
            End If

            Return False

        End Function

        Public Overrides Sub reset()
            m_AktuellerVerschaltungsIndex = 0

            ' reset must run before hasMorePages or print, otherwise the flag keeps its previous
            ' value.
            m_SeiteVerkabelung = m_SeiteVerkabelungVorgabe AndAlso allow_Verkabelung()

        End Sub

        Private Function allow_Verkabelung() As Boolean
            Return True
        End Function

        Public Sub initFonts()
            m_fontsKey = New Font(Style.Font.Allgemein.getDefaultFontFamily, 10, FontStyle.Bold)
            m_fontsValue = New Font(Style.Font.Allgemein.getDefaultFontFamily, 10, FontStyle.Regular)
            m_fontsUnit = New Font(Style.Font.Allgemein.getDefaultFontFamily, 10, FontStyle.Regular)
        End Sub

        Private Function druckeVerkabelung(ByVal p_printingArea As RectangleF) As Boolean
            Return True
        End Function


        ''' <summary>
        ''' Returns the area left below the printed row, so calls can be chained.
        ''' </summary>
        Private Function doPrintKeyValueUnit(ByVal p_printingArea As System.Drawing.RectangleF, p_key As String, p_value As String, p_widthValue_mm As Single, Optional p_unit As String = "", Optional p_widthUnit_mm As Single = 0) As RectangleF
            Return Me.PrintEngine.doPrintKeyValueUnit(p_printingArea, p_key, m_fontsKey, p_value, p_widthValue_mm, m_fontsValue, p_unit, p_widthUnit_mm, m_fontsUnit, False, False)
        End Function

        ''' <summary>
        ''' Moves the origin and shrinks the size by the same amount, keeping the right and bottom
        ''' edges fixed: (0,0,100,200) offset by (0,30) becomes (0,30,100,170).
        ''' </summary>
        Private Function transformRectangleF(p_rect As RectangleF, p_x As Single, p_y As Single) As RectangleF
            Dim oldX As Single = p_rect.X
            Dim oldY As Single = p_rect.Y
            p_rect.Offset(p_x, p_y)

            p_rect.Width -= (p_rect.X - oldX)
            p_rect.Height -= (p_rect.Y - oldY)
            Return p_rect
        End Function

        Private Function drucke_Verkabelung_Information(ByVal p_printingArea As RectangleF, ByVal p_pos As Integer, ByVal p_StreckenNummer As Integer, ByVal p_KabelStrecke As Global.PVscout.Artikel.KabelStrecke) As RectangleF
            Dim x As Single
            Dim width As Single
            Dim areaWidth As Single
            Dim top As Single

            areaWidth = p_printingArea.Width
            x = 10
            ' The value column takes half of what remains after the 10 mm unit column; for a 190
            ' mm area that is 90 mm.
            width = (areaWidth - x) / 2

            top = Me.PrintEngine.doPrintHeadlineSub(True, p_printingArea, Me.PrintEngine.getText("TEXT_28058") & CStr(p_StreckenNummer))
            ' Moves the area down by the headline height returned from doPrintHeadlineSub.
            p_printingArea = transformRectangleF(p_printingArea, 0, top)

            ' Each row call returns the reduced area, so the rows stack top to bottom in this
            ' order.
            p_printingArea = doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText("TEXT_28118"), CStr(p_pos), width, String.Empty, x)
            p_printingArea = doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText("TEXT_28182"), CStr(p_KabelStrecke.Anzahl), width, String.Empty, x)
            p_printingArea = doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText("TEXT_28240"), p_KabelStrecke.getBeschreibung1, width, String.Empty, x)
            ' The cross-section is formatted with one decimal and the length below with two, each
            ' followed by its unit text.
            p_printingArea = doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText("TEXT_28292"), Helper.Format.Format1Dezimal(CDec(p_KabelStrecke.Nennquerschnitt_mm2)), width, Me.PrintEngine.getText("TEXT_28360"), x)
            p_printingArea = doPrintKeyValueUnit(p_printingArea, Me.PrintEngine.getText("TEXT_28390"), Helper.Format.Format2Dezimal(CDbl(p_KabelStrecke.EinfacheLaenge_m)), width, Me.PrintEngine.getText("TEXT_28476"), x)


            ' The caller gets back the space left under this run.
            Return p_printingArea

        End Function

    End Class

End Namespace
