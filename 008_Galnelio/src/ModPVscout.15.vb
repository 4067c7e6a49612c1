' Splits composite location IDs into continent, country, region and city parts by fixed character
' positions, and provides helpers for the generator's roof drawing. The four getter functions read
' the same layout: character 0 is the continent, 1–2 the country, 3–5 the region and 6–9 the city.
' An ID of ten or more characters counts as complete, and some getters also accept a short ID that
' ends exactly at their own part. DachIstGleich compares two roofs through Object parameters, so
' their members are looked up at run time.
Option Explicit On

''' <summary>
''' Modul zur globalen PVscout Definitionen.
''' </summary>
''' <history></history>
Partial Public Module ModPVscout

#Region "Countries, Regions, Cities"

    ''' <summary>
    ''' Liefert die Kontinent-ID aus der kompletten ID.
    ''' </summary>
    Public Function getKontinentID(p_KompletteID As String) As String
        ' VB string comparison treats Nothing like an empty string, so a Nothing ID fails both
        ' tests and yields String.Empty without an exception. For example, "A12345678X" gives "A".
        If p_KompletteID <> String.Empty AndAlso p_KompletteID.Length >= 10 Then
            Return p_KompletteID.Substring(0, 1)
        ElseIf p_KompletteID <> String.Empty AndAlso p_KompletteID.Length = 1 Then
            Return p_KompletteID
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' Liefert die Land-ID aus der kompletten ID.
    ''' </summary>
    Public Function getLandID(p_KompletteID As String) As String
        If p_KompletteID <> String.Empty AndAlso p_KompletteID.Length >= 10 Then
            ' For "A12345678X" this returns "12".
            Return p_KompletteID.Substring(1, 2)
        ElseIf p_KompletteID <> String.Empty AndAlso p_KompletteID.Length = 3 Then
            Return p_KompletteID.Substring(1, 2)
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' Liefert die Region-ID aus der kompletten ID.
    ''' </summary>
    Public Function getRegionID(p_KompletteID As String) As String
        If p_KompletteID <> String.Empty AndAlso p_KompletteID.Length >= 10 Then
            ' For "A12345678X" this returns "345".
            Return p_KompletteID.Substring(3, 3)
        ElseIf p_KompletteID <> String.Empty AndAlso p_KompletteID.Length = 6 Then
            Return p_KompletteID.Substring(3, 3)
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' Liefert die Stadt-ID aus der kompletten ID.
    ''' </summary>
    Public Function getStadtID(p_KompletteID As String) As String
        ' The city part has no short form, so only IDs of ten or more characters return it. For
        ' "A12345678X" this returns "678X"; characters after position 9 are ignored.
        If p_KompletteID <> String.Empty AndAlso p_KompletteID.Length >= 10 Then
            Return p_KompletteID.Substring(6, 4)
        End If
        Return String.Empty
    End Function
