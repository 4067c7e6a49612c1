' Holds the colors, optional textures, dash style, pen width, hatch brush and Boolean display
' flags that the drawing reads, all as one settings object with public read-write properties. The
' parameterless constructor fills a fixed default palette. The long constructor takes its values
' by position, and Copy feeds the current values back into it to build a second instance. Textures
' and the hatch brush are held as object references, so the texture methods, Copy and the shared
' Equals all deal with them by identity rather than by image content, while the colors are
' compared by value.
Imports System.Drawing.Drawing2D

''' <summary>
''' Every property can be changed after construction, so a caller that needs a stable snapshot
''' should take one with Copy. Whether a property is covered by the long constructor, by Copy and by
''' Equals depends on its own list, not on where it is declared here.
''' </summary>
Public Class Farbeinstellungen

#Region "Properties"
    Public Property DachUmrahmung_Modulebene As Color
    Public Property DachkonstruktionUnselektiert As Color
    Public Property ZiegelModulebene As Color
    ''' <summary>
    ''' Die Textur für die Dachziegel. oder NULL wenn keine Textur verwendet werden soll.
    ''' </summary>
    Public Property ZiegelModulebeneTextur As Image

    Public Property UmrahmungStoerobjekt As Color
    Public Property DachpunktSelektiert As Color
    Public Property DachpunktUnselektiert As Color
    Public Property DachkonstruktionumrahmungSelektiert As Color
    ''' <summary>
    ''' No constructor shown assigns this property, and neither Copy nor Equals includes it. A new
    ''' instance therefore holds Color's default value until a caller sets it.
    ''' </summary>
    Public Property DachkonstruktionumrahmungSelektiertFlachdach As Color
    Public Property DacheindeckungUnselektiert As Color
    Public Property SchieneRand_gepunktelt As Color
    Public Property DacheindeckungSelektiert As Color
    Public Property ModulumrahmungSelektiert As Color
    Public Property ModulstartpunktSelektiert As Color
    Public Property ModulumrahmungUnselektiert As Color
    Public Property ModulDuennschicht As Color
    Public Property ModulTandem As Color
    Public Property FlachdachUmrahmung As Color
    Public Property FlachdachOberflaeche As Color
    ''' <summary>
    ''' Die Textur für Flachdach. oder NULL wenn keine Textur verwendet werden soll.
    ''' </summary>
    Public Property FlachdachOberflaecheTextur As Image

    Public Property FassadeOberflaeche As Color
    Public Property FassadeUmrandung As Color

    Public Property AusrichtungKoordinate As Color
    Public Property BelastungszoneLaengs As Color
    Public Property BelastungszoneEcke As Color
    Public Property ModulrasterA_gepunktelt As Color
    Public Property ModulrasterB_gepunktelt As Color
    Public Property AuswahlrahmenUmrahmung As Color
    Public Property ZiegelUnterAuswahlrahmen As Color
    Public Property DachkonstruktionUnterAuswahlrahmen As Color
    Public Property BelastungszoneLaengsUnterAuswahlrahmen As Color
    Public Property BelastungszoneEckeUnterAuswahlrahmen As Color
    Public Property ModulrasterA_gepunktelt_unterAuswahlrahmen As Color
    Public Property ModulrasterB_gepunktelt_unterAuswahlrahmen As Color
    Public Property OberflaecheFassadeUnterAuswahlrahmen As Color
    Public Property OberflaecheFlachdachUnterAuswahlrahmen As Color
    Public Property Hintergrundfarbe As Color
    Public Property FarbeAusserhalbDesDaches As Color
    Public Property ModultragerHintergrundFarbe As Color
    Public Property SchieneHintergrundFarbe As Color
    ''' <summary>
    ''' Only the parameterless constructor assigns this property, to Color.Silver. The long
    ''' constructor has no parameter for it, and Equals does not compare it.
    ''' </summary>
    Public Property SchieneHintergrundFarbeFlachdach As Color
    Public Property ModulfeldFarbeGestellsystemAnsicht As Color
    ''' <summary>
    ''' Defaults to True in the parameterless constructor. It is passed through the long constructor
    ''' and compared in Equals like the color values.
    ''' </summary>
    Public Property StrangverschaltungSchraffurAnzeigen As Boolean

    Public Property ErrowColor As Color
    ''' <summary>
    ''' DashStyle comes from the System.Drawing.Drawing2D import above. The default is
    ''' DashStyle.Dash.
    ''' </summary>
    Public Property ErrowPenDashStyleUmrandung As DashStyle
    ''' <summary>
    ''' A plain Integer with no range check; the parameterless constructor sets it to 1.
    ''' </summary>
    Public Property ErrowPenGroesseUmrandung As Integer

    ''' <summary>
    ''' A HatchBrush is a GDI+ object, and it is stored here only as a reference. Copy hands the
    ''' same brush to the new instance, and Equals treats two brushes as equal only if they are the
    ''' same object. The default is Nothing.
    ''' </summary>
    Public Property ErrrowHatchBrush As System.Drawing.Drawing2D.HatchBrush
    Public Property ErrowInGestellsystemAnsichtAnzeigen As Boolean

    ''' <summary>
    ''' Like the five Verschattung colors below, this group of colors is set only by the
    ''' parameterless constructor. It is not passed by the long constructor or by Copy, and Equals
    ''' does not compare it.
    ''' </summary>
    Public Property BuegelObenFarbe As Color
    Public Property BuegelGlasFarbe As Color
    Public Property BuegelProfilFarbe As Color
    Public Property FirstBlechLiRe As Color
    Public Property FirstBlechMitte As Color
    Public Property SeitenBlechObenLiRe As Color
    Public Property SeitenBlechLiRe As Color
    Public Property Taufschuerze As Color
    Public Property Hohe_Modulkante As Color

    Public Property VerschattungSchattenfarbeSonnenstandSehrHoch As Color
    Public Property VerschattungSchattenfarbeSonnenstandHoch As Color
    Public Property VerschattungSchattenfarbeSonnenstandNormal As Color
    Public Property VerschattungSchattenfarbeSonnenstandNiedrig As Color
    Public Property VerschattungSchattenfarbeSonnenstandSehrNiedrig As Color

