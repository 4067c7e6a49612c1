' Builds roof obstacle objects from a type code, filters the rail list by rail kind, and collects
' the modules of merged module fields. It also assembles every object that can cast shade, runs
' the shading time-step calculation, and reads string-wiring colours and labels from the module
' list. calcVerschattung calls getAllIShady, and getAllIShady adds raised module rows only when
' getSenkrechteHoeheDerModule_m, which is derived from Gestellsystem, is above zero. Shading
' results are appended to ListeSchatten, while clearSchatten and setSchatten replace or drop the
' m_listeSchatten field.
Option Strict On

Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung.Sprache
Imports Galnelio.Interface
Imports Galnelio.Interface.Zeichnung
Imports Galnelio.Verschattung
Imports Galnelio.Verschattung.Sonnenstandsalgorithmus
Imports Galnelio.Zeichnung

Imports Galnelio.Zeichnung.Verschattung
Imports Galnelio.Zeichnung.Gestellsystem

Imports Galnelio.Zeichnung.Sprache

Namespace Data
Partial Public Class Dachzeichnung
#Region "Properties"

#End Region

#Region "Functions"

    ''' <summary>
    ''' Positions arrive in centimetres and are divided by 100 before being passed on, so 250 cm
    ''' becomes 2.5 m; sizes are already in metres and are passed unchanged. Any type without a
    ''' case, including Allgemein and GaubeKreis, returns Nothing.
    ''' </summary>
    <Obsolete()>
    Public Function createDachobjekt(ByVal p_ID As Integer, ByVal p_StoerobjektTyp As enumDisturbObjektType, ByVal p_Name As String, _
                                     ByVal p_pos_x_cm As Decimal, ByVal p_pos_y_cm As Decimal, _
                                     ByVal p_objektBreite_a_m As Decimal, ByVal p_objektTiefe_b_m As Decimal, ByVal p_Dachueberstand_d_m As Decimal, ByVal p_objektHoehe_H_m As Decimal, _
                                     ByVal p_GaubeDachneigung_grad As Decimal, _
                                     Optional ByVal p_Bild As Image = Nothing, Optional ByVal p_BildAnzeigen As Boolean = True, _
                                     Optional ByVal p_HauptdachFirsthoehe_m As Decimal = 1, Optional ByVal p_HauptdachBreite_m As Decimal = 1, Optional ByVal p_HauptdachTiefe_m As Decimal = 1, _
                                     Optional ByVal p_Ausrichtung As Decimal = 180) As Dachobjekt

        Dim m_sindUeberstaende As Boolean

        ' True only when the picture should be shown and one was actually supplied; every
        ' constructor receives this flag as its fourth argument.
        m_sindUeberstaende = p_BildAnzeigen AndAlso Not p_Bild Is Nothing

        Select Case p_StoerobjektTyp

            Case enumDisturbObjektType.Fenster
                Return New Dachfenster(p_ID, p_Name, p_Bild, m_sindUeberstaende, p_pos_x_cm / 100, p_pos_y_cm / 100, p_objektBreite_a_m, p_objektTiefe_b_m, p_objektHoehe_H_m)

            Case enumDisturbObjektType.GaubeDreieck
                ' The roof pitch of the gable is converted from degrees to radians, e.g. 45°
                ' becomes π/4 ≈ 0.785; the height parameter is not passed for this type.
                Return New Dreiecksgaube(p_ID, p_Name, p_Bild, m_sindUeberstaende, p_pos_x_cm / 100, p_pos_y_cm / 100, CDec(Math.PI * CType(p_GaubeDachneigung_grad, Double) / 180), p_objektBreite_a_m, p_objektTiefe_b_m)

            Case enumDisturbObjektType.GaubeRechteck
                Return New Schleppgaube(p_ID, p_Name, p_Bild, m_sindUeberstaende, p_pos_x_cm / 100, p_pos_y_cm / 100, p_objektBreite_a_m, p_objektTiefe_b_m, p_objektHoehe_H_m)

            Case enumDisturbObjektType.Schatten
                Return New Schatten(p_ID, p_Name, p_Bild, m_sindUeberstaende, p_pos_x_cm / 100, p_pos_y_cm / 100, p_objektBreite_a_m, p_objektTiefe_b_m)

            Case enumDisturbObjektType.KaminEckig
                ' Only the angular chimney receives the orientation, which defaults to 180, plus a
                ' fixed True flag.
                Return New KaminEckig(p_ID, p_Name, p_Bild, m_sindUeberstaende, p_pos_x_cm / 100, p_pos_y_cm / 100, p_objektBreite_a_m, p_objektTiefe_b_m, p_objektHoehe_H_m, p_Ausrichtung, True)

            Case enumDisturbObjektType.KaminRund
                Return New KaminRund(p_ID, p_Name, p_Bild, m_sindUeberstaende, p_pos_x_cm / 100, p_pos_y_cm / 100, p_objektBreite_a_m, p_objektTiefe_b_m, p_objektHoehe_H_m)

            Case enumDisturbObjektType.Satellitenschuessel
                Return New SATAnlage(p_ID, p_Name, p_Bild, m_sindUeberstaende, p_pos_x_cm / 100, p_pos_y_cm / 100, p_objektBreite_a_m, p_objektTiefe_b_m, p_objektHoehe_H_m)

            Case enumDisturbObjektType.Schneefanggitter
                ' The depth is fixed at 0.04 m here, so p_objektTiefe_b_m has no effect on snow
                ' guards.
                Return New Schneefanggitter(p_ID, p_Name, p_Bild, m_sindUeberstaende, p_pos_x_cm / 100, p_pos_y_cm / 100, p_objektBreite_a_m, 0.04D, p_objektHoehe_H_m)

            Case enumDisturbObjektType.Thermie
                Return New SolarthermieAnlage(p_ID, p_Name, p_Bild, m_sindUeberstaende, p_pos_x_cm / 100, p_pos_y_cm / 100, p_objektBreite_a_m, p_objektTiefe_b_m, p_objektHoehe_H_m)

            Case enumDisturbObjektType.Allgemein

            Case enumDisturbObjektType.GaubeKreis

        End Select

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns a new list holding only the Querschiene rails, never Nothing; adding to or removing
    ''' from it leaves ListeSchienen untouched, though the rail objects are shared.
    ''' </summary>
    Public Function getModulTraegerSchienen() As List(Of Rail)

        If Me.ListeSchienen Is Nothing Then

            Return New List(Of Rail)

        Else

            Dim retListe As New List(Of Rail)

            For Each schiene In Me.ListeSchienen
                If schiene.ArtDerSchiene = enumArtDerSchiene.Querschiene Then retListe.Add(schiene)
            Next

            Return retListe

        End If

    End Function

    ''' <summary>
    ''' Same filtering as getModulTraegerSchienen but for Grundschiene rails; a missing
    ''' ListeSchienen gives an empty list.
    ''' </summary>
    Public Function getGrundTraegerSchienen() As List(Of Rail)

        If Me.ListeSchienen Is Nothing Then

            Return New List(Of Rail)

        Else

            Dim retListe As New List(Of Rail)

            For Each schiene In Me.ListeSchienen
                If schiene.ArtDerSchiene = enumArtDerSchiene.Grundschiene Then retListe.Add(schiene)
            Next

            Return retListe

        End If

    End Function

    ''' <summary>
    ''' Die selektierten GrundTraegerSchienen umfassen momentan nur ganze
    ''' Grundtraegerschienen und keinerlei Schienenteile.
    ''' </summary>
    Public Function getSelektierteGrundTraegerSchienen() As List(Of Rail)

        ' Produces exactly the same result as getGrundTraegerSchienen: every Grundschiene in
        ' ListeSchienen, in list order.
        If Me.ListeSchienen Is Nothing Then
            Return New List(Of Rail)
        Else
            Dim retListe As New List(Of Rail)

            For Each schiene In Me.ListeSchienen
                If schiene.ArtDerSchiene = enumArtDerSchiene.Grundschiene Then retListe.Add(schiene)
            Next

            Return retListe
        End If

    End Function

    ''' <summary>
    ''' Linear search; with duplicate IDs the first field in ListeModulfelder wins, and an unknown
    ''' ID gives Nothing.
    ''' </summary>
    Private Function getModulfeldUeberID(ByVal p_idMF As Integer) As Modulfield
        For Each mf In Me.ListeModulfelder
            If mf.ID = p_idMF Then Return mf
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' IDs that resolve to no field are skipped silently; an ID listed twice adds that field's
    ''' modules twice.
    ''' </summary>
    Public Function getModuleVonZusammenhaengendenModulfeld(ByVal p_zMF As ZusammengefasstesModulfeld) As List(Of PVModul)
        Dim retListe As New List(Of PVModul)

        If p_zMF Is Nothing Then Return retListe

        Dim tempMF As Modulfield

        For Each mfIDInZMF In p_zMF.ModulfelderID
            tempMF = getModulfeldUeberID(mfIDInZMF)
            If Not tempMF Is Nothing Then
                retListe.AddRange(tempMF.getModuleImFeld(Me.ListePVModule))
            End If
        Next

        Return retListe
    End Function

    ''' <summary>
    ''' Vertical rise of the tilted rack: sin(tilt) times total height in metres. For example, 30°
    ''' and 1700 mm give 0.5 × 1.7 = 0.85 m. No rack or zero tilt yields 0, which makes getAllIShady
    ''' skip the module rows.
    ''' </summary>
    Public Function getSenkrechteHoeheDerModule_m() As Single

        If Me.Gestellsystem Is Nothing OrElse Me.Gestellsystem.NeigungWinkel_Grad = 0 Then Return 0

        Return CType(Math.Sin(Me.Gestellsystem.NeigungWinkel_Grad / 180 * Math.PI) * (Me.Gestellsystem.GesamtHoehe_mm * 0.001), Single)
    End Function

    ''' <summary>
    ''' Clear empties the list object itself, so any other holder of the same reference, such as a
    ''' caller of setSchatten, also sees it empty before the field is set to Nothing.
    ''' </summary>
    Public Sub clearSchatten()

        If Not m_listeSchatten Is Nothing Then

            Me.m_listeSchatten.Clear()

        End If

        Me.m_listeSchatten = Nothing

    End Sub

    ''' <summary>
    ''' Stores the caller's list reference directly; passing Nothing keeps the current list.
    ''' </summary>
    Public Sub setSchatten(ByVal p_listSchatten As List(Of Shadow))

        If p_listSchatten IsNot Nothing Then
            m_listeSchatten = p_listSchatten
        End If

    End Sub

    ''' <summary>
    ''' Roof objects come first, each followed directly by the extra shading objects it reports, and
    ''' raised module rows are appended at the end.
    ''' </summary>
    Public Function getAllIShady(Optional ByVal p_sindModuleQuerZumFirst As Boolean = False) As List(Of IShady)

        Dim retListe As New List(Of IShady)

        ' ################################################
        ' Liste wird im Dachobjekt 'zusammengebaut'. steht in der Schleife
        ' ################################################

        If Not Me.ListeDachobjekte Is Nothing AndAlso Me.ListeDachobjekte.Count > 0 Then
            Dim m_IShady As Galnelio.Verschattung.IShady = Nothing

            For Each dachobjekt In Me.ListeDachobjekte

                m_IShady = dachobjekt

                ' Nothing entries in ListeDachobjekte are skipped rather than added.
                If m_IShady Is Nothing Then Continue For

                retListe.Add(m_IShady)

                Dim tempFurtherSchattenListe As IShady() = m_IShady.getFurtherShadyObjects

                If Not tempFurtherSchattenListe Is Nothing Then

                    retListe.AddRange(tempFurtherSchattenListe)

                End If

            Next

        End If

        Dim elevationUeberDach As New System.Decimal
        elevationUeberDach = CDec(Me.getSenkrechteHoeheDerModule_m)


        ' ###########################################################################
        ' nur, wenn eine Elevation über dem Dach vorhanden ist bzw.
        ' die Module eine Höhe haben.

        If elevationUeberDach > 0 Then

            ' The first corner from the lower-left ordering is the origin. Its X and Y are
            ' converted to mm, and roof depth is added to Y so module-field mm coordinates can be
            ' flipped. For example, corner (1.0, 0.5) and depth 6000 give shift_y 1000 and shift_x
            ' 6500; a field with Left 1500 and Bottom 4500 maps to x 0.5 m, y 2.0 m.
            Dim normObjektPoint As PointF = Me.getDachEckpunkteVonLinksUnten_m()(0)

            Dim shift_y = normObjektPoint.X * 1000
            Dim shift_x = normObjektPoint.Y * 1000 + Me.dachTiefe_mm

            ' The loop runs over ListeModulfelder; ListePVModule only gates it and supplies the
            ' modules for the orientation test.
            If Not Me.ListePVModule Is Nothing AndAlso Me.ListePVModule.Count > 0 Then

                Dim modulWidth_m As Decimal
                Dim modulAbstand As Decimal

                For Each modulfeld In ListeModulfelder

                    ' By default a row's extent is the effective module height plus the vertical
                    ' gap for the field's portrait or landscape setting.
                    modulWidth_m = CDec(Me.Gestellsystem.ModulAbmessungEffektiv_m(modulfeld.IstHochformat).Height)
                    modulAbstand = Me.Gestellsystem.VertikalAbstand_m(modulfeld.IstHochformat)

                    If p_sindModuleQuerZumFirst Then

                        modulWidth_m = CDec(Me.Gestellsystem.ModulAbmessungEffektiv_m(modulfeld.IstHochformat).Width)

                        With modulfeld

                            ' Across the ridge, row i is shifted along x by i × (module width +
                            ' gap), e.g. width 1.0 m and gap 0.02 m put row 2 at +2.04 m; the
                            ' row's depth is the whole field height (Bottom − Top).
                            For ZeileIndex As Integer = 0 To .PVModuleUebereinander - 1

                                Dim modulIstEndeAusrichtung_90 As Boolean = False
                                Dim modulIstEndeAusrichtung_270 As Boolean = False

                                ' Orientation flags are taken from the field's first module, so
                                ' this branch needs every field to hold at least one module.
                                If modulfeld.getModuleImFeld(Me.ListePVModule)(0).Ausrichtung_Grad = 90 Then
                                    modulIstEndeAusrichtung_90 = True
                                ElseIf modulfeld.getModuleImFeld(Me.ListePVModule)(0).Ausrichtung_Grad = 270 Then
                                    modulIstEndeAusrichtung_270 = True
                                End If

                                retListe.Add(New PVModulRow(.ID, ZeileIndex, (.Left_mm - shift_y) / 1000 + ZeileIndex * (modulWidth_m + modulAbstand), (shift_x - .Bottom_mm) / 1000, CType(modulWidth_m, Single), CType(.Bottom_mm - .Top_mm, Single) / 1000, CType(elevationUeberDach, Single), p_sindModuleQuerZumFirst, modulIstEndeAusrichtung_90, modulIstEndeAusrichtung_270))
                            Next

                        End With
                    Else

                        ' Parallel to the ridge, rows stack along y by i × (module height + gap),
                        ' each spanning the full field width (Right − Left), and both orientation
                        ' flags stay False.
                        For ZeileIndex As Integer = 0 To modulfeld.PVModuleUebereinander - 1
                            retListe.Add(New PVModulRow(modulfeld.ID, ZeileIndex, (modulfeld.Left_mm - shift_y) / 1000, (shift_x - modulfeld.Bottom_mm) / 1000 + ZeileIndex * (modulWidth_m + modulAbstand), (modulfeld.Right_mm - modulfeld.Left_mm) / 1000, CType(modulWidth_m, Single), CType(elevationUeberDach, Single), p_sindModuleQuerZumFirst, False, False))
                        Next

                    End If

                Next

            End If

        End If

        Return retListe

    End Function

#Region "Verschattung"

    ''' <summary>
    ''' Builds one list of sample times from the 21st of each chosen month, then runs the time-step
    ''' shading calculation for every shading object against that same list.
    ''' </summary>
    Public Sub calcVerschattung(ByVal p_graphics As System.Drawing.Graphics, ByVal p_zeitZone As Double, ByVal p_geoBreitengrad_grad As Double, ByVal p_geoLaengengrad_grad As Double, ByVal p_Sonnenstandsalgorithmus As Galnelio.Verschattung.Sonnenstandsalgorithmus.Sonnenstandsalgorithmus, ByVal p_VerschattungSchrittweite_Minuten As Double, ByVal p_VerschattungMinimaleElevationUeberHorizont_grad As Double, ByVal p_VerschattungMinimaleElevationUeberDach_grad As Double, Optional ByVal p_WunschMonatNr As Integer = -1, Optional ByVal p_sindModuleQuerZumFirst As Boolean = False)

        Dim m_Dachneigung_Grad_rad As Double = Math.PI * CType(Me.DachNeigung_Grad, Double) / 180
        Dim m_ModulNeigung_Grad_rad As Double = Math.PI * CType(Me.ModulNeigung_Grad, Double) / 180

        ' Minimum elevations are turned into angles measured from the zenith: a 5° minimum becomes
        ' 85°, about 1.4835 rad.
        Dim VerschattungMaximaleElevationUeberHorizont_rad As Double = Math.PI * (90 - p_VerschattungMinimaleElevationUeberHorizont_grad) / 180
        Dim VerschattungMaximaleElevationUeberDach_rad As Double = Math.PI * (90 - p_VerschattungMinimaleElevationUeberDach_grad) / 180

        Dim startMonth As Integer = 1
        Dim endMonth As Integer = 12

        ' -1 selects all twelve months; any other value is used as the month of New Date, so it
        ' must lie between 1 and 12.
        If p_WunschMonatNr = -1 Then
            startMonth = 1
            endMonth = 12
        Else
            startMonth = p_WunschMonatNr
            endMonth = p_WunschMonatNr
        End If

        Dim startDay As Integer = 21
        Dim nicht_verschattete_Zeiten As New List(Of Date)
        Dim startDate As System.DateTime
        Dim endDate As System.DateTime

        ' schleife ueber alle monate
        For i As Integer = startMonth To endMonth

            ' The day is always the 21st of the current calendar year, so the sample dates follow
            ' Now.Year.
            endDate = New Date(Now.Year, i, startDay, 23, 59, 59)
            startDate = New Date(Now.Year, i, startDay, 0, 0, 0)

            'findet die Start- und Enddatum, an dem es in der Uebergangszeit hell bzw. dunkel ist.
            'die Sonne steht also am Modul aufgehend bzw. untergehend.
            'startDate ist z.B. 9. Maerz 5.26 Uhr - direkt nachdem die Sonne aufgegangen ist auf Grund des Horizontes
            'endDate ist z.B. der 5. Oktober 18.30 Uhr - die Sonne untergehend wegen des Daches oder so
            p_Sonnenstandsalgorithmus.calcSunRiseSetAndSunSet(startDate, p_zeitZone, p_geoBreitengrad_grad, p_geoLaengengrad_grad, CType(Me.DachNeigung_Grad, Double), CType(Me.ModulNeigung_Grad, Double), CType(p_VerschattungMinimaleElevationUeberHorizont_grad, Decimal), CType(p_VerschattungMinimaleElevationUeberDach_grad, Decimal), startDate, endDate)

            ' A Do…Loop While adds startDate at least once, even when it is not before endDate.
            ' With a 15-minute step from 6:00 to 18:00, it adds 48 times, from 6:00 to 17:45.
            Do
                nicht_verschattete_Zeiten.Add(startDate)
                startDate = DateAdd(DateInterval.Minute, p_VerschattungSchrittweite_Minuten, startDate)
            Loop While Date.Compare(startDate, endDate) = -1

        Next

        ' The module-row flag is forwarded so the raised rows match the chosen module orientation.
        For Each shadyObjekt In Me.getAllIShady(p_sindModuleQuerZumFirst)

            ' Roof depth and base module dimensions are divided by 1000 before being passed; every
            ' object receives the same time list and roof corner list.
            Dim lstSchatten As List(Of Shadow) = Zeichnung.Verschattung.ModVerschattung.doCalcShadingTimeSteps(p_zeitZone, p_geoBreitengrad_grad, p_geoLaengengrad_grad, VerschattungMaximaleElevationUeberHorizont_rad, VerschattungMaximaleElevationUeberDach_rad, p_Sonnenstandsalgorithmus, m_Dachneigung_Grad_rad, m_ModulNeigung_Grad_rad, CType(Me.DachTiefe_mm / 1000, Double), CType(Me.BaseModulAbmessung_m.Width / 1000, Single), CType(Me.BaseModulAbmessung_m.Height / 1000, Double), shadyObjekt, nicht_verschattete_Zeiten, p_graphics, Me.ListeDachEckpunkte)

            ' Results are appended to ListeSchatten; earlier entries are not removed here.
            If Not lstSchatten Is Nothing Then

                Me.ListeSchatten.AddRange(lstSchatten)

            End If

        Next

        Dim MeldungWennKeineVerschattung As String = ""

        ' The text ID is 2230 for the whole year, or 450 plus the month number for a single month,
        ' e.g. March gives 453.
        If p_WunschMonatNr = -1 Then
            MeldungWennKeineVerschattung = DirectCast(Global.Galnelio.Sprache.Sprache.getText(2230), String)
        Else
            MeldungWennKeineVerschattung = DirectCast(Global.Galnelio.Sprache.Sprache.getText(450 + p_WunschMonatNr), String)
        End If

    End Sub

#End Region


    ''' <summary>
    ''' Uses the first module whose inverter and string numbers both match and converts its stored
    ''' ARGB value; no match or no module list gives White.
    ''' </summary>
    Public Function getStrangverschaltungStrangFarbe(ByVal p_WechselrichterNr As Integer, ByVal p_StrangNr As Integer) As System.Drawing.Color

        If Not Me.ListePVModule Is Nothing Then

            For modulNr As Integer = 0 To Me.ListePVModule.Count - 1

                If Me.ListePVModule(modulNr).WechselrichterNr = p_WechselrichterNr Then
                    If Me.ListePVModule(modulNr).StrangNr = p_StrangNr Then

                        Return System.Drawing.Color.FromArgb(Me.ListePVModule(modulNr).StrangColor)

                    End If
                End If

            Next

            Return System.Drawing.Color.White

        End If

        Return System.Drawing.Color.White

    End Function

    ''' <summary>
    ''' Yields one colour per module in list order, index-aligned with
    ''' getStrangverschaltungModulbezeichnungen; black-and-white mode makes every entry White; a
    ''' missing list returns Nothing rather than an empty list.
    ''' </summary>
    Public Function getStrangverschaltungStrangFarben(ByVal p_SchwarzWeiss As Boolean) As List(Of System.Drawing.Color)

        If Me.ListePVModule Is Nothing Then

            Return Nothing

        Else

            Dim retListe As New List(Of System.Drawing.Color)

            For modulNr As Integer = 0 To Me.ListePVModule.Count - 1

                If p_SchwarzWeiss Then
                    retListe.Add(System.Drawing.Color.White)
                Else
                    retListe.Add(System.Drawing.Color.FromArgb(Me.ListePVModule(modulNr).StrangColor))
                End If

            Next

            Return retListe

        End If

    End Function

    ''' <summary>
    ''' One label per module in list order, so index n matches colour n from
    ''' getStrangverschaltungStrangFarben.
    ''' </summary>
    Public Function getStrangverschaltungModulbezeichnungen() As List(Of String)

        If Me.ListePVModule Is Nothing Then

            Return Nothing

        Else

            Dim retListe As New List(Of String)

            For modulNr As Integer = 0 To Me.ListePVModule.Count - 1

                retListe.Add(Me.ListePVModule(modulNr).toStringStrangverschaltung())

            Next

            Return retListe

        End If

    End Function

    ''' <summary>
    ''' Modules that are Nothing or have no inverter are skipped, and each distinct label is kept
    ''' once.
    ''' </summary>
    Public Function getStrangverschaltungWechselrichter() As List(Of String)

        If Me.ListePVModule Is Nothing Then

            Return Nothing

        Else

            Dim retListe As New List(Of String)

            Dim bez As String

            For modulNr As Integer = 0 To Me.ListePVModule.Count - 1

                If Me.ListePVModule(modulNr) Is Nothing Then Continue For

                If Me.ListePVModule(modulNr).Wechselrichter Is Nothing Then Continue For

                bez = ""
                ' WRNummer is shifted by one, so inverter 0 appears as 1, and the inverter
                ' designation follows directly.
                bez += (Me.ListePVModule(modulNr).WRNummer + 1).ToString("") + ""
                bez += Me.ListePVModule(modulNr).Wechselrichter.Bezeichnung

                If retListe.IndexOf(bez) = -1 Then retListe.Add(bez)

            Next

            ' Sort uses the default string comparer, so labels compare character by character and
            ' "10…" sorts before "2…".
            retListe.Sort()

            Return retListe

        End If

    End Function

#End Region

End Class
End Namespace
