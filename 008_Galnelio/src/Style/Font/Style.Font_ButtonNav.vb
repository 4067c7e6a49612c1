' Supplies the navigation-button font: a new, regular, default-family font at m_Medium, 7 points.
Namespace Style.Font

    Public Class ButtonNav

        Public Sub New()
            ' do nothing
        End Sub

#Region "Public"

        Public Shared Function getFont() As Drawing.Font
            Return Allgemein.getDefaultMediumRegularFont()
        End Function

#End Region 'Public

    End Class

End Namespace
