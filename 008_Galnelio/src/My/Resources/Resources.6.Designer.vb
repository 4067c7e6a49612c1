Option Strict On
Option Explicit On


Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property Kamin() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Kamin", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property KK() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("KK", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property KK1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("KK1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Klemme_Alu() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Klemme_Alu", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Klemme_Schwarz() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Klemme_Schwarz", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property KS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("KS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Lastprofile_CSV_Import_Vorlage_2013() As String
            Get
                Return ResourceManager.GetString("Lastprofile_CSV_Import_Vorlage_2013", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lastprofile_CSV_Import_Vorlage_20131() As String
            Get
                Return ResourceManager.GetString("Lastprofile_CSV_Import_Vorlage_2013.1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lastprofile_CSV_Import_Vorlage_2014() As String
            Get
                Return ResourceManager.GetString("Lastprofile_CSV_Import_Vorlage_2014", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lastprofile_CSV_Import_Vorlage_20141() As String
            Get
                Return ResourceManager.GetString("Lastprofile_CSV_Import_Vorlage_2014.1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lastprofile_CSV_Import_Vorlage_2015() As String
            Get
                Return ResourceManager.GetString("Lastprofile_CSV_Import_Vorlage_2015", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lastprofile_CSV_Import_Vorlage_20151() As String
            Get
                Return ResourceManager.GetString("Lastprofile_CSV_Import_Vorlage_2015.1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lastprofile_CSV_Import_Vorlage_2016() As String
            Get
                Return ResourceManager.GetString("Lastprofile_CSV_Import_Vorlage_2016", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lastprofile_CSV_Import_Vorlage_20161() As String
            Get
                Return ResourceManager.GetString("Lastprofile_CSV_Import_Vorlage_2016.1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lastprofile_CSV_Import_Vorlage_2017() As String
            Get
                Return ResourceManager.GetString("Lastprofile_CSV_Import_Vorlage_2017", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Lastprofile_CSV_Import_Vorlage_20171() As String
            Get
                Return ResourceManager.GetString("Lastprofile_CSV_Import_Vorlage_2017.1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LDC() As String
            Get
                Return ResourceManager.GetString("LDC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LDC1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LDC1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LightN_1zu100() As String
            Get
                Return ResourceManager.GetString("LightN_1zu100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LightN_1zu200() As String
            Get
                Return ResourceManager.GetString("LightN_1zu200", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LightV_1zu100() As String
            Get
                Return ResourceManager.GetString("LightV_1zu100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LightV_1zu200() As String
            Get
                Return ResourceManager.GetString("LightV_1zu200", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WelneliaPV() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("WelneliaPV", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Mach1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Mach1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Mach11() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Mach1.1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Mach1FW() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Mach1FW", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Mach1FW1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Mach1FW1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property elmenia_Befestigungsmittel() As String
            Get
                Return ResourceManager.GetString("elmenia_Befestigungsmittel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property elmenia_Klemmen() As String
            Get
                Return ResourceManager.GetString("elmenia_Klemmen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property elmenia_Schienen() As String
            Get
                Return ResourceManager.GetString("elmenia_Schienen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property elmenia_Schrauben() As String
            Get
                Return ResourceManager.GetString("elmenia_Schrauben", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property elmenia_Unterkonstruktion() As String
            Get
                Return ResourceManager.GetString("elmenia_Unterkonstruktion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Medium() As String
            Get
                Return ResourceManager.GetString("Medium", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MLC() As String
            Get
                Return ResourceManager.GetString("MLC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Obrotor_Klemmen() As String
            Get
                Return ResourceManager.GetString("Obrotor_Klemmen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property obrotor_PVscoutBannerComplete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("obrotor_PVscoutBannerComplete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property obrotor_PVscoutBannerLogoLeft() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("obrotor_PVscoutBannerLogoLeft", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property obrotor_PVscoutBannerLogoMitte() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("obrotor_PVscoutBannerLogoMitte", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property obrotor_PVscoutBannerLogoRechts() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("obrotor_PVscoutBannerLogoRechts", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property obrotor_PVscoutBannerMitteRechts() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("obrotor_PVscoutBannerMitteRechts", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property obrotor_PVscoutDruckHeaderLeft() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("obrotor_PVscoutDruckHeaderLeft", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property obrotor_PVscoutNavigationLogoLinks() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("obrotor_PVscoutNavigationLogoLinks", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property obrotor_PVscoutNavigationLogoRechts() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("obrotor_PVscoutNavigationLogoRechts", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Obrotor_Schienen() As String
            Get
                Return ResourceManager.GetString("Obrotor_Schienen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Obrotor_Schrauben() As String
            Get
                Return ResourceManager.GetString("Obrotor_Schrauben", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Obrotor_Unterkonstruktion() As String
            Get
                Return ResourceManager.GetString("Obrotor_Unterkonstruktion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rallatix_Print_Logo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rallatix_Print_Logo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property rallatixBanner() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rallatixBanner", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property rallatixBriefkopf() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rallatixBriefkopf", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RALLATIX() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("RALLATIX", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property MR0200() As String
            Get
                Return ResourceManager.GetString("MR0200", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MR3450b() As String
            Get
                Return ResourceManager.GetString("MR3450b", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PA2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PA2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PAlu() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PAlu", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Pfanne_Einlagig() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Pfanne_Einlagig", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Pfanne_Kreuz() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Pfanne_Kreuz", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pieDefault() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pieDefault", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pieHover() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pieHover", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pl_PL() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pl_PL", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PLA2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PLA2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
