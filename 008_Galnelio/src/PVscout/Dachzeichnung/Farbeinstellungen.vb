' Supplies the color and texture settings for drawing roofs, building on the base
' Galnelio.Dachzeichnung.Farbeinstellungen and the global roof style. The constructor fills this
' instance with defaults. setzeWerteAusSettings then replaces the five shading colors and the two
' textures. The get functions build new settings objects per roof type, and the only values they
' take from this instance are its textures. getColorVerschattung maps a sun height to one of this
' instance's five shading colors.
Namespace PVscout.Dachzeichnung
Public Class Farbeinstellungen
    Inherits Galnelio.Dachzeichnung.Farbeinstellungen


    ''' <summary>
    ''' Sets the flat-roof, facade and module-level color groups all at once on this instance, while
    ''' getFarbeinstellungFuerDachzeichnung sets only one roof type's group on a new object. Several
    ''' properties are assigned more than once in this With block, and the last assignment is the
    ''' value that remains.
    ''' </summary>
    Public Sub New()
        With Me
            .FlachdachOberflaeche = Global.Style.Color.Roof.getRoofAufstaenderungBackColor
            .FlachdachUmrahmung = Global.Style.Color.Roof.getRoofRandAufstaenderungBackColor
            .DachkonstruktionUnselektiert = Global.Style.Color.Roof.getRoofRafterAufstaenderungBackColor
            .DachkonstruktionumrahmungSelektiertFlachdach = Global.Style.Color.Roof.getRoofRafterAufstaenderungBackColor
            .SchieneHintergrundFarbeFlachdach = Global.Style.Color.Roof.getRoofRailAufstaenderungBackColor
            .FassadeOberflaeche = Global.Style.Color.Roof.getRoofAufstaenderungBackColor
            .FassadeUmrandung = Global.Style.Color.Roof.getRoofRandAufstaenderungBackColor
            .DachkonstruktionUnselektiert = Global.Style.Color.Roof.getRoofRafterAufstaenderungBackColor
            .DachkonstruktionumrahmungSelektiertFlachdach = Global.Style.Color.Roof.getRoofRafterAufstaenderungBackColor
            .SchieneHintergrundFarbeFlachdach = Global.Style.Color.Roof.getRoofRailAufstaenderungBackColor
            .ZiegelModulebene = Global.Style.Color.Roof.getRoofBackColor(False)
            .DachUmrahmung_Modulebene = Global.Style.Color.Roof.getRoofRandBackColor
            ' ARGB 255, 227, 0, 0 is an opaque dark red.
            .DachkonstruktionumrahmungSelektiert = System.Drawing.Color.FromArgb(255, 227, 0, 0)
            .DacheindeckungUnselektiert = System.Drawing.Color.FromArgb(255, 227, 0, 0)
            .SchieneHintergrundFarbe = System.Drawing.Color.LightGray
            .ModultragerHintergrundFarbe = System.Drawing.Color.DarkGray
            .SchieneRand_gepunktelt = System.Drawing.Color.FromArgb(255, 227, 0, 0)
            .DacheindeckungSelektiert = System.Drawing.Color.Black
            .DacheindeckungUnselektiert = System.Drawing.Color.White
            .DachpunktSelektiert = System.Drawing.Color.Red
            .DachpunktUnselektiert = System.Drawing.Color.Black
            .ErrowInGestellsystemAnsichtAnzeigen = True
            .ErrowColor = System.Drawing.Color.Yellow
            .ErrowPenGroesseUmrandung = 2
            .ErrowPenDashStyleUmrandung = Drawing2D.DashStyle.DashDot
            ' The brush is built from the ErrowColor assigned just above, so the hatch is yellow.
            ' The color is fixed into the brush here, so changing ErrowColor later does not
            ' recolor it.
            .ErrrowHatchBrush = New System.Drawing.Drawing2D.HatchBrush(Drawing2D.HatchStyle.LargeConfetti, .ErrowColor)
            ' The three-argument FromArgb gives opaque colors. From very high sun to very low sun
            ' the defaults are black, dark red, blue, green and yellow, until
            ' setzeWerteAusSettings replaces them.
            .VerschattungSchattenfarbeSonnenstandSehrHoch = System.Drawing.Color.FromArgb(0, 0, 0)
            .VerschattungSchattenfarbeSonnenstandHoch = System.Drawing.Color.FromArgb(64, 0, 0)
            .VerschattungSchattenfarbeSonnenstandNormal = System.Drawing.Color.FromArgb(0, 0, 255)
            .VerschattungSchattenfarbeSonnenstandNiedrig = System.Drawing.Color.FromArgb(0, 128, 0)
            .VerschattungSchattenfarbeSonnenstandSehrNiedrig = System.Drawing.Color.FromArgb(255, 255, 0)
        End With
    End Sub

    ''' <summary>
    ''' The shading colors are always taken. Each texture is stored only when its flag is True and
    ''' is otherwise reset to Nothing, so the flag, not the image, decides whether a texture reaches
    ''' the settings that getFarbeinstellungFuerDachzeichnung returns.
    ''' </summary>
    Public Sub setzeWerteAusSettings(p_VerschattungSchattenfarbeSonnenstandSehrHoch As System.Drawing.Color, p_VerschattungSchattenfarbeSonnenstandHoch As System.Drawing.Color, p_VerschattungSchattenfarbeSonnenstandNormal As System.Drawing.Color, p_VerschattungSchattenfarbeSonnenstandNiedrig As System.Drawing.Color, p_VerschattungSchattenfarbeSonnenstandSehrNiedrig As System.Drawing.Color, p_TexturSchraegdach As System.Drawing.Image, p_TexturVerwendenBeiSchraegdach As Boolean, p_FlachdachOberflaecheTextur As System.Drawing.Image, p_TexturVerwendenBeiFlachdach As Boolean)
        With Me
            .VerschattungSchattenfarbeSonnenstandSehrHoch = p_VerschattungSchattenfarbeSonnenstandSehrHoch
            .VerschattungSchattenfarbeSonnenstandHoch = p_VerschattungSchattenfarbeSonnenstandHoch
            .VerschattungSchattenfarbeSonnenstandNormal = p_VerschattungSchattenfarbeSonnenstandNormal
            .VerschattungSchattenfarbeSonnenstandNiedrig = p_VerschattungSchattenfarbeSonnenstandNiedrig
            .VerschattungSchattenfarbeSonnenstandSehrNiedrig = p_VerschattungSchattenfarbeSonnenstandSehrNiedrig
            If p_TexturVerwendenBeiSchraegdach Then
                .ZiegelModulebeneTextur = p_TexturSchraegdach
            Else
                .ZiegelModulebeneTextur = Nothing
            End If
            If p_TexturVerwendenBeiFlachdach Then
                .FlachdachOberflaecheTextur = p_FlachdachOberflaecheTextur
            Else
                .FlachdachOberflaecheTextur = Nothing
            End If
        End With
    End Sub


    ''' <summary>
    ''' Returns a new base-class object on every call, so callers can change it without affecting
    ''' this instance. Only four things are set here: the chosen roof type's colors, the
    ''' error-marker settings, the textures and the background. This instance's shading colors are
    ''' not carried over.
    ''' </summary>
    Public Function getFarbeinstellungFuerDachzeichnung(ByVal p_Dachart As Galnelio.Typ.Dachart) As Galnelio.Dachzeichnung.Farbeinstellungen
        Dim dasColor As New Galnelio.Dachzeichnung.Farbeinstellungen

        ' FLACHDACH and FASSADE use the mounted-structure style colors. Any other Dachart falls to
        ' the else branch, which uses the module-level roof colors and fixed rail and point
        ' colors.
        If Galnelio.Typ.Dachart.Equals(p_Dachart, Galnelio.Typ.Dachart.FLACHDACH) Then
            dasColor.FlachdachOberflaeche = Global.Style.Color.Roof.getRoofAufstaenderungBackColor()
            dasColor.FlachdachUmrahmung = Global.Style.Color.Roof.getRoofRandAufstaenderungBackColor
            dasColor.DachkonstruktionUnselektiert = Global.Style.Color.Roof.getRoofRafterAufstaenderungBackColor
            dasColor.DachkonstruktionumrahmungSelektiert = Global.Style.Color.Roof.getRoofRafterAufstaenderungBackColor
            dasColor.SchieneHintergrundFarbe = Global.Style.Color.Roof.getRoofRailAufstaenderungBackColor
            ' Bracket colors are set only in the flat-roof branch.
            dasColor.BuegelObenFarbe = System.Drawing.Color.Black
            dasColor.BuegelGlasFarbe = System.Drawing.Color.Pink
        ElseIf Galnelio.Typ.Dachart.Equals(p_Dachart, Galnelio.Typ.Dachart.FASSADE) Then
            dasColor.FassadeOberflaeche = Global.Style.Color.Roof.getRoofAufstaenderungBackColor
            dasColor.FassadeUmrandung = Global.Style.Color.Roof.getRoofRandAufstaenderungBackColor
            dasColor.DachkonstruktionUnselektiert = Global.Style.Color.Roof.getRoofRafterAufstaenderungBackColor
            dasColor.DachkonstruktionumrahmungSelektiert = Global.Style.Color.Roof.getRoofRafterAufstaenderungBackColor
            dasColor.SchieneHintergrundFarbe = Global.Style.Color.Roof.getRoofRailAufstaenderungBackColor
        Else
            dasColor.ZiegelModulebene = Global.Style.Color.Roof.getRoofBackColor(False)
            dasColor.DachUmrahmung_Modulebene = Global.Style.Color.Roof.getRoofRandBackColor
            dasColor.DachkonstruktionumrahmungSelektiert = System.Drawing.Color.FromArgb(255, 227, 0, 0)
            dasColor.DacheindeckungUnselektiert = System.Drawing.Color.FromArgb(255, 227, 0, 0)
            dasColor.SchieneHintergrundFarbe = System.Drawing.Color.LightGray
            dasColor.ModultragerHintergrundFarbe = System.Drawing.Color.DarkGray
            dasColor.SchieneRand_gepunktelt = System.Drawing.Color.FromArgb(255, 227, 0, 0)
            dasColor.DacheindeckungSelektiert = System.Drawing.Color.Black
            dasColor.DacheindeckungUnselektiert = System.Drawing.Color.White
            dasColor.DachpunktSelektiert = System.Drawing.Color.Red
            dasColor.DachpunktUnselektiert = System.Drawing.Color.Black
        End If

        ' The error-marker settings are the same for every roof type and match the constructor's
        ' defaults.
        With dasColor
            .ErrowInGestellsystemAnsichtAnzeigen = True
            .ErrowColor = System.Drawing.Color.Yellow
            .ErrowPenGroesseUmrandung = 2
            .ErrowPenDashStyleUmrandung = Drawing2D.DashStyle.DashDot
            ' Each call creates its own HatchBrush for the returned object.
            .ErrrowHatchBrush = New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.LargeConfetti, .ErrowColor)
        End With

        ' Any texture is passed on as the same Image reference held by this instance, so both
        ' objects refer to one image. A texture that was cleared stays Nothing.
        If Me.ZiegelModulebeneTextur Is Nothing Then
            dasColor.ZiegelModulebeneTextur = Nothing
        Else
            dasColor.ZiegelModulebeneTextur = Me.ZiegelModulebeneTextur
        End If
        If Me.FlachdachOberflaecheTextur Is Nothing Then
            dasColor.FlachdachOberflaecheTextur = Nothing
        Else
            dasColor.FlachdachOberflaecheTextur = Me.FlachdachOberflaecheTextur
        End If

        ' The background and the area outside the roof get the same content color, so nothing
        ' marks off the surroundings from the canvas.
        dasColor.Hintergrundfarbe = Global.Style.Color.Allgemein.getContentBackColor
        dasColor.FarbeAusserhalbDesDaches = Global.Style.Color.Allgemein.getContentBackColor

        Return dasColor

    End Function
    ''' <summary>
    ''' Starts from the roof-drawing settings for the same Dachart, then makes the three
    ''' roof-construction colors transparent so that rafters and their outlines are invisible in the
    ''' string wiring view.
    ''' </summary>
    Public Function getFarbeinstellungFuerStrangverschaltung(ByVal p_Dachart As Galnelio.Typ.Dachart) As Galnelio.Dachzeichnung.Farbeinstellungen
        Dim dasColor As Galnelio.Dachzeichnung.Farbeinstellungen
        dasColor = Me.getFarbeinstellungFuerDachzeichnung(p_Dachart)
        dasColor.DachkonstruktionumrahmungSelektiert = System.Drawing.Color.Transparent
        dasColor.DachkonstruktionUnselektiert = System.Drawing.Color.Transparent
        dasColor.DachkonstruktionumrahmungSelektiertFlachdach = System.Drawing.Color.Transparent
        Return dasColor


    End Function
    ''' <summary>
    ''' Splits the range from Minimum to Maximum into five equal bands, each including its upper
    ''' bound. Example: Minimum 0 and Maximum 50 give a step of 10 and bounds of 10, 20, 30 and 40.
    ''' A height of 10 gives SehrNiedrig, 10.5 gives Niedrig, 35 gives Hoch and 45 gives SehrHoch.
    ''' </summary>
    Public Function getColorVerschattung(ByVal p_SunHeight_grad As Double, ByVal p_Minimum As Double, ByVal p_Maximum As Double) As Drawing.Color
        Dim vonMin_bisMax, teiler, vonMin_bis3, vonMin_bis2, vonMin_bis4final, vonMin_bis5 As Double
        vonMin_bisMax = p_Maximum - p_Minimum
        teiler = 5
        Dim schrittweite As Double = vonMin_bisMax / teiler


        vonMin_bis2 = p_Minimum + 1 * schrittweite
        vonMin_bis3 = p_Minimum + 2 * schrittweite
        vonMin_bis4final = p_Minimum + 3 * schrittweite
        vonMin_bis5 = p_Minimum + 4 * schrittweite


        ' Only this first band includes its lower bound, so a height exactly equal to Minimum
        ' counts as very low.
        If p_SunHeight_grad >= p_Minimum AndAlso p_SunHeight_grad <= vonMin_bis2 Then
            Return Me.VerschattungSchattenfarbeSonnenstandSehrNiedrig
        End If

        If p_SunHeight_grad > vonMin_bis2 AndAlso p_SunHeight_grad <= vonMin_bis3 Then
            Return Me.VerschattungSchattenfarbeSonnenstandNiedrig
        End If
        If p_SunHeight_grad > vonMin_bis3 AndAlso p_SunHeight_grad <= vonMin_bis4final Then
            Return Me.VerschattungSchattenfarbeSonnenstandNormal
        End If
        If p_SunHeight_grad > vonMin_bis4final AndAlso p_SunHeight_grad <= vonMin_bis5 Then
            Return Me.VerschattungSchattenfarbeSonnenstandHoch
        End If
        ' Used for anything above the fourth bound. It also covers heights below Minimum, and NaN,
        ' because every comparison above is then false. When Minimum equals Maximum the step is
        ' zero, so only a height exactly at Minimum gets SehrNiedrig.
        Return Me.VerschattungSchattenfarbeSonnenstandSehrHoch


    End Function

End Class
End Namespace
