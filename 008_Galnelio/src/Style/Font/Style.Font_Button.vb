' Supplies the button font: a new, regular, default-family font at Allgemein's m_Large size, 8
' points.
Namespace Style.Font

    Public Class Button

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
