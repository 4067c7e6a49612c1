' The setting names the standard company settings of ModPVscout.65/66 (doStandardEinstellungen,
' doStandardEinstellungenLANDANEX) write. Where a group already holds the value under another name
' the name reads and writes that one; the others are plain values of the group.
Partial Public Class FirmenEinstellungen

    Partial Public Class BannerEinstellung
        ''' <summary>
        ''' Plain Boolean, False until set; it is also the one store behind sichtbar, so either name
        ''' reads what the other last wrote.
        ''' </summary>
        Public Property anzeigen As Boolean
        Public Property sichtbar As Boolean
            Get
                Return anzeigen
            End Get
            Set(ByVal value As Boolean)
                anzeigen = value
            End Set
        End Property
        ''' <summary>
        ''' Reads and writes the group's bannerHoehe, so a standard value set here and the banner's
        ''' own height setting are one number.
        ''' </summary>
        Public Property hoehe As Integer
            Get
                Return bannerHoehe
            End Get
            Set(ByVal value As Integer)
                bannerHoehe = value
            End Set
        End Property
        ''' <summary>
        ''' Same pattern for the colour: hintergrundFarbe is another name for bannerFarbe, and bild
        ''' below for bannerBild.
        ''' </summary>
        Public Property hintergrundFarbe As Color
            Get
                Return bannerFarbe
            End Get
            Set(ByVal value As Color)
                bannerFarbe = value
            End Set
        End Property
        Public Property bild As Image
            Get
                Return bannerBild
            End Get
            Set(ByVal value As Image)
                bannerBild = value
            End Set
        End Property
        ''' <summary>
        ''' Plain String with no field of its own behind it; Nothing until the standard settings
        ''' write it.
        ''' </summary>
        Public Property bildLink As String
    End Class

    Partial Public Class StatusLeistenEinstellung
        ''' <summary>
        ''' Plain String, Nothing until set, while the colour and font below go to vordergrundFarbe
        ''' and schriftArt.
        ''' </summary>
        Public Property statusText As String
        Public Property statusFarbe As Color
            Get
                Return vordergrundFarbe
            End Get
            Set(ByVal value As Color)
                vordergrundFarbe = value
            End Set
        End Property
        Public Property statusFont As Font
            Get
                Return schriftArt
            End Get
            Set(ByVal value As Font)
                schriftArt = value
            End Set
        End Property
    End Class

    Partial Public Class NavigationsEinstellung
        ''' <summary>
        ''' Plain values that stay False until the standard settings set them.
        ''' </summary>
        Public Property sichtbar As Boolean
        Public Property nichtVerfuegbareMenuepunkteAusblenden As Boolean
    End Class

    Partial Public Class MenueLeistenEinstellung
        ''' <summary>
        ''' hintergrundFarbe reaches hintergrundFarbeLeiste; the font names below split between
        ''' schriftArtLeiste (schriftart, schriftFont) and schriftartItem (auswahlSchriftFont), so
        ''' the selection font is stored apart from the bar font.
        ''' </summary>
        Public Property hintergrundFarbe As Color
            Get
                Return hintergrundFarbeLeiste
            End Get
            Set(ByVal value As Color)
                hintergrundFarbeLeiste = value
            End Set
        End Property
        ''' <summary>
        ''' schriftFarbe and textFarbe both read and write vordergrundFarbeLeiste, so whichever is
        ''' set last wins: setting schriftFarbe to Black and then textFarbe to White leaves both
        ''' reading White.
        ''' </summary>
        Public Property schriftFarbe As Color
            Get
                Return vordergrundFarbeLeiste
            End Get
            Set(ByVal value As Color)
                vordergrundFarbeLeiste = value
            End Set
        End Property
        Public Property textFarbe As Color
            Get
                Return vordergrundFarbeLeiste
            End Get
            Set(ByVal value As Color)
                vordergrundFarbeLeiste = value
            End Set
        End Property
        ''' <summary>
        ''' The selection colour is the hover colour mousOverFarbe under a second name.
        ''' </summary>
        Public Property auswahlFarbe As Color
            Get
                Return mousOverFarbe
            End Get
            Set(ByVal value As Color)
                mousOverFarbe = value
            End Set
        End Property
        Public Property schriftart As Font
            Get
                Return schriftArtLeiste
            End Get
            Set(ByVal value As Font)
                schriftArtLeiste = value
            End Set
        End Property
        ''' <summary>
        ''' A second name for schriftArtLeiste, like schriftart above; both return the same Font
        ''' object.
        ''' </summary>
        Public Property schriftFont As Font
            Get
                Return schriftArtLeiste
            End Get
            Set(ByVal value As Font)
                schriftArtLeiste = value
            End Set
        End Property
        Public Property auswahlSchriftFont As Font
            Get
                Return schriftartItem
            End Get
            Set(ByVal value As Font)
                schriftartItem = value
            End Set
        End Property
    End Class

    Partial Public Class UserFrameEinstellung
        ''' <summary>
        ''' verlaufsModus and hintergrundFrameModus share farbVerlauf, so the gradient mode and the
        ''' frame background mode are one setting and the last assignment wins.
        ''' </summary>
        Public Property verlaufsModus As System.Drawing.Drawing2D.LinearGradientMode
            Get
                Return farbVerlauf
            End Get
            Set(ByVal value As System.Drawing.Drawing2D.LinearGradientMode)
                farbVerlauf = value
            End Set
        End Property
        Public Property hintergrundFrameModus As System.Drawing.Drawing2D.LinearGradientMode
            Get
                Return farbVerlauf
            End Get
            Set(ByVal value As System.Drawing.Drawing2D.LinearGradientMode)
                farbVerlauf = value
            End Set
        End Property
        ''' <summary>
        ''' titelHoehe is the frame's hoehe, and abstandOben and abstandLinks below are paddingTop
        ''' and paddingLeft.
        ''' </summary>
        Public Property titelHoehe As Integer
            Get
                Return hoehe
            End Get
            Set(ByVal value As Integer)
                hoehe = value
            End Set
        End Property
        Public Property abstandOben As Integer
            Get
                Return paddingTop
            End Get
            Set(ByVal value As Integer)
                paddingTop = value
            End Set
        End Property
        Public Property abstandLinks As Integer
            Get
                Return paddingLeft
            End Get
            Set(ByVal value As Integer)
                paddingLeft = value
            End Set
        End Property
        ''' <summary>
        ''' Unlike top and left, the right and bottom spacings have no padding field behind them;
        ''' they are plain Integers starting at 0.
        ''' </summary>
        Public Property abstandRechts As Integer
        Public Property abstandUnten As Integer
        Public Property titel As String
        ''' <summary>
        ''' zeigeRahmen holds the value and rahmenAnzeigen is its second name; the pairs
        ''' zeigeTitel/titelAnzeigen and groessenAenderbar/groesseAenderbar below follow the same
        ''' pattern, each pair with one stored Boolean.
        ''' </summary>
        Public Property zeigeRahmen As Boolean
        Public Property rahmenAnzeigen As Boolean
            Get
                Return zeigeRahmen
            End Get
            Set(ByVal value As Boolean)
                zeigeRahmen = value
            End Set
        End Property
        Public Property zeigeTitel As Boolean
        Public Property titelAnzeigen As Boolean
            Get
                Return zeigeTitel
            End Get
            Set(ByVal value As Boolean)
                zeigeTitel = value
            End Set
        End Property
        ''' <summary>
        ''' Plain values of the frame, False or 0 until set; none of them is an alias.
        ''' </summary>
        Public Property zeigeVerlauf As Boolean
        Public Property abgerundet As Boolean
        Public Property eckenRadius As Integer
        Public Property innenAbstand As Integer
        Public Property schattenAnzeigen As Boolean
        Public Property userFrameVerdeckend As Boolean
        Public Property schliessbar As Boolean
        Public Property verschiebbar As Boolean
        Public Property groessenAenderbar As Boolean
        Public Property groesseAenderbar As Boolean
            Get
                Return groessenAenderbar
            End Get
            Set(ByVal value As Boolean)
                groessenAenderbar = value
            End Set
        End Property
    End Class

    Partial Public Class FarbEinstellung
        ''' <summary>
        ''' Every colour here is a plain property with no alias. An unset colour stays Color.Empty,
        ''' the default of the Color structure, so Color.IsEmpty tells an unset colour from a chosen
        ''' one, even a transparent black.
        ''' </summary>
        Public Property hintergrundFarbe As Color
        Public Property panelHintergrundFarbe As Color
        Public Property panelRahmenFarbe As Color
        Public Property gruppenHintergrundFarbe As Color
        Public Property gruppenRahmenFarbe As Color
        Public Property gruppenSchriftfarbe As Color
        Public Property schriftfarbe As Color
        Public Property textBoxHintergrundFarbe As Color
        Public Property comboBoxHintergrundFarbe As Color
        Public Property listBoxHintergrundFarbe As Color
        Public Property textBoxRahmenFarbe As Color
        Public Property comboBoxRahmenFarbe As Color
        Public Property listBoxRahmenFarbe As Color
        Public Property nichtEditierbarSchriftfarbe As Color
        Public Property labelSchriftfarbe As Color
        Public Property editierbarSchriftfarbe As Color
        ''' <summary>
        ''' The table colours are set independently; tabelleZeileHintergrundFarbe does not follow
        ''' tabelleHintergrundFarbe.
        ''' </summary>
        Public Property tabelleHintergrundFarbe As Color
        Public Property tabelleRahmenFarbe As Color
        Public Property tabelleKopfHintergrundFarbe As Color
        Public Property tabelleKopfSchriftfarbe As Color
        Public Property tabelleZeileHintergrundFarbe As Color
        Public Property tabelleAuswahlFarbe As Color
        ''' <summary>
        ''' The button colours likewise stay Color.Empty until the standard settings write them.
        ''' </summary>
        Public Property buttonHintergrundFarbe As Color
        Public Property buttonSchriftfarbe As Color
    End Class

End Class
