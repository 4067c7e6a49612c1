' Supplies numeric control colours. The disabled back colour is chosen on each call from
' PVscout20Design(), and the others are fixed.
Namespace Style.Color
Public Class Numeric

#Region "Properties"

    Public Shared Function getNumericHighlightBackColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(245, 245, 245)
    End Function

    Public Shared Function getNumericDefaultBackColorDisabled() As System.Drawing.Color

        ' When this is True, c_FirmenEinstellungen.farbeinstellungen.regKartenTopBackColor is
        ' returned; otherwise SystemColors.Control is returned, which follows the system theme.
        If PVscout20Design() Then
            Return c_FirmenEinstellungen.farbeinstellungen.regKartenTopBackColor
        End If

        Return System.Drawing.SystemColors.Control

    End Function

    Public Shared Function getNumericDefaultBackColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(245, 245, 245)
    End Function

#End Region

End Class
End Namespace
