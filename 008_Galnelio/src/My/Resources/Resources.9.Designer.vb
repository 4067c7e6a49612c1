Namespace My.Resources

    Partial Module Resources

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Renriza_Calnovia_Unterkonstruktion() As String
            Get
                Return ResourceManager.GetString("Renriza_Calnovia_Unterkonstruktion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RenrizaBanner() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RenrizaBanner", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RenrizaBriefkopf() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RenrizaBriefkopf", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RenrizaLogo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RenrizaLogo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SOV00002() As String
            Get
                Return ResourceManager.GetString("SOV00002", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SOV00002_img() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SOV00002_img", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SOV00003() As String
            Get
                Return ResourceManager.GetString("SOV00003", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SOV00003_img() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SOV00003_img", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SOV00004() As String
            Get
                Return ResourceManager.GetString("SOV00004", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SOV00004_img() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SOV00004_img", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SOV00005() As String
            Get
                Return ResourceManager.GetString("SOV00005", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SOV00005_img() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SOV00005_img", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SOV00032() As String
            Get
                Return ResourceManager.GetString("SOV00032", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SOV000321() As String
            Get
                Return ResourceManager.GetString("SOV000321", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SOV00033() As String
            Get
                Return ResourceManager.GetString("SOV00033", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SOV000331() As String
            Get
                Return ResourceManager.GetString("SOV000331", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SOV00036() As String
            Get
                Return ResourceManager.GetString("SOV00036", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SOV00116() As String
            Get
                Return ResourceManager.GetString("SOV00116", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SOV001161() As String
            Get
                Return ResourceManager.GetString("SOV001161", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SOV00230() As String
            Get
                Return ResourceManager.GetString("SOV00230", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SOV002301() As String
            Get
                Return ResourceManager.GetString("SOV002301", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SOV00273() As String
            Get
                Return ResourceManager.GetString("SOV00273", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SOV00273_img() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SOV00273_img", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SOV00279() As String
            Get
                Return ResourceManager.GetString("SOV00279", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SOV00294() As String
            Get
                Return ResourceManager.GetString("SOV00294", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SOV00309() As String
            Get
                Return ResourceManager.GetString("SOV00309", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SOV00309_img() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SOV00309_img", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SOV00311() As String
            Get
                Return ResourceManager.GetString("SOV00311", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SOV00311_img() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SOV00311_img", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SOV00404() As String
            Get
                Return ResourceManager.GetString("SOV00404", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SOV00488() As String
            Get
                Return ResourceManager.GetString("SOV00488", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SOV00488_img() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SOV00488_img", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SOV00594() As String
            Get
                Return ResourceManager.GetString("SOV00594", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SOV00594_img() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SOV00594_img", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SplashOrAboutBox_IxraTec() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SplashOrAboutBox-IxraTec", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SplashOrAboutBox_Minovio() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SplashOrAboutBox-Minovio", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SplashOrAboutBoxBrabelor() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SplashOrAboutBoxBrabelor", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SplashOrAboutBoxFenreRio() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SplashOrAboutBoxFenreRio", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SplashOrAboutBoxBackground1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SplashOrAboutBoxBackground1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SplashOrAboutBoxBackground2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SplashOrAboutBoxBackground2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SplashOrAboutBoxObrotor() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SplashOrAboutBoxObrotor", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SplashOrAboutBoxPlatinum() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SplashOrAboutBoxPlatinum", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SplashOrAboutBoxAlbevex() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SplashOrAboutBoxAlbevex", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SplashOrAboutBoxMelvato_Neu() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SplashOrAboutBoxMelvato_Neu", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SplashRenvotro() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SplashRenvotro", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property StandardN_1zu100() As String
            Get
                Return ResourceManager.GetString("StandardN_1zu100", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property StandardN_1zu200() As String
            Get
                Return ResourceManager.GetString("StandardN_1zu200", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property StandardPlusN_1zu100() As String
            Get
                Return ResourceManager.GetString("StandardPlusN_1zu100", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property StandardPlusN_1zu200() As String
            Get
                Return ResourceManager.GetString("StandardPlusN_1zu200", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property StandardPlusPro_1zu100() As String
            Get
                Return ResourceManager.GetString("StandardPlusPro_1zu100", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property StandardPlusPro_1zu200() As String
            Get
                Return ResourceManager.GetString("StandardPlusPro_1zu200", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property StandardPlusProEPR_1zu100() As String
            Get
                Return ResourceManager.GetString("StandardPlusProEPR_1zu100", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property StandardPlusProEPR_1zu200() As String
            Get
                Return ResourceManager.GetString("StandardPlusProEPR_1zu200", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property StandardPlusProX_1zu100() As String
            Get
                Return ResourceManager.GetString("StandardPlusProX_1zu100", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property StandardPlusProX_1zu200() As String
            Get
                Return ResourceManager.GetString("StandardPlusProX_1zu200", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property StandardPlusV_1zu100() As String
            Get
                Return ResourceManager.GetString("StandardPlusV_1zu100", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property StandardPlusV1zu200() As String
            Get
                Return ResourceManager.GetString("StandardPlusV1zu200", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property StandardPro_1zu100() As String
            Get
                Return ResourceManager.GetString("StandardPro_1zu100", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property StandardPro_1zu200() As String
            Get
                Return ResourceManager.GetString("StandardPro_1zu200", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property StandardProEPR_1zu100() As String
            Get
                Return ResourceManager.GetString("StandardProEPR_1zu100", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property StandardProEPR_1zu200() As String
            Get
                Return ResourceManager.GetString("StandardProEPR_1zu200", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property StandardProX_1zu100() As String
            Get
                Return ResourceManager.GetString("StandardProX_1zu100", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property StandardProX_1zu200() As String
            Get
                Return ResourceManager.GetString("StandardProX_1zu200", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
