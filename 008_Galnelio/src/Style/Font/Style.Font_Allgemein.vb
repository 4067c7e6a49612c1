' Central place for UI font settings. A shared constructor fills public shared size fields, two
' functions give the family names, and many factory functions combine a family, one of those
' fields and a style into a new System.Drawing.Font. Other style classes, such as those for
' buttons and group boxes, call these factories or read the fields directly. Each factory reads
' its field at call time, so reassigning a field changes every font created after that.
Namespace Style.Font

    Public Class Allgemein

        ''' <summary>
        ''' Runs once, before the first use of any shared member, so no factory ever reads a size
        ''' field at its default of zero. Several fields hold equal values (c_mediumSize, m_Medium
        ''' and m_MiddleLarge are all 7), but each is a separate field, so changing one leaves the
        ''' others unchanged.
        ''' </summary>
        Shared Sub New()
            ' --- taeglich benoetigte Bereiche (immer am Anfang) ---
            c_TinySize = 1
            c_SmallTinySize = 3
            c_SmallSmallSize = 4
            c_smallSize = 4
            c_MediumSmallSize = 6
            m_Medium = 7
            c_mediumSize = 7
            m_MiddleLarge = 7
            c_largeSize = 8
            m_Large = 8
            c_BeforeBetweenSize = 8
            c_BetweenLargeSize = 8
            m_SmallXtralarge = 9
            c_XtraLargeSize = 12
            ' --- weniger Aufrufe ---
            c_HugeSize = 9
            c_XtraHugeSize = 11
            c_GiantSize = 12
        End Sub

        ''' <summary>
        ''' Instances hold no state; every member is Shared and is called on the class name.
        ''' </summary>
        Public Sub New()
            ' do nothing
        End Sub

        ''' <summary>
        ''' Both branches return Arial, so the family is the same whatever PVscout20Design returns,
        ''' but that check still runs each time a default font is built.
        ''' </summary>
        Public Shared Function getDefaultFontFamily() As String
            If (PVscout20Design()) Then
                Return "Arial"
            Else
                Return "Arial"
            End If
        End Function

        ''' <summary>Name der Standardschriftart (wie getDefaultFontFamily).</summary>
        Public Shared ReadOnly Property FontName As String
            Get
                Return getDefaultFontFamily()
            End Get
        End Property

        ''' <summary>
        ''' As with the default family, both branches give the same name, so the check does not
        ''' change the result.
        ''' </summary>
        Public Shared Function getSpecialFontFamily() As String
            If (PVscout20Design()) Then
                Return "Microsoft Sans Serif"
            Else
                Return "Microsoft Sans Serif"
            End If
        End Function

        ''' <summary>
        ''' Every factory builds a new Font on each call, so the caller owns it and should dispose
        ''' of it. Sizes are in points; here c_MediumSmallSize gives 6.
        ''' </summary>
        Public Shared Function getDefaultSmallBoldFont() As Drawing.Font
            Return New Drawing.Font(getDefaultFontFamily(), c_MediumSmallSize, Drawing.FontStyle.Bold)
        End Function

        Public Shared Function getDefaultSmallRegularFont() As Drawing.Font
            Return New Drawing.Font(getDefaultFontFamily(), c_MediumSmallSize, Drawing.FontStyle.Regular)
        End Function

        Public Shared Function getDefaultXSmallRegularFont() As Drawing.Font
            Return New Drawing.Font(getDefaultFontFamily(), c_smallSize, Drawing.FontStyle.Regular)
        End Function

        ''' <summary>
        ''' The style is Underline alone, with no Bold, at m_Large, 8 points.
        ''' </summary>
        Public Shared Function getDefaultLargeRegularFont_Link() As Drawing.Font
            Return New Drawing.Font(getDefaultFontFamily(), m_Large, Drawing.FontStyle.Underline)
        End Function
        Public Shared Function getDefaultLargeRegularFont() As Drawing.Font
            Return New Drawing.Font(getDefaultFontFamily(), m_Large, Drawing.FontStyle.Regular)
        End Function

        ''' <summary>
        ''' m_MiddleLarge and m_Medium are both 7, so this font matches getDefaultMediumRegularFont
        ''' until one of the fields is changed.
        ''' </summary>
        Public Shared Function getDefaultMiddleLargeRegularFont() As Drawing.Font
            Return New Drawing.Font(getDefaultFontFamily(), m_MiddleLarge, Drawing.FontStyle.Regular)
        End Function
        Public Shared Function getDefaultMediumRegularFont() As Drawing.Font
            Return New Drawing.Font(getDefaultFontFamily(), m_Medium, Drawing.FontStyle.Regular)
        End Function
        Public Shared Function getDefaultLargeBoldFont() As Drawing.Font
            Return New Drawing.Font(getDefaultFontFamily(), m_Large, Drawing.FontStyle.Bold)
        End Function

        ''' <summary>
        ''' m_SmallXtralarge is an Integer (9) and is widened to Single for the constructor.
        ''' </summary>
        Public Shared Function getDefaultSmallXtraLargeRegularFont() As Drawing.Font
            Return New Drawing.Font(getDefaultFontFamily(), m_SmallXtralarge, Drawing.FontStyle.Regular)
        End Function

        Public Shared Function getDefaultSmallXtraLargeBoldFont() As Drawing.Font
            Return New Drawing.Font(getDefaultFontFamily(), m_SmallXtralarge, Drawing.FontStyle.Bold)
        End Function
        Public Shared Function getSpecialSmallXtraLargeBoldFont() As Drawing.Font
            Return New Drawing.Font(getSpecialFontFamily(), m_SmallXtralarge, Drawing.FontStyle.Bold)
        End Function

        Public Shared Function getDefaultXtraLargeRegularFont() As Drawing.Font
            Return New Drawing.Font(getDefaultFontFamily(), c_XtraLargeSize, Drawing.FontStyle.Regular)
        End Function

        Public Shared Function getDefaultXtraLargeBoldFont() As Drawing.Font
            Return New Drawing.Font(getDefaultFontFamily(), c_XtraLargeSize, Drawing.FontStyle.Bold)
        End Function
        Public Shared Function getSpecialXtraLargeBoldFont() As Drawing.Font
            Return New Drawing.Font(getSpecialFontFamily(), c_XtraLargeSize, Drawing.FontStyle.Bold)
        End Function

        ''' <summary>
        ''' Takes m_SmallXtralarge (9), while getSpecialXtraLargeBoldFont takes c_XtraLargeSize
        ''' (12), so these two special fonts differ in size.
        ''' </summary>
        Public Shared Function getSpecialXtraLargeRegularFont() As Drawing.Font
            Return New Drawing.Font(getSpecialFontFamily(), m_SmallXtralarge, Drawing.FontStyle.Regular)
        End Function
        ''' <summary>
        ''' c_BeforeBetweenSize (8) equals m_Large, so this font currently matches the size of
        ''' getSpecialLargeBoldFont while coming from a separate field.
        ''' </summary>
        Public Shared Function getSpecialBeforeBetweenLargeRegularFont() As Drawing.Font
            Return New Drawing.Font(getSpecialFontFamily(), c_BeforeBetweenSize, Drawing.FontStyle.Regular)
        End Function
        Public Shared Function getSpecialBeforeBetweenLargeBoldFont() As Drawing.Font
            Return New Drawing.Font(getSpecialFontFamily(), c_BeforeBetweenSize, Drawing.FontStyle.Bold)
        End Function
        Public Shared Function getSpecialLargeBoldFont() As Drawing.Font
            Return New Drawing.Font(getSpecialFontFamily(), m_Large, Drawing.FontStyle.Bold)
        End Function

        Public Shared Function getDefaultMediumBoldFont() As Drawing.Font
            Return New Drawing.Font(getDefaultFontFamily(), m_Medium, Drawing.FontStyle.Bold)
        End Function

        Public Shared Function getSpecialMediumBoldFont() As Drawing.Font
            Return New Drawing.Font(getSpecialFontFamily(), m_Medium, Drawing.FontStyle.Bold)
        End Function

        ''' <summary>
        ''' Delegates, so headlines follow any change to getSpecialLargeBoldFont or m_Large: special
        ''' family, bold, 8 points.
        ''' </summary>
        Public Shared Function getHeadlineFont() As Drawing.Font
            Return getSpecialLargeBoldFont()
        End Function
        ''' <summary>
        ''' Delegates to the special family at m_SmallXtralarge, bold, 9 points.
        ''' </summary>
        Public Shared Function getHeaderTitelFont() As Drawing.Font
            Return getSpecialSmallXtraLargeBoldFont()
        End Function

        '----------veraltet--------
        Public Shared Function getFont() As Drawing.Font
            ' The two-argument constructor gives Regular style. c_largeSize is 8, the same as
            ' m_Large, but the two are separate fields.
            Return New Drawing.Font(Allgemein.getDefaultFontFamily(), c_largeSize)
        End Function
        ''' <summary>
        ''' Regular style at c_mediumSize, 7 points.
        ''' </summary>
        Public Shared Function getMediumFont() As Drawing.Font
            Return New Drawing.Font(Allgemein.getDefaultFontFamily(), c_mediumSize)
        End Function


        '---------- KONSTANTEN ----------

        Public Shared c_TinySize As Single

        ''' <summary>
        ''' These fields are public, shared and writable, so any code can reassign them after the
        ''' shared constructor runs, and fonts built afterwards use the new value.
        ''' </summary>
        Public Shared c_SmallTinySize As Single

        Public Shared c_SmallSmallSize As Single

        Public Shared c_smallSize As Single

        Public Shared c_MediumSmallSize As Single

        ''' <summary>
        ''' m_Medium and m_SmallXtralarge are Integer while the other size fields are Single, so
        ''' those two can hold only whole point sizes.
        ''' </summary>
        Public Shared m_Medium As Integer

        Public Shared c_mediumSize As Single

        Public Shared m_MiddleLarge As Single

        Public Shared c_largeSize As Single

        Public Shared m_Large As Single

        Public Shared c_BeforeBetweenSize As Single

        Public Shared c_BetweenLargeSize As Single

        Public Shared m_SmallXtralarge As Integer

        Public Shared c_XtraLargeSize As Single

        Public Shared c_HugeSize As Single

        Public Shared c_XtraHugeSize As Single

        Public Shared c_GiantSize As Single
    End Class

End Namespace
