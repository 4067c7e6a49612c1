' Supplies rich text box back colours: white for highlight, and a light grey (245, 245, 245) used
' for both the default and the box back colour, written as two separate literals.
Namespace Style.Color
Public Class RitchTextBox
    Public Shared Function getRichTextHighlightBackColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(255, 255, 255)
    End Function

    Public Shared Function getRichTextDefaultBackColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(245, 245, 245)
    End Function

    Public Shared Function getRichTextBoxBackColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(245, 245, 245)
    End Function

End Class
End Namespace
