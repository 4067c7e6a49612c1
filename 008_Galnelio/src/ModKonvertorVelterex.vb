' Converts the roof drawing, the project and the settings of the Velterex mounting system into the
' velterex mounting request, and converts rails, fasteners and products from a result back into
' drawing controls and bill-of-materials items. getVelterex is the entry point. It combines
' Allgemein, a Parameter (location, module, loads, building, roof framework, field settings) and a
' Geometrie made of numbered module strands. Positions leave in millimetres relative to the roof
' origin, because RoofLeft_mm and RoofTop_mm are subtracted. They come back by adding those
' offsets and dividing by 10. Most helpers take Object and DirectCast it, so an argument of the
' wrong type throws InvalidCastException, and ModPVscout.getAktuellesDach is read several times
' while one request is built.
Imports Galnelio.Sprache
Imports Galnelio.Stueckliste
Imports velterex.dto.mounting.allg
Imports velterex.dto.mounting.geo
Imports velterex.dto.mounting.params
Imports Dachzeichnung = Galnelio.Dachzeichnung
Imports VelterexGestell = PVscout.BaseGestellsystem.Velterex
Imports DatenDachzeichnung = PVscout.Dachzeichnung.DatenDachzeichnung

Module ModKonvertorVelterex

    ''' <summary>
    ''' Country names that are compared with the result of getLand in
    ''' istLandManuellOderAusLastBerechnung. When a project's country is in this list,
    ''' getVelterexLastparameter tries to compute the snow and wind loads directly instead of
    ''' sending only zone numbers.
    ''' </summary>
    Private LaenderFuerLastBerechnung As List(Of String) = New List(Of String)(New String() {
        "",
        "Schweiz",
        "Italien"})

    Private artNrsSchienen As List(Of String) = New List(Of String)(New String() {
        "8009.8700",
        "8009.8900",
        "8009.8720",
        "8009.8920"})

    ''' <summary>
    ''' Builds a Modul whose position is shifted by the given offsets, so it is relative to the roof
    ''' origin. For example, PositionInMM (1500, 900) with offsets 500 and 200 becomes (1000, 700).
    ''' Each DirectCast throws if p_MelvatoPvm is not a Controls.PVModul.
    ''' </summary>
    Private Function getVelterexPVModul(ByVal p_MelvatoPvm As Object, ByVal p_offsetX_mm As Single, ByVal p_offsetY_mm As Single) As Modul
        Return New Modul(
            DirectCast(p_MelvatoPvm, Dachzeichnung.Controls.PVModul).ID,
            DirectCast(p_MelvatoPvm, Dachzeichnung.Controls.PVModul).PositionInMM.X - p_offsetX_mm,
            DirectCast(p_MelvatoPvm, Dachzeichnung.Controls.PVModul).PositionInMM.Y - p_offsetY_mm)
    End Function

    ''' <summary>
    ''' Converts every drawing module in input order with the same offsets. An empty input list
    ''' gives an empty list, which getVelterexGeometrie then passes on as a strand without modules.
    ''' </summary>
    Private Function getVelterexPVModule(ByVal p_MelvatoPvm As List(Of Dachzeichnung.Controls.PVModul), ByVal p_offsetX_mm As Single, ByVal p_offsetY_mm As Single) As List(Of Modul)
        Dim liste As List(Of Modul) = New List(Of Modul)
        For Each MelvatoPvm As Dachzeichnung.Controls.PVModul In p_MelvatoPvm
            liste.Add(getVelterexPVModul(MelvatoPvm, p_offsetX_mm, p_offsetY_mm))
        Next
        Return liste
    End Function

    ''' <summary>
    ''' A strand carries its running number and its modules, and it starts with empty Schiene and
    ''' Befestiger lists.
    ''' </summary>
    Private Function getVelterexPVModulStrang(
        ByVal p_laufendeNummer As Integer,
        ByVal p_RsPvm As List(Of Modul)) As Modulstrang

        Return New Modulstrang(
            p_laufendeNummer,
            p_RsPvm,
            New List(Of Schiene),
            New List(Of Befestiger))
    End Function

    ''' <summary>
    ''' The argument is cast both to Artikel (for description and manufacturer) and to
    ''' Artikel.PVModul (for dimensions, weight and power), so it must be a PVModul article.
    ''' Convert.ToInt32 rounds the millimetre sizes half to even, so 1722.5 becomes 1722 and 1723.5
    ''' becomes 1724.
    ''' </summary>
    Private Function getVelterexPVModulparameter(ByVal p_MelvatoPvm As Object) As Modulparameter

        Return New Modulparameter(
            DirectCast(p_MelvatoPvm, Galnelio.Artikel.Artikel).getBeschreibung1(),
            DirectCast(p_MelvatoPvm, Galnelio.Artikel.Artikel).Hersteller,
            Convert.ToInt32(DirectCast(p_MelvatoPvm, Galnelio.Artikel.PVModul).Laenge_mm),
            Convert.ToInt32(DirectCast(p_MelvatoPvm, Galnelio.Artikel.PVModul).Breite_mm),
            Convert.ToInt32(DirectCast(p_MelvatoPvm, Galnelio.Artikel.PVModul).Dicke_mm),
            DirectCast(p_MelvatoPvm, Galnelio.Artikel.PVModul).Gewicht_Kg,
            0,
            DirectCast(p_MelvatoPvm, Galnelio.Artikel.PVModul).Pmpp_W)

    End Function

    ''' <summary>
    ''' Returns the horizontal centre of one roof construction element in millimetres: the left edge
    ''' plus half the width, in cm, times 10. For example, left_cm 50 and width 8 give (50 + 4) * 10
    ''' = 540. No roof offset is subtracted here.
    ''' </summary>
    Private Function getVelterexSparren(ByVal p_SI As Object) As Sparren

        Return New Sparren(
            CInt((DirectCast(p_SI, Dachzeichnung.Controls.Dachkonstruktion).left_cm + DirectCast(p_SI, Dachzeichnung.Controls.Dachkonstruktion).DachkonstruktionsSize_cm.Width * 0.5) * 10))

    End Function


    ''' <summary>
    ''' One Sparren per element, in list order. This is applied to the SPARRENDACH elements in
    ''' getVelterexDachgeruest.
    ''' </summary>
    Private Function getVelterexSparren(ByVal p_LSI As List(Of Dachzeichnung.Controls.Dachkonstruktion)) As List(Of Sparren)

        Dim liste As List(Of Sparren) = New List(Of Sparren)
        For Each SI As Dachzeichnung.Controls.Dachkonstruktion In p_LSI
            liste.Add(getVelterexSparren(SI))
        Next

        Return liste

    End Function

    ''' <summary>
    ''' Returns the vertical centre of an element in millimetres, relative to the roof top. It takes
    ''' top_cm(True) plus half the height, times 10, minus p_topOffset_mm. For example, top 120 cm
    ''' and height 10 cm with offset 200 mm give 1250 - 200 = 1050. CInt rounds the result.
    ''' </summary>
    Private Function getVelterexPfette(ByVal p_SI As Object, ByVal p_topOffset_mm As Single) As Pfette

        Return New Pfette(
            CInt((DirectCast(p_SI, Dachzeichnung.Controls.Dachkonstruktion).top_cm(True) + DirectCast(p_SI, Dachzeichnung.Controls.Dachkonstruktion).DachkonstruktionsSize_cm.Height * 0.5) * 10 - p_topOffset_mm))

    End Function

    ''' <summary>
    ''' One Pfette per element, all using the same top offset. getVelterexDachgeruest passes
    ''' RoofTop_mm.
    ''' </summary>
    Private Function getVelterexPfetten(ByVal p_LSI As List(Of Dachzeichnung.Controls.Dachkonstruktion), ByVal p_topOffset_mm As Single) As List(Of Pfette)

        Dim liste As List(Of Pfette) = New List(Of Pfette)
        For Each SI As Dachzeichnung.Controls.Dachkonstruktion In p_LSI
            liste.Add(getVelterexPfette(SI, p_topOffset_mm))
        Next

        Return liste

    End Function

    ''' <summary>
    ''' Uses the same centre-x formula as getVelterexSparren, applied to BLECHDACH elements. For
    ''' example, left 30 cm and width 4 cm give 320 mm.
    ''' </summary>
    Private Function getVelterexHochsicke(ByVal p_SI As Object) As Hochsicke

        Return New Hochsicke(
            CInt((DirectCast(p_SI, Dachzeichnung.Controls.Dachkonstruktion).left_cm + DirectCast(p_SI, Dachzeichnung.Controls.Dachkonstruktion).DachkonstruktionsSize_cm.Width * 0.5) * 10))

    End Function

    ''' <summary>
    ''' One Hochsicke per element, in list order. An empty list gives an empty result.
    ''' </summary>
    Private Function getVelterexHochsicken(ByVal p_LSI As List(Of Dachzeichnung.Controls.Dachkonstruktion)) As List(Of Hochsicke)

        Dim liste As List(Of Hochsicke) = New List(Of Hochsicke)
        For Each SI As Dachzeichnung.Controls.Dachkonstruktion In p_LSI
            liste.Add(getVelterexHochsicke(SI))
        Next

        Return liste

    End Function

    ''' <summary>
    ''' Every obstacle on the roof is converted with the same top offset, so its y value matches the
    ''' reference used for the Pfetten.
    ''' </summary>
    Private Function getVelterexStoerobjekte(ByVal p_SI As List(Of Dachzeichnung.Controls.Dachobjekt), ByVal p_topOffset_mm As Single) As List(Of Stoerobjekt)

        Dim liste As List(Of Stoerobjekt) = New List(Of Stoerobjekt)
        For Each SlSO As Dachzeichnung.Controls.Dachobjekt In p_SI
            liste.Add(getVelterexStoerobjekt(SlSO, p_topOffset_mm))
        Next

        Return liste
    End Function

    ''' <summary>
    ''' Splits the roof's construction elements by type: SPARRENDACH elements become Sparren,
    ''' PFETTENDACH elements become Pfetten, and BLECHDACH elements become Hochsicken. The obstacle
    ''' list is added as well. Only the Pfetten and obstacles receive RoofTop_mm as an offset; the x
    ''' centres of Sparren and Hochsicken are passed on as computed.
    ''' </summary>
    Private Function getVelterexDachgeruest(ByVal p_roofelement As Object) As Dachgeruest

        Return New Dachgeruest(
            getVelterexSparren(DirectCast(p_roofelement, Dachzeichnung.RoofElemente).getDachkonstruktion(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)),
            getVelterexPfetten(DirectCast(p_roofelement, Dachzeichnung.RoofElemente).getDachkonstruktion(Galnelio.Typ.Dachkonstruktion.PFETTENDACH), DirectCast(p_roofelement, Dachzeichnung.RoofElemente).RoofTop_mm),
            getVelterexHochsicken(DirectCast(p_roofelement, Dachzeichnung.RoofElemente).getDachkonstruktion(Galnelio.Typ.Dachkonstruktion.BLECHDACH)),
            getVelterexStoerobjekte(DirectCast(p_roofelement, Dachzeichnung.RoofElemente).ListeStoerObjekte, DirectCast(p_roofelement, Dachzeichnung.RoofElemente).RoofTop_mm))

    End Function

    ''' <summary>
    ''' Builds a Dachgeruest from lists that are already converted, without reading the drawing.
    ''' </summary>
    Private Function getVelterexDachgeruest(
        ByVal p_Sparren As List(Of Sparren),
        ByVal p_Pfetten As List(Of Pfette),
        ByVal p_HochSicken As List(Of Hochsicke),
        ByVal p_Stoerobjekte As List(Of Stoerobjekt)) As Dachgeruest

        Return New Dachgeruest(
            p_Sparren,
            p_Pfetten,
            p_HochSicken,
            p_Stoerobjekte)

    End Function

    ''' <summary>
    ''' Requires p_dz to be castable to both Data.Dachzeichnung and DatenDachzeichnung, and
    ''' p_gestell to be the Velterex mounting system, or DirectCast throws. A roof type that matches
    ''' no branch keeps dachform 2 with projection 0.
    ''' </summary>
    Private Function getVelterexGebaeudeParameter(ByVal p_dz As Object,
                                                 ByVal p_gestell As Object) As Gebaeudeparameter
        Dim dicke_Blech_mm As Double
        Dim intMaterialart As Integer
        Dim intDacheindeckung As Integer
        Dim dachform As Integer
        Dim walmNeigung_grad As Integer
        Dim strStahlqualitaet As String
        Dim intMaterialUnterkonstruktion As Integer
        Dim intTypUnterkonstruktion As Integer
        Dim walmBreite_mm As Double
        Dim walmHoehe_mm As Double
        Dim walmLaenge_mm As Double
        Dim krueppelBreite_mm As Double
        Dim krueppelHoehe_mm As Double
        Dim tiefe_mm As Double
        Dim eindeckung As Galnelio.Typ.Dacheindeckung
        Dim projektion_mm As Double

        ' These defaults hold unless a roof-type branch below or the Hochsicken block changes
        ' them.
        dachform = 2
        projektion_mm = 0
        walmNeigung_grad = 0
        dicke_Blech_mm = 0
        strStahlqualitaet = String.Empty
        intMaterialart = 0

        ' Sheet thickness, steel quality and material type are read only while Hochsicken are
        ' shown. Stahl maps to 0 and Aluminium to 1, and any other material leaves 0.
        If DirectCast(p_dz, Dachzeichnung.Data.Dachzeichnung).HochsickenAnzeigen Then
            dicke_Blech_mm = DirectCast(p_dz, DatenDachzeichnung).Blechdicke_mm
            strStahlqualitaet = DirectCast(p_dz, DatenDachzeichnung).Stahlqualitaet
            If DirectCast(p_dz, DatenDachzeichnung).Materialart = Galnelio.Typ.Materialart.Stahl Then
                intMaterialart = 0
            ElseIf DirectCast(p_dz, DatenDachzeichnung).Materialart = Galnelio.Typ.Materialart.Aluminium Then
                intMaterialart = 1
            End If
        End If

        ' For a gable roof, the projection counts both slopes: 2 * cos(pitch) * depth. For
        ' example, pitch 30° and depth 5000 mm give 2 * 0.866 * 5000 ≈ 8660 mm.
        If DirectCast(p_dz, DatenDachzeichnung).Dachart = Galnelio.Typ.Dachart.SATTELDACH Then
            projektion_mm = 2 * Math.Cos(DirectCast(p_dz, Dachzeichnung.Data.Dachzeichnung).DachNeigung_grad * Math.PI / 180) * DirectCast(p_dz, Dachzeichnung.Data.Dachzeichnung).dachTiefe_mm
        ElseIf DirectCast(p_dz, DatenDachzeichnung).Dachart = Galnelio.Typ.Dachart.PULTDACH Then
            dachform = 1
            projektion_mm = Math.Cos(DirectCast(p_dz, Dachzeichnung.Data.Dachzeichnung).DachNeigung_grad * Math.PI / 180) * DirectCast(p_dz, Dachzeichnung.Data.Dachzeichnung).dachTiefe_mm
        ElseIf DirectCast(p_dz, DatenDachzeichnung).Dachart = Galnelio.Typ.Dachart.WALMDACH Then
            ' The hip width is half the difference between dimensions c and a, and dimension b is
            ' treated as the slanted side with that width as one leg. For example, c = 10000, a =
            ' 6000 and b = 5000 give width 2000, length √(25e6 − 4e6) ≈ 4583, height at 30° ≈
            ' 2291, and hip pitch atan(2291/2000) ≈ 48.9°, which CInt rounds to 49. If c equals a,
            ' the width is 0, the quotient is infinite and the pitch becomes 90.
            dachform = 31
            walmBreite_mm = (DirectCast(p_dz, DatenDachzeichnung).DachAbmessung_c_mm - DirectCast(p_dz, DatenDachzeichnung).DachAbmessung_a_mm) / 2
            walmLaenge_mm = Math.Sqrt(DirectCast(p_dz, DatenDachzeichnung).DachAbmessung_b_mm ^ 2 - walmBreite_mm ^ 2)
            walmHoehe_mm = Math.Sin(DirectCast(p_dz, Dachzeichnung.Data.Dachzeichnung).DachNeigung_grad * Math.PI / 180) * walmLaenge_mm
            walmNeigung_grad = CInt(Math.Atan(walmHoehe_mm / walmBreite_mm) * 180 / Math.PI)
            projektion_mm = 2 * Math.Cos(DirectCast(p_dz, Dachzeichnung.Data.Dachzeichnung).DachNeigung_grad * Math.PI / 180) * DirectCast(p_dz, Dachzeichnung.Data.Dachzeichnung).dachTiefe_mm
        ElseIf DirectCast(p_dz, DatenDachzeichnung).Dachart = Galnelio.Typ.Dachart.KRUEPPELWALMDACH Then
            ' For a half-hip roof the height comes from the full roof depth, not from dimension b.
            ' For example, width (10000 − 6000) / 2 = 2000 and depth 5000 at 30° give height 2500
            ' and pitch atan(1.25) ≈ 51.3°, which becomes 51.
            dachform = 31
            krueppelBreite_mm = (DirectCast(p_dz, DatenDachzeichnung).DachAbmessung_c_mm - DirectCast(p_dz, DatenDachzeichnung).DachAbmessung_a_mm) / 2
            tiefe_mm = DirectCast(p_dz, Dachzeichnung.Data.Dachzeichnung).dachTiefe_mm
            krueppelHoehe_mm = Math.Sin(DirectCast(p_dz, Dachzeichnung.Data.Dachzeichnung).DachNeigung_grad * Math.PI / 180) * tiefe_mm
            walmNeigung_grad = CInt(Math.Atan(krueppelHoehe_mm / krueppelBreite_mm) * 180 / Math.PI)
            projektion_mm = 2 * Math.Cos(DirectCast(p_dz, Dachzeichnung.Data.Dachzeichnung).DachNeigung_grad * Math.PI / 180) * DirectCast(p_dz, Dachzeichnung.Data.Dachzeichnung).dachTiefe_mm
        ElseIf DirectCast(p_dz, DatenDachzeichnung).Dachart = Galnelio.Typ.Dachart.SCHLEPPDACH Then
            ' This case keeps dachform 2, as a gable roof does, but it sets the double-slope
            ' projection.
            dachform = 2
            projektion_mm = 2 * Math.Cos(DirectCast(p_dz, Dachzeichnung.Data.Dachzeichnung).DachNeigung_grad * Math.PI / 180) * DirectCast(p_dz, Dachzeichnung.Data.Dachzeichnung).dachTiefe_mm
        ElseIf DirectCast(p_dz, DatenDachzeichnung).Dachart = Galnelio.Typ.Dachart.DREIECKDACH Then
            ' A triangular roof gets its own dachform 32 with the double-slope projection.
            dachform = 32
            projektion_mm = 2 * Math.Cos(DirectCast(p_dz, Dachzeichnung.Data.Dachzeichnung).DachNeigung_grad * Math.PI / 180) * DirectCast(p_dz, Dachzeichnung.Data.Dachzeichnung).dachTiefe_mm
        ElseIf DirectCast(p_dz, DatenDachzeichnung).Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
            ' A flat roof has no slope to project, so the roof depth is passed on unchanged.
            dachform = 4
            projektion_mm = DirectCast(p_dz, Dachzeichnung.Data.Dachzeichnung).dachTiefe_mm
        End If

        intMaterialUnterkonstruktion = 0
        intTypUnterkonstruktion = 0
        ' The substructure values are read only when the drawing's system is the Velterex type and
        ' has a material set; otherwise both stay 0.
        If TypeOf DirectCast(p_dz, DatenDachzeichnung).BaseGestellsystem Is VelterexGestell Then
            If DirectCast(DirectCast(p_dz, DatenDachzeichnung).BaseGestellsystem, VelterexGestell).MaterialUnterkonstruktion IsNot Nothing Then
                intMaterialUnterkonstruktion = DirectCast(DirectCast(p_dz, DatenDachzeichnung).BaseGestellsystem, VelterexGestell).MaterialUnterkonstruktion.ValueVelterexDll
                intTypUnterkonstruktion = DirectCast(DirectCast(p_dz, DatenDachzeichnung).BaseGestellsystem, VelterexGestell).MaterialUnterkonstruktion.ValueTypVelterexDll
            End If
        End If

        ' Maps the roof covering to a code: Biberschwanz and Tegalit give 2; Blechfalz, Kalzip and
        ' Trapezblech give 4; Mönch-Nonne and Ziegel give 1; Schiefer and Bitumen give 3;
        ' Welleternit gives 6. Any other covering stays 0.
        intDacheindeckung = 0
        eindeckung = DirectCast(p_dz, Dachzeichnung.Data.Dachzeichnung).Dacheindeckung
        If eindeckung = Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ OrElse eindeckung = PVscout.Typ.Dacheindeckung.TEGALIT Then
            intDacheindeckung = 2
        ElseIf eindeckung = Galnelio.Typ.Dacheindeckung.BLECHFALZ OrElse eindeckung = Galnelio.Typ.Dacheindeckung.KALZIPDACH OrElse eindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
            intDacheindeckung = 4
        ElseIf eindeckung = Galnelio.Typ.Dacheindeckung.MOENCH_NONNE OrElse eindeckung = Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE Then
            intDacheindeckung = 1
        ElseIf eindeckung = Galnelio.Typ.Dacheindeckung.SCHIEFER OrElse eindeckung = PVscout.Typ.Dacheindeckung.BITUMEN Then
            intDacheindeckung = 3
        ElseIf eindeckung = Galnelio.Typ.Dacheindeckung.WELLETERNIT Then
            intDacheindeckung = 6
        End If

        ' Width, projection and depth are rounded to Int32, while height and pitch are passed as
        ' read. The last values come from the Velterex mounting system, so p_gestell must be of
        ' that type.
        Return New Gebaeudeparameter(
            dachform,
            Convert.ToInt32(DirectCast(p_dz, Dachzeichnung.Data.Dachzeichnung).dachBreite_mm),
            Convert.ToInt32(projektion_mm),
            Convert.ToInt32(DirectCast(p_dz, Dachzeichnung.Data.Dachzeichnung).dachTiefe_mm),
            DirectCast(p_dz, Dachzeichnung.Data.Dachzeichnung).Hoehe_mm,
            DirectCast(p_dz, Dachzeichnung.Data.Dachzeichnung).DachNeigung_grad,
            walmNeigung_grad,
            dicke_Blech_mm,
            strStahlqualitaet,
            intMaterialart,
            intMaterialUnterkonstruktion,
            intDacheindeckung,
            intTypUnterkonstruktion,
            DirectCast(p_gestell, VelterexGestell).UnterkonstruktionDicke,
            DirectCast(p_gestell, VelterexGestell).HochsickenHoch,
            0,
            DirectCast(p_gestell, VelterexGestell).StahlqualitaetInt)

    End Function

    ''' <summary>
    ''' Collects the project's location and address. The project-data object is cast both to
    ''' Projektdaten and to Kontakt, so it must be castable to both. The customer object supplies
    ''' only first name and surname.
    ''' </summary>
    Private Function getVelterexProjektstandort(
        ByVal p_PD As Object,
        ByVal p_Kd As Object,
        ByVal p_Projekt As Object) As Projektstandort

        Dim strProjektname As String
        Dim strProjektnummer As String
        Dim strStrasse As String
        Dim strPostleitzahl As String
        Dim strOrt As String
        Dim strVorname As String
        Dim strName As String
        Dim strLand As String

        strProjektname = ""
        strProjektnummer = ""
        strStrasse = ""
        strPostleitzahl = ""
        strOrt = ""
        ' Without project data, name, number, street, postcode and town all stay empty.
        If p_PD IsNot Nothing Then
            strProjektname = DirectCast(p_PD, Galnelio.Kontakt.Projektdaten).Projektname
            strProjektnummer = DirectCast(p_PD, Galnelio.Kontakt.Projektdaten).Projektnummer
            strStrasse = DirectCast(p_PD, Galnelio.Kontakt.Kontakt).Strasse
            strPostleitzahl = DirectCast(p_PD, Galnelio.Kontakt.Kontakt).Postleitzahl
            strOrt = DirectCast(p_PD, Galnelio.Kontakt.Kontakt).Ort
        End If

        strVorname = ""
        strName = ""
        ' Without a customer both name parts stay empty. The customer name is then formatted with
        ' "{0} {1}" into a single space.
        If p_Kd IsNot Nothing Then
            strVorname = DirectCast(p_Kd, Galnelio.Kontakt.Kontakt).VorName
            strName = DirectCast(p_Kd, Galnelio.Kontakt.Kontakt).Name
        End If

        ' The country is passed as the name returned by getLand, not as the country code.
        strLand = getLand(p_Projekt)

        ' Latitude and longitude are read from Standort without a null check, so the project needs
        ' a Standort at this point.
        Return New Projektstandort(
            strProjektname,
            strProjektnummer,
            String.Format("{0} {1}", strVorname, strName),
            strStrasse,
            strPostleitzahl,
            strOrt,
            strLand,
            DirectCast(p_Projekt, Projekt).Standort.GeoBreite_grad,
            DirectCast(p_Projekt, Projekt).Standort.GeoLaenge_grad)
    End Function

    'Das Land für Auflastberechnung übergeben
    Public Function getLand(ByVal p_projekt As Object) As String

        ' With manual load entry no country is passed, whatever the location.
        If DirectCast(p_projekt, Projekt).LasteingabeManuell Then
            Return ""
        End If

        getLand = "Deutschland"
        ' Only the four codes D, I, A and CH produce a country name. "Österreich" is built from
        ' UMLAUTE.Ö plus the rest of the word, and every other code gives an empty string.
        If DirectCast(p_projekt, Projekt).Standort.IDLand = "D" Then
            getLand = "Deutschland"
        ElseIf DirectCast(p_projekt, Projekt).Standort.IDLand = "I" Then
            getLand = "Italien"
        ElseIf DirectCast(p_projekt, Projekt).Standort.IDLand = "A" Then
            getLand = UMLAUTE.Ö & "sterreich"
        ElseIf DirectCast(p_projekt, Projekt).Standort.IDLand = "CH" Then
            getLand = "Schweiz"
        ElseIf DirectCast(p_projekt, Projekt).Standort.IDLand = "" Then
            getLand = ""
        Else
            getLand = ""
        End If

    End Function


    ''' <summary>
    ''' Decides the rail direction from the roof construction and the cross-rail setting. On a
    ''' Pfettendach the cross-rail system gives 1 (sloped) and the plain system gives 2
    ''' (horizontal). On any other construction the mapping is reversed: the cross-rail system gives
    ''' 2 and the plain system gives 1.
    ''' </summary>
    Private Function getSchienenAusrichtung(ByVal p_gestell As Object, ByVal p_roofelemente As Object) As Integer

        Const FELDNEIGUNG_HORIZONTAL = 2
        Const FELDNEIGUNG_SCHRAEG = 1
        getSchienenAusrichtung = FELDNEIGUNG_SCHRAEG

        If DirectCast(p_roofelemente, Dachzeichnung.RoofElemente).parentRoof.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
            If DirectCast(p_gestell, VelterexGestell).KreuzSchienensystem Then
                getSchienenAusrichtung = FELDNEIGUNG_SCHRAEG
            Else
                getSchienenAusrichtung = FELDNEIGUNG_HORIZONTAL
            End If
        ElseIf DirectCast(p_gestell, VelterexGestell).KreuzSchienensystem Then
            getSchienenAusrichtung = FELDNEIGUNG_HORIZONTAL
        Else
            getSchienenAusrichtung = FELDNEIGUNG_SCHRAEG
        End If

        ' An empty ProjektTyp overrides the result above with the horizontal value.
        If DirectCast(p_gestell, VelterexGestell).Gestellsystemart.ProjektTyp = "" Then
            getSchienenAusrichtung = FELDNEIGUNG_HORIZONTAL
        End If

    End Function

    ''' <summary>
    ''' Converts the options of the mounting system into field parameters. Each Boolean option is
    ''' passed as 1 for True and 0 for False. Each optional object is passed as its
    ''' ValueVelterexDll, or as 0 when it is Nothing.
    ''' </summary>
    Private Function getVelterexFeldParameter(
        ByVal p_gestell As Object,
        ByVal p_roofelemente As Object) As Feldparameter

        Dim modulausrichtung As Integer
        Dim schienenausrichtung As Integer
        Dim intKreuzschiene As Integer
        Dim artikelnummer_Dachhaken As String
        Dim farbe_Schiene As Integer
        Dim abstand_Module_mm As Integer
        Dim intZuschnittDeaktiviert As Integer
        Dim intSchienenlaenge3200 As Integer
        Dim intKantenclip As Integer
        Dim intEndkappe As Integer
        Dim farbe_Endkappe As Integer
        Dim strMetaSoleTyp As String
        Dim intWinkeltyp As Integer
        Dim intSchienenKlemmeTyp As Integer
        Dim dachhakenabstand_mm As Integer

        Const DACHHAKENABSTAND_IN_REIHE_mm = 1200

        ' Portrait mounting (ModulMontageHochkant) gives 2, and landscape gives 1.
        modulausrichtung = 2
        If Not DirectCast(p_gestell, VelterexGestell).ModulMontageHochkant Then
            modulausrichtung = 1
        End If

        schienenausrichtung = getSchienenAusrichtung(p_gestell, p_roofelemente)

        intKreuzschiene = 0
        If DirectCast(p_gestell, VelterexGestell).KreuzSchienensystem Then
            intKreuzschiene = 1
        End If

        ' Only black counts as colour 1, and every other colour gives 0. The same value is later
        ' passed for three colour arguments.
        farbe_Schiene = 0
        If DirectCast(p_gestell, VelterexGestell).SchienenKlemmFarbe = Galnelio.Typ.Farbe.SCHWARZ Then
            farbe_Schiene = 1
        End If

        ' The vertical gap between modules comes from the mounting system and is rounded by CInt
        ' half to even, so 20.5 becomes 20.
        abstand_Module_mm = CInt(DirectCast(p_gestell, VelterexGestell).getAbstandPVModuleVertikal_mm(True, Nothing))

        intZuschnittDeaktiviert = 0
        If DirectCast(p_gestell, VelterexGestell).SchienenZuschnittDeaktivert Then
            intZuschnittDeaktiviert = 1
        End If

        ' Without a selected roof hook the article number stays String.Empty.
        artikelnummer_Dachhaken = String.Empty
        If DirectCast(p_gestell, VelterexGestell).Dachhaken IsNot Nothing Then
            artikelnummer_Dachhaken = DirectCast(DirectCast(p_gestell, VelterexGestell).Dachhaken, Galnelio.Artikel.Artikel).Artikelnummer
        End If

        intSchienenlaenge3200 = 0
        If DirectCast(p_gestell, VelterexGestell).SchienenLaenge3200 Then
            intSchienenlaenge3200 = 1
        End If

        intKantenclip = 0
        If DirectCast(p_gestell, VelterexGestell).Kantenclip Then
            intKantenclip = 1
        End If

        intEndkappe = 0
        If DirectCast(p_gestell, VelterexGestell).Endkappe Then
            intEndkappe = 1
        End If

        farbe_Endkappe = 0
        If DirectCast(p_gestell, VelterexGestell).FarbeEndkappe = Galnelio.Typ.Farbe.SCHWARZ Then
            farbe_Endkappe = 1
        End If

        strMetaSoleTyp = DirectCast(p_gestell, VelterexGestell).MetaSoleTyp

        intWinkeltyp = 0
        If DirectCast(p_gestell, VelterexGestell).Winkeltyp IsNot Nothing Then
            intWinkeltyp = DirectCast(p_gestell, VelterexGestell).Winkeltyp.ValueVelterexDll
        End If

        intSchienenKlemmeTyp = 0
        If DirectCast(p_gestell, VelterexGestell).SchieneKlemmeTyp IsNot Nothing Then
            intSchienenKlemmeTyp = DirectCast(p_gestell, VelterexGestell).SchieneKlemmeTyp.ValueVelterexDll
        End If

        ' The roof-hook spacing is always the fixed 1200 mm. No setting of the mounting system is
        ' read for it.
        dachhakenabstand_mm = DACHHAKENABSTAND_IN_REIHE_mm

        ' The rail colour is passed three times and the rail clamp type twice, and the
        ' second-to-last argument is an empty string.
        Return New Feldparameter(
            modulausrichtung,
            schienenausrichtung,
            intKreuzschiene,
            artikelnummer_Dachhaken,
            farbe_Schiene,
            farbe_Schiene,
            farbe_Schiene,
            abstand_Module_mm,
            DirectCast(p_gestell, VelterexGestell).AnzahlWerkzeuge,
            intZuschnittDeaktiviert,
            DirectCast(p_gestell, VelterexGestell).BefestigungsInterval,
            intSchienenlaenge3200,
            intKantenclip,
            intEndkappe,
            farbe_Endkappe,
            strMetaSoleTyp,
            intWinkeltyp,
            intSchienenKlemmeTyp,
            intSchienenKlemmeTyp,
            "",
            dachhakenabstand_mm)
    End Function

    ''' <summary>
    ''' Builds the load parameters from terrain category, wind and snow data and the mounting
    ''' system's geometry values.
    ''' </summary>
    Private Function getVelterexLastparameter(
        ByVal p_gestell As Object,
        ByVal p_Projekt As Object) As Lastparameter

        Dim tieflandNord As Integer
        Dim reduzierteWindlast As Integer
        Dim schneelast_kN As Double
        Dim schneezone As Integer
        Dim gelaende As Integer
        Dim windgeschwindigkeit As Double
        Dim windzone As Integer
        Dim kategorie As Galnelio.Standort.Typ.Gelaendekategorie

        ' This flag is set before the quick-design check below. In quick-design mode the method
        ' returns before the flag is used.
        tieflandNord = 0
        If DirectCast(p_Projekt, Projekt).NorddeutschesTiefland Then
            tieflandNord = 1
        End If

        ' In quick-design mode no load parameters are built. Nothing is returned and is passed on
        ' as the load part of the Parameter.
        If DirectCast(p_gestell, VelterexGestell).Schnellauslegung Then
            Return Nothing
        End If

        ' A German EU location takes its terrain value from the mounting system's refinement, but
        ' only when that refinement is set. Otherwise the code falls through to the Italian check
        ' and then to the general mapping.
        gelaende = 0
        If DirectCast(p_Projekt, Projekt).Standort IsNot Nothing AndAlso
            DirectCast(p_Projekt, Projekt).Standort.IDLand = "D" AndAlso
            DirectCast(p_Projekt, Projekt).Standort.IDKontinent = "EU" AndAlso
            DirectCast(p_gestell, VelterexGestell).VerfeinerungGelaendekategorie IsNot Nothing Then

            gelaende = DirectCast(p_gestell, VelterexGestell).VerfeinerungGelaendekategorie.getValue()

        ElseIf DirectCast(p_Projekt, Projekt).Standort IsNot Nothing AndAlso
            DirectCast(p_Projekt, Projekt).Standort.IDLand = "I" AndAlso
            DirectCast(p_Projekt, Projekt).Standort.IDKontinent = "EU" Then

            ' Italian locations map the French-style categories FR_0 to FR_4 onto 1, 2, 31, 32 and
            ' 4, and any other category onto 1.
            kategorie = DirectCast(p_Projekt, Projekt).GelaendeKategorie
            If kategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_FR_0 Then
                gelaende = 1
            ElseIf kategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_FR_1 Then
                gelaende = 2
            ElseIf kategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_FR_2 Then
                gelaende = 31
            ElseIf kategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_FR_3 Then
                gelaende = 32
            ElseIf kategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_FR_4 Then
                gelaende = 4
            Else
                gelaende = 1
            End If

        Else
            ' All other locations shift the project's category value: 2 becomes 12, 3 becomes 2, 4
            ' becomes 3 and 5 becomes 4. Other values, such as 1, pass through unchanged.
            gelaende = DirectCast(p_Projekt, Projekt).GelaendeKategorie.getValue()
            Select Case gelaende
                Case 2
                    gelaende = 12
                Case 3
                    gelaende = 2
                Case 4
                    gelaende = 3
                Case 5
                    gelaende = 4
            End Select
        End If

        windgeschwindigkeit = 0
        schneelast_kN = 0

        ' For manual entry or a listed country, the snow and wind loads are computed from the
        ' project and the current roof. The wind value becomes a speed of 40 * √(load), so 0.5
        ' gives about 28.3. If the calculation throws, both values stay 0.
        If istLandManuellOderAusLastBerechnung(p_Projekt) Then
            Try
                Dim dach As DatenDachzeichnung = ModPVscout.getAktuellesDach()
                Dim lasten As Tuple(Of Decimal, Decimal) = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(DirectCast(p_Projekt, Projekt), dach)
                schneelast_kN = lasten.Item1
                windgeschwindigkeit = 40 * Math.Sqrt(lasten.Item2)
            Catch ex As Exception
            End Try
        End If

        windzone = 0
        schneezone = 0
        ' Zones are sent only when neither a snow load nor a wind speed was computed. Otherwise
        ' both zones stay 0.
        If windgeschwindigkeit = 0 AndAlso schneelast_kN = 0 Then

            If DirectCast(p_Projekt, Projekt).Standort IsNot Nothing AndAlso
                DirectCast(p_Projekt, Projekt).Standort.IDLand = "D" AndAlso
                DirectCast(p_Projekt, Projekt).Standort.IDKontinent = "EU" Then

                ' German snow zones 1 to 5 map to 1, 11, 2, 21 and 3. Any other zone value leaves
                ' 0.
                Select Case DirectCast(p_Projekt, Projekt).Schneelastzone.getValue()
                    Case 1
                        schneezone = 1
                    Case 2
                        schneezone = 11
                    Case 3
                        schneezone = 2
                    Case 4
                        schneezone = 21
                    Case 5
                        schneezone = 3
                End Select

            ElseIf DirectCast(p_Projekt, Projekt).Standort IsNot Nothing AndAlso
                DirectCast(p_Projekt, Projekt).Standort.IDLand = "A" AndAlso
                DirectCast(p_Projekt, Projekt).Standort.IDKontinent = "EU" Then

                ' Austrian snow zones 1 to 3 map to 11, 2 and 3. Any other value leaves 0.
                Select Case DirectCast(p_Projekt, Projekt).Schneelastzone.getValue()
                    Case 1
                        schneezone = 11
                    Case 2
                        schneezone = 2
                    Case 3
                        schneezone = 3
                End Select

            ElseIf DirectCast(p_Projekt, Projekt).Standort IsNot Nothing AndAlso
                DirectCast(p_Projekt, Projekt).Standort.IDLand = "" AndAlso
                DirectCast(p_Projekt, Projekt).Standort.IDKontinent = "EU" AndAlso
                DirectCast(p_gestell, VelterexGestell).VerfeinerungSchneelast IsNot Nothing Then

                ' An EU location with an empty country code takes the snow zone from the mounting
                ' system's refinement, if one is set. Without the refinement it gets the raw zone
                ' value from the branch below.
                schneezone = DirectCast(p_gestell, VelterexGestell).VerfeinerungSchneelast.getValue()

            Else
                schneezone = DirectCast(p_Projekt, Projekt).Schneelastzone.getValue()
            End If

            ' The wind zone is passed as the project's raw value, with no country mapping.
            windzone = DirectCast(p_Projekt, Projekt).Windlastzone.getValue()
        End If

        reduzierteWindlast = 0
        ' IIf returns Object, so CInt turns the Boolean result of 1 or 0 back into an Integer.
        reduzierteWindlast = CInt(IIf(DirectCast(p_gestell, VelterexGestell).ReduzierteWindlastBerechnung, 1, 0))

        ' The mounting system's e_m, d_m, a_m, c_m, b_m, f_m, g_m and h_m values, and the two km
        ' distances, are multiplied by 1000 before they are passed. BenutzerHNN_m is passed
        ' unchanged.
        Return New Lastparameter(
            DirectCast(p_Projekt, Projekt).BenutzerHNN_m,
            gelaende,
            windzone,
            windgeschwindigkeit,
            DirectCast(p_gestell, VelterexGestell).Topographie.value,
            DirectCast(p_gestell, VelterexGestell).e_m * 1000,
            DirectCast(p_gestell, VelterexGestell).d_m * 1000,
            DirectCast(p_gestell, VelterexGestell).a_m * 1000,
            DirectCast(p_gestell, VelterexGestell).c_m * 1000,
            DirectCast(p_gestell, VelterexGestell).b_m * 1000,
            DirectCast(p_gestell, VelterexGestell).e_m * 1000,
            DirectCast(p_gestell, VelterexGestell).f_m * 1000,
            DirectCast(p_gestell, VelterexGestell).g_m * 1000,
            DirectCast(p_gestell, VelterexGestell).h_m * 1000,
            DirectCast(p_gestell, VelterexGestell).a_m * 1000,
            DirectCast(p_gestell, VelterexGestell).b_m * 1000,
            DirectCast(p_gestell, VelterexGestell).c_m * 1000,
            DirectCast(p_gestell, VelterexGestell).d_m * 1000,
            schneezone,
            0,
            schneelast_kN,
            tieflandNord,
            DirectCast(p_Projekt, Projekt).AbstandZurMeeresKueste_km * 1000,
            DirectCast(p_Projekt, Projekt).AbstandStadtrand_km * 1000,
            reduzierteWindlast)

    End Function

    ''' <summary>
    ''' Returns True when loads are entered manually or when getLand gives one of the entries in
    ''' LaenderFuerLastBerechnung. Otherwise it returns False.
    ''' </summary>
    Private Function istLandManuellOderAusLastBerechnung(ByVal p_Projekt As Object) As Boolean

        If Not DirectCast(p_Projekt, Projekt).LasteingabeManuell AndAlso Not LaenderFuerLastBerechnung.Contains(getLand(p_Projekt)) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Combines six parts that are already built into a Parameter. Each part is cast to its DTO
    ''' type, in the constructor's order rather than the order of the arguments. A Nothing part
    ''' passes the cast unchanged.
    ''' </summary>
    Private Function getVelterexParameter(
        ByVal p_Dachgeruest As Object,
        ByVal p_FeldParameter As Object,
        ByVal p_Gebaeudeparameter As Object,
        ByVal p_Lastparameter As Object,
        ByVal p_Modulparameter As Object,
        ByVal p_Projektstandort As Object) As Parameter

        Return New Parameter(
            DirectCast(p_Projektstandort, Projektstandort),
            DirectCast(p_Modulparameter, Modulparameter),
            DirectCast(p_Lastparameter, Lastparameter),
            DirectCast(p_Gebaeudeparameter, Gebaeudeparameter),
            DirectCast(p_Dachgeruest, Dachgeruest),
            DirectCast(p_FeldParameter, Feldparameter))

    End Function

    ''' <summary>
    ''' Builds every part of Parameter from the mounting system, the project and the roof elements.
    ''' The current roof is fetched separately for the module article and for the building
    ''' parameters, so both parts describe the same roof only if getAktuellesDach returns the same
    ''' roof each time.
    ''' </summary>
    Private Function getVelterexParameter(
        ByVal p_gestell As Object,
        ByVal p_Projekt As Object,
        ByVal p_roofelemente As Object) As Parameter

        Return New Parameter(
            getVelterexProjektstandort(DirectCast(p_Projekt, Projekt).Projektdaten, DirectCast(p_Projekt, Projekt).Kundendaten, p_Projekt),
            getVelterexPVModulparameter(DirectCast(ModPVscout.getAktuellesDach().PVModul, Galnelio.Artikel.PVModul)),
            getVelterexLastparameter(p_gestell, p_Projekt),
            getVelterexGebaeudeParameter(ModPVscout.getAktuellesDach(), p_gestell),
            getVelterexDachgeruest(p_roofelemente),
            getVelterexFeldParameter(p_gestell, p_roofelemente))

    End Function

    ''' <summary>
    ''' Klammerung is 1 in quick-design mode and 0 otherwise. The two credential arguments must be
    ''' String or Nothing, or DirectCast throws.
    ''' </summary>
    Private Function getVelterexAllgemein(
        ByVal p_BN As Object,
        ByVal p_PW As Object,
        ByVal p_gestell As Object) As Allgemein

        Dim intKlammerung As Integer = 0

        If DirectCast(p_gestell, VelterexGestell).Schnellauslegung Then

            intKlammerung = 1

        End If

        Return New Allgemein(
            DirectCast(p_gestell, VelterexGestell).Gestellsystemart.ProjektTyp,
            DirectCast(p_BN, String),
            DirectCast(p_PW, String),
            intKlammerung)
    End Function

    ''' <summary>
    ''' Builds one Modulstrang per module field, after the roof elements have been sorted in place.
    ''' The sort therefore changes the order held by p_roofelemente for any later reader too.
    ''' </summary>
    Private Function getVelterexGeometrie(
        ByVal p_roofelemente As Object,
        ByVal p_gestell As Object) As Geometrie

        Dim liste_Velterex_PVModulstraenge As List(Of Modulstrang) = New List(Of Modulstrang)
        Dim ein_Strang As Integer = 1
        Dim liste_PVModule As List(Of Dachzeichnung.Controls.PVModul)

        ' METASOLE always sorts by column. With the cross-rail system, a Sparrendach sorts by
        ' column and other constructions sort by row. Without it, a Sparrendach sorts by row and
        ' other constructions sort by column.
        If DirectCast(p_gestell, VelterexGestell).Gestellsystemart = Ixdalio.Typ.GestellsystemArt.METASOLE Then

            Call DirectCast(p_roofelemente, Dachzeichnung.RoofElemente).ModuleSortierenSpaltenweise()

        ElseIf DirectCast(p_gestell, VelterexGestell).KreuzSchienensystem Then
            If DirectCast(p_roofelemente, Dachzeichnung.RoofElemente).parentRoof.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                Call DirectCast(p_roofelemente, Dachzeichnung.RoofElemente).ModuleSortierenSpaltenweise()
            Else
                Call DirectCast(p_roofelemente, Dachzeichnung.RoofElemente).ModuleSortierenReihenweise()
            End If

        ElseIf DirectCast(p_roofelemente, Dachzeichnung.RoofElemente).parentRoof.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
            Call DirectCast(p_roofelemente, Dachzeichnung.RoofElemente).ModuleSortierenReihenweise()
        Else
            Call DirectCast(p_roofelemente, Dachzeichnung.RoofElemente).ModuleSortierenSpaltenweise()
        End If

        ' Strand numbers start at 1 and rise by one per field in the order of ListeModulFelder.
        For Each modulFeld As Dachzeichnung.Controls.ModulField In DirectCast(p_roofelemente, Dachzeichnung.RoofElemente).ListeModulFelder

            liste_PVModule = New List(Of Dachzeichnung.Controls.PVModul)

            ' Each field stores module indices, which are resolved to drawing modules through
            ' getPVModulAusListe.
            For Each index As Integer In modulFeld.arrPVmodule
                liste_PVModule.Add(DirectCast(DirectCast(p_roofelemente, Dachzeichnung.RoofElemente).getPVModulAusListe(index), Dachzeichnung.Controls.PVModul))
            Next

            ' The roof's left and top offsets are subtracted from every module position in the
            ' strand.
            liste_Velterex_PVModulstraenge.Add(getVelterexPVModulStrang(ein_Strang, getVelterexPVModule(liste_PVModule, DirectCast(p_roofelemente, Dachzeichnung.RoofElemente).RoofLeft_mm, DirectCast(p_roofelemente, Dachzeichnung.RoofElemente).RoofTop_mm)))
            ein_Strang += 1
        Next

        ' The first Geometrie argument is left as Nothing, and only the strands are filled in.
        Return New Geometrie(
            Nothing,
            liste_Velterex_PVModulstraenge)

    End Function

    ''' <summary>
    ''' Entry point for building the complete request. The parameters are built before the geometry,
    ''' so the module sort inside getVelterexGeometrie runs after the roof framework has been read.
    ''' </summary>
    Public Function getVelterex(
        ByVal p_BN As Object,
        ByVal p_PW As Object,
        ByVal p_gestell As Object,
        ByVal p_Projekt As Object,
        ByVal p_roofelemente As Object) As velterex.dto.mounting.Velterex

        ' The two trailing parts of the request are passed as Nothing.
        Return New velterex.dto.mounting.Velterex(
            getVelterexAllgemein(p_BN, p_PW, p_gestell),
            getVelterexParameter(p_gestell, p_Projekt, p_roofelemente),
            getVelterexGeometrie(p_roofelemente, p_gestell),
            Nothing,
            Nothing)
    End Function


    ''' <summary>
    ''' Converts an upper rail from a result into a drawing Rail. Millimetres are divided by 10,
    ''' which reverses the "* 10" used when building the request, and the roof offsets are added
    ''' back. A rail with no extent in one direction gets the fixed thickness of 8 in that
    ''' direction.
    ''' </summary>
    Public Function getGalnelioSchiene(ByVal p_VelterexSchiene As Object, ByRef p_roofElemente As Dachzeichnung.RoofElemente) As Dachzeichnung.Controls.Rail
        Dim breite As Single
        Dim hoehe As Single

        Dim horizontal As Boolean

        Dim offsetY As Single
        Dim offsetX As Single

        Dim schienenDicke As Integer

        Dim groesse As SizeF
        Dim pos As PointF

        schienenDicke = 8
        horizontal = False

        ' Equal start and end Y mark a horizontal rail, whose height becomes the rail thickness.
        hoehe = CSng(Math.Abs(DirectCast(p_VelterexSchiene, Schiene).EndeY - DirectCast(p_VelterexSchiene, Schiene).StartY) / 10)
        If hoehe = 0 Then
            hoehe = schienenDicke
            horizontal = True
        End If

        ' Equal start and end X make the rail vertical and reset the flag. If both extents are 0,
        ' the rail gets size 8 × 8 and is handled as vertical.
        breite = CSng(Math.Abs(DirectCast(p_VelterexSchiene, Schiene).EndeX - DirectCast(p_VelterexSchiene, Schiene).StartX) / 10)
        If breite = 0 Then
            breite = schienenDicke
            horizontal = False
        End If

        ' For example, StartX 100, StartY 300, RoofLeft_mm 500 and RoofTop_mm 200 give (60, 50). A
        ' horizontal rail then moves up by half its thickness, to y = 46.
        offsetX = CSng((DirectCast(p_VelterexSchiene, Schiene).StartX + p_roofElemente.RoofLeft_mm) / 10)
        offsetY = CSng((DirectCast(p_VelterexSchiene, Schiene).StartY + p_roofElemente.RoofTop_mm) / 10)

        ' Moving by half the thickness centres the drawn bar on the rail line instead of starting
        ' it there.
        If horizontal Then
            offsetY = CSng(offsetY - schienenDicke / 2)
        Else
            offsetX = CSng(offsetX - schienenDicke / 2)
        End If

        pos = New PointF(offsetX, offsetY)
        groesse = New SizeF(breite, hoehe)

        ' The rail starts with an empty index list and is created as an Oberschiene.
        Return New Dachzeichnung.Controls.Rail(
            pos,
            p_roofElemente.GetFactor(),
            p_roofElemente,
            groesse,
            New List(Of Integer),
            Dachzeichnung.enumArtDerSchiene.Oberschiene)

    End Function

    ''' <summary>
    ''' Same conversion as getGalnelioSchiene, but it reads a lower-layer rail and creates an
    ''' Unterschiene.
    ''' </summary>
    Public Function beu(ByVal p_VelterexSchiene As Object, ByRef p_roofElemente As Dachzeichnung.RoofElemente) As Dachzeichnung.Controls.Rail
        Dim breite As Single
        Dim hoehe As Single

        Dim horizontal As Boolean
        Dim offsetY As Single
        Dim offsetX As Single

        Dim schienenDicke As Integer

        Dim groesse As SizeF
        Dim pos As PointF

        schienenDicke = 8
        horizontal = False

        ' The coordinates are read as SchieneUntereLage, so passing an upper-layer rail throws at
        ' this cast.
        hoehe = CSng(Math.Abs(DirectCast(p_VelterexSchiene, SchieneUntereLage).EndeY - DirectCast(p_VelterexSchiene, SchieneUntereLage).StartY) / 10)
        If hoehe = 0 Then
            hoehe = schienenDicke
            horizontal = True
        End If

        breite = CSng(Math.Abs(DirectCast(p_VelterexSchiene, SchieneUntereLage).EndeX - DirectCast(p_VelterexSchiene, SchieneUntereLage).StartX) / 10)
        If breite = 0 Then
            breite = schienenDicke
            horizontal = False
        End If

        offsetX = CSng((DirectCast(p_VelterexSchiene, SchieneUntereLage).StartX + p_roofElemente.RoofLeft_mm) / 10)
        offsetY = CSng((DirectCast(p_VelterexSchiene, SchieneUntereLage).StartY + p_roofElemente.RoofTop_mm) / 10)

        If horizontal Then
            offsetY = CSng(offsetY - schienenDicke / 2)
        Else
            offsetX = CSng(offsetX - schienenDicke / 2)
        End If

        pos = New PointF(offsetX, offsetY)
        groesse = New SizeF(breite, hoehe)

        ' Apart from the source type, the only difference from getGalnelioSchiene is the
        ' Unterschiene kind.
        Return New Dachzeichnung.Controls.Rail(
            pos,
            p_roofElemente.GetFactor(),
            p_roofElemente,
            groesse,
            New List(Of Integer),
            Dachzeichnung.enumArtDerSchiene.Unterschiene)

    End Function

    ''' <summary>
    ''' Converts a fastener from a result into a RafterPoint at ((x + RoofLeft_mm) / 10, (y +
    ''' RoofTop_mm) / 10). For example, x 1200 and RoofLeft_mm 500 give 170.
    ''' </summary>
    Public Function getGalnelioBefestigungsmittel(
        ByVal p_VelterexBefestiger As Object,
        ByRef p_roofElemente As Dachzeichnung.RoofElemente) As Dachzeichnung.Controls.RafterPoint
        Dim offsetY As Single
        Dim offsetX As Single
        Dim pos As PointF

        offsetX = CSng((DirectCast(p_VelterexBefestiger, Befestiger).x + p_roofElemente.RoofLeft_mm) / 10)

        offsetY = CSng((DirectCast(p_VelterexBefestiger, Befestiger).y + p_roofElemente.RoofTop_mm) / 10)

        pos = New PointF(offsetX, offsetY)

        getGalnelioBefestigungsmittel = New Dachzeichnung.Controls.RafterPoint(
            pos,
            p_roofElemente.GetFactor(),
            p_roofElemente,
            -1,
            10)
        ' Each created fastener point starts out selected.
        getGalnelioBefestigungsmittel.Selected = True
    End Function

    ''' <summary>
    ''' Gibt alle Produkte des Ixdaliorgebnisses als Stücklistenitem zurück.
    ''' </summary>
    ''' <param name="erg">erg des Ixdaliorgebnisses</param>
    Friend Function getStuecklistenItems(ByVal erg As Object, ByVal dachid As Integer, ByVal p_ist3200mSchiene As Boolean, ByVal p_SchienenZuschnittDeaktivert As Boolean, ByVal p_SchienenTyp As Object) As IEnumerable(Of BillOfMaterialsItem)
        Dim liste As List(Of BillOfMaterialsItem) = New List(Of BillOfMaterialsItem)
        Dim item As BillOfMaterialsItem
        ' With no result, an empty list is returned instead of Nothing.
        If erg Is Nothing Then Return liste


        For Each produkt As velterex.dto.mounting.erg.Produkt In DirectCast(erg, velterex.dto.mounting.erg.Ergebnis).Produkte
            ' When rail cutting is switched off, products with a cut length are left out of the
            ' list.
            If p_SchienenZuschnittDeaktivert AndAlso produkt.LaengeZuschnitt > 0 Then
                Continue For
            End If

            item = createItem(produkt, dachid)

            ' Products that createItem cannot resolve to an article return Nothing and are
            ' dropped.
            If item IsNot Nothing Then
                liste.Add(item)
            End If
        Next
        Return liste
    End Function

    ''' <summary>
    ''' Builds one bill-of-materials line from a result product. The count is taken as is. The
    ''' quantity is the packaging unit, or the cut length in metres for cut products, and it falls
    ''' back to the article's own packaging unit and then to 1.
    ''' </summary>
    Friend Function createItem(ByVal p As Object, ByVal dachid As Integer) As BillOfMaterialsItem
        Dim anzahl As Decimal
        Dim item_temp As Galnelio.Artikel.Artikel
        Dim item As BillOfMaterialsItem
        Dim menge As Decimal
        Dim einheit As String
        Dim laengeInM As Decimal

        anzahl = New Decimal(DirectCast(p, velterex.dto.mounting.erg.Produkt).Anzahl)
        menge = New Decimal(DirectCast(p, velterex.dto.mounting.erg.Produkt).Verpackungseinheit)

        ' For a cut product the cut length replaces the packaging unit: 2450 mm becomes 2.45.
        If DirectCast(p, velterex.dto.mounting.erg.Produkt).LaengeZuschnitt > 0 Then
            menge = New Decimal(DirectCast(p, velterex.dto.mounting.erg.Produkt).LaengeZuschnitt) / 1000
        End If

        ' The article is looked up by the product's SAP number. If none is found, no line is
        ' created.
        item_temp = ModDatenbankVelterex.getDatabaseVelterex(DirectCast(p, velterex.dto.mounting.erg.Produkt).SAPNummer, True)

        If item_temp Is Nothing Then Return Nothing

        ' The description is edited on the object returned by Copy(), not on the looked-up
        ' article.
        item_temp = DirectCast(item_temp.Copy(), Galnelio.Artikel.Artikel)

        If DirectCast(p, velterex.dto.mounting.erg.Produkt).LaengeZuschnitt > 0 Then

            laengeInM = New Decimal(DirectCast(p, velterex.dto.mounting.erg.Produkt).LaengeZuschnitt) / 1000

            einheit = "{0} m"

            ' The "???" marker in each of the six language texts is replaced with the cut length
            ' followed by " m". Decimal.ToString follows the current culture, so 2.45 may appear
            ' as "2,45 m".
            item_temp.Beschreibung1 = New Galnelio.Datentypen.ArtikelText(
                    item_temp.Beschreibung1.Beschreibung_de_DE.Replace("???", String.Format(einheit, laengeInM.ToString())),
                    item_temp.Beschreibung1.Beschreibung_en_GB.Replace("???", String.Format(einheit, laengeInM.ToString())),
                    item_temp.Beschreibung1.Beschreibung_es_ES.Replace("???", String.Format(einheit, laengeInM.ToString())),
                    item_temp.Beschreibung1.Beschreibung_fr_FR.Replace("???", String.Format(einheit, laengeInM.ToString())),
                    item_temp.Beschreibung1.Beschreibung_it_IT.Replace("???", String.Format(einheit, laengeInM.ToString())),
                    item_temp.Beschreibung1.Beschreibung_pl_PL.Replace("???", String.Format(einheit, laengeInM.ToString()))
                )

        End If

        ' A quantity of 0 takes the article's packaging unit instead. If that is also 0, the
        ' quantity becomes 1 below, so the line never has a zero quantity.
        If menge = 0 Then
            menge = item_temp.Verpackungseinheit
        End If

        If menge = 0 Then
            menge = 1
        End If

        ' The line is created with -1 as its first argument and carries the given roof id.
        item = New BillOfMaterialsItem(-1, anzahl, menge, item_temp, dachid)

        Return item
    End Function

End Module
