Namespace Style.Color

''' <summary>
''' PV Scout Hexcodes for Buttons' colors
''' </summary>
Friend Class Button

    ''' <summary>
    ''' liefert die der BackColor des Buttons bei MouseEnter Bottom
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getButtonBackColorMouseEnterBottom() As System.Drawing.Color
        ' This value comes from the company colour settings and is read on every call rather than
        ' cached here. Changed settings take effect the next time it is called.
        Return c_FirmenEinstellungen.farbeinstellungen.regKartensubBackColor
    End Function

    ''' <summary>
    ''' liefert die der BackColor des Buttons bei MouseEnter
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getButtonBackColorMouseEnter() As System.Drawing.Color
        ' The blue (119, 147, 200) is repeated as a separate literal in several methods, including
        ' the default button background, printed table borders and the MinMax borders. Changing it
        ' here does not change those copies.
        Return System.Drawing.Color.FromArgb(119, 147, 200)
    End Function

    ''' <summary>
    ''' liefert die Schriftfarbe, wenn die Maus auf dem Button liegt
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getButtonForeColorMouseEnter() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(245, 245, 245)
    End Function


    ''' <summary>
    ''' liefert Borderfarbe des Buttons (außen)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getButtonBorderColor() As System.Drawing.Color
        ' In the newer design the outer border takes the default tab background colour. The older
        ' design uses a fixed black border.
        If ModStyleVerwaltung.PVscout20Design Then
            Return Allgemein.getRegKartenDefaultBackColor()
        Else
            Return System.Drawing.Color.FromArgb(0, 0, 0)
        End If

    End Function

    ''' <summary>
    ''' liefert Borderfarbe des Buttons (außen) bei MouseEnter
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getButtonBorderColorMouseEnter() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(0, 0, 0)
    End Function

    ''' <summary>
    ''' liefert Borderfarbe des Buttons (außen) bei MouseDown
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getButtonBorderColorMouseDown() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(0, 0, 0)
    End Function

    ''' <summary>
    ''' liefert BackColor des disabled Buttons
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getButtonBackColorDisabled() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(245, 245, 245)
    End Function

    ''' <summary>
    ''' liefert ForeColor des editierbaren Buttons
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getButtonForeColorEnabled() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(0, 0, 0)
    End Function

    ''' <summary>
    ''' liefert BorderColor des editierbaren Buttons
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getButtonBorderColorEnabled() As System.Drawing.Color
        ' The enabled border is light grey, while the general outer border in getButtonBorderColor
        ' is black in the older design.
        Return System.Drawing.Color.FromArgb(245, 245, 245)
    End Function

    ''' <summary>
    ''' liefert innere Borderfarbe eines enabled Buttons
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getButtonBorderInnerColorEnabled() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(0, 0, 0)
    End Function

    ''' <summary>
    ''' liefert BackColor eines geklickten Buttons (MouseDown)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getButtonBackColorMouseDown() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(245, 245, 245)
    End Function

    ''' <summary>
    ''' liefert ForeColor eines geklickten Buttons (MouseDown)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getButtonForeColorMouseDown() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(245, 245, 245)
    End Function

    ''' <summary>
    ''' liefert innere Borderfarbe eines geklickten Buttons
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getButtonBorderInnerColorDown() As System.Drawing.Color
        ' The inner border turns white on MouseDown but is black on MouseEnter and when enabled.
        Return System.Drawing.Color.FromArgb(255, 255, 255)
    End Function

    ''' <summary>
    ''' liefert innere Borderfarbe eines markierten Buttons (MouseEnter)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getButtonBorderInnerColorEnter() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(0, 0, 0)
    End Function

    ''' <summary>
    ''' liefert BackColor des Buttons unten
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getButtonBackColorBottom() As System.Drawing.Color
        ' This is the same blue as getButtonBackColor, kept as its own literal.
        Return System.Drawing.Color.FromArgb(119, 147, 200)
    End Function

    ''' <summary>
    ''' liefert den allgemeinen BackgroundColor der Buttons
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getButtonBackColor() As System.Drawing.Color
        ' This uses the same blue as the hover colour, so the button background does not change on
        ' MouseEnter. Only the borders and text signal the hover.
        Return System.Drawing.Color.FromArgb(119, 147, 200)
    End Function

    ''' <summary>
    ''' liefert die allgemeine Schriftfarbe der Buttons
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getButtonForeColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(255, 255, 255)
    End Function
End Class

''' <summary>
''' PV Scout Hexcodes for ButtonsNav' colors
''' </summary>
Public Class ButtonNav

    ''' <summary>
    ''' liefert die Borderfarbe des ButtonNav
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getButtonNavBorderColor() As Drawing.Color
        Return System.Drawing.Color.FromArgb(0, 0, 0)
    End Function

    ''' <summary>
    ''' liefert die Borderfarbe des ButtonNav im Mouse Enter-Status
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getButtonNavBorderColorMouseEnter() As Drawing.Color
        ' The border turns white on hover and goes back to black on MouseDown.
        Return System.Drawing.Color.FromArgb(255, 255, 255)
    End Function

    ''' <summary>
    ''' liefert die Borderfarbe des ButtonNav im MouseDown - Status
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getButtonNavBorderColorMouseDown() As Drawing.Color
        Return System.Drawing.Color.FromArgb(0, 0, 0)
    End Function


    ''' <summary>
    ''' liefert die innere Borderfarbe des ButtonNav im MouseDown - Status
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getButtonNavBorderInnerColorDown() As Drawing.Color
        Return System.Drawing.Color.FromArgb(255, 255, 255)
    End Function

    ''' <summary>
    ''' liefert die innere Borderfarbe des MouseEnter - Zustands
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getButtonNavBorderInnerColorEnter() As Drawing.Color
        Return System.Drawing.Color.FromArgb(0, 0, 0)
    End Function

    ''' <summary>
    ''' liefert den BackColor des ButtonNav im MouseDown - Status
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getButtonNavBackColorMouseDown() As Drawing.Color
        Return System.Drawing.Color.FromArgb(255, 255, 255)
    End Function

    ''' <summary>
    ''' liefert die Schriftfarbe des ButtonNav im MouseDown - Status
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getButtonNavForeColorMouseDown() As Drawing.Color
        ' Navigation text turns pure red on MouseDown against a white background. In every other
        ' state the text is black.
        Return System.Drawing.Color.FromArgb(255, 0, 0)
    End Function

    ''' <summary>
    ''' liefert die regulaere Schriftfarbe des ButtonNav
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getButtonNavForeColor() As Drawing.Color
        Return System.Drawing.Color.FromArgb(0, 0, 0)
    End Function

    ''' <summary>
    ''' liefert den BackColor wenn die Maus auf dem ButtonNav liegt
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getButtonNavBackColorMouseEnter() As Drawing.Color
        ' The hover background is lighter than the normal (204, 204, 192) background, while the
        ' text stays black.
        Return System.Drawing.Color.FromArgb(241, 242, 236)
    End Function

    ''' <summary>
    ''' liefert den BackColor des ButtonNav
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getButtonNavBackColor() As Drawing.Color
        ' This is the same grey-beige as getAuslegungItemBackcolor, kept as a separate literal.
        Return System.Drawing.Color.FromArgb(204, 204, 192)
    End Function

    ''' <summary>
    ''' liefert die Schriftfarbe des ButtonNav, wenn die Maus darauf liegt
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getButtonNavForeColorMouseEnter() As Drawing.Color
        Return System.Drawing.Color.FromArgb(0, 0, 0)
    End Function

