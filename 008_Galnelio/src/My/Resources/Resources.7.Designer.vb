Namespace My.Resources

    Partial Friend Module Resources

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Plan() As String
            Get
                Return CType(ResourceManager.GetObject("Plan", resourceCulture), String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PlatinumBanner() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PlatinumBanner", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PlatinumBannerLogoLeft() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PlatinumBannerLogoLeft", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PlatinumBannerLogoMitte() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PlatinumBannerLogoMitte", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PlatinumBannerLogoMitteDruck() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PlatinumBannerLogoMitteDruck", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PlatinumBannerLogoRechts() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PlatinumBannerLogoRechts", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PlatinumBannerLogoRechtsDruck() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PlatinumBannerLogoRechtsDruck", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PlatinumBannerMitteRechts() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PlatinumBannerMitteRechts", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property PlatinumIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("PlatinumIcon", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PlatinumNavigationLogoLinks() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PlatinumNavigationLogoLinks", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PlatinumNavigationLogoRechts() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PlatinumNavigationLogoRechts", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property PremiumPlus_1zu100() As String
            Get
                Return CType(ResourceManager.GetObject("PremiumPlus_1zu100", resourceCulture), String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property PremiumPlus_1zu200() As String
            Get
                Return CType(ResourceManager.GetObject("PremiumPlus_1zu200", resourceCulture), String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property PROFI() As String
            Get
                Return CType(ResourceManager.GetObject("PROFI", resourceCulture), String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property PROFIPLUS() As String
            Get
                Return CType(ResourceManager.GetObject("PROFIPLUS", resourceCulture), String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PSA2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PSA2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PVscouBannerClean() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PVscouBannerClean", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property PVscout() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("PVscout", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PVscoutClean() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PVscoutClean", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PVscoutLogo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PVscoutLogo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property PVscoutNeu() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("PVscoutNeu", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PVscoutNeuBannerLogoLeft() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PVscoutNeuBannerLogoLeft", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PVscoutNeuBannerLogoMitte() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PVscoutNeuBannerLogoMitte", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PVscoutNeuBannerLogoRechts() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PVscoutNeuBannerLogoRechts", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PVscoutNeuBannerMitteRechts() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PVscoutNeuBannerMitteRechts", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PVscoutNeuNavigationLogoLinks() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PVscoutNeuNavigationLogoLinks", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PVscoutNeuNavigationLogoRechts() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PVscoutNeuNavigationLogoRechts", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PVSpeicherLegende_DE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PVSpeicherLegende_DE", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PVSpeicherLegende_EN() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PVSpeicherLegende_EN", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Quader() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Quader", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ReDuceBild() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ReDuceBild", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property IXRATEC_Befestigungsmittel() As String
            Get
                Return CType(ResourceManager.GetObject("IXRATEC_Befestigungsmittel", resourceCulture), String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property IXRATEC_Klemmen() As String
            Get
                Return CType(ResourceManager.GetObject("IXRATEC_Klemmen", resourceCulture), String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IXRATEC_Laminatklemme() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IXRATEC_Laminatklemme", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IXRATEC_Logo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IXRATEC_Logo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IXRATEC_Mittelklemmeinheit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IXRATEC_Mittelklemmeinheit", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IXRATEC_Mittelklemmeinheit_ReLight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IXRATEC_Mittelklemmeinheit_ReLight", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property IXRATEC_Schienen() As String
            Get
                Return CType(ResourceManager.GetObject("IXRATEC_Schienen", resourceCulture), String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property IXRATEC_Schrauben() As String
            Get
                Return CType(ResourceManager.GetObject("IXRATEC_Schrauben", resourceCulture), String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property IXRATEC_Unterkonstruktion() As String
            Get
                Return CType(ResourceManager.GetObject("IXRATEC_Unterkonstruktion", resourceCulture), String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IxraTecBanner() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IxraTecBanner", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property IxraTecIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("IxraTecIcon", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IxraTecLogo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IxraTecLogo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ReJectBild() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ReJectBild", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ReLayBild() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ReLayBild", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ReLayBild1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ReLayBild1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ReLight() As String
            Get
                Return CType(ResourceManager.GetObject("ReLight", resourceCulture), String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ReLightBild1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ReLightBild1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ReLightBild2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ReLightBild2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ReSideBild() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ReSideBild", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ReSideBild2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ReSideBild2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Rundkamin() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Rundkamin", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SCHIEFER_PREFA() As String
            Get
                Return CType(ResourceManager.GetObject("SCHIEFER_PREFA", resourceCulture), String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SCHIEFER_PREFA_AUFSITZ() As String
            Get
                Return CType(ResourceManager.GetObject("SCHIEFER_PREFA_AUFSITZ", resourceCulture), String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SCHIEFER_PREFA_V() As String
            Get
                Return CType(ResourceManager.GetObject("SCHIEFER_PREFA_V", resourceCulture), String)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property SCHIEFER_PREFA_V_AUFSITZ() As String
            Get
                Return CType(ResourceManager.GetObject("SCHIEFER_PREFA_V_AUFSITZ", resourceCulture), String)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Schleppgaube() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Schleppgaube", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Calnovia_Artikel() As String
            Get
                Return CType(ResourceManager.GetObject("Calnovia_Artikel", resourceCulture), String)
            End Get
        End Property
    End Module
End Namespace
