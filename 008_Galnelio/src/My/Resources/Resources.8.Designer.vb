Option Strict On
Option Explicit On

Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property Calnovia_DKArtikel() As String
            Get
                Return ResourceManager.GetString("Calnovia_DKArtikel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Calnovia_Haken() As String
            Get
                Return ResourceManager.GetString("Calnovia_Haken", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Calnovia_Klemmen() As String
            Get
                Return ResourceManager.GetString("Calnovia_Klemmen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Calnovia_Velterex_Artikelnummer() As String
            Get
                Return ResourceManager.GetString("Calnovia_Velterex_Artikelnummer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Calnovia_Schiene() As String
            Get
                Return ResourceManager.GetString("Calnovia_Schiene", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Calnovia_Schrauben() As String
            Get
                Return ResourceManager.GetString("Calnovia_Schrauben", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Calnovia_Stuetze() As String
            Get
                Return ResourceManager.GetString("Calnovia_Stuetze", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Calnovia_Unterkonstruktion() As String
            Get
                Return ResourceManager.GetString("Calnovia_Unterkonstruktion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property WelvotiaSplashOrAboutBox() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WelvotiaSplashOrAboutBox", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SDC() As String
            Get
                Return ResourceManager.GetString("SDC", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SDC1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SDC1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SewafixHochkant() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SewafixHochkant", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SewafixQuer() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SewafixQuer", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SG10605() As String
            Get
                Return ResourceManager.GetString("SG10605", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SG10608() As String
            Get
                Return ResourceManager.GetString("SG10608", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SG10610() As String
            Get
                Return ResourceManager.GetString("SG10610", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SG10715() As String
            Get
                Return ResourceManager.GetString("SG10715", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SG10725() As String
            Get
                Return ResourceManager.GetString("SG10725", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Sicherheitsbeiwerte() As String
            Get
                Return ResourceManager.GetString("Sicherheitsbeiwerte", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SO_AY027_0000() As String
            Get
                Return ResourceManager.GetString("SO_AY027_0000", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SO_AY028_0000() As String
            Get
                Return ResourceManager.GetString("SO_AY028_0000", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SO_AY029_0000() As String
            Get
                Return ResourceManager.GetString("SO_AY029_0000", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SO_AY030_0000() As String
            Get
                Return ResourceManager.GetString("SO_AY030_0000", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SO_AY031_0000() As String
            Get
                Return ResourceManager.GetString("SO_AY031_0000", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SO_AY032_0000() As String
            Get
                Return ResourceManager.GetString("SO_AY032_0000", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SO_AY033_0000() As String
            Get
                Return ResourceManager.GetString("SO_AY033_0000", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SO_AY034_0000() As String
            Get
                Return ResourceManager.GetString("SO_AY034_0000", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SO_AY041_0000() As String
            Get
                Return ResourceManager.GetString("SO_AY041_0000", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SO_AY042_0000() As String
            Get
                Return ResourceManager.GetString("SO_AY042_0000", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SO_AY050_0000() As String
            Get
                Return ResourceManager.GetString("SO_AY050_0000", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AlbevexBanner() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AlbevexBanner", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AlbevexBannerLogoLeft() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AlbevexBannerLogoLeft", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AlbevexBannerLogoMitte() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AlbevexBannerLogoMitte", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AlbevexBannerLogoMitteDruck() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AlbevexBannerLogoMitteDruck", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AlbevexBannerLogoRechts() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AlbevexBannerLogoRechts", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AlbevexBannerLogoRechtsDruck() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AlbevexBannerLogoRechtsDruck", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AlbevexBannerMitteRechts() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AlbevexBannerMitteRechts", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AlbevexDruckLogo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AlbevexDruckLogo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property AlbevexIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("AlbevexIcon", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AlbevexNavigationLogoLinks() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AlbevexNavigationLogoLinks", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AlbevexNavigationLogoRechts() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AlbevexNavigationLogoRechts", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LANDANEX_Befestigungsmittel() As String
            Get
                Return ResourceManager.GetString("LANDANEX_Befestigungsmittel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LANDANEX_Klemmen() As String
            Get
                Return ResourceManager.GetString("LANDANEX_Klemmen", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property LANDANEX_Plan() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("LANDANEX_Plan", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property LANDANEX_Schienen() As String
            Get
                Return ResourceManager.GetString("LANDANEX_Schienen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LANDANEX_Schrauben() As String
            Get
                Return ResourceManager.GetString("LANDANEX_Schrauben", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LANDANEX_Unterkonstruktion() As String
            Get
                Return ResourceManager.GetString("LANDANEX_Unterkonstruktion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property LANDANEXBannerBottom() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LANDANEXBannerBottom", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property LANDANEXBannerTop() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LANDANEXBannerTop", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property LANDANEXBranding() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LANDANEXBranding", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SOLO() As String
            Get
                Return ResourceManager.GetString("SOLO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SOLOLIGHT() As String
            Get
                Return ResourceManager.GetString("SOLOLIGHT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SOLOPLUS() As String
            Get
                Return ResourceManager.GetString("SOLOPLUS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property GarlerenBanner() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GarlerenBanner", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property GarlerenLogo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GarlerenLogo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property Renriza() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Renriza", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Renriza_Calnovia_Artikel() As String
            Get
                Return ResourceManager.GetString("Renriza_Calnovia_Artikel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Renriza_Calnovia_DKArtikel() As String
            Get
                Return ResourceManager.GetString("Renriza_Calnovia_DKArtikel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Renriza_Calnovia_Haken() As String
            Get
                Return ResourceManager.GetString("Renriza_Calnovia_Haken", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Renriza_Calnovia_Klemmen() As String
            Get
                Return ResourceManager.GetString("Renriza_Calnovia_Klemmen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Renriza_Calnovia_Schiene() As String
            Get
                Return ResourceManager.GetString("Renriza_Calnovia_Schiene", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Renriza_Calnovia_Schrauben() As String
            Get
                Return ResourceManager.GetString("Renriza_Calnovia_Schrauben", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Renriza_Calnovia_Stuetze() As String
            Get
                Return ResourceManager.GetString("Renriza_Calnovia_Stuetze", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
