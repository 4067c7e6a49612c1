Namespace Style.Color
''' <summary>
''' Enthält alle Stylecolor für Dachzeichnung
''' </summary>
''' <remarks></remarks>
Public Class Roof


#Region "Form: Dachzeichnung"
#Region "Colors"
''' <summary>
''' Farbe für Dach
''' </summary>
''' <param name="p_Druck">Wenn die Farbe für den Druck ist, bitte auf 'True' setzen, ansonsten 'False'</param>
''' <returns>Colorwert: 'System.Drawing.Color'</returns>
''' <remarks></remarks>
Public Shared Function getRoofBackColor(Optional ByVal p_Druck As Boolean = False) As System.Drawing.Color
    ' The three-argument FromArgb takes red, green and blue and makes the colour fully opaque.
    ' Here red is 255, green 120 and blue 2.
    Return System.Drawing.Color.FromArgb(255, 120, 2)
End Function

''' <summary>
''' Farbe für Markierung wichtiger Dachpunkte
''' </summary>
''' <returns>Colorwert: 'System.Drawing.Color'</returns>
''' <remarks></remarks>
Public Shared Function getMarkerColor() As System.Drawing.Color
    Return System.Drawing.Color.DarkBlue
End Function

''' <summary>
''' Farbe für Dachrahmen
''' </summary>
''' <param name="p_Druck">Wenn die Farbe für den Druck ist, bitte auf 'True' setzen, ansonsten 'False'</param>
''' <returns>Colorwert: 'System.Drawing.Color'</returns>
''' <remarks></remarks>
Public Shared Function getRoofBorderColor(Optional ByVal p_Druck As Boolean = False) As System.Drawing.Color
    ' This is the same RGB 255, 98, 0 as getRoofRandBackColor, but it is defined separately, so
    ' changing one leaves the other as it is.
    Return System.Drawing.Color.FromArgb(255, 98, 0)
End Function

''' <summary>
''' Farbe für ein freistehendes Dach werden durch Linien definiert
''' </summary>
''' <returns>Colorwert: 'System.Drawing.Color'</returns>
''' <remarks></remarks>
Public Shared Function getFlatroofBackColor() As System.Drawing.Color
    ' The four-argument FromArgb puts alpha first. The leading 255 makes this opaque RGB 204, 207,
    ' 195, the same pixel value as getRoofAufstaenderungBackColor.
    Return System.Drawing.Color.FromArgb(255, 204, 207, 195)
End Function

''' <summary>
''' Farbe für ein freistehendes Dach werden durch Linien definiert
''' </summary>
''' <returns>Colorwert: 'System.Drawing.Color'</returns>
''' <remarks></remarks>
Public Shared Function getFlatroofBorderColor() As System.Drawing.Color
    ' Alpha 255 comes first, then RGB 128, 134, 105. This matches
    ' getRoofRandAufstaenderungBackColor.
    Return System.Drawing.Color.FromArgb(255, 128, 134, 105)
End Function

''' <summary>
''' Farbe für Dachstörobjekte
''' </summary>
''' <returns>Colorwert: 'System.Drawing.Color'</returns>
''' <remarks></remarks>
Public Shared Function getRoofDisturbBackColor() As System.Drawing.Color
    Return System.Drawing.Color.FromArgb(165, 42, 42)
End Function

''' <summary>
''' Farbe für Dach Drehpunktpositionierung mit der Maus.
''' </summary>
''' <returns>Colorwert: 'System.Drawing.Color'</returns>
''' <remarks></remarks>
Public Shared Function getRoofPointPositionLineBackcolor() As System.Drawing.Color
    ' This is always black. Roofpoint.getRoofPointPositionLineBackcolor has the same name but
    ' picks its colour by design mode, so the two can differ.
    Return System.Drawing.Color.Black
End Function

''' <summary>
''' Farbe für Dach Drehpunktpositionierung mit der Maus.
''' </summary>
''' <returns>Colorwert: 'System.Drawing.Color'</returns>
''' <remarks></remarks>
Public Shared Function getRoofPointPositionBackcolor() As System.Drawing.Color
    ' The same RGB 204, 204, 192 is returned by Roofpoint.getRoofPointPositionBackcolor,
    ' getRoofFrameBackColor and StatusBar.getStatusBarBackColorSubNav. Each keeps its own copy of
    ' the value.
    Return System.Drawing.Color.FromArgb(204, 204, 192)