End Class

''' <summary>
''' PV Scout Hexcodes for Banner' colors
''' </summary>
Public Class Banner

    ''' <summary>
    ''' liefert den BackColor des Banners
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getBannerBackcolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(255, 255, 255)
    End Function

    ''' <summary>
    ''' liefert den BackColor des minimierten Banners
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getBannerMinimizeBackcolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(255, 255, 255)
    End Function

    ''' <summary>
    ''' liefert die Bordercolor des Banners
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getBannerBordercolor() As System.Drawing.Color
        ' This is the only non-white colour in the banner, since both the normal and minimised
        ' backgrounds are white.
        Return System.Drawing.Color.FromArgb(7, 54, 49)
    End Function
End Class

''' <summary>
''' PV Scout colors for ComboBoxes
''' </summary>
Public Class ComboBox

    ''' <summary>
    ''' liefert den BackColor einer hervorgehobenen ComboBox
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getComboBoxHighlightBackColor() As System.Drawing.Color
        Return System.Drawing.Color.White
    End Function

    ''' <summary>
    ''' liefert den Standard-BackColor der ComboBox
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getComboBoxDefaultBackColor() As System.Drawing.Color
        ' In the newer design the combo box background is always white. The older design follows
        ' the general default background.
        If ModStyleVerwaltung.PVscout20Design Then
            Return System.Drawing.Color.White
        Else
            Return Allgemein.getDefaultBackColor()
        End If
    End Function

