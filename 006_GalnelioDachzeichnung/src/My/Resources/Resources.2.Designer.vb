Option Strict On
Option Explicit On

Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property DACH_DREIECKDACH() As String
            Get
                Return ResourceManager.GetString("DACH_DREIECKDACH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DACH_FASSADE() As String
            Get
                Return ResourceManager.GetString("DACH_FASSADE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DACH_FLACHDACH() As String
            Get
                Return ResourceManager.GetString("DACH_FLACHDACH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DACH_KRUEPPELWALMDACH() As String
            Get
                Return ResourceManager.GetString("DACH_KRUEPPELWALMDACH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DACH_PULTDACH() As String
            Get
                Return ResourceManager.GetString("DACH_PULTDACH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DACH_SATTELDACH() As String
            Get
                Return ResourceManager.GetString("DACH_SATTELDACH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DACH_SCHLEPPDACH() As String
            Get
                Return ResourceManager.GetString("DACH_SCHLEPPDACH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DACH_WALMDACH() As String
            Get
                Return ResourceManager.GetString("DACH_WALMDACH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ExceptionOccured() As String
            Get
                Return ResourceManager.GetString("ExceptionOccured", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Modul() As String
            Get
                Return ResourceManager.GetString("Modul", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Strecke_Exception_EndeKleinerStart() As String
            Get
                Return ResourceManager.GetString("Strecke_Exception_EndeKleinerStart", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Strecke_Exception_StartGroeserEnde() As String
            Get
                Return ResourceManager.GetString("Strecke_Exception_StartGroeserEnde", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property XML_ATTRIBUT_TEXTKEY() As String
            Get
                Return ResourceManager.GetString("XML_ATTRIBUT_TEXTKEY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Xml_BuegelPruefung() As String
            Get
                Return ResourceManager.GetString("Xml_BuegelPruefung", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Xml_BuegelSizeX() As String
            Get
                Return ResourceManager.GetString("Xml_BuegelSizeX", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Xml_BuegelSizeY() As String
            Get
                Return ResourceManager.GetString("Xml_BuegelSizeY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property c_Modulbilder_ASILIZIUM_DUENNFILM() As String
            Get
                Return ResourceManager.GetString("c_Modulbilder_ASILIZIUM_DUENNFILM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property c_Modulbilder_AUK_TANDEM() As String
            Get
                Return ResourceManager.GetString("c_Modulbilder_AUK_TANDEM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property c_Modulbilder_CIS_CIS() As String
            Get
                Return ResourceManager.GetString("c_Modulbilder_CIS_CIS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property c_Modulbilder_CIS_DUENNFILM() As String
            Get
                Return ResourceManager.GetString("c_Modulbilder_CIS_DUENNFILM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property c_Modulbilder_DUENNFILM_DUENNFILM() As String
            Get
                Return ResourceManager.GetString("c_Modulbilder_DUENNFILM_DUENNFILM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property c_Modulbilder_Name() As String
            Get
                Return ResourceManager.GetString("c_Modulbilder_Name", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property c_Modulbilder_SILIZIUM_DUENNFILM() As String
            Get
                Return ResourceManager.GetString("c_Modulbilder_SILIZIUM_DUENNFILM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property c_Modulbilder_SILIZIUM_MIKROKRISTALLIEN() As String
            Get
                Return ResourceManager.GetString("c_Modulbilder_SILIZIUM_MIKROKRISTALLIEN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property c_Modulbilder_SILIZIUM_MONOKRISTALLIEN() As String
            Get
                Return ResourceManager.GetString("c_Modulbilder_SILIZIUM_MONOKRISTALLIEN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property c_Modulbilder_SILIZIUM_POLYKRISTALLIEN() As String
            Get
                Return ResourceManager.GetString("c_Modulbilder_SILIZIUM_POLYKRISTALLIEN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property resMenuItemOrientationAll() As String
            Get
                Return ResourceManager.GetString("resMenuItemOrientationAll", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property resMenuItemOrientationCalculate() As String
            Get
                Return ResourceManager.GetString("resMenuItemOrientationCalculate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property resMenuItemOrientationLeft() As String
            Get
                Return ResourceManager.GetString("resMenuItemOrientationLeft", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property resMenuItemOrientationLeftDown() As String
            Get
                Return ResourceManager.GetString("resMenuItemOrientationLeftDown", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property resMenuItemOrientationLeftTop() As String
            Get
                Return ResourceManager.GetString("resMenuItemOrientationLeftTop", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property resMenuItemOrientationRight() As String
            Get
                Return ResourceManager.GetString("resMenuItemOrientationRight", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property resMenuItemOrientationRightDown() As String
            Get
                Return ResourceManager.GetString("resMenuItemOrientationRightDown", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property resMenuItemOrientationRightTop() As String
            Get
                Return ResourceManager.GetString("resMenuItemOrientationRightTop", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property resMenuItemOrientationTop() As String
            Get
                Return ResourceManager.GetString("resMenuItemOrientationTop", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property resMenuItemTemplate() As String
            Get
                Return ResourceManager.GetString("resMenuItemTemplate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Compass() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Compass", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