#End Region

#Region "Methods"
    ''' <summary>
    ''' Replaces both textures in one call. Passing Nothing for one argument clears only that
    ''' texture, which, by the property comments, means that surface is drawn without a texture. The
    ''' images are stored by reference without cloning, and the previously held images are simply
    ''' dropped, not disposed here.
    ''' </summary>
    Public Sub setTexturenVomDach(p_TexturSchraegdach As Image, p_TexturFlachdach As Image)
        Me.ZiegelModulebeneTextur = p_TexturSchraegdach
        Me.FlachdachOberflaecheTextur = p_TexturFlachdach
    End Sub

    ''' <summary>
    ''' Has the same effect as calling setTexturenVomDach(Nothing, Nothing). Afterwards the texture
    ''' checks in Equals match any instance whose textures are also Nothing, such as one built with
    ''' the parameterless constructor.
    ''' </summary>
    Public Sub removeTexturenVomDach()
        Me.ZiegelModulebeneTextur = Nothing
        Me.FlachdachOberflaecheTextur = Nothing
    End Sub

    ''' <summary>
    ''' Builds the default palette. Color.FromArgb with three arguments gives full opacity, so
    ''' FromArgb(0, 0, 255) has alpha 255. ZiegelModulebeneTextur is not assigned here and keeps its
    ''' default of Nothing, the same state that FlachdachOberflaecheTextur gets explicitly below.
    ''' DachkonstruktionumrahmungSelektiertFlachdach is not assigned either.
    ''' </summary>
    Public Sub New()
        DachUmrahmung_Modulebene = Color.FromArgb(135, 206, 250) 'LIGHT SKY BLUE
        DachkonstruktionUnselektiert = Color.FromArgb(59, 67, 86)
        ZiegelModulebene = Color.FromArgb(144, 238, 144) 'hellgrün
        UmrahmungStoerobjekt = Color.FromArgb(172, 175, 204)
        DachpunktSelektiert = Color.FromArgb(192, 192, 192) 'metallgrau
        DachpunktUnselektiert = Color.FromArgb(117, 58, 56) ' ziegelrot
        DachkonstruktionumrahmungSelektiert = Color.FromArgb(162, 162, 202)
        DacheindeckungUnselektiert = Color.FromArgb(204, 207, 195)
        SchieneRand_gepunktelt = Color.FromArgb(227, 0, 0)
        DacheindeckungSelektiert = Color.FromArgb(187, 155, 154)
        ModulumrahmungSelektiert = Color.FromArgb(128, 14, 105)
        ModulstartpunktSelektiert = Color.FromArgb(255, 98, 0)
        ModulumrahmungUnselektiert = Color.FromArgb(210, 212, 212)
        ModulDuennschicht = Color.FromArgb(0, 0, 255) 'BLAU
        ModulTandem = Color.FromArgb(0, 0, 0) 'SCHWARZ
        FlachdachUmrahmung = Color.FromArgb(204, 207, 195)
        FlachdachOberflaeche = Color.FromArgb(0, 0, 255) 'BLAU
        FlachdachOberflaecheTextur = Nothing
        FassadeOberflaeche = Color.FromArgb(0, 0, 255) 'BLAU
        FassadeUmrandung = Color.FromArgb(204, 207, 195)
        AusrichtungKoordinate = Color.FromArgb(222, 184, 135)
        BelastungszoneLaengs = Color.FromArgb(128, 0, 0)
        BelastungszoneEcke = Color.FromArgb(128, 0, 0)
        ModulrasterA_gepunktelt = Color.FromArgb(245, 222, 179)
        ModulrasterB_gepunktelt = Color.FromArgb(245, 222, 179)
        AuswahlrahmenUmrahmung = Color.FromArgb(128, 14, 105)
        ZiegelUnterAuswahlrahmen = Color.FromArgb(255, 255, 0)
        DachkonstruktionUnterAuswahlrahmen = Color.FromArgb(255, 255, 0)
        BelastungszoneLaengsUnterAuswahlrahmen = Color.FromArgb(255, 255, 0)
        BelastungszoneEckeUnterAuswahlrahmen = Color.FromArgb(255, 255, 0)
        ModulrasterA_gepunktelt_unterAuswahlrahmen = Color.FromArgb(255, 255, 0)
        ModulrasterB_gepunktelt_unterAuswahlrahmen = Color.FromArgb(255, 255, 0)
        OberflaecheFlachdachUnterAuswahlrahmen = Color.FromArgb(255, 255, 0)
        OberflaecheFassadeUnterAuswahlrahmen = Color.FromArgb(255, 255, 0)
        Hintergrundfarbe = Color.FromArgb(0, 0, 0)
        FarbeAusserhalbDesDaches = Color.FromArgb(241, 242, 236)
        ModultragerHintergrundFarbe = Color.FromArgb(241, 242, 236)
        SchieneHintergrundFarbe = Color.FromArgb(204, 207, 195)
        ' This is a named known color. Unlike the FromArgb values around it, it does not compare
        ' equal in Equals to an unnamed color with the same ARGB components.
        SchieneHintergrundFarbeFlachdach = Color.Silver
        ModulfeldFarbeGestellsystemAnsicht = Color.FromArgb(241, 242, 236)
        StrangverschaltungSchraffurAnzeigen = True

        ' Color.Yellow has the same ARGB components as FromArgb(255, 255, 0), but Color equality
        ' also compares the name and known-color state. An instance whose ErrowColor was set with
        ' that FromArgb call therefore fails the ErrowColor check in Equals against this default.
        ErrowColor = Color.Yellow
        ErrowPenDashStyleUmrandung = DashStyle.Dash
        ErrowPenGroesseUmrandung = 1
        ' With no hatch brush by default, Equals against a default instance succeeds only if the
        ' other brush reference is Nothing too.
        ErrrowHatchBrush = Nothing
        ErrowInGestellsystemAnsichtAnzeigen = True

        BuegelObenFarbe = Color.White
        BuegelGlasFarbe = Color.Blue
        BuegelProfilFarbe = Color.FromArgb(128, 14, 105)
        FirstBlechLiRe = Color.Violet
        FirstBlechMitte = Color.DarkViolet
        SeitenBlechObenLiRe = Color.LightGreen
        SeitenBlechLiRe = Color.LightBlue
        Taufschuerze = Color.Gray
        Hohe_Modulkante = Color.CadetBlue

        ' These five colors exist only in the default instance. Copy does not carry them over to
        ' the new instance, so it holds Color's default value for them.
        VerschattungSchattenfarbeSonnenstandSehrHoch = Color.White
        VerschattungSchattenfarbeSonnenstandHoch = Color.FromArgb(0, 0, 0)
        VerschattungSchattenfarbeSonnenstandNormal = Color.FromArgb(255, 120, 2)
        VerschattungSchattenfarbeSonnenstandNiedrig = Color.FromArgb(0, 0, 255)
        VerschattungSchattenfarbeSonnenstandSehrNiedrig = Color.FromArgb(128, 128, 128)

    End Sub

    ''' <summary>
    ''' The Obsolete attribute makes the compiler warn at each call site. The parameter list matches
    ''' the long constructor below except for the two Image parameters, which this overload fills
    ''' with Nothing, so instances built here start without textures.
    ''' </summary>
    <Obsolete("Bitte Konstruktor mit den beiden Texturen für die Dächer verwenden!")> _
    Public Sub New(p_Dachumrahmung_Modulebene As Color, _
                   p_DachkonstruktionUnselektiert As Color, _
                   p_ZiegelModulebene As Color, _
                   p_UmrahmungStoerobjekt As Color, _
                   p_DachpunktSelektiert As Color, _
                   p_DachpunktUnselektiert As Color, _
                   p_DachkonstruktionumrahmungSelektiert As Color, _
                   p_DacheindeckungInGestellsystemansicht As Color, _
                   p_Gestellsystemschiene_gepunktelt As Color, _
                   p_SchieneHintergrundFarbe As Color, _
                   p_ModultragerSchieneHintergrundFarbe As Color, _
                   p_DacheindeckungSelektiert As Color, _
                   p_ModulumrahmungSelektiert As Color, _
                   p_ModulstartpunktSelektiert As Color, _
                   p_ModulumrahmungUnselektiert As Color, _
                   p_ModulDuennschicht As Color, _
                   p_ModulTandem As Color, _
                   p_FlachdachUmrahmung As Color, _
                   p_FlachdachOberflaeche As Color, _
                   p_AusrichtungKoordinate As Color, _
                   p_BelastungszoneLaengs As Color, _
                   p_BelastungszoneEcke As Color, _
                   p_ModulrasterA_gepunktelt As Color, _
                   p_ModulrasterB_gepunktelt As Color, _
                   p_AuswahlrhamenUmrahmung As Color, _
                   p_ZiegelUnterAuswahlrahmen As Color, _
                   p_DachkonstruktionUnterAuswahlrahmen As Color, _
                   p_BelastungszoneLaengsUnterAuswahlrahmen As Color, _
                   p_BelastungszoneEckeUnterAuswahlrahmen As Color, _
                   p_ModulrasterA_gepunktelt_unterAuswahlrahmen As Color, _
                   p_ModulrasterB_gepunktelt_unterAuswahlrahmen As Color, _
                   p_OberflaecheFlachdachUnterAuswahlrahmen As Color, _
                   p_FarbeAusserhalbDesDaches As Color, _
                   p_Hintergrundfarbe As Color, _
                   p_ModulfeldFarbeGestellsystemAnsicht As Color, _
                   p_StrangverschaltungSchraffurAnzeigen As Boolean, _
                   p_ErrowColor As Color, _
                   p_ErrowPenDashStyleUmrandung As DashStyle, _
                   p_ErrowPenGroesseUmrandung As Integer, _
                   p_ErrrowHatchBrush As System.Drawing.Drawing2D.HatchBrush, _
                   p_ErrowInGestellsystemAnsichtAnzeigen As Boolean, _
                   p_HoheModulkante As Color, _
                   p_FassadeOberflaeche As Color, _
                   p_FassadeUmrandung As Color, _
                   p_OberflaecheFassadeUnterAuswahlrahmen As Color)
        ' Me.New has to be the first statement of the constructor. The two Nothing arguments sit
        ' in the fourth and twenty-first positions, the texture slots. Most neighbouring
        ' parameters are all of type Color, so an argument shifted by one place would still
        ' compile and only swap colors silently.
        Me.New(p_Dachumrahmung_Modulebene, _
                   p_DachkonstruktionUnselektiert, _
                   p_ZiegelModulebene, _
                nothing, _
                   p_UmrahmungStoerobjekt, _
                   p_DachpunktSelektiert, _
                   p_DachpunktUnselektiert, _
                   p_DachkonstruktionumrahmungSelektiert, _
                   p_DacheindeckungInGestellsystemansicht, _
                   p_Gestellsystemschiene_gepunktelt, _
                   p_SchieneHintergrundFarbe, _
                   p_ModultragerSchieneHintergrundFarbe, _
                   p_DacheindeckungSelektiert, _
                   p_ModulumrahmungSelektiert, _
                   p_ModulstartpunktSelektiert, _
                   p_ModulumrahmungUnselektiert, _
                   p_ModulDuennschicht, _
                   p_ModulTandem, _
                   p_FlachdachUmrahmung, _
                   p_FlachdachOberflaeche, _
            nothing, _
                   p_AusrichtungKoordinate, _
                   p_BelastungszoneLaengs, _
                   p_BelastungszoneEcke, _
                   p_ModulrasterA_gepunktelt, _
                   p_ModulrasterB_gepunktelt, _
                   p_AuswahlrhamenUmrahmung, _
                   p_ZiegelUnterAuswahlrahmen, _
                   p_DachkonstruktionUnterAuswahlrahmen, _
                   p_BelastungszoneLaengsUnterAuswahlrahmen, _
                   p_BelastungszoneEckeUnterAuswahlrahmen, _
                   p_ModulrasterA_gepunktelt_unterAuswahlrahmen, _
                   p_ModulrasterB_gepunktelt_unterAuswahlrahmen, _
                   p_OberflaecheFlachdachUnterAuswahlrahmen, _
                   p_FarbeAusserhalbDesDaches, _
                   p_Hintergrundfarbe, _
                   p_ModulfeldFarbeGestellsystemAnsicht, _
                   p_StrangverschaltungSchraffurAnzeigen, _
                   p_ErrowColor, _
                   p_ErrowPenDashStyleUmrandung, _
                   p_ErrowPenGroesseUmrandung, _
                   p_ErrrowHatchBrush, _
                   p_ErrowInGestellsystemAnsichtAnzeigen, _
                   p_HoheModulkante, _
                   p_FassadeOberflaeche, _
                   p_FassadeUmrandung, _
                   p_OberflaecheFassadeUnterAuswahlrahmen)

    End Sub

    ''' <summary>
    ''' This is the full constructor, and both Copy and the obsolete overload depend on its exact
    ''' parameter order. The Fassade values come last here, while their properties are declared
    ''' elsewhere in the class. Adding a parameter therefore means updating both callers in step.
    ''' </summary>
    Public Sub New(p_Dachumrahmung_Modulebene As Color, _
                   p_DachkonstruktionUnselektiert As Color, _
                   p_ZiegelModulebene As Color, _
                   p_ZiegelModulebeneTextur As Image, _
                   p_UmrahmungStoerobjekt As Color, _
                   p_DachpunktSelektiert As Color, _
                   p_DachpunktUnselektiert As Color, _
                   p_DachkonstruktionumrahmungSelektiert As Color, _
                   p_DacheindeckungInGestellsystemansicht As Color, _
                   p_Gestellsystemschiene_gepunktelt As Color, _
                   p_SchieneHintergrundFarbe As Color, _
                   p_ModultragerSchieneHintergrundFarbe As Color, _
                   p_DacheindeckungSelektiert As Color, _
                   p_ModulumrahmungSelektiert As Color, _
                   p_ModulstartpunktSelektiert As Color, _
                   p_ModulumrahmungUnselektiert As Color, _
                   p_ModulDuennschicht As Color, _
                   p_ModulTandem As Color, _
                   p_FlachdachUmrahmung As Color, _
                   p_FlachdachOberflaeche As Color, _
                   p_FlachdachOberflaecheTextur As Image, _
                   p_AusrichtungKoordinate As Color, _
                   p_BelastungszoneLaengs As Color, _
                   p_BelastungszoneEcke As Color, _
                   p_ModulrasterA_gepunktelt As Color, _
                   p_ModulrasterB_gepunktelt As Color, _
                   p_AuswahlrhamenUmrahmung As Color, _
                   p_ZiegelUnterAuswahlrahmen As Color, _
                   p_DachkonstruktionUnterAuswahlrahmen As Color, _
                   p_BelastungszoneLaengsUnterAuswahlrahmen As Color, _
                   p_BelastungszoneEckeUnterAuswahlrahmen As Color, _
                   p_ModulrasterA_gepunktelt_unterAuswahlrahmen As Color, _
                   p_ModulrasterB_gepunktelt_unterAuswahlrahmen As Color, _
                   p_OberflaecheFlachdachUnterAuswahlrahmen As Color, _
                   p_FarbeAusserhalbDesDaches As Color, _
                   p_Hintergrundfarbe As Color, _
                   p_ModulfeldFarbeGestellsystemAnsicht As Color, _
                   p_StrangverschaltungSchraffurAnzeigen As Boolean, _
                   p_ErrowColor As Color, _
                   p_ErrowPenDashStyleUmrandung As DashStyle, _
                   p_ErrowPenGroesseUmrandung As Integer, _
                   p_ErrrowHatchBrush As System.Drawing.Drawing2D.HatchBrush, _
                   p_ErrowInGestellsystemAnsichtAnzeigen As Boolean, _
                   p_HoheModulkante As Color, _
                   p_FassadeOberflaeche As Color, _
                   p_FassadeUmrandung As Color, _
                   p_OberflaecheFassadeUnterAuswahlrahmen As Color)

        ' Each parameter is assigned straight to its property, with no validation. Nothing is
        ' accepted for the Image and HatchBrush arguments.
        DachUmrahmung_Modulebene = p_Dachumrahmung_Modulebene
        DachkonstruktionUnselektiert = p_DachkonstruktionUnselektiert
        ZiegelModulebene = p_ZiegelModulebene
        ' The image is kept as a reference. Nothing leaves the sloped-roof surface without a
        ' texture.
        ZiegelModulebeneTextur = p_ZiegelModulebeneTextur
        UmrahmungStoerobjekt = p_UmrahmungStoerobjekt
        DachpunktSelektiert = p_DachpunktSelektiert
        DachpunktUnselektiert = p_DachpunktUnselektiert
        DachkonstruktionumrahmungSelektiert = p_DachkonstruktionumrahmungSelektiert
        ' The parameter names differ from the properties they fill: the Gestellsystemansicht
        ' roofing color is stored in DacheindeckungUnselektiert.
        DacheindeckungUnselektiert = p_DacheindeckungInGestellsystemansicht
        ' In the same way, the dotted rail color parameter is stored in SchieneRand_gepunktelt.
        SchieneRand_gepunktelt = p_Gestellsystemschiene_gepunktelt
        SchieneHintergrundFarbe = p_SchieneHintergrundFarbe
        ' The parameter named ModultragerSchiene is stored in ModultragerHintergrundFarbe, which
        ' is separate from SchieneHintergrundFarbe on the previous line.
        ModultragerHintergrundFarbe = p_ModultragerSchieneHintergrundFarbe
        DacheindeckungSelektiert = p_DacheindeckungSelektiert
        ModulumrahmungSelektiert = p_ModulumrahmungSelektiert
        ModulstartpunktSelektiert = p_ModulstartpunktSelektiert
        ModulumrahmungUnselektiert = p_ModulumrahmungUnselektiert
        ModulDuennschicht = p_ModulDuennschicht
        ModulTandem = p_ModulTandem
        FlachdachUmrahmung = p_FlachdachUmrahmung
        FlachdachOberflaeche = p_FlachdachOberflaeche
        ' Kept as a reference like the sloped-roof texture; Nothing leaves the flat roof
        ' untextured.
        FlachdachOberflaecheTextur = p_FlachdachOberflaecheTextur
        FassadeOberflaeche = p_FassadeOberflaeche
        FassadeUmrandung = p_FassadeUmrandung
        AusrichtungKoordinate = p_AusrichtungKoordinate
        BelastungszoneLaengs = p_BelastungszoneLaengs
        BelastungszoneEcke = p_BelastungszoneEcke
        ModulrasterA_gepunktelt = p_ModulrasterA_gepunktelt
        ModulrasterB_gepunktelt = p_ModulrasterB_gepunktelt
        AuswahlrahmenUmrahmung = p_AuswahlrhamenUmrahmung
        ZiegelUnterAuswahlrahmen = p_ZiegelUnterAuswahlrahmen
        DachkonstruktionUnterAuswahlrahmen = p_DachkonstruktionUnterAuswahlrahmen
        BelastungszoneLaengsUnterAuswahlrahmen = p_BelastungszoneLaengsUnterAuswahlrahmen
        BelastungszoneEckeUnterAuswahlrahmen = p_BelastungszoneEckeUnterAuswahlrahmen
        ModulrasterA_gepunktelt_unterAuswahlrahmen = p_ModulrasterA_gepunktelt_unterAuswahlrahmen
        ModulrasterB_gepunktelt_unterAuswahlrahmen = p_ModulrasterB_gepunktelt_unterAuswahlrahmen
        OberflaecheFlachdachUnterAuswahlrahmen = p_OberflaecheFlachdachUnterAuswahlrahmen
        OberflaecheFassadeUnterAuswahlrahmen = p_OberflaecheFassadeUnterAuswahlrahmen
        Hintergrundfarbe = p_Hintergrundfarbe
        FarbeAusserhalbDesDaches = p_FarbeAusserhalbDesDaches
        ModulfeldFarbeGestellsystemAnsicht = p_ModulfeldFarbeGestellsystemAnsicht
        StrangverschaltungSchraffurAnzeigen = p_StrangverschaltungSchraffurAnzeigen

        ErrowColor = p_ErrowColor
        ErrowPenDashStyleUmrandung = p_ErrowPenDashStyleUmrandung
        ErrowPenGroesseUmrandung = p_ErrowPenGroesseUmrandung
        ' Only the reference is kept, so the caller and this instance share the same brush object.
        ErrrowHatchBrush = p_ErrrowHatchBrush
        ErrowInGestellsystemAnsichtAnzeigen = p_ErrowInGestellsystemAnsichtAnzeigen
        ' This is the last assignment. SchieneHintergrundFarbeFlachdach,
        ' DachkonstruktionumrahmungSelektiertFlachdach, the Buegel, Blech and Taufschuerze colors
        ' and the five Verschattung colors have no parameter. They stay at Color's default in an
        ' instance built by this constructor.
        Hohe_Modulkante = p_HoheModulkante
    End Sub

    ''' <summary>
    ''' Produces a shallow copy. Color, DashStyle, Integer and Boolean are value types, so those
    ''' values are copied, but the two Image objects and the HatchBrush are shared with the source.
    ''' Disposing or changing one of them therefore affects both instances. Because those references
    ''' match, Equals(source, copy) returns True for every member it checks. The properties without
    ''' a constructor parameter are not carried over.
    ''' </summary>
    Public Function Copy() As Farbeinstellungen
        Return New Farbeinstellungen( _
            Me.DachUmrahmung_Modulebene, _
            Me.DachkonstruktionUnselektiert, _
            Me.ZiegelModulebene, _
            Me.ZiegelModulebeneTextur, _
                   Me.UmrahmungStoerobjekt, _
                   Me.DachpunktSelektiert, _
                   Me.DachpunktUnselektiert, _
                   Me.DachkonstruktionumrahmungSelektiert, _
                   Me.DacheindeckungUnselektiert, _
                   Me.SchieneRand_gepunktelt, _
                   Me.SchieneHintergrundFarbe, _
                   Me.ModultragerHintergrundFarbe, _
                   Me.DacheindeckungSelektiert, _
                   Me.ModulumrahmungSelektiert, _
                   Me.ModulstartpunktSelektiert, _
                   Me.ModulumrahmungUnselektiert, _
                   Me.ModulDuennschicht, _
                   Me.ModulTandem, _
                   Me.FlachdachUmrahmung, _
                   Me.FlachdachOberflaeche, _
                   Me.FlachdachOberflaecheTextur, _
                   Me.AusrichtungKoordinate, _
                   Me.BelastungszoneLaengs, _
                   Me.BelastungszoneEcke, _
                   Me.ModulrasterA_gepunktelt, _
                   Me.ModulrasterB_gepunktelt, _
                   Me.AuswahlrahmenUmrahmung, _
                   Me.ZiegelUnterAuswahlrahmen, _
                   Me.DachkonstruktionUnterAuswahlrahmen, _
                   Me.BelastungszoneLaengsUnterAuswahlrahmen, _
                   Me.BelastungszoneEckeUnterAuswahlrahmen, _
                   Me.ModulrasterA_gepunktelt_unterAuswahlrahmen, _
                   Me.ModulrasterB_gepunktelt_unterAuswahlrahmen, _
                   Me.OberflaecheFlachdachUnterAuswahlrahmen, _
                   Me.FarbeAusserhalbDesDaches, _
                   Me.Hintergrundfarbe, _
                   Me.ModulfeldFarbeGestellsystemAnsicht, _
                   Me.StrangverschaltungSchraffurAnzeigen, _
                   Me.ErrowColor, _
                   Me.ErrowPenDashStyleUmrandung, _
                   Me.ErrowPenGroesseUmrandung, _
                   Me.ErrrowHatchBrush, _
                   Me.ErrowInGestellsystemAnsichtAnzeigen, _
                   Me.Hohe_Modulkante, _
                   Me.FassadeOberflaeche, _
                   Me.FassadeUmrandung, _
                   Me.OberflaecheFassadeUnterAuswahlrahmen)
    End Function

    ''' <summary>
    ''' Compares two instances member by member and returns False at the first difference. A call
    ''' whose arguments are both typed as Farbeinstellungen binds to this overload. Arguments typed
    ''' as Object go to the shared Object.Equals instead.
    ''' </summary>
    Public Shared Function Equals(p_objA As Farbeinstellungen, p_objB As Farbeinstellungen) As Boolean

        ' Both Nothing counts as equal. And evaluates both operands, but each one only tests for
        ' Nothing, so no member is read on a null reference.
        If (p_objA Is Nothing) And (p_objB Is Nothing) Then Return True
        ' Exactly one Nothing counts as unequal. Past this check and the next, both references are
        ' known to be non-null, which makes the member access below safe from null dereference.
        If (Not p_objA Is Nothing) And (p_objB Is Nothing) Then Return False
        If (p_objA Is Nothing) And (Not p_objB Is Nothing) Then Return False

        ' The <> operator on Color compares the ARGB value together with the name and known-color
        ' state. For example, Color.Silver and FromArgb(192, 192, 192) differ here.
        If p_objA.SchieneHintergrundFarbe <> p_objB.SchieneHintergrundFarbe Then Return False
        If p_objA.ModultragerHintergrundFarbe <> p_objB.ModultragerHintergrundFarbe Then Return False
        If p_objA.DachUmrahmung_Modulebene <> p_objB.DachUmrahmung_Modulebene Then Return False
        If p_objA.ZiegelModulebene <> p_objB.ZiegelModulebene Then Return False
        ' IsNot checks reference identity, not pixels. Two Image objects loaded separately from
        ' the same file make this return False, while both being Nothing passes.
        If p_objA.ZiegelModulebeneTextur IsNot p_objB.ZiegelModulebeneTextur Then Return False
        If p_objA.UmrahmungStoerobjekt <> p_objB.UmrahmungStoerobjekt Then Return False
        If p_objA.DachpunktSelektiert <> p_objB.DachpunktSelektiert Then Return False
        If p_objA.DachpunktUnselektiert <> p_objB.DachpunktUnselektiert Then Return False
        If p_objA.DachkonstruktionumrahmungSelektiert <> p_objB.DachkonstruktionumrahmungSelektiert Then Return False
        If p_objA.DacheindeckungUnselektiert <> p_objB.DacheindeckungUnselektiert Then Return False
        If p_objA.SchieneRand_gepunktelt <> p_objB.SchieneRand_gepunktelt Then Return False
        If p_objA.DacheindeckungSelektiert <> p_objB.DacheindeckungSelektiert Then Return False
        If p_objA.ModulumrahmungSelektiert <> p_objB.ModulumrahmungSelektiert Then Return False
        If p_objA.ModulstartpunktSelektiert <> p_objB.ModulstartpunktSelektiert Then Return False
        If p_objA.ModulumrahmungUnselektiert <> p_objB.ModulumrahmungUnselektiert Then Return False
        If p_objA.ModulDuennschicht <> p_objB.ModulDuennschicht Then Return False
        If p_objA.ModulTandem <> p_objB.ModulTandem Then Return False
        If p_objA.FlachdachUmrahmung <> p_objB.FlachdachUmrahmung Then Return False
        If p_objA.FlachdachOberflaeche <> p_objB.FlachdachOberflaeche Then Return False
        ' This is an identity check like the sloped-roof texture one above. An instance built by
        ' the obsolete constructor matches only another instance whose flat-roof texture is also
        ' Nothing.
        If p_objA.FlachdachOberflaecheTextur IsNot p_objB.FlachdachOberflaecheTextur Then Return False
        If p_objA.AusrichtungKoordinate <> p_objB.AusrichtungKoordinate Then Return False
        If p_objA.BelastungszoneLaengs <> p_objB.BelastungszoneLaengs Then Return False
        If p_objA.BelastungszoneEcke <> p_objB.BelastungszoneEcke Then Return False
        If p_objA.ModulrasterA_gepunktelt <> p_objB.ModulrasterA_gepunktelt Then Return False
        If p_objA.ModulrasterB_gepunktelt <> p_objB.ModulrasterB_gepunktelt Then Return False
        If p_objA.AuswahlrahmenUmrahmung <> p_objB.AuswahlrahmenUmrahmung Then Return False
        If p_objA.ZiegelUnterAuswahlrahmen <> p_objB.ZiegelUnterAuswahlrahmen Then Return False
        If p_objA.DachkonstruktionUnterAuswahlrahmen <> p_objB.DachkonstruktionUnterAuswahlrahmen Then Return False
        If p_objA.BelastungszoneLaengsUnterAuswahlrahmen <> p_objB.BelastungszoneLaengsUnterAuswahlrahmen Then Return False
        If p_objA.BelastungszoneEckeUnterAuswahlrahmen <> p_objB.BelastungszoneEckeUnterAuswahlrahmen Then Return False
        If p_objA.ModulrasterA_gepunktelt_unterAuswahlrahmen <> p_objB.ModulrasterA_gepunktelt_unterAuswahlrahmen Then Return False
        If p_objA.ModulrasterB_gepunktelt_unterAuswahlrahmen <> p_objB.ModulrasterB_gepunktelt_unterAuswahlrahmen Then Return False
        If p_objA.OberflaecheFlachdachUnterAuswahlrahmen <> p_objB.OberflaecheFlachdachUnterAuswahlrahmen Then Return False
        If p_objA.FarbeAusserhalbDesDaches <> p_objB.FarbeAusserhalbDesDaches Then Return False
        If p_objA.Hintergrundfarbe <> p_objB.Hintergrundfarbe Then Return False
        If p_objA.ModulfeldFarbeGestellsystemAnsicht <> p_objB.ModulfeldFarbeGestellsystemAnsicht Then Return False
        ' The Boolean flag is compared like the colors. A default instance has True here.
        If p_objA.StrangverschaltungSchraffurAnzeigen <> p_objB.StrangverschaltungSchraffurAnzeigen Then Return False

        'Pfeile.
        If p_objA.ErrowColor <> p_objB.ErrowColor Then Return False
        If p_objA.ErrowPenDashStyleUmrandung <> p_objB.ErrowPenDashStyleUmrandung Then Return False
        If p_objA.ErrowPenGroesseUmrandung <> p_objB.ErrowPenGroesseUmrandung Then Return False
        ' The brush is compared by identity. Equal hatch style and colors in two separate
        ' HatchBrush objects still make this return False.
        If p_objA.ErrrowHatchBrush IsNot p_objB.ErrrowHatchBrush Then Return False
        If p_objA.ErrowInGestellsystemAnsichtAnzeigen <> p_objB.ErrowInGestellsystemAnsichtAnzeigen Then Return False

        ' These last four checks cover Hohe_Modulkante and the three Fassade colors, which the
        ' long constructor also takes at the end of its list.
        If p_objA.Hohe_Modulkante <> p_objB.Hohe_Modulkante Then Return False
        If p_objA.FassadeOberflaeche <> p_objB.FassadeOberflaeche Then Return False
        If p_objA.FassadeUmrandung <> p_objB.FassadeUmrandung Then Return False
        If p_objA.OberflaecheFassadeUnterAuswahlrahmen <> p_objB.OberflaecheFassadeUnterAuswahlrahmen Then Return False

        ' Reached only when every checked member matches. DachkonstruktionUnselektiert,
        ' SchieneHintergrundFarbeFlachdach, DachkonstruktionumrahmungSelektiertFlachdach, the
        ' Buegel, Blech and Taufschuerze colors and the five Verschattung colors are not compared,
        ' so differences there do not affect the result.
        Return True
    End Function

#End Region

End Class
