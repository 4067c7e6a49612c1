Namespace My.Resources

    Partial Friend Module Resources

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dibuBannerLogoLeft() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dibuBannerLogoLeft", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property dibuDruckHeaderLeft() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dibuDruckHeaderLeft", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ECO() As String
            Get
                Return ResourceManager.GetString("ECO", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ECO_S_135_130() As String
            Get
                Return ResourceManager.GetString("ECO_S_135-130", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ECO_S_135_130_AUFSITZ() As String
            Get
                Return ResourceManager.GetString("ECO_S_135-130-AUFSITZ", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ECO_S_EXTRA() As String
            Get
                Return ResourceManager.GetString("ECO_S_EXTRA", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ECO_S_EXTRA_AUFSITZ() As String
            Get
                Return ResourceManager.GetString("ECO_S_EXTRA-AUFSITZ", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property EigeneDocsEdit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EigeneDocsEdit", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Einstrahlung_TR() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Einstrahlung_TR", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property en_GB() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("en_GB", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property alvavel() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("alvavel", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property alvavelBanner() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("alvavelBanner", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property alvavelBriefkopf() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("alvavelBriefkopf", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property alvavelLogo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("alvavelLogo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property escPVplaner() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("escPVplaner", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property escPVplanerBanner() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("escPVplanerBanner", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property escPVplanerSeitelogo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("escPVplanerSeitelogo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property FIXZ15() As String
            Get
                Return ResourceManager.GetString("FIXZ15", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property FIXZ15_OBEN() As String
            Get
                Return ResourceManager.GetString("FIXZ15_OBEN", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property FIXZ15_UNTEN() As String
            Get
                Return ResourceManager.GetString("FIXZ15_UNTEN", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property FIXZ7() As String
            Get
                Return ResourceManager.GetString("FIXZ7", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property FIXZ7_OBEN() As String
            Get
                Return ResourceManager.GetString("FIXZ7_OBEN", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property FIXZ7_UNTEN() As String
            Get
                Return ResourceManager.GetString("FIXZ7_UNTEN", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property FixZParameter() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FixZParameter", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property fr_FR() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fr_FR", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Giant200_1zu100() As String
            Get
                Return ResourceManager.GetString("Giant200_1zu100", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Giant200_1zu200() As String
            Get
                Return ResourceManager.GetString("Giant200_1zu200", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Giebelgaube() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Giebelgaube", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property GPlanBriefLogo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GPlanBriefLogo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property GPlanClean() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GPlanClean", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property GPlanLogo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GPlanLogo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPV_01_0007_13() As String
            Get
                Return ResourceManager.GetString("GPV_01_0007_13", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPV_01_0007_31() As String
            Get
                Return ResourceManager.GetString("GPV_01_0007_31", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPV_01_0007_37() As String
            Get
                Return ResourceManager.GetString("GPV_01_0007_37", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPV_01_0007_39() As String
            Get
                Return ResourceManager.GetString("GPV_01_0007_39", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPV_01_0007_40() As String
            Get
                Return ResourceManager.GetString("GPV_01_0007_40", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPV_01_0007_41() As String
            Get
                Return ResourceManager.GetString("GPV_01_0007_41", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPV_01_0007_42() As String
            Get
                Return ResourceManager.GetString("GPV_01_0007_42", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPV_01_0007_43() As String
            Get
                Return ResourceManager.GetString("GPV_01_0007_43", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPV_01_0007_43_2() As String
            Get
                Return ResourceManager.GetString("GPV_01_0007_43_2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPV_01_0007_44() As String
            Get
                Return ResourceManager.GetString("GPV_01_0007_44", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPV_01_0007_44_2() As String
            Get
                Return ResourceManager.GetString("GPV_01_0007_44_2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPV_01_0008_03() As String
            Get
                Return ResourceManager.GetString("GPV_01_0008_03", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPV_01_0008_04() As String
            Get
                Return ResourceManager.GetString("GPV_01_0008_04", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPV_01_0009_20() As String
            Get
                Return ResourceManager.GetString("GPV_01_0009_20", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPV_02_0003_01() As String
            Get
                Return ResourceManager.GetString("GPV_02_0003_01", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPV_02_0003_03() As String
            Get
                Return ResourceManager.GetString("GPV_02_0003_03", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPV_02_0003_04() As String
            Get
                Return ResourceManager.GetString("GPV_02_0003_04", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property GPV_02_0003_12() As String
            Get
                Return ResourceManager.GetString("GPV_02_0003_12", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property GQBanner() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GQBanner", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property GQBriefkopf() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GQBriefkopf", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property HDC() As String
            Get
                Return ResourceManager.GetString("HDC", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property HDC1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("HDC1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property HL() As String
            Get
                Return ResourceManager.GetString("HL", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property hu_HU() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("hu_HU", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property it_IT() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("it_IT", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Jura_Artikelnummern() As String
            Get
                Return ResourceManager.GetString("Jura_Artikelnummern", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property MiveTro_Befestigungsmittel() As String
            Get
                Return ResourceManager.GetString("MiveTro_Befestigungsmittel", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property MiveTro_Klemmen() As String
            Get
                Return ResourceManager.GetString("MiveTro_Klemmen", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property MiveTro_Schienen() As String
            Get
                Return ResourceManager.GetString("MiveTro_Schienen", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property MiveTro_Schrauben() As String
            Get
                Return ResourceManager.GetString("MiveTro_Schrauben", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property MiveTro_Unterkonstruktion() As String
            Get
                Return ResourceManager.GetString("MiveTro_Unterkonstruktion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property KA2Hv() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("KA2Hv", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
