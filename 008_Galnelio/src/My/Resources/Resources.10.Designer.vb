Option Strict On
Option Explicit On

Namespace My.Resources

    Partial Friend Module Resources

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die StandardV_1zu100 ähnelt.
        '''</summary>
        Friend ReadOnly Property StandardV_1zu100() As String
            Get
                Return ResourceManager.GetString("StandardV_1zu100", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die StandardV_1zu200 ähnelt.
        '''</summary>
        Friend ReadOnly Property StandardV_1zu200() As String
            Get
                Return ResourceManager.GetString("StandardV_1zu200", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die StatikZonen ähnelt.
        '''</summary>
        Friend ReadOnly Property StatikZonen() As String
            Get
                Return ResourceManager.GetString("StatikZonen", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property TalreMexLogoLeft() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TalreMexLogoLeft", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property TalreMexLogoMitte() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TalreMexLogoMitte", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property TalreMexLogoMitteDruck() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TalreMexLogoMitteDruck", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property TalreMexLogoRechts() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TalreMexLogoRechts", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property TalreMexLogoRechtsDruck() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TalreMexLogoRechtsDruck", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property TalreMexMitteRechts() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TalreMexMitteRechts", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property Stoerobjekt1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Stoerobjekt1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property Stoerobjekt1_Infobild() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Stoerobjekt1_Infobild", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property Stoerobjekt2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Stoerobjekt2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property Stoerobjekt2_Infobild() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Stoerobjekt2_Infobild", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property Stoerobjekt3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Stoerobjekt3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property Stoerobjekt3_Infobild() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Stoerobjekt3_Infobild", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property Stoerobjekt4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Stoerobjekt4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property Stoerobjekt4_Infobild() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Stoerobjekt4_Infobild", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property Stoerobjekt5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Stoerobjekt5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property Stoerobjekt5_Infobild() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Stoerobjekt5_Infobild", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property Stoerobjekt6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Stoerobjekt6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property Stoerobjekt6_Infobild() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Stoerobjekt6_Infobild", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property CyriRenLogoLinks() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CyriRenLogoLinks", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property CyriRenLogoRechts() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CyriRenLogoRechts", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Strong ähnelt.
        '''</summary>
        Friend ReadOnly Property Strong() As String
            Get
                Return ResourceManager.GetString("Strong", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die StS10200ADB_Al ähnelt.
        '''</summary>
        Friend ReadOnly Property StS10200ADB_Al() As String
            Get
                Return ResourceManager.GetString("StS10200ADB_Al", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die StS10200ADB_St ähnelt.
        '''</summary>
        Friend ReadOnly Property StS10200ADB_St() As String
            Get
                Return ResourceManager.GetString("StS10200ADB_St", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die StS10250ADB_Al ähnelt.
        '''</summary>
        Friend ReadOnly Property StS10250ADB_Al() As String
            Get
                Return ResourceManager.GetString("StS10250ADB_Al", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die StS10250ADB_St ähnelt.
        '''</summary>
        Friend ReadOnly Property StS10250ADB_St() As String
            Get
                Return ResourceManager.GetString("StS10250ADB_St", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die StS12300ADB_Al ähnelt.
        '''</summary>
        Friend ReadOnly Property StS12300ADB_Al() As String
            Get
                Return ResourceManager.GetString("StS12300ADB_Al", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die StS12300ADB_St ähnelt.
        '''</summary>
        Friend ReadOnly Property StS12300ADB_St() As String
            Get
                Return ResourceManager.GetString("StS12300ADB_St", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die StS12350ADB_Al ähnelt.
        '''</summary>
        Friend ReadOnly Property StS12350ADB_Al() As String
            Get
                Return ResourceManager.GetString("StS12350ADB_Al", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die StS12350ADB_St ähnelt.
        '''</summary>
        Friend ReadOnly Property StS12350ADB_St() As String
            Get
                Return ResourceManager.GetString("StS12350ADB_St", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Icon ähnelt (Symbol).
        '''</summary>
        Friend ReadOnly Property NorroZa() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("NorroZa", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Icon ähnelt (Symbol).
        '''</summary>
        Friend ReadOnly Property JalraVo() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("JalraVo", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property JalraVoSeiteLogo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("JalraVoSeiteLogo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die T5 ähnelt.
        '''</summary>
        Friend ReadOnly Property T5() As String
            Get
                Return ResourceManager.GetString("T5", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property Teleskopklemme() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Teleskopklemme", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property TeleskopklemmeSchwarz() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TeleskopklemmeSchwarz", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property TexturDachziegel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TexturDachziegel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property TexturKies() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TexturKies", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Lanvotra_Befestigungsmittel ähnelt.
        '''</summary>
        Friend ReadOnly Property Lanvotra_Befestigungsmittel() As String
            Get
                Return ResourceManager.GetString("Lanvotra_Befestigungsmittel", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Lanvotra_Klemmen ähnelt.
        '''</summary>
        Friend ReadOnly Property Lanvotra_Klemmen() As String
            Get
                Return ResourceManager.GetString("Lanvotra_Klemmen", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Lanvotra_Schienen ähnelt.
        '''</summary>
        Friend ReadOnly Property Lanvotra_Schienen() As String
            Get
                Return ResourceManager.GetString("Lanvotra_Schienen", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Lanvotra_Schrauben ähnelt.
        '''</summary>
        Friend ReadOnly Property Lanvotra_Schrauben() As String
            Get
                Return ResourceManager.GetString("Lanvotra_Schrauben", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Lanvotra_Unterkonstruktion ähnelt.
        '''</summary>
        Friend ReadOnly Property Lanvotra_Unterkonstruktion() As String
            Get
                Return ResourceManager.GetString("Lanvotra_Unterkonstruktion", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property LanvotraBannerLogoLeft() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LanvotraBannerLogoLeft", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property LanvotraBannerLogoMitte() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LanvotraBannerLogoMitte", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property LanvotraBannerLogoMitteDruck() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LanvotraBannerLogoMitteDruck", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property LanvotraBannerLogoRechts() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LanvotraBannerLogoRechts", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property LanvotraBannerLogoRechtsDruck() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LanvotraBannerLogoRechtsDruck", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property LanvotraBannerMitteRechts() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LanvotraBannerMitteRechts", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Icon ähnelt (Symbol).
        '''</summary>
        Friend ReadOnly Property LanvotraIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("LanvotraIcon", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property LanvotraNavigationLogoLinks() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LanvotraNavigationLogoLinks", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property LanvotraNavigationLogoRechts() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LanvotraNavigationLogoRechts", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property tr_TR() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tr-TR", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die TR3340b ähnelt.
        '''</summary>
        Friend ReadOnly Property TR3340b() As String
            Get
                Return ResourceManager.GetString("TR3340b", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property Trapez_Einlagig() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Trapez_Einlagig", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Sucht ein lokalisiertes System.Drawing.Bitmap übereinstimmt.
        '''</summary>
        Friend ReadOnly Property Trapez_Kreuz() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Trapez_Kreuz", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
