' Builds fonts with fixed point sizes written into each method instead of reading Allgemein's size
' fields, so changing those fields does not affect these fonts. Only the family comes from
' getDefaultFontFamily, which the Imports lets the code call unqualified, so changing that
' function changes all of these fonts. The number in each method name is the point size passed.
Imports Style.Font.Allgemein

Namespace Style.Font

    Public Class Druck

        Public Sub New()
            ' do nothing
        End Sub

#Region "Public"

        ''' <summary>
        ''' Every call returns a new Font, which the caller owns and should dispose of.
        ''' </summary>
        Public Shared Function getArial8Regular() As Drawing.Font
            Return New Drawing.Font(getDefaultFontFamily(), 8, Drawing.FontStyle.Regular)
        End Function

        Public Shared Function getArial10Regular() As Drawing.Font
            Return New Drawing.Font(getDefaultFontFamily(), 10, Drawing.FontStyle.Regular)
        End Function

        Public Shared Function getArial12Regular() As Drawing.Font
            Return New Drawing.Font(getDefaultFontFamily(), 12, Drawing.FontStyle.Regular)
        End Function

        Public Shared Function getArial13Regular() As Drawing.Font
            Return New Drawing.Font(getDefaultFontFamily(), 13, Drawing.FontStyle.Regular)
        End Function

        Public Shared Function getArial16Regular() As Drawing.Font
            Return New Drawing.Font(getDefaultFontFamily(), 16, Drawing.FontStyle.Regular)
        End Function

        Public Shared Function getArial16Bold() As Drawing.Font
            Return New Drawing.Font(getDefaultFontFamily(), 16, Drawing.FontStyle.Bold)
        End Function

        ''' <summary>
        ''' Bold at 6 points, the same size and family as getArial6Regular but in a different style.
        ''' </summary>
        Public Shared Function getArial6Bold() As Drawing.Font
            Return New Drawing.Font(getDefaultFontFamily(), 6, Drawing.FontStyle.Bold)
        End Function

        Public Shared Function getArial6Regular() As Drawing.Font
            Return New Drawing.Font(getDefaultFontFamily(), 6, Drawing.FontStyle.Regular)
        End Function
        Public Shared Function getArial5Regular() As Drawing.Font
            Return New Drawing.Font(getDefaultFontFamily(), 5, Drawing.FontStyle.Regular)
        End Function
        Public Shared Function getArial4Regular() As Drawing.Font
            Return New Drawing.Font(getDefaultFontFamily(), 4, Drawing.FontStyle.Regular)
        End Function
        ''' <summary>
        ''' The smallest size here. The Font constructor throws an ArgumentException for a size of
        ''' zero or less, so keep any edited size above zero.
        ''' </summary>
        Public Shared Function getArial2Regular() As Drawing.Font
            Return New Drawing.Font(getDefaultFontFamily(), 2, Drawing.FontStyle.Regular)
        End Function


        Public Shared Function getArial10Bold() As Drawing.Font
            Return New Drawing.Font(getDefaultFontFamily(), 10, Drawing.FontStyle.Bold)
        End Function

        Public Shared Function getArial12Bold() As Drawing.Font
            Return New Drawing.Font(getDefaultFontFamily(), 12, Drawing.FontStyle.Bold)
        End Function

        ''' <summary>
        ''' The largest size here, fixed at 21 points bold, and not linked to c_GiantSize or any
        ''' other shared field.
        ''' </summary>
        Public Shared Function getArial21Bold() As Drawing.Font
            Return New Drawing.Font(getDefaultFontFamily(), 21, Drawing.FontStyle.Bold)
        End Function
#End Region 'Public

    End Class

End Namespace
