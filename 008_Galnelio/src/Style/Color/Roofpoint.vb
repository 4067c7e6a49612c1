Namespace Style.Color
''' <summary>
''' Enthält alle Stylecolor für Punktsuche
''' </summary>
''' <remarks></remarks>
Public Class Roofpoint

#Region "Colors"
#Region "Seite: Roofpoint"
    ''' <summary>
    ''' Farbe für Punktsuche
    ''' </summary>
    ''' <returns>Colorwert: 'System.Drawing.Color'</returns>
    ''' <remarks></remarks>
    Public Shared Function getRoofPointPositionLineBackcolor() As System.Drawing.Color
        ' ModStyleVerwaltung.PVscout20Design is read on every call, so switching the design takes
        ' effect on the next request without any cached colour.
        If ModStyleVerwaltung.PVscout20Design Then
            Return Allgemein.getInhaltBorderColor
        Else
            Return System.Drawing.Color.White
        End If

    End Function
    ''' <summary>
    ''' Farbe für Dach Drehpunktpositionierung mit der Maus.
    ''' </summary>
    ''' <returns>Colorwert: 'System.Drawing.Color'</returns>
    ''' <remarks></remarks>
    Public Shared Function getRoofPointPositionBackcolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(204, 204, 192)
    End Function
#End Region
#End Region
End Class


End Namespace
