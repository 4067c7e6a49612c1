' Gives the colours a picture-style radio button uses for its default, enabled, active,
' mouse-enter and mouse-down states. Most border colours switch on PVscout20Design(): they return
' Allgemein.getRegKartenDefaultBackColor when it is True and black otherwise, but the enabled
' border falls back to white instead. Some back colours are calls to other getters rather than
' literals, so they follow those sources.
Namespace Style.Color
Public Class RadioButtonPicture
    Public Shared Function getRadioButtonPictureDefaultBackcolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(241, 242, 236)
    End Function
    Public Shared Function getRadioButtonPictureEnabledBorderColor() As System.Drawing.Color
        If PVscout20Design() Then
            Return Allgemein.getRegKartenDefaultBackColor
        Else
            Return System.Drawing.Color.FromArgb(255, 255, 255)
        End If

    End Function
    ''' <summary>
    ''' Same value as the default back colour but held as a separate literal, so enabled and default
    ''' look the same only until one of them is edited.
    ''' </summary>
    Public Shared Function getRadioButtonPictureEnabledBackColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(241, 242, 236)
    End Function
    ''' <summary>
    ''' Delegates to the mouse-down colour, so the active and pressed backgrounds always match;
    ''' editing the mouse-down literal changes both.
    ''' </summary>
    Public Shared Function getRadioButtonPictureAktiveBackcolor() As System.Drawing.Color
        Return getRadioButtonPictureMouseDownBackcolor()
    End Function

    ''' <summary>
    ''' Follows the shared button hover colour from Style.Color.Button rather than a local value.
    ''' </summary>
    Public Shared Function getRadioButtonPictureMouseEnterBackcolor() As System.Drawing.Color
        Return Style.Color.Button.getButtonBackColorMouseEnter
    End Function
    Public Shared Function getRadioButtonPictureMouseDownBackcolor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(255, 120, 2)
    End Function

    Public Shared Function getRadioButtonPictureAktiveBorderColor() As System.Drawing.Color
        If PVscout20Design() Then
            Return Allgemein.getRegKartenDefaultBackColor
        Else
            Return System.Drawing.Color.Black
        End If
    End Function
    Public Shared Function getRadioButtonPictureDefaultBorderColor() As System.Drawing.Color
        If PVscout20Design() Then
            Return Allgemein.getRegKartenDefaultBackColor
        Else
            Return System.Drawing.Color.Black
        End If
    End Function
    Public Shared Function getRadioButtonPictureMouseEnterBorderColor() As System.Drawing.Color
        If PVscout20Design() Then
            Return Allgemein.getRegKartenDefaultBackColor
        Else
            Return System.Drawing.Color.Black
        End If
    End Function
    Public Shared Function getRadioButtonPictureMouseDownBorderColor() As System.Drawing.Color
        If PVscout20Design() Then
            Return Allgemein.getRegKartenDefaultBackColor
        Else
            Return System.Drawing.Color.Black
        End If
    End Function


End Class
End Namespace