End Function


''' <summary>
''' Farbe für Dach Drehpunktpositionierung mit der Maus.
''' </summary>
''' <returns>Colorwert: 'System.Drawing.Color'</returns>
''' <remarks></remarks>
Public Shared Function getStoerobjekteMonitorLineBackcolor() As System.Drawing.Color
    ' This is read from Allgemein.getDefaultForeColor on every call, so changing that shared
    ' colour also changes this line.
    Return Allgemein.getDefaultForeColor
End Function

''' <summary>
''' Farbe für Dach Modulfeldauswahl
''' </summary>
''' <returns>Colorwert: 'System.Drawing.Color'</returns>
''' <remarks></remarks>
Public Shared Function getModulfeldAuswahlLineBackcolor() As System.Drawing.Color
    Return Allgemein.getDefaultForeColor
End Function

''' <summary>
''' Farbe für Störobjektrahmen
''' </summary>
''' <returns>Colorwert: 'System.Drawing.Color'</returns>
''' <remarks></remarks>
Public Shared Function getRoofDisturbBorderColor() As System.Drawing.Color
    Return System.Drawing.Color.FromArgb(144, 238, 144)
End Function

''' <summary>
''' Farbe für Außenraum des Daches (Maus im Zeichenbereich)
''' </summary>
''' <returns>Colorwert: 'System.Drawing.Color'</returns>
''' <remarks></remarks>
Public Shared Function getRoofOutBackColor() As System.Drawing.Color
    ' This follows Allgemein.getDefaultBackColor rather than holding its own value.
    Return Allgemein.getDefaultBackColor
End Function

''' <summary>
''' Farbe Boden links (Dach-Außenlinke)
''' </summary>
''' <returns>Colorwert: 'System.Drawing.Color'</returns>
''' <remarks></remarks>
Public Shared Function getRoofBackColorLeft() As System.Drawing.Color
    ' Left and right both return Allgemein.getHighlightBackColor. To give the two sides different
    ' colours, change one of these two functions, not Allgemein.
    Return Allgemein.getHighlightBackColor
End Function

''' <summary>
''' Farbe Boden rechts (Dach-Außenlinke)
''' </summary>
''' <returns>Colorwert: 'System.Drawing.Color'</returns>
''' <remarks></remarks>
Public Shared Function getRoofBackColorRight() As System.Drawing.Color
    Return Allgemein.getHighlightBackColor
End Function


Public Shared Function getRoofRandBackColor() As System.Drawing.Color
    Return System.Drawing.Color.FromArgb(255, 98, 0)
End Function

Public Shared Function getRoofIndachBackColor() As System.Drawing.Color
    Return System.Drawing.Color.FromArgb(51, 51, 51)
End Function


Public Shared Function getRoofRandIndachBackColor() As System.Drawing.Color
    ' FromArgb(0, 0, 0) draws like Color.Black, but Color equality also compares the known-colour
    ' state. It is therefore not equal to the Color.Black returned elsewhere; compare with
    ' ToArgb() instead.
    Return System.Drawing.Color.FromArgb(0, 0, 0)
End Function

Public Shared Function getRoofRafterIndachBackColor() As System.Drawing.Color
    Return System.Drawing.Color.FromArgb(38, 38, 38)
End Function

Public Shared Function getRoofRailIndachBackColor() As System.Drawing.Color
    Return System.Drawing.Color.FromArgb(38, 38, 38)
End Function


Public Shared Function getRoofAufstaenderungBackColor() As System.Drawing.Color
    Return System.Drawing.Color.FromArgb(204, 207, 195)
End Function

Public Shared Function getRoofRandAufstaenderungBackColor() As System.Drawing.Color
    Return System.Drawing.Color.FromArgb(128, 134, 105)
End Function

Public Shared Function getRoofAufstaenderungSchwarzWeissBackColor() As System.Drawing.Color
    Return System.Drawing.Color.FromArgb(205, 205, 205)
End Function

Public Shared Function getRoofRandAufstaenderungSchwarzWeissBackColor() As System.Drawing.Color
    Return System.Drawing.Color.FromArgb(173, 173, 173)
End Function

Public Shared Function getRoofRafterAufstaenderungBackColor() As System.Drawing.Color
    ' Color.Transparent has alpha 0, so filling with it leaves what lies beneath unchanged.
    Return System.Drawing.Color.Transparent

End Function