#End Region

    ''' <summary>
    ''' Always returns False.
    ''' </summary>
    Public Function IPad_pv_web_ExportFreigeschalten() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' When AktuelleDachzeichnung is Nothing, the project generator first gets a roof drawing
    ''' chosen from the active generator control. Then func runs with sender's GeneratorDaten and
    ''' AktuelleDachzeichnung, and the status bar shows that drawing's Bezeichnung.
    ''' </summary>
    Private Sub g_dlgMain_SchreibeGeneratorDatenAufGeneratorDatenGui(sender As Object, func As Object)
        Dim neueDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung
        Dim neueGeneratorDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung

        If AktuelleDachzeichnung Is Nothing Then
            If g_dlgMain.GeneratorBereich.AktuellesControl IsNot Nothing AndAlso TypeOf g_dlgMain.GeneratorBereich.AktuellesControl Is GUI.PVGenerator.UserDachZeichnung Then
                If CType(g_dlgMain.GeneratorBereich.AktuellesControl, GUI.PVGenerator.UserDachZeichnung).Dachzeichnung IsNot Nothing Then
                    ' The result of Kopieren on the control's drawing becomes the project's
                    ' drawing, and that drawing's DachID becomes g_AktuelleDachID.
                    g_projekt.Generator.Dachzeichnung = CType(g_dlgMain.GeneratorBereich.AktuellesControl, GUI.PVGenerator.UserDachZeichnung).Dachzeichnung.Kopieren(CType(g_dlgMain.GeneratorBereich.AktuellesControl, GUI.PVGenerator.UserDachZeichnung).Dachzeichnung.Typ, False, True)
                    g_AktuelleDachID = CType(g_dlgMain.GeneratorBereich.AktuellesControl, GUI.PVGenerator.UserDachZeichnung).Dachzeichnung.DachID
                Else
                    ' If the drawing control has no drawing, a new drawing with DachID 0 is used,
                    ' and g_AktuelleDachID is reset to match.
                    neueDachzeichnung = New PVscout.Dachzeichnung.DatenDachzeichnung()
                    neueDachzeichnung.DachID = 0
                    g_projekt.Generator.Dachzeichnung = neueDachzeichnung
                    g_AktuelleDachID = 0
                End If
            End If

            ' This tests a different control type from the block above, so at most one of the two
            ' blocks assigns a drawing.
            If g_dlgMain.GeneratorBereich.AktuellesControl IsNot Nothing AndAlso TypeOf g_dlgMain.GeneratorBereich.AktuellesControl Is UserGeneratorDaten Then
                If CType(g_dlgMain.GeneratorBereich.AktuellesControl, UserGeneratorDaten) IsNot Nothing Then
                    neueGeneratorDachzeichnung = New PVscout.Dachzeichnung.DatenDachzeichnung()
                    neueGeneratorDachzeichnung.DachID = 0
                    g_projekt.Generator.Dachzeichnung = neueGeneratorDachzeichnung
                    g_AktuelleDachID = 0
                End If
            End If
        End If

        func.Invoke(sender.GeneratorDaten, AktuelleDachzeichnung)
        g_dlgMain.Statusleiste.SetzeStatus(String.Empty, AktuelleDachzeichnung.Bezeichnung, String.Empty)
    End Sub

    ''' <summary>
    ''' Two Nothing roofs are equal, and one Nothing against one roof is unequal. Otherwise the
    ''' first differing field returns False.
    ''' </summary>
    Private Function DachIstGleich(p_roofA As Object, p_roofB As Object) As Boolean
        If p_roofA Is Nothing AndAlso p_roofB IsNot Nothing Then Return False
        If p_roofA IsNot Nothing AndAlso p_roofB Is Nothing Then Return False
        If p_roofA Is Nothing AndAlso p_roofB Is Nothing Then Return True

        If p_roofA.Dachart <> p_roofB.Dachart Then Return False
        If p_roofA.Bezeichnung <> p_roofB.Bezeichnung Then Return False
        If p_roofA.Neigung <> p_roofB.Neigung Then Return False
        If p_roofA.Ausrichtung <> p_roofB.Ausrichtung Then Return False
        If p_roofA.Gebaeudehoehe <> p_roofB.Gebaeudehoehe Then Return False
        If p_roofA.Dachueberstand <> p_roofB.Dachueberstand Then Return False

        Dim art As Galnelio.Typ.Dachart = CType(p_roofA.Dachart, Galnelio.Typ.Dachart)
        ' The earlier Dachart check makes this type valid for both roofs. Types not listed skip
        ' the size checks. For example, two WALMDACH roofs that differ only in Krueppelwalmhoehe
        ' compare equal, because that field is checked only for KRUEPPELWALMDACH.
        Select Case art
            Case Galnelio.Typ.Dachart.PULTDACH, Galnelio.Typ.Dachart.FLACHDACH, Galnelio.Typ.Dachart.SATTELDACH
                If p_roofA.Breite <> p_roofB.Breite Then Return False
                If p_roofA.Laenge <> p_roofB.Laenge Then Return False
            Case Galnelio.Typ.Dachart.DREIECKDACH
                If p_roofA.Breite <> p_roofB.Breite Then Return False
                If p_roofA.Laenge <> p_roofB.Laenge Then Return False
                If p_roofA.Walmlaenge <> p_roofB.Walmlaenge Then Return False
            Case Galnelio.Typ.Dachart.KRUEPPELWALMDACH
                If p_roofA.Breite <> p_roofB.Breite Then Return False
                If p_roofA.Laenge <> p_roofB.Laenge Then Return False
                If p_roofA.Walmlaenge <> p_roofB.Walmlaenge Then Return False
                If p_roofA.Krueppelwalmhoehe <> p_roofB.Krueppelwalmhoehe Then Return False
            Case Galnelio.Typ.Dachart.WALMDACH
                If p_roofA.Breite <> p_roofB.Breite Then Return False
                If p_roofA.Laenge <> p_roofB.Laenge Then Return False
                If p_roofA.Walmlaenge <> p_roofB.Walmlaenge Then Return False
            Case Galnelio.Typ.Dachart.FASSADE
                If p_roofA.Breite <> p_roofB.Breite Then Return False
                If p_roofA.Laenge <> p_roofB.Laenge Then Return False
        End Select

        ' Integer.MinValue in p_roofB acts as "any covering", but only on that side. A=5,
        ' B=Integer.MinValue passes and A=5, B=7 fails, while A=Integer.MinValue, B=5 fails, so
        ' swapping the arguments can change the result.
        If p_roofA.EindeckungID <> p_roofB.EindeckungID AndAlso p_roofB.EindeckungID <> Integer.MinValue Then Return False

        ' If neither roof uses an edge distance, all Randabstand fields are ignored.
        If p_roofA.MitRandabstand OrElse p_roofB.MitRandabstand Then
            If p_roofA.Randabstand <> p_roofB.Randabstand Then Return False
            ' An empty RandabstandBezug on either side matches any reference.
            If p_roofA.RandabstandBezug <> "" AndAlso p_roofB.RandabstandBezug <> "" AndAlso p_roofA.RandabstandBezug <> p_roofB.RandabstandBezug Then Return False
            If p_roofA.RandabstandSeitlich <> p_roofB.RandabstandSeitlich Then Return False
            ' This is reached only when at least one flag is set, so it fails when just one roof
            ' uses an edge distance.
            If p_roofA.MitRandabstand <> p_roofB.MitRandabstand Then Return False
            If p_roofA.RandabstandUnten <> p_roofB.RandabstandUnten Then Return False
        End If

        ' Wind, snow, terrain, height and construction values are compared for every roof type.
        If p_roofA.Windzone <> p_roofB.Windzone Then Return False
        If p_roofA.Schneelastzone <> p_roofB.Schneelastzone Then Return False
        If p_roofA.Gelaendekategorie <> p_roofB.Gelaendekategorie Then Return False
        If p_roofA.HoeheUeberNN <> p_roofB.HoeheUeberNN Then Return False
        If p_roofA.AbstandDachkonstruktion_cm <> p_roofB.AbstandDachkonstruktion_cm Then Return False
        If p_roofA.Sparrenbreite <> p_roofB.Sparrenbreite Then Return False
        If p_roofA.Lattenabstand <> p_roofB.Lattenabstand Then Return False
        If p_roofA.Dachhautdicke <> p_roofB.Dachhautdicke Then Return False
        If p_roofA.Unterkonstruktion <> p_roofB.Unterkonstruktion Then Return False
        If p_roofA.Attikahoehe <> p_roofB.Attikahoehe Then Return False

        Return True
    End Function

End Module
