Namespace Style.Font
''' <summary>
''' Font styles for the help navigation
''' </summary>
Public Class Hilfe
    ''' <summary>
    ''' Each call returns a new Font that the caller owns and must dispose. The return type is
    ''' Object, so callers that expect a Font rely on an implicit conversion.
    ''' </summary>
    Public Shared Function getDefaultHilfeNavigationTitelFont() As Object
        Return New System.Drawing.Font(Allgemein.getSpecialFontFamily(), Allgemein.m_MiddleLarge, FontStyle.Bold)
    End Function

    ''' <summary>
    ''' Same size as the title font but in the default family and regular weight, so title and body
    ''' differ in family and weight only.
    ''' </summary>
    Public Shared Function getDefaultHilfeNavigationFont() As Object
        Return New System.Drawing.Font(Allgemein.getDefaultFontFamily(), Allgemein.m_MiddleLarge, FontStyle.Regular)
    End Function
End Class

''' <summary>
''' Font style for the project history
''' </summary>
Public Class History
    ''' <summary>
    ''' Creates a new Font on each call, which the caller must dispose.
    ''' </summary>
    Public Shared Function getFont() As System.Drawing.Font
        Return New System.Drawing.Font(Allgemein.getDefaultFontFamily(), Allgemein.c_largeSize, FontStyle.Bold)
    End Function
End Class

''' <summary>
''' Font style for the history listview
''' </summary>
Public Class ListView
    Public Shared Function getListViewFont() As Object
        Return Allgemein.getDefaultMediumRegularFont()
    End Function
End Class

''' <summary>
''' Text style for the history navigation
''' </summary>
Public Class NavHistory
    Public Shared Function getNavHistoryFont() As System.Drawing.Font
        Return Allgemein.getSpecialLargeBoldFont()
    End Function
End Class

''' <summary>
''' Font styles for the navigation
''' </summary>
Public Class Navigation
    ''' <summary>
    ''' getFont and getSubFont currently return identical fonts, so main and sub entries look the
    ''' same.
    ''' </summary>
    Public Shared Function getFont() As System.Drawing.Font
        Return New System.Drawing.Font(Allgemein.getDefaultFontFamily(), Allgemein.c_largeSize, System.Drawing.FontStyle.Bold)
    End Function
    Public Shared Function getSubFont() As System.Drawing.Font
        Return New System.Drawing.Font(Allgemein.getDefaultFontFamily(), Allgemein.c_largeSize, System.Drawing.FontStyle.Bold)
    End Function
End Class

''' <summary>
''' Schriftart im ProjektMonitor.
''' </summary>
Public Class ProjektMonitor
    Public Shared Function getTitleFont() As System.Drawing.Font
        Return Allgemein.getSpecialMediumBoldFont()
    End Function
    Public Shared Function getFont() As System.Drawing.Font
        Return Allgemein.getDefaultMediumRegularFont()
    End Function
End Class

''' <summary>
''' Font settings for quicktips
''' </summary>
Public Class Quicktip
    ''' <summary>
    ''' Assigning the Object result to a Font return type depends on an implicit narrowing
    ''' conversion.
    ''' </summary>
    Public Shared Function getTitleFont() As System.Drawing.Font
        Return Hilfe.getDefaultHilfeNavigationTitelFont()
    End Function
    Public Shared Function getFont() As System.Drawing.Font
        Return Hilfe.getDefaultHilfeNavigationFont()
    End Function
End Class

''' <summary>
''' Font settings for register cards
''' </summary>
Public Class Registerkarten
    ''' <summary>
    ''' The design variant is checked on every call, so a design switch affects only fonts fetched
    ''' afterwards.
    ''' </summary>
    Public Shared Function getFont() As System.Drawing.Font
        If Global.ModStyleVerwaltung.PVscout20Design() Then
            Return Allgemein.getSpecialXtraLargeBoldFont()
        Else
            Return Allgemein.getSpecialLargeBoldFont()
        End If
    End Function
End Class

''' <summary>
''' Font styles for Roofpoints
''' </summary>
Public Class Roof
    Public Shared Function getRoofPointTitleFont() As System.Drawing.Font
        Return Hilfe.getDefaultHilfeNavigationTitelFont()
    End Function

    Public Shared Function getRoofPointFont() As System.Drawing.Font
        Return Allgemein.getDefaultMediumRegularFont()
    End Function
End Class

''' <summary>
''' Font settings for the status bar
''' </summary>
Public Class Statusbar
    Public Shared Function getFont() As System.Drawing.Font
        ' Passes the point unit and GDI charset 0 explicitly, unlike the three-argument
        ' constructor used elsewhere.
        Return New System.Drawing.Font(Allgemein.getDefaultFontFamily(), Allgemein.c_largeSize, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
    End Function
End Class

''' <summary>
''' Font style for the status in the menu
''' </summary>
Public Class StatusMenu
    Public Shared Function getFont() As System.Drawing.Font
        Return Allgemein.getDefaultMediumBoldFont()
    End Function
End Class

''' <summary>
''' Font style for the status monitor
''' </summary>
Public Class StatusMonitor
    Public Shared Function getFont() As System.Drawing.Font
        Return New System.Drawing.Font(Allgemein.getDefaultFontFamily(), Allgemein.c_mediumSize, System.Drawing.FontStyle.Regular)
    End Function
    Public Shared Function getTitelFont() As System.Drawing.Font
        Return Hilfe.getDefaultHilfeNavigationTitelFont()
    End Function
End Class

''' <summary>
''' Font style for the subnavigation
''' </summary>
Public Class SubNav
    ''' <summary>
    ''' Keep this in step with getFontActive: within each design, the active font differs only in
    ''' weight.
    ''' </summary>
    Public Shared Function getFont() As System.Drawing.Font
        If Global.ModStyleVerwaltung.PVscout20Design() Then
            Return Allgemein.getSpecialBeforeBetweenLargeRegularFont()
        Else
            Return Allgemein.getDefaultMediumRegularFont()
        End If
    End Function

    Public Shared Function getFontActive() As System.Drawing.Font
        If Global.ModStyleVerwaltung.PVscout20Design() Then
            Return Allgemein.getSpecialBeforeBetweenLargeBoldFont()
        Else
            Return Allgemein.getDefaultMediumBoldFont()
        End If
    End Function
End Class

''' <summary>
''' Font styles for user module selection
''' </summary>
Public Class UserAuswahlModulTyp
    Public Shared Function getUserAuswahlModultypTitleFont() As System.Drawing.Font
        Return Allgemein.getSpecialMediumBoldFont()
    End Function
    Public Shared Function getUserAuswahlModultypFont() As System.Drawing.Font
        Return Allgemein.getDefaultMediumRegularFont()
    End Function
End Class

''' <summary>
''' Font style for the wizard
''' </summary>
Public Class Wizard
    ''' <summary>
    ''' Unlike Registerkarten, the 2.0 design here changes the font family as well as the size.
    ''' </summary>
    Public Shared Function getFont() As System.Drawing.Font
        If Global.ModStyleVerwaltung.PVscout20Design() Then
            Return Allgemein.getDefaultXtraLargeBoldFont()
        Else
            Return Allgemein.getSpecialLargeBoldFont()
        End If
    End Function
End Class
End Namespace