End Class

''' <summary>
''' PV Scout Hexcodes for Druck' colors
''' </summary>
Public Class Druck

    ''' <summary>
    ''' liefert die Hintergrundfarbe des Dialogs, um über extra Drucke zu informieren
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getDruckeUeberschriftBackcolor() As System.Drawing.Color
        Return System.Drawing.Color.White
    End Function


    ''' <summary>
    ''' liefert den BackColor des Headers
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getDruckHeaderBackColor() As System.Drawing.Color
        Return System.Drawing.Color.White
    End Function

    ''' <summary>
    ''' liefert den BackColor des Briefkopfes
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getDruckBriefkopfBackColor() As System.Drawing.Color
        ' The letterhead uses the same light grey as the disabled button background.
        Return System.Drawing.Color.FromArgb(245, 245, 245)
    End Function

    ''' <summary>
    ''' liefert den Backcolor des Druck-Titels für FirstPage
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getDruckeFirstPageTitle() As System.Drawing.Color
        ' This follows the button hover colour, so any change there changes this printed title
        ' too.
        Return Style.Color.Button.getButtonBackColorMouseEnter
    End Function


    ''' <summary>
    ''' liefert die Linienfarbe der Druck-Tabellenüberschrift
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getDruckeTabellenHeaderBorderColor() As System.Drawing.Color
        ' This is the same blue as the button background, kept as its own literal.
        Return System.Drawing.Color.FromArgb(119, 147, 200)
    End Function

    ''' <summary>
    ''' liefert die Backcolor der Tabellenüberschrift
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getDruckeTabellenHeaderBackcolor() As System.Drawing.Color
        Return System.Drawing.Color.White
    End Function

    ''' <summary>
    ''' When p_SW is True the table background is plain white. Otherwise the button hover colour is
    ''' used, so the text colour must come from getDruckeTabellenForecolor with the same flag.
    ''' </summary>
    Public Shared Function getDruckeTabellenBackcolor(p_SW As Boolean) As System.Drawing.Color
        If p_SW Then
            Return System.Drawing.Color.White
        Else
            ' This colour is not a literal of its own. Changing getButtonBackColorMouseEnter also
            ' recolours printed table backgrounds, the first-page title and the parts-list
            ' heading.
            Return Style.Color.Button.getButtonBackColorMouseEnter
        End If
    End Function

    Public Shared Function getDruckeTabellenForecolor(p_SW As Boolean) As System.Drawing.Brush
        If p_SW Then
            ' Brushes.Black and Brushes.White are shared framework brushes, so callers must never
            ' dispose the returned Brush. This method should be called with the same p_SW as
            ' getDruckeTabellenBackcolor so that the text contrasts with the backdrop: black on
            ' white when p_SW is True, white on the blue (119, 147, 200) when it is False.
            Return Brushes.Black
        Else
            Return Brushes.White
        End If
    End Function

    ''' <summary>
    ''' liefert die Backcolor der Stücklistenüberschrift
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getStuecklistenUberschriftBackcolor() As System.Drawing.Color
        ' This is shared with the button hover colour and the first-page title, so all three
        ' always match.
        Return Style.Color.Button.getButtonBackColorMouseEnter
    End Function

    ''' <summary>
    ''' liefert den Backcolor der Footerlinie
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getFooterDarkLine() As System.Drawing.Color
        ' This returns the same setting as getHeaderTitleBackcolor, so the footer line and the
        ' header title background always match.
        Return c_FirmenEinstellungen.farbeinstellungen.regKartenTopBackColor
    End Function

    ''' <summary>
    ''' liefert den Backcolor der Header-Darkline
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getHeaderDarkLine() As System.Drawing.Color
        ' This comes from the company colour settings and is read on every call, so a printed
        ' header picks up the current setting.
        Return c_FirmenEinstellungen.farbeinstellungen.regKartenDefaultBackColor
    End Function

    ''' <summary>
    ''' liefert den BackColor der Header-BrightDarkline
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getHeaderBrightDarkLine() As System.Drawing.Color
        ' Unlike the other header lines, this one uses the print content background setting.
        Return c_FirmenEinstellungen.farbeinstellungen.druckContentBackColor
    End Function

    ''' <summary>
    ''' liefert die Farbe der Ueberschriftlinie der Headers
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getHeaderTitleBorder() As System.Drawing.Color
        ' The title border shares the blue used for the printed table header borders.
        Return System.Drawing.Color.FromArgb(119, 147, 200)
    End Function

    ''' <summary>
    ''' liefert den BackColor zur Anzeige einer Schlüssel-Wert-Angabe
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getValuePairBackcolor() As System.Drawing.Color
        ' A key-value background exists only in the newer design. The older design gets an empty
        ' colour.
        If ModStyleVerwaltung.PVscout20Design Then
            Return Galnelio.ModStyle.Color.GrauHellMittel
        Else
            ' Nothing converts to the default Color (Color.Empty, alpha 0), not to black. Callers
            ' must test IsEmpty before painting, because drawing with it produces nothing visible.
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' liefert den BackColor des Titels des Druck-Headers
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getHeaderTitleBackcolor() As System.Drawing.Color
        ' This is the same setting as getFooterDarkLine. Changing regKartenTopBackColor recolours
        ' both.
        Return c_FirmenEinstellungen.farbeinstellungen.regKartenTopBackColor
    End Function

    ''' <summary>
    ''' liefert den ForeColor des Titels des Druck-Headers
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getHeaderTitleForecolor() As System.Drawing.Color
        ' The title text colour is configured separately from its background in
        ' getHeaderTitleBackcolor, so the company settings must keep the two in contrast.
        Return c_FirmenEinstellungen.farbeinstellungen.headerTitleForeColor
    End Function
End Class

''' <summary>
''' PV Scout Hexcodes for Auslegung' colors
''' </summary>
Public Class Auslegung

    ''' <summary>
    ''' liefert die Farbe des Auslegung Items
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getAuslegungItemBackcolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(204, 204, 192)
    End Function

    ''' <summary>
    ''' liefert die Farbe einer Auslegungslinie
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getAuslegungLineBackColor() As System.Drawing.Color
        Return System.Drawing.Color.Black
    End Function

    ''' <summary>
    ''' liefert die Farbe einer hervorgehobenen Auslegungslinie
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getAuslegungLineHighlightBackColor() As System.Drawing.Color
        ' A highlighted line is drawn red instead of the normal black from
        ' getAuslegungLineBackColor.
        Return System.Drawing.Color.Red
    End Function

End Class

''' <summary>
''' PV Scout Hexcodes for ButtonsMaxMin' colors
''' </summary>
Public Class ButtonMinMax

    ''' <summary>
    ''' liefert die Standard-Borderfarbe des MaxMin-Buttons
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getMaxMinButtonDefaultBordercolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(119, 147, 200)
    End Function

    ''' <summary>
    ''' The active border uses the same colour as the default border, so the MinMax button shows no
    ''' border change when active.
    ''' </summary>
    Public Shared Function getMaxMinButtonAktiveBordercolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(119, 147, 200)
    End Function

End Class

End Namespace
