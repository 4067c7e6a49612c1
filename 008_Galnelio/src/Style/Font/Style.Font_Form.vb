Imports Style.Font.Allgemein
Namespace Style.Font

    Public Class Form

        Public Sub New()
            ' do nothing
        End Sub

#Region "Public"

        ''' <summary>
        ''' Header and footer share c_mediumSize (7 pt) bold and differ only in family. The header
        ''' uses the special family and the footer the default one.
        ''' </summary>
        Public Shared Function getHeaderFont() As Drawing.Font
            Return New Drawing.Font(getSpecialFontFamily(), Allgemein.c_mediumSize, Drawing.FontStyle.Bold)
        End Function

        Public Shared Function getFooterFont() As Drawing.Font
            Return New Drawing.Font(getDefaultFontFamily(), Allgemein.c_mediumSize, Drawing.FontStyle.Bold)
        End Function

        ' hier KEINE NEUER FONT einfügen!
        ' Verschiebe bitte Deine Werte in die Enumeration Druck!

#End Region 'Public

    End Class

End Namespace
