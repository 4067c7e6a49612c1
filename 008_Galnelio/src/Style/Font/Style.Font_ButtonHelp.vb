' Supplies the help-button font, which equals the button font: regular, default family, m_Large
' size.
Namespace Style.Font

    Public Class ButtonHelp

        Public Sub New()
            ' do nothing
        End Sub
#Region "Public"

        Public Shared Function getFont() As Drawing.Font
            Return Allgemein.getDefaultLargeRegularFont()
        End Function
#End Region 'Public

    End Class

End Namespace
