Namespace Style.Color
''' <summary>
''' Enthält alle Stylcolor für Sidenav
''' </summary>
''' <remarks></remarks>
Public Class SideNav


#Region "Globale properties und Funktionen"


    ''' <summary>
    ''' Hintergrundfarbe für die obere Seite der Sidemenüs
    ''' </summary>
    ''' <returns>Colorwert: 'System.Drawing.Color'</returns>
    ''' <remarks></remarks>
    Public Shared Function getSideNavTopBackcolor() As System.Drawing.Color
        ' The top light grey 245, 245, 245 and the bottom black are independent values.
        ' StatusMenu's highlight functions also return this same grey.
        Return System.Drawing.Color.FromArgb(245, 245, 245)
    End Function

    ''' <summary>
    ''' Hintergrundfarbe für die untere Seite der Seitenmenüs
    ''' </summary>
    ''' <returns>Colorwert: 'System.Drawing.Color'</returns>
    ''' <remarks></remarks>
    Public Shared Function getSideNavBottomBackcolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(0, 0, 0)
    End Function

#End Region




End Class
End Namespace