Public Shared Function getRoofRailAufstaenderungBackColor() As System.Drawing.Color
    Return System.Drawing.Color.FromArgb(204, 207, 195)
End Function

Public Shared Function getRoofRailBackColor() As System.Drawing.Color
    Return System.Drawing.Color.FromArgb(227, 0, 0)
End Function

Public Shared Function getRoofFrameBackColor() As System.Drawing.Color
    Return System.Drawing.Color.FromArgb(204, 204, 192)
End Function

Public Shared Function getRoofRafterBackColor() As System.Drawing.Color
    ' Alpha 255, then RGB 227, 0, 0. This is the same opaque red as getRoofRailBackColor.
    Return System.Drawing.Color.FromArgb(255, 227, 0, 0)
End Function

Public Shared Function getRoofModulBackColor() As System.Drawing.Color
    Return System.Drawing.Color.FromArgb(58, 66, 85)
End Function

Public Shared Function getRoofModulFeldBackColor() As System.Drawing.Color
    Return System.Drawing.Color.FromArgb(135, 206, 250)
End Function

Public Shared Function getRoofModulBorderColor() As System.Drawing.Color
    ' This is the known colour Black. It has the same pixels as FromArgb(0, 0, 0) but is not equal
    ' to it under Color.Equals.
    Return System.Drawing.Color.Black
End Function


Public Shared Function getRoofSchieneBackColor() As System.Drawing.Color
    Return System.Drawing.Color.FromArgb(192, 192, 192)
End Function

Public Shared Function getRoofSchieneRandBorderColor() As System.Drawing.Color
    Return System.Drawing.Color.Black
End Function

Public Shared Function getRoofQuerSchieneColor() As System.Drawing.Color
    ' Alpha 0, so only the cross rail outline from getRoofQuerSchieneRandColor shows.
    Return System.Drawing.Color.Transparent
End Function

Public Shared Function getRoofQuerSchieneRandColor() As System.Drawing.Color
    Return System.Drawing.Color.Black
End Function

Public Shared Function getRoofDachhackenBorderColor() As System.Drawing.Color
    ' Border white and fill black; the black-and-white set uses the same pair for hooks.
    Return System.Drawing.Color.White
End Function

Public Shared Function getRoofDachhackenBackColor() As System.Drawing.Color
    Return System.Drawing.Color.Black
End Function
#End Region
#End Region

#Region "Form: Dachzeichnung S/W"

#Region "Colors"
''' <summary>
''' Farbe für Dach
''' </summary>
''' <returns>Colorwert: 'System.Drawing.Color'</returns>
''' <remarks></remarks>
Public Shared Function getRoofBackColorSW() As System.Drawing.Color
    ' The black-and-white set below is a separate list of values. Changing a colour in the colour
    ' set does not carry over to its S/W counterpart.
    Return System.Drawing.Color.FromArgb(189, 188, 189)
End Function

''' <summary>
''' Farbe für Dachrahmen
''' </summary>
''' <returns>Colorwert: 'System.Drawing.Color'</returns>
''' <remarks></remarks>
Public Shared Function getRoofBorderColorSW() As System.Drawing.Color
    Return System.Drawing.Color.FromArgb(0, 0, 0)
End Function

''' <summary>
''' Farbe für Dachrahmen
''' </summary>
''' <returns>Colorwert: 'System.Drawing.Color'</returns>
''' <remarks></remarks>
Public Shared Function getFlatroofBorderColorSW() As System.Drawing.Color
    Return System.Drawing.Color.FromArgb(0, 0, 0)
End Function

''' <summary>
''' Farbe für Dachstörobjekte
''' </summary>
''' <returns>Colorwert: 'System.Drawing.Color'</returns>
''' <remarks></remarks>
Public Shared Function getRoofDisturbBackColorSW() As System.Drawing.Color
    Return System.Drawing.Color.FromArgb(51, 51, 51)
End Function

''' <summary>
''' Farbe für Störobjektrahmen
''' </summary>
''' <returns>Colorwert: 'System.Drawing.Color'</returns>
''' <remarks></remarks>
Public Shared Function getRoofDisturbBorderColorSW() As System.Drawing.Color
    Return System.Drawing.Color.FromArgb(255, 255, 255)
End Function

''' <summary>
''' Farbe für Außenraum des Daches (Maus im Zeichenbereich)
''' </summary>
''' <returns>Colorwert: 'System.Drawing.Color'</returns>
''' <remarks></remarks>
Public Shared Function getRoofRandBackColorSW() As System.Drawing.Color
    Return System.Drawing.Color.FromArgb(0, 0, 0)
