Namespace Style.Color
''' <summary>
''' Enthält alle Stylecolor für Statusmenue
''' </summary>
''' <remarks></remarks>
Public Class StatusMenu


#Region "Globale properties und Funktionen"


    ''' <summary>
    ''' Farbe des Highlight-Balkens, um anzuzeigen, welchen Menüpunkt man gerade ausgewählt hat
    ''' </summary>
    ''' <returns>Colorwert: 'System.Drawing.Color'</returns>
    ''' <remarks></remarks>
    Public Shared Function getStatusMenueHighlightBackColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(245, 245, 245)
    End Function


    ''' <summary>
    ''' Farbe des Randes des Highlight-Balkens, um anzuzeigen, welchen Menüpunkt man gerade ausgewählt hat
    ''' </summary>
    ''' <returns>Colorwert: 'System.Drawing.Color'</returns>
    ''' <remarks></remarks>
    Public Shared Function getStatusMenueHighlightBorderColor() As System.Drawing.Color
        ' Border and fill both return 245, 245, 245, so the highlight shows no separate edge. The
        ' value equals SideNav.getSideNavTopBackcolor.
        Return System.Drawing.Color.FromArgb(245, 245, 245)
    End Function


#End Region

End Class
End Namespace
