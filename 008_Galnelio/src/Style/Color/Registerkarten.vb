' Defines fixed colours for the tab control: top and bottom back colours, borders, highlight
' states and text colours, none of them depending on PVscout20Design(). Most values repeat two
' shades, (51, 67, 126) for base backgrounds and borders and (119, 147, 200) for highlights and
' the active bottom border. Each is written as its own literal.
Namespace Style.Color
Public Class Registerkarten
    Public Shared Function getRegisterkartenWithoutTextTopBackcolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(255, 255, 255)
    End Function
    Public Shared Function getRegisterkartenWithoutTextBottomBackcolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(255, 255, 255)
    End Function
    Public Shared Function getRegisterkartenTopBordercolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(51, 67, 126)
    End Function
    Public Shared Function getRegisterkartenBottomColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(0, 0, 0)
    End Function
    Public Shared Function getRegisterkartenTopBackcolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(51, 67, 126)
    End Function
    ''' <summary>
    ''' Derived from the top back colour rather than a literal, so editing
    ''' getRegisterkartenTopBackcolor changes both the top and the bottom back colour.
    ''' </summary>
    Public Shared Function getRegisterkartenBottomBackcolor() As System.Drawing.Color
        Dim c_Registerkartenhintergrund As System.Drawing.Color = getRegisterkartenTopBackcolor()
        Return c_Registerkartenhintergrund
    End Function
    Public Shared Function getRegisterkartenTopHighlightBackcolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(119, 147, 200)
    End Function
    Public Shared Function getRegisterkartenBottomHighlightBackcolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(119, 147, 200)
    End Function
    Public Shared Function getRegisterkartenBottomBorderColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(51, 67, 126)
    End Function
    Public Shared Function getRegisterkartenBottomAktiveBorderColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(119, 147, 200)
    End Function
    Public Shared Function getRegisterkartenDefaultForecolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(255, 255, 255)
    End Function
    Public Shared Function getRegisterkartenAktiveForecolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(255, 255, 255)
    End Function
    ''' <summary>
    ''' Color.White is a named known colour, so comparing it with = or Equals against the
    ''' FromArgb(255, 255, 255) values above gives False even though the channels match.
    ''' </summary>
    Public Shared Function getRegisterkartenHiglightForecolor() As System.Drawing.Color
        Return System.Drawing.Color.White
    End Function
End Class
End Namespace
