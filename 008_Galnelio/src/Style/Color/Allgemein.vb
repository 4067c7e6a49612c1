' Serves the program's colours from one shared colour-settings object. The farbeinstellung
' property resolves that object on first use, from the company settings or else from the standard
' settings, and caches it for all later calls. Most getters read one field of it. Several others
' delegate to another getter here, so they change whenever that colour changes. The picture-button
' veil is a fixed colour that does not depend on the settings.
Namespace Style.Color

    ''' <summary>
    ''' Stellt die Farben dar, die allgemein in unserem design verwendet werden.
    ''' </summary>
    Public Class Allgemein

        ''' <summary>
        ''' Shared cache behind farbeinstellung; Nothing means "not yet resolved", so the next Get
        ''' looks the settings up again.
        ''' </summary>
        Private Shared m_Farbeinstellung As FirmenEinstellungen.FarbEinstellung
        Public Shared Property farbeinstellung As FirmenEinstellungen.FarbEinstellung
            Get
                ' Lazy resolution: company settings take priority, and the standard settings are
                ' used only when no company settings exist or they carry no colour settings.
                If m_Farbeinstellung Is Nothing Then
                    ' c_FirmenEinstellungen may not be loaded yet; reading it unguarded would
                    ' throw, so the standard colours are used instead.
                    If c_FirmenEinstellungen IsNot Nothing Then
                        m_Farbeinstellung = c_FirmenEinstellungen.farbeinstellungen
                    End If


                    ' Reached also when the company settings exist but return Nothing, so getters
                    ' never see a missing settings object from this path.
                    If m_Farbeinstellung Is Nothing Then
                        m_Farbeinstellung = FirmenEinstellungen.FarbEinstellung.getStandardEinstellungen
                    End If
                End If

                Return m_Farbeinstellung
            End Get
            Set(ByVal value As FirmenEinstellungen.FarbEinstellung)
                ' Assigning Nothing clears the cache, so the next Get resolves the settings again
                ' as above; assigning an object makes it the source for every getter.
                m_Farbeinstellung = value
            End Set
        End Property

        Public Shared Function getUserAuswahlModultypForecolor() As Drawing.Color
            Return farbeinstellung.userAuswahlModustypForeColor
        End Function

        Public Shared Function getPVModuleFilterLineBackcolor() As Drawing.Color
            Return farbeinstellung.PVModuleFilterLineBackColor
        End Function

        Public Shared Function getLightGrayBackcolor() As Drawing.Color
            Return farbeinstellung.lightGrayBackColor
        End Function
        Public Shared Function getRegKartenDefaultBackColor() As Drawing.Color
            Return farbeinstellung.regKartenDefaultBackColor
        End Function

        Public Shared Function getBackcolor() As Drawing.Color
            Return farbeinstellung.backColor
        End Function

        ''' <summary>
        ''' Reads regKartensubBackColor, the same field as getRegKartenSubBackColor, so active and
        ''' inactive sub tabs currently share one colour.
        ''' </summary>
        Public Shared Function getRegKartenAktiveSubBackColor() As Drawing.Color
            Return farbeinstellung.regKartensubBackColor
        End Function

        Public Shared Function getRegKartenSubBackColor() As Drawing.Color
            Return farbeinstellung.regKartensubBackColor
        End Function

        Public Shared Function getRegKartenTopBackColor() As Drawing.Color
            Return farbeinstellung.regKartenTopBackColor
        End Function

        ''' <summary>
        ''' Bottom content uses the default back colour, so it changes together with
        ''' getDefaultBackColor and getInhaltBackcolor.
        ''' </summary>
        Public Shared Function getBottomContentBackColor() As Drawing.Color
            Return getDefaultBackColor()
        End Function

        Public Shared Function getInhaltBorderColor() As Drawing.Color
            Return farbeinstellung.inhaltBorderColor
        End Function

        ''' <summary>
        ''' The content header gradient runs from the second highlight colour on the left to the
        ''' main highlight colour on the right.
        ''' </summary>
        Public Shared Function getInhaltHeadColorLeft() As Drawing.Color
            Return getHighlightSecondBackColor()
        End Function

        Public Shared Function getInhaltHeadColorRight() As Drawing.Color
            Return getHighlightBackColor()
        End Function

        ''' <summary>
        ''' Border and fill of MELVATOPfeil reuse the default fore colour and the second default back
        ''' colour, so they follow those settings.
        ''' </summary>
        Public Shared Function getMELVATOPfeilBorder() As Drawing.Color
            Return getDefaultForeColor()
        End Function

        Public Shared Function getMELVATOPfeilBackColor() As Drawing.Color
            Return getDefaultSecondDefaultBackColor()
        End Function

        Public Shared Function getHeadlineForecolor() As Drawing.Color
            Return farbeinstellung.headLineForeColor
        End Function

        Public Shared Function getHeaderAktiveTitelForecolor() As Drawing.Color
            Return farbeinstellung.headerAktiveTitleForeColor
        End Function

        Public Shared Function getHeaderTitelForecolor() As Drawing.Color
            Return farbeinstellung.headerTitleForeColor
        End Function

        Public Shared Function getRegKartenDefaultForeColor() As Drawing.Color
            ' With the PVscout20Design design the colour comes from the settings; otherwise
            ' Registerkarten decides it, so changes to farbeinstellung have no effect there.
            If PVscout20Design() Then
                Return farbeinstellung.RegKartenDefaultForeColor
            Else
                Return Registerkarten.getRegisterkartenDefaultForecolor
            End If
        End Function

        Public Shared Function getDefaultBorderColor() As Drawing.Color
            Return farbeinstellung.defaultBorderColor
        End Function

        Public Shared Function getContentBackColor() As Drawing.Color
            Return farbeinstellung.contentBackColor
        End Function

        Public Shared Function getDefaultForeColor() As Drawing.Color
            Return farbeinstellung.defaultForeColor
        End Function

        ''' <summary>
        ''' Same value as getDefaultBackColor; kept separate so content areas can later take their
        ''' own colour without changing callers.
        ''' </summary>
        Public Shared Function getInhaltBackcolor() As Drawing.Color
            Return getDefaultBackColor()
        End Function

        Public Shared Function getDefaultBackColor() As Drawing.Color
            Return farbeinstellung.defaultBackColor
        End Function

        Public Shared Function getRedHighlightingColor() As Drawing.Color
            Return farbeinstellung.redHighlightingColor
        End Function

        Public Shared Function getHighlightBackColor() As Drawing.Color
            Return farbeinstellung.highlightBackColor
        End Function

        Public Shared Function getHighlightSecondBackColor() As Drawing.Color
            Return farbeinstellung.highlightSecondBackColor
        End Function

        Public Shared Function getDarkHighlightBackColor() As Drawing.Color
            Return farbeinstellung.darkHighlightBackcolor
        End Function

        Public Shared Function getDefaultSecondDefaultBackColor() As Drawing.Color
            Return farbeinstellung.defaultSecondDefaultBackColor
        End Function

        Public Shared Function getSecondDefaultForeColor() As Drawing.Color
            Return farbeinstellung.secondDefaultForeColor
        End Function

        Public Shared Function getDefaultErrorForeColor() As Drawing.Color
            Return farbeinstellung.defaultErrorForeColor
        End Function


        Public Shared Function getPicButtonSchleier() As Drawing.Color
            ' Gray with alpha 75 of 255, roughly 29 percent opacity, so the button image stays
            ' visible beneath the grey veil.
            Return Drawing.Color.FromArgb(75, Drawing.Color.Gray.R, Drawing.Color.Gray.G, Drawing.Color.Gray.B)
        End Function

    End Class

End Namespace
