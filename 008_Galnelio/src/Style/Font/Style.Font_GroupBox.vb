' Supplies the group box font: a new, bold, default-family font whose size is read from
' Allgemein.c_XtraLargeSize, 12 points, on each call.
Imports Style.Font.Allgemein

Namespace Style.Font

    Public Class GroupBox

        Public Sub New()
            ' do nothing
        End Sub

#Region "Public"

        Public Shared Function getFont() As Drawing.Font
            Return New Drawing.Font(getDefaultFontFamily(), Allgemein.c_XtraLargeSize, Drawing.FontStyle.Bold)
        End Function

#End Region 'Public

    End Class

End Namespace
