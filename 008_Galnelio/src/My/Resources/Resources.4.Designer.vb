Namespace My.Resources

    Partial Friend Module Resources

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ALUGrid_Suedwind1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ALUGrid_Suedwind1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Sucht eine lokalisierte Zeichenfolge nach.
        '''</summary>
        Friend ReadOnly Property AluGrid_WindsafeBleche() As String
            Get
                Return ResourceManager.GetString("AluGrid_WindsafeBleche", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''   Sucht eine lokalisierte Zeichenfolge nach.
        '''</summary>
        Friend ReadOnly Property AluschieneAnbindung() As String
            Get
                Return ResourceManager.GetString("AluschieneAnbindung", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''   Sucht eine lokalisierte Zeichenfolge nach.
        '''</summary>
        Friend ReadOnly Property AluschieneDCQ() As String
            Get
                Return ResourceManager.GetString("AluschieneDCQ", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''   Sucht eine lokalisierte Zeichenfolge nach.
        '''</summary>
        Friend ReadOnly Property Alusol() As String
            Get
                Return ResourceManager.GetString("Alusol", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BannerLogo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BannerLogo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BannerLogoRechts() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BannerLogoRechts", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BannerLogoRenvotro() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BannerLogoRenvotro", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BE_Holz() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BE_Holz", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BE_Stahl() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BE_Stahl", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Sucht eine lokalisierte Zeichenfolge nach.
        '''</summary>
        Friend ReadOnly Property BIBERSCHWANZ6MM() As String
            Get
                Return ResourceManager.GetString("BIBERSCHWANZ6MM", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''   Sucht eine lokalisierte Zeichenfolge nach.
        '''</summary>
        Friend ReadOnly Property BIBERSCHWANZ6MM_AUFSITZ() As String
            Get
                Return ResourceManager.GetString("BIBERSCHWANZ6MM_AUFSITZ", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''   Sucht eine lokalisierte Zeichenfolge nach.
        '''</summary>
        Friend ReadOnly Property Big101_1zu100() As String
            Get
                Return ResourceManager.GetString("Big101_1zu100", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''   Sucht eine lokalisierte Zeichenfolge nach.
        '''</summary>
        Friend ReadOnly Property Big101_1zu200() As String
            Get
                Return ResourceManager.GetString("Big101_1zu200", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''   Sucht eine lokalisierte Zeichenfolge nach.
        '''</summary>
        Friend ReadOnly Property Big101EPR_1zu100() As String
            Get
                Return ResourceManager.GetString("Big101EPR_1zu100", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''   Sucht eine lokalisierte Zeichenfolge nach.
        '''</summary>
        Friend ReadOnly Property Big101EPR_1zu200() As String
            Get
                Return ResourceManager.GetString("Big101EPR_1zu200", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''   Sucht eine lokalisierte Zeichenfolge nach.
        '''</summary>
        Friend ReadOnly Property Big101X_1zu100() As String
            Get
                Return ResourceManager.GetString("Big101X_1zu100", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''   Sucht eine lokalisierte Zeichenfolge nach.
        '''</summary>
        Friend ReadOnly Property Big101X_1zu200() As String
            Get
                Return ResourceManager.GetString("Big101X_1zu200", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''   Sucht eine lokalisierte Zeichenfolge nach.
        '''</summary>
        Friend ReadOnly Property Big121_1zu100() As String
            Get
                Return ResourceManager.GetString("Big121_1zu100", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''   Sucht eine lokalisierte Zeichenfolge nach.
        '''</summary>
        Friend ReadOnly Property Big121_1zu200() As String
            Get
                Return ResourceManager.GetString("Big121_1zu200", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''   Sucht eine lokalisierte Zeichenfolge nach.
        '''</summary>
        Friend ReadOnly Property Big150N_1zu100() As String
            Get
                Return ResourceManager.GetString("Big150N_1zu100", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''   Sucht eine lokalisierte Zeichenfolge nach.
        '''</summary>
        Friend ReadOnly Property Big150N_1zu200() As String
            Get
                Return ResourceManager.GetString("Big150N_1zu200", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''   Sucht eine lokalisierte Zeichenfolge nach.
        '''</summary>
        Friend ReadOnly Property Big150V_1zu100() As String
            Get
                Return ResourceManager.GetString("Big150V_1zu100", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''   Sucht eine lokalisierte Zeichenfolge nach.
        '''</summary>
        Friend ReadOnly Property Big150V_1zu200() As String
            Get
                Return ResourceManager.GetString("Big150V_1zu200", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IxdalinWelneliaPVBanner() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IxdalinWelneliaPVBanner", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IxdalinWelneliaPVBriefkopf_neu() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IxdalinWelneliaPVBriefkopf_neu", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IxdalinWelneliaPVSeiteLogo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IxdalinWelneliaPVSeiteLogo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ralberelbriefkopf() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ralberelbriefkopf", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RalberelWelneliaSeiteLogo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RalberelWelneliaSeiteLogo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property cis_modul() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cis_modul", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property CollapsibleGroupboxMinus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CollapsibleGroupboxMinus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property CollapsibleGroupboxPlus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CollapsibleGroupboxPlus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Sucht eine lokalisierte Zeichenfolge nach.
        '''</summary>
        Friend ReadOnly Property cultureinfo() As String
            Get
                Return ResourceManager.GetString("cultureinfo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property da_DK() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("da_DK", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Dachfenster() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dachfenster", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Sucht eine lokalisierte Zeichenfolge nach.
        '''</summary>
        Friend ReadOnly Property DC_L() As String
            Get
                Return ResourceManager.GetString("DC-L", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''   Sucht eine lokalisierte Zeichenfolge nach.
        '''</summary>
        Friend ReadOnly Property DC_Q() As String
            Get
                Return ResourceManager.GetString("DC-Q", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property de_CH() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("de_CH", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property de_DE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("de_DE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DefaultDruckHeaderLeft() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DefaultDruckHeaderLeft", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DefaultDruckHeaderLeft_Brabelor() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DefaultDruckHeaderLeft_Brabelor", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DefaultDruckHeaderLeft_LANDANEX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DefaultDruckHeaderLeft_LANDANEX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DefaultDruckHeaderLeft_RenvoTro() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DefaultDruckHeaderLeft_RenvoTro", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DefaultDruckHeaderLeft_Zenlalio() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DefaultDruckHeaderLeft_Zenlalio", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DefaultDruckHeaderMiddle() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DefaultDruckHeaderMiddle", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DefaultDruckHeaderMiddle_Brabelor() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DefaultDruckHeaderMiddle_Brabelor", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DefaultDruckHeaderMiddle_LANDANEX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DefaultDruckHeaderMiddle_LANDANEX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DefaultDruckHeaderMiddle_Renvotro() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DefaultDruckHeaderMiddle_Renvotro", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DefaultDruckHeaderMiddle_Zenlalio() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DefaultDruckHeaderMiddle_Zenlalio", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DefaultDruckHeaderMiddle_Zenlalio1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DefaultDruckHeaderMiddle_Zenlalio1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DefaultDruckHeaderRight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DefaultDruckHeaderRight", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DefaultDruckHeaderRight_Brabelor() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DefaultDruckHeaderRight_Brabelor", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DefaultDruckHeaderRight_LANDANEX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DefaultDruckHeaderRight_LANDANEX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DefaultDruckHeaderRight_Renvotro() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DefaultDruckHeaderRight_Renvotro", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property DefaultDruckHeaderRight_Zenlalio() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DefaultDruckHeaderRight_Zenlalio", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Sucht eine lokalisierte Zeichenfolge nach.
        '''</summary>
        Friend ReadOnly Property DHAluZu() As String
            Get
                Return ResourceManager.GetString("DHAluZu", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''   Sucht eine lokalisierte Zeichenfolge nach.
        '''</summary>
        Friend ReadOnly Property DHSchieferZub() As String
            Get
                Return ResourceManager.GetString("DHSchieferZub", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property diagramDefault() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("diagramDefault", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''   Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property diagramHover() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("diagramHover", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