End Function

''' <summary>
''' Farbe für Außenraum des Daches (Maus im Zeichenbereich)
''' </summary>
''' <returns>Colorwert: 'System.Drawing.Color'</returns>
''' <remarks></remarks>
Public Shared Function getRoofOutBackColorSW() As System.Drawing.Color
    Return System.Drawing.Color.FromArgb(255, 255, 255)
End Function

''' <summary>
''' Farbe für Dachrahmen
''' </summary>
''' <returns>Colorwert: 'System.Drawing.Color'</returns>
''' <remarks></remarks>
Public Shared Function getRoofFrameBackColorSW() As System.Drawing.Color
    Return System.Drawing.Color.FromArgb(0, 0, 0)
End Function

''' <summary>
''' Farbe für Dachsparren
''' </summary>
''' <returns>Colorwert: 'System.Drawing.Color'</returns>
''' <remarks></remarks>
Public Shared Function getRoofRafterBackColorSW() As System.Drawing.Color
    ' This returns the same red 227, 0, 0 as getRoofRafterBackColor, so rafters keep their colour
    ' in the black-and-white drawing.
    Return System.Drawing.Color.FromArgb(227, 0, 0)
End Function

Public Shared Function getRoofSparenBackColorSW() As System.Drawing.Color
    Return System.Drawing.Color.FromArgb(76, 76, 76)
End Function

''' <summary>
''' Farbe für Modullogo
''' </summary>
''' <returns>Colorwert: 'System.Drawing.Color'</returns>
''' <remarks></remarks>
Public Shared Function getRoofModulBackColorSW() As System.Drawing.Color
    Return System.Drawing.Color.FromArgb(98, 98, 98)
End Function

''' <summary>
''' Farbe für Modulfeld
''' </summary>
''' <returns>Colorwert: 'System.Drawing.Color'</returns>
''' <remarks></remarks>
Public Shared Function getRoofModulFeldBackColorSW() As System.Drawing.Color
    Return System.Drawing.Color.FromArgb(104, 104, 104)
End Function

''' <summary>
''' Farbe für Modulrahmen
''' </summary>
''' <returns>Colorwert: 'System.Drawing.Color'</returns>
''' <remarks></remarks>
Public Shared Function getRoofModulBorderColorSW() As System.Drawing.Color
    ' The module border is white here, whereas the colour set uses black.
    Return System.Drawing.Color.White
End Function


''' <summary>
''' Die Farbe der Moludachhacken im Schwarz-Weiß-Modus
''' </summary>
''' <returns>Colorwert: 'System.Drawing.Color'</returns>
''' <remarks></remarks>
Public Shared Function getRoofDachhackenBorderColorSW() As System.Drawing.Color
    Return System.Drawing.Color.White
End Function
Public Shared Function getRoofDachhackenBackColorSW() As System.Drawing.Color
    Return System.Drawing.Color.Black
End Function

''' <summary>
''' Farbe für Schienen
''' </summary>
''' <returns>Colorwert: 'System.Drawing.Color'</returns>
''' <remarks></remarks>
Public Shared Function getRoofSchieneColorSW() As System.Drawing.Color
    Return System.Drawing.Color.FromArgb(200, 200, 200)
End Function



Public Shared Function getRoofSchieneRandColorSW() As System.Drawing.Color
    ' Both rail edge functions return black, so either name gives the same result.
    Return System.Drawing.Color.Black
End Function

Public Shared Function getRoofSchieneRandBorderColorSW() As System.Drawing.Color
    Return System.Drawing.Color.Black
End Function

''' <summary>
''' Farbe für Schienen
''' </summary>
''' <returns>Colorwert: 'System.Drawing.Color'</returns>
''' <remarks></remarks>
Public Shared Function getRoofQuerSchieneColorSW() As System.Drawing.Color
    ' This is the same grey 192, 192, 192 that getRoofSchieneBackColor uses in the colour set.
    Return System.Drawing.Color.FromArgb(192, 192, 192)
End Function

Public Shared Function getRoofQuerSchieneRandBorderColorSW() As System.Drawing.Color
    Return System.Drawing.Color.Black
End Function
#End Region
#End Region

End Class

End Namespace
