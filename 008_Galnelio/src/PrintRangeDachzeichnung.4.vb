' Renders one roof page as a scaled sketch. It first reads every geometry array it might need from
' the drawing data, then fits the roof outline into the print area, then paints a page-specific
' set of layers over it. The page value p_Dachseite decides three things: how much margin
' dimension arrows get, whether a legend takes the right quarter of the area, and which layers the
' Select Case paints. The outline call yields ptOffset, which every later drawing call receives,
' so the outline is drawn before any layer. Layers are painted in call order, and each one covers
' those painted before it.
Imports System.Drawing.Drawing2D
Imports PVscout.Dachzeichnung
Namespace Galnelio.PVscout

Partial Public Class PrintRangeDachzeichnung
    Inherits Galnelio.Druck.PrintRangeDachzeichnung

#Region "Methoden drucken Dachzeichnung Skizze"
    ''' <summary>
    ''' Draws the sketch for p_Dachseite inside p_printingArea from p_DDZ. It reads class state such
    ''' as m_schwarzweiss, the page flags m_SeiteDachhakenrasterDrucken and
    ''' m_SeiteDachBallastgegenAbheben, and the shared m_brush and m_pen members. On the
    ''' outer-dimension page it also sets the three m_anzahlMasspfeile fields.
    ''' </summary>
    Private Function drucke_DachzeichnungSkizze(ByVal p_printingArea As RectangleF, ByVal p_DDZ As DatenDachzeichnung, ByVal p_Dachseite As DachSeite) As Boolean

        Dim arrayBuegelMitte As GraphicsPath()                  'GraphigsPath zur Modulklammer mitte
        Dim arrayBuegelOben As GraphicsPath()                   'GraphigsPath zur Modulklammer oben
        Dim arrayBuegelUnten As GraphicsPath()                  'GraphigsPath zur Modulklammer unten
        Dim ExportPointArray() As PointF
        Dim arrayDachhakenGesetzt() As Boolean
        Dim arrayDachhakenPunkte() As PointF
        Dim arrayFirstBlechLinks As GraphicsPath()              'GraphigsPath zur erste Steckverbindungen links
        Dim arrayFirstBlechMitte As GraphicsPath()              'GraphigsPath zur erste Steckverbindungen Mitte
        Dim arrayFirstBlechRechts As GraphicsPath()
        Dim arrayQuerLattung As GraphicsPath()                  'GraphigsPath zur Querlattung
        Dim arrayPVModule As GraphicsPath()
        Dim arrayModulflaecheHoch As GraphicsPath()
        Dim arrayModulflaecheQuer As GraphicsPath()
        Dim arrayModuleHoch As GraphicsPath()
        Dim arrayModuleQuer As GraphicsPath()
        Dim listeStrangverschaltungsString As List(Of String)
        Dim listeStrangverschaltungsFarben As List(Of Color)
        Dim arrayModulFelder As GraphicsPath()
        Dim liste_Stoerobjekteskizze As List(Of GraphicsPath)
        Dim listeSkizzenbilder As List(Of Image)
        Dim listeSkizzennamen As List(Of String)
        Dim arrayPfetten As GraphicsPath()
        Dim arrayLattungKonter As GraphicsPath()
        Dim arrayquerSchiene As GraphicsPath()                  'GraphigsPath zur Querschiene
        Dim listeSchatten As List(Of Galnelio.Dachzeichnung.Data.Shadow)
        Dim arraySchienen As GraphicsPath()
        Dim arrayGestell As GraphicsPath()
        Dim arraySeitenBlechLinks As GraphicsPath()             'GraphigsPath zur erste Seitensteckverbindung links
        Dim arraySeitenBlechObenLinks As GraphicsPath()         'GraphigsPath zum oberes Seiten-Steckverbindung
        Dim arraySeitenBlechObenRechts As GraphicsPath()
        Dim arraySeitenBlechRechts As GraphicsPath()
        Dim arraySparren As GraphicsPath()
        Dim arrayStoerObjekte As GraphicsPath()                 'Dachdurchbrüche und andere Störungen als GraphigsPath
        Dim liste_Stoerobjektebilder As List(Of Image)
        Dim liste_Stoerobjektenamen As List(Of String)
        Dim arrayStrangKabel As GraphicsPath()
        Dim arrayStrangAnschluesse As GraphicsPath()
        Dim arrayTraufschuerze As GraphicsPath()
        ' Margin reserved for dimension arrows around the outline. It is 10 by default, or 3 per
        ' arrow row on the outer-dimension page.
        Dim abstandBemassung As Single
        Dim abstandVorne As Single
        Dim abstandHinten As Single
        Dim rectArea As RectangleF                              'Um einfacher zu arbeiten wird eine Variable vom Typ RectangleF eingeführt.
        Dim ptOffset As PointF
        Dim printingFactor As Single
        Dim abstandKontur As Single
        Dim zeichneRand As Boolean
        Dim bmModulAusrichtung As Bitmap
        Dim eckpunkteAusrichtung As IList(Of GraphicsPath)
        Dim arrayModuleAusrichtung As GraphicsPath()
        Dim bmBildAusrichtung As Bitmap
        Dim bmModul As Bitmap
        Dim eckpunkteModule As IList(Of GraphicsPath)
        Dim arrayModuleSegmentiert As GraphicsPath()
        Dim bmBild As Bitmap
        ' Maps each fill brush to the module paths painted with it on the AluGrid page, giving one
        ' drawing call per brush.
        Dim p_dict_Brush_List_Path As Dictionary(Of Brush, List(Of GraphicsPath))
        Dim myPenAluGrid As Pen
        ' Stroke factors multiplied by printingFactor to get ballast pen widths. Each is set to
        ' 0.1 in its own block.
        Dim strichFaktorObrotor As Double
        Dim strichFaktorZenlalio As Double
        Dim strichFaktorBasis As Double
        Dim abstandAussenabmessung As Single
        Dim farbeAusrichtung As Color
        Dim hashAusrichtungHoch As HatchBrush
        Dim hashAusrichtung As HatchBrush
        Dim myPenAusrichtung As Pen
        Dim bmBildVerschattung As Bitmap
        Dim intI As Integer
        Dim intZaehler As Integer

        ' RectangleF is a structure, so this copies the area. Narrowing rectArea for a legend
        ' leaves p_printingArea unchanged, and the legend and footer calls still receive
        ' p_printingArea.
        rectArea = p_printingArea
        ' Margins handed to the outline call: 3 behind, and 0 in front (set further down).
        abstandHinten = 3
        abstandBemassung = 10

        ' On the outer-dimension page the margin grows with the larger of the bottom and side
        ' arrow counts instead of staying at 10.
        If p_Dachseite = DachSeite.BemassungAussenabmessungen Then
            abstandBemassung = 3
            m_anzahlMasspfeile = TryCast(p_DDZ, DatenDachzeichnung).getMasspfeileSeite().Length
            m_anzahlMasspfeile += p_DDZ.getMasspfeileUnten().Length
            ' Diagonal arrow entries are halved before they count. CInt rounds halves to even, so
            ' 5 entries give 2 and 7 give 4.
            m_anzahlMasspfeile += CInt(TryCast(p_DDZ, DatenDachzeichnung).getMasspfeileSchraeg().Length / 2)
            m_anzahlMasspfeileUnten = p_DDZ.getMasspfeileUnten().Length + CInt(TryCast(p_DDZ, DatenDachzeichnung).getMasspfeileSchraeg().Length / 2)
            ' The side count also includes the bottom arrows, so the bottom arrows enter both
            ' counts.
            m_anzahlMasspfeileSeite = TryCast(p_DDZ, DatenDachzeichnung).getMasspfeileSeite().Length + p_DDZ.getMasspfeileUnten().Length
            ' Example: 4 side, 3 bottom and 6 diagonal entries give a total of 4+3+3=10, a bottom
            ' count of 3+3=6 and a side count of 4+3=7. The margin becomes 3*7=21.
            abstandBemassung *= Math.Max(m_anzahlMasspfeileUnten, m_anzahlMasspfeileSeite)
        End If

        abstandVorne = 0

        'Berechnet werden nun hier die benötigte Koordinaten
        ExportPointArray = p_DDZ.getDachEckpunkteVonLinksUnten_m()
        ' These arrays, like the roof corners read just above, are only collected here. Nothing is
        ' drawn until the outline call has produced ptOffset.
        arraySparren = p_DDZ.getSparrenEckpunkteVonLinksUnten_m(-1)
        arrayPfetten = p_DDZ.getPfettenEckpunkteVonLinksUnten_m(-1)

        arrayModulFelder = p_DDZ.getPVModulfelderEckpunkteVonLinksUnten_m(-1)
        arraySchienen = p_DDZ.getSchienenEckpunkteVonLinksUnten_m(-1)
        arrayquerSchiene = p_DDZ.getQuerSchienenEckpunkteVonLinksUnten_m(-1)

        ' Starts as Nothing so the rail call in the hook-grid block receives Nothing for frame
        ' types outside the two tests below.
        arrayGestell = Nothing
        ' Frame rails are drawn only for Obrotor (except Trapez), ReLight east-west and Zenlalio
        ' frames. For every other frame the array stays Nothing.
        If (TypeOf p_DDZ.Gestell Is Global.PVscout.Gestellsystem.Obrotor.BasisGestellObrotor OrElse TypeOf p_DDZ.Gestell Is Global.PVscout.Gestellsystem.IXRATEC.ReLightOstWestAufstaenderung) AndAlso Not TypeOf p_DDZ.Gestell Is Global.PVscout.Gestellsystem.Obrotor.Trapez Then
            arrayGestell = p_DDZ.getGestellSchienen(-1)
        ElseIf TypeOf p_DDZ.Gestell Is Global.PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio Then
            arrayGestell = p_DDZ.getGestellSchienen(-1)
        End If

        ' Three module sets: all modules, upright only and landscape only. Pages that paint a
        ' module image use the split pair so the image can be rotated for landscape modules; the
        ' other pages use the full set.
        arrayPVModule = p_DDZ.getPVModuleEckpunkteVonLinksUnten_m(-1)
        arrayModuleHoch = p_DDZ.getPVModuleHochEckpunkteVonLinksUnten_m(-1)
        arrayModuleQuer = p_DDZ.getPVModuleQuerEckpunkteVonLinksUnten_m(-1)
        ' m_schwarzweiss is passed so the string colours come back already suited to
        ' black-and-white printing.
        listeStrangverschaltungsFarben = p_DDZ.getStrangverschaltungStrangFarben(m_schwarzweiss)
        listeStrangverschaltungsString = p_DDZ.getStrangverschaltungModulbezeichnungen()
        arrayStoerObjekte = p_DDZ.getStoerobjekteEckpunkteVonLinksUnten_m(-1)
        liste_Stoerobjektenamen = p_DDZ.getStoerobjekteNamen()
        liste_Stoerobjektebilder = p_DDZ.getStoerobjekteBilder()
        ' The obstacle images are replaced by the print engine's conversion under the Schwarzweiss
        ' setting. CType throws InvalidCastException if Engine is not a PrintEngine.
        liste_Stoerobjektebilder = CType(Me.Engine, Galnelio.PVscout.PrintEngine).transformStoerobjekteBilderToSW(liste_Stoerobjektebilder, Druckeinstellungen.Schwarzweiss)
        listeSchatten = p_DDZ.ListeSchatten
        arrayLattungKonter = p_DDZ.getKonterlattung()
        arrayQuerLattung = p_DDZ.getQuerlattungAlleEckpunkteVonLinksUnten_m()
        arrayBuegelOben = p_DDZ.getBuegelObenAlleEckpunkteVonLinksUnten_m()
        arrayBuegelUnten = p_DDZ.getBuegelProfilAlleEckpunkteVonLinksUnten_m()
        arrayBuegelMitte = p_DDZ.getBuegelGlasAlleEckpunkteVonLinksUnten_m()
        arrayFirstBlechLinks = p_DDZ.getFirstBlechLinksAlleEckpunkteVonLinksUnten_m()
        arrayFirstBlechMitte = p_DDZ.getFirstBlechMitteAlleEckpunkteVonLinksUnten_m()
        arrayFirstBlechRechts = p_DDZ.getFirstBlechRechtsAlleEckpunkteVonLinksUnten_m()
        arraySeitenBlechLinks = p_DDZ.getSeitenBlechLinksAlleEckpunkteVonLinksUnten_m()
        arraySeitenBlechRechts = p_DDZ.getSeitenBlechRechtsAlleEckpunkteVonLinksUnten_m()
        arraySeitenBlechObenLinks = p_DDZ.getSeitenBlechObenLinksAlleEckpunkteVonLinksUnten_m()
        arraySeitenBlechObenRechts = p_DDZ.getSeitenBlechObenRechtsAlleEckpunkteVonLinksUnten_m()
        arrayTraufschuerze = p_DDZ.getTraufschuerzeAlleEckpunkteVonLinksUnten_m()

        ' Builds three parallel lists: first one entry per obstacle, then one per module field.
        ' Index i in each list belongs to the same path.
        liste_Stoerobjekteskizze = New List(Of GraphicsPath)
        listeSkizzennamen = New List(Of String)
        listeSkizzenbilder = New List(Of Image)

        If arrayStoerObjekte IsNot Nothing OrElse arrayModulFelder IsNot Nothing Then
            If arrayStoerObjekte IsNot Nothing Then
                For intI = 0 To arrayStoerObjekte.GetLength(0) - 1
                    liste_Stoerobjekteskizze.Add(arrayStoerObjekte(intI))
                    ' An obstacle without a name gets an empty name and no image. The name list is
                    ' read at the obstacle's index, so a non-null name list needs at least as many
                    ' entries as there are obstacles. The image list is read only when a name
                    ' exists.
                    If liste_Stoerobjektenamen Is Nothing OrElse String.IsNullOrEmpty(liste_Stoerobjektenamen(intI)) Then
                        listeSkizzennamen.Add(String.Empty)
                        listeSkizzenbilder.Add(Nothing)
                    Else
                        listeSkizzennamen.Add(liste_Stoerobjektenamen(intI))
                        listeSkizzenbilder.Add(liste_Stoerobjektebilder(intI))
                    End If
                Next
            End If
            ' Module fields never carry a name or an image, so each one adds an empty name and
            ' Nothing.
            If arrayModulFelder IsNot Nothing Then
                For Each pathModulFeld As GraphicsPath In arrayModulFelder
                    liste_Stoerobjekteskizze.Add(pathModulFeld)
                    listeSkizzennamen.Add(String.Empty)
                    listeSkizzenbilder.Add(Nothing)
                Next
            End If
        End If

        ' Hook positions and their set flags are read as parallel arrays and reach the hook-grid
        ' call together.
        arrayDachhakenGesetzt = p_DDZ.getDachhakenGesetzt()
        arrayDachhakenPunkte = p_DDZ.getDachhakenPositionen()
        arrayStrangKabel = p_DDZ.getKabelZwischenAnschlussDosenEckpunkteVonLinksUnten_m(-1)
        arrayStrangAnschluesse = p_DDZ.getAnschlussDosenEckpunkteVonLinksUnten_m(-1)
        arrayModulflaecheHoch = p_DDZ.getModulflaechenHochkant(-1)
        arrayModulflaecheQuer = p_DDZ.getModulflaechenQuer(-1)

        ' The four dimensioned pages share one outline path. Every other page takes the Else
        ' branch.
        If p_Dachseite = DachSeite.BemasstAbsolutInnerhalb OrElse p_Dachseite = DachSeite.BemasstAbsolutAusserhalb OrElse p_Dachseite = DachSeite.BemasstRelativInnerhalb OrElse p_Dachseite = DachSeite.BemasstRelativAusserhalb Then
            If TypeOf p_DDZ.Gestell Is Global.PVscout.Gestellsystem.Welvotia.Garleren Then
                ' Garleren frames also get a legend on dimensioned pages. The legend takes the right
                ' quarter of the page but still receives the full p_printingArea. Example: a width
                ' of 800 leaves 600 for the sketch.
                rectArea.Width = rectArea.Width - rectArea.Width / 4
                doPrintLegendeWelvotia(p_printingArea, p_DDZ, p_Dachseite)
            End If
            ' abstandBemassung is still 10 here, because only the outer-dimension page changes it.
            ' The large-spacing setting overrides it with 15.
            abstandKontur = abstandBemassung
            If Druckeinstellungen.GrosseBemassungsabstaende Then
                abstandKontur = 15
            End If
            ' Dimensioned pages always fill the roof light grey, whatever the roof type. The
            ' returned ptOffset is the origin for every drawing call in the Select Case.
            ptOffset = drucke_Dachzeichnung_Dachkontur(ExportPointArray, rectArea, New SolidBrush(Color.LightGray), m_penDachRand, abstandHinten, abstandKontur, abstandVorne, printingFactor, True, False, False, p_DDZ, False)
        Else
            ' The outer-dimension page first draws the outline without its border. The last
            ' argument receives the inverse of this flag. The outline is drawn a second time, with
            ' dimensions, near the end of that page's case.
            zeichneRand = True
            If p_Dachseite = DachSeite.BemassungAussenabmessungen Then
                zeichneRand = False
            End If

            ' A legend is printed only when the setting asks for it, and only on three pages. Each
            ' of them shrinks rectArea by a quarter first, so the sketch leaves room for the
            ' legend.
            If Druckeinstellungen.LegendeDrucken Then
                If p_Dachseite = DachSeite.Gesamtansicht Then
                    rectArea.Width = rectArea.Width - rectArea.Width / 4
                    ' The legend flag is True only for the ballast page, and only when the
                    ' hook-grid flag is off.
                    doPrintLegende(p_printingArea, p_DDZ, m_SeiteDachBallastgegenAbheben AndAlso Not m_SeiteDachhakenrasterDrucken)
                ElseIf p_Dachseite = DachSeite.StrangverschaltungVerkabelung Then
                    rectArea.Width = rectArea.Width - rectArea.Width / 4
                    doPrintLegendeStrangverschaltung(p_printingArea, p_DDZ)
                ElseIf p_Dachseite = DachSeite.Dachhakenraster Then
                    rectArea.Width = rectArea.Width - rectArea.Width / 4
                    doPrintLegende(p_printingArea, p_DDZ, m_SeiteDachBallastgegenAbheben AndAlso Not m_SeiteDachhakenrasterDrucken)
                End If
            End If

            ' A Garleren frame on the hook-grid page with a legend shrinks the width twice. Example:
            ' 800 becomes 600, then 450.
            If TypeOf p_DDZ.Gestell Is Global.PVscout.Gestellsystem.Welvotia.Garleren AndAlso p_Dachseite = DachSeite.Dachhakenraster Then
                rectArea.Width = rectArea.Width - rectArea.Width / 4
                doPrintLegendeWelvotia(p_printingArea, p_DDZ, p_Dachseite)
            End If

            ' Flat roofs and facades use the flat-roof brush; other roofs use the pitched-roof
            ' brush. Or evaluates both properties.
            If p_DDZ.Dach.IstFlachdach Or p_DDZ.Dach.IstFassade Then
                ptOffset = drucke_Dachzeichnung_Dachkontur(ExportPointArray, rectArea, m_brushDachFlachdach, m_penDachRand, abstandHinten, abstandBemassung, abstandVorne, printingFactor, True, zeichneRand, False, p_DDZ, Not zeichneRand)
            Else
                ptOffset = drucke_Dachzeichnung_Dachkontur(ExportPointArray, rectArea, m_brushDachSchraegdach, m_penDachRand, abstandHinten, abstandBemassung, abstandVorne, printingFactor, True, zeichneRand, False, p_DDZ, Not zeichneRand)
            End If
        End If

        ' Each page paints its own layers over the outline. A page value without a Case here gets
        ' the outline and legend only.
        Select Case p_Dachseite
            Case DachSeite.Verschattung
                ' In black-and-white mode the modules are plain light grey with the obstacle pen,
                ' and no image is used.
                If m_schwarzweiss Then
                    drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayPVModule, New SolidBrush(Color.LightGray), m_penStoerobjektRand, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                ElseIf p_DDZ.ModulBild IsNot Nothing Then
                    ' The image is cloned so RotateFlip does not turn p_DDZ.ModulBild itself.
                    ' Upright modules are drawn first; the image is then rotated 90 degrees for
                    ' landscape modules. Swapping the order would paint upright modules with the
                    ' rotated image.
                    bmBildVerschattung = CType(p_DDZ.ModulBild.Clone(), Bitmap)
                    If arrayModuleHoch.Length > 0 Then
                        drucke_Dachzeichnung_ItemsMitBild(ptOffset, ExportPointArray, arrayModuleHoch, bmBildVerschattung, printingFactor, False)
                    End If
                    bmBildVerschattung.RotateFlip(RotateFlipType.Rotate90FlipNone)
                    If arrayModuleQuer.Length > 0 Then
                        drucke_Dachzeichnung_ItemsMitBild(ptOffset, ExportPointArray, arrayModuleQuer, bmBildVerschattung, printingFactor, False)
                    End If
                Else
                    drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayPVModule, m_brushModul, m_penModulRand, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                End If
                ' Shadows are painted over the modules. The module outlines are then redrawn with
                ' a transparent brush so their edges stay visible through the shadows. Obstacles
                ' go last, on top.
                drucke_Dachzeichnung_Schatten(ptOffset, ExportPointArray, listeSchatten, printingFactor)
                drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayPVModule, Brushes.Transparent, New Pen(Color.LightGray, 0.3F), printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayStoerObjekte, liste_Stoerobjektenamen, liste_Stoerobjektebilder, m_brushStoerobjekt, m_penStoerobjektRand, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)

            Case DachSeite.BemasstAbsolutAusserhalb
                ' The four dimensioned cases differ only in the dimension type passed. Each one
                ' skips drawing when there are no module fields, and paints the fields white with
                ' a 2-wide dark grey pen.
                If arrayModulFelder IsNot Nothing AndAlso arrayModulFelder.GetLength(0) > 0 Then
                    drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayModulFelder, New SolidBrush(Color.White), New Pen(Color.DarkGray, 2), printingFactor, False, True, BemassungsArtenDachzeichnung.AbsolutAusserhalb)
                End If

            Case DachSeite.Strangverschaltung
                ' Modules are painted with their string colours and module labels.
                Me.drucke_Dachzeichnung_ItemsDerStrangverschaltung(ptOffset, ExportPointArray, arrayPVModule, listeStrangverschaltungsFarben, listeStrangverschaltungsString, printingFactor, False)

            Case DachSeite.BemasstAbsolutInnerhalb
                If arrayModulFelder IsNot Nothing AndAlso arrayModulFelder.GetLength(0) > 0 Then
                    drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayModulFelder, New SolidBrush(Color.White), New Pen(Color.DarkGray, 2), printingFactor, False, True, BemassungsArtenDachzeichnung.AbsolutInnerhalb)
                End If

            Case DachSeite.BemasstRelativAusserhalb
                If arrayModulFelder IsNot Nothing AndAlso arrayModulFelder.GetLength(0) > 0 Then
                    drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayModulFelder, New SolidBrush(Color.White), New Pen(Color.DarkGray, 2), printingFactor, False, True, BemassungsArtenDachzeichnung.RelativAusserhalb)
                End If

            Case DachSeite.StrangverschaltungVerkabelung
                ' The labels are blanked in place, so this page shows the string colours without
                ' text.
                For intZaehler = 0 To listeStrangverschaltungsString.Count - 1
                    listeStrangverschaltungsString(intZaehler) = String.Empty
                Next
                ' Hatch and cable colour is light grey, or black when printing in black and white.
                farbeAusrichtung = Color.LightGray
                If m_schwarzweiss Then
                    farbeAusrichtung = Color.Black
                End If
                ' Vertical hatching marks upright module areas and horizontal hatching marks
                ' landscape ones. Both are painted over the string colours drawn next.
                hashAusrichtungHoch = New HatchBrush(HatchStyle.Vertical, farbeAusrichtung, Color.White)
                hashAusrichtung = New HatchBrush(HatchStyle.Horizontal, farbeAusrichtung, Color.White)
                Me.drucke_Dachzeichnung_ItemsDerStrangverschaltung(ptOffset, ExportPointArray, arrayPVModule, listeStrangverschaltungsFarben, listeStrangverschaltungsString, printingFactor, False)
                ' The pen is cloned so that setting it black does not change the shared
                ' m_penModulRand.
                myPenAusrichtung = CType(m_penModulRand.Clone(), Pen)
                If m_schwarzweiss Then
                    myPenAusrichtung.Color = Color.Black
                End If
                drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayModulflaecheQuer, hashAusrichtung, myPenAusrichtung, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayModulflaecheHoch, hashAusrichtungHoch, myPenAusrichtung, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                ' Junction boxes are drawn first, then the cables between them. The two calls
                ' differ only in the final flag.
                drucke_Dachzeichnung_Verkabelung(ptOffset, ExportPointArray, arrayStrangAnschluesse, farbeAusrichtung, printingFactor, False, "", False)
                drucke_Dachzeichnung_Verkabelung(ptOffset, ExportPointArray, arrayStrangKabel, farbeAusrichtung, printingFactor, False, "", True)

            Case DachSeite.AluGrid
                ' In black-and-white mode the grid colours are dropped and the modules become
                ' plain light grey with a thin black pen.
                If m_schwarzweiss Then
                    drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayPVModule, New SolidBrush(Color.LightGray), New Pen(Color.Black, 0.1F), printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                Else
                    ' Module paths grouped by fill brush. The pen width is divided by
                    ' printingFactor, so a width of 1 with a factor of 4 gives 0.25. The pen is
                    ' built once and shared by all groups.
                    p_dict_Brush_List_Path = erstelleAluGridRaster(CType(p_DDZ, DatenDachzeichnung), arrayPVModule)
                    myPenAluGrid = New Pen(m_penModulRand.Color, m_penModulRand.Width / printingFactor)
                    For Each thisBrush As Brush In p_dict_Brush_List_Path.Keys
                        drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, p_dict_Brush_List_Path(thisBrush).ToArray(), thisBrush, myPenAluGrid, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                    Next
                End If

            Case DachSeite.BemasstRelativInnerhalb
                If arrayModulFelder IsNot Nothing AndAlso arrayModulFelder.GetLength(0) > 0 Then
                    drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayModulFelder, New SolidBrush(Color.White), New Pen(Color.DarkGray, 2), printingFactor, False, True, BemassungsArtenDachzeichnung.RelativInnerhalb)
                End If

            Case DachSeite.Dachhakenraster, DachSeite.BemassungAussenabmessungen
                ' Rafters and purlins are skipped on flat roofs and for the one trapezoid frame
                ' type tested here. They are drawn first, so every later layer covers them.
                If Not p_DDZ.Dach.IstFlachdach AndAlso Not TypeOf p_DDZ.Gestell Is Global.PVscout.Gestellsystem.IXRATEC.ReDuceEinlagigTrapez Then
                    drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arraySparren, m_brushSparren, m_penSparrenRand, printingFactor, True, False, BemassungsArtenDachzeichnung.keineBemassung)
                    drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayPfetten, m_brushPfetten, m_penPfettenRand, printingFactor, True, False, BemassungsArtenDachzeichnung.keineBemassung)
                End If
                ' Module fields come next, then the modules in white with their outline pen on
                ' top.
                drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayModulFelder, m_brushModulFeld, m_penModulFeldRand, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayPVModule, New SolidBrush(Color.White), m_penModulumriss, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)

                ' The three ballast blocks below share one shape. Ballast outlines are drawn only
                ' when one of the two page flags is set; both branches do the same thing. The pen
                ' width is printingFactor * 0.1, so a factor of 8 gives 0.8.
                If TypeOf p_DDZ.Gestell Is Global.PVscout.Gestellsystem.Obrotor.BasisGestellObrotor Then
                    strichFaktorObrotor = 0.1
                    If m_SeiteDachhakenrasterDrucken Then
                        If CType(p_DDZ, DatenDachzeichnung).getBallastFarbeEckpunkteVonLinksUnten_m() IsNot Nothing Then
                            For Each entry As KeyValuePair(Of Color, List(Of GraphicsPath)) In CType(p_DDZ, DatenDachzeichnung).getBallastFarbeEckpunkteVonLinksUnten_m()
                                Dim myPenBallast As New Pen(entry.Key, CSng(printingFactor * strichFaktorObrotor))
                                drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, entry.Value.ToArray(), Brushes.Transparent, myPenBallast, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                            Next
                        End If
                    ElseIf m_SeiteDachBallastgegenAbheben Then
                        If CType(p_DDZ, DatenDachzeichnung).getBallastFarbeEckpunkteVonLinksUnten_m() IsNot Nothing Then
                            For Each entry As KeyValuePair(Of Color, List(Of GraphicsPath)) In CType(p_DDZ, DatenDachzeichnung).getBallastFarbeEckpunkteVonLinksUnten_m()
                                Dim myPenBallast As New Pen(entry.Key, CSng(printingFactor * strichFaktorObrotor))
                                drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, entry.Value.ToArray(), Brushes.Transparent, myPenBallast, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                            Next
                        End If
                    End If
                End If

                If TypeOf p_DDZ.Gestell Is Global.PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio Then
                    strichFaktorZenlalio = 0.1
                    If m_SeiteDachhakenrasterDrucken Then
                        If CType(p_DDZ, DatenDachzeichnung).getBallastFarbeEckpunkteVonLinksUnten_m() IsNot Nothing Then
                            For Each entry As KeyValuePair(Of Color, List(Of GraphicsPath)) In CType(p_DDZ, DatenDachzeichnung).getBallastFarbeEckpunkteVonLinksUnten_m()
                                Dim myPenBallast As New Pen(entry.Key, CSng(printingFactor * strichFaktorZenlalio))
                                drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, entry.Value.ToArray(), Brushes.Transparent, myPenBallast, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                            Next
                        End If
                    ElseIf m_SeiteDachBallastgegenAbheben Then
                        If CType(p_DDZ, DatenDachzeichnung).getBallastFarbeEckpunkteVonLinksUnten_m() IsNot Nothing Then
                            For Each entry As KeyValuePair(Of Color, List(Of GraphicsPath)) In CType(p_DDZ, DatenDachzeichnung).getBallastFarbeEckpunkteVonLinksUnten_m()
                                Dim myPenBallast As New Pen(entry.Key, CSng(printingFactor * strichFaktorZenlalio))
                                drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, entry.Value.ToArray(), Brushes.Transparent, myPenBallast, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                            Next
                        End If
                    End If
                End If

                ' Either of the two Basis frame types enters this block.
                If TypeOf p_DDZ.Gestell Is Renvotro.Gestellsystem.Basis OrElse TypeOf p_DDZ.Gestell Is LANDANEX.Gestellsystem.Basis Then
                    strichFaktorBasis = 0.1
                    If m_SeiteDachhakenrasterDrucken Then
                        If CType(p_DDZ, DatenDachzeichnung).getBallastFarbeEckpunkteVonLinksUnten_m() IsNot Nothing Then
                            For Each entry As KeyValuePair(Of Color, List(Of GraphicsPath)) In CType(p_DDZ, DatenDachzeichnung).getBallastFarbeEckpunkteVonLinksUnten_m()
                                Dim myPenBallast As New Pen(entry.Key, CSng(printingFactor * strichFaktorBasis))
                                drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, entry.Value.ToArray(), Brushes.Transparent, myPenBallast, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                            Next
                        End If
                    ElseIf m_SeiteDachBallastgegenAbheben Then
                        If CType(p_DDZ, DatenDachzeichnung).getBallastFarbeEckpunkteVonLinksUnten_m() IsNot Nothing Then
                            For Each entry As KeyValuePair(Of Color, List(Of GraphicsPath)) In CType(p_DDZ, DatenDachzeichnung).getBallastFarbeEckpunkteVonLinksUnten_m()
                                Dim myPenBallast As New Pen(entry.Key, CSng(printingFactor * strichFaktorBasis))
                                drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, entry.Value.ToArray(), Brushes.Transparent, myPenBallast, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                            Next
                        End If
                    End If
                End If

                ' From here on the order of calls is the stacking order: rails, frame rails, cross
                ' rails, hook grid, battens, then flashings, apron and clamps on top.
                drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arraySchienen, m_brushSchiene, m_penSchieneRand, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayGestell, m_brushSchiene, m_penSchieneRand, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayquerSchiene, m_brushQuerSchiene, m_penQuerSchieneRand, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                ' Hook markers are drawn at size 1.3 and coloured by their set flag. Both brush
                ' members are cast to SolidBrush, so they must hold SolidBrush instances or the
                ' cast throws.
                drucke_Dachzeichnung_Dachhakenraster(ptOffset, arrayDachhakenPunkte, arrayDachhakenGesetzt, 1.3F, CType(m_brushDachhakenpositionGesetzt, SolidBrush), CType(m_brushDachhakenpositionNichtGesetzt, SolidBrush), printingFactor)
                drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayLattungKonter, m_brushQuerlattung, m_penQuerSchieneRand, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayQuerLattung, m_brushQuerlattung, m_penQuerSchieneRand, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayFirstBlechLinks, m_brushFirstBlechLiRe, m_penQuerSchieneRand, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayFirstBlechRechts, m_brushFirstBlechLiRe, m_penQuerSchieneRand, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayFirstBlechMitte, m_brushFirstBlechMitte, m_penQuerSchieneRand, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arraySeitenBlechLinks, m_brushSeitenBlechLiRe, m_penQuerSchieneRand, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arraySeitenBlechRechts, m_brushSeitenBlechLiRe, m_penQuerSchieneRand, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arraySeitenBlechObenLinks, m_brushSeitenBlechObenLiRe, m_penQuerSchieneRand, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arraySeitenBlechObenRechts, m_brushSeitenBlechObenLiRe, m_penQuerSchieneRand, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayTraufschuerze, m_brushTraufschuerze, m_penQuerSchieneRand, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayBuegelOben, m_brushBuegelObenFarbe, m_penQuerSchieneRand, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayBuegelUnten, m_brushBuegelProfilFarbe, m_penQuerSchieneRand, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayBuegelMitte, m_brushBuegelGlasFarbe, m_penQuerSchieneRand, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)

                ' Only Obrotor distinguishes the two flags: the hook grid gets fixing points and
                ' ballast gets Obrotor ballast points. Zenlalio and the Basis frames draw fixing
                ' points in both cases.
                If TypeOf p_DDZ.Gestell Is Global.PVscout.Gestellsystem.Obrotor.BasisGestellObrotor Then
                    If m_SeiteDachhakenrasterDrucken Then
                        drucke_Dachzeichnung_Befestigungspunkte(ptOffset, ExportPointArray, printingFactor, CType(p_DDZ, DatenDachzeichnung))
                    ElseIf m_SeiteDachBallastgegenAbheben Then
                        drucke_Dachzeichnung_BallastGewichtGegenAbheben(ptOffset, ExportPointArray, printingFactor, CType(p_DDZ, DatenDachzeichnung))
                    End If
                End If

                If TypeOf p_DDZ.Gestell Is Global.PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio Then
                    If m_SeiteDachhakenrasterDrucken Then
                        drucke_Dachzeichnung_Befestigungspunkte(ptOffset, ExportPointArray, printingFactor, CType(p_DDZ, DatenDachzeichnung))
                    ElseIf m_SeiteDachBallastgegenAbheben Then
                        drucke_Dachzeichnung_Befestigungspunkte(ptOffset, ExportPointArray, printingFactor, CType(p_DDZ, DatenDachzeichnung))
                    End If
                End If

                If TypeOf p_DDZ.Gestell Is Renvotro.Gestellsystem.Basis OrElse TypeOf p_DDZ.Gestell Is LANDANEX.Gestellsystem.Basis Then
                    If m_SeiteDachhakenrasterDrucken Then
                        drucke_Dachzeichnung_Befestigungspunkte(ptOffset, ExportPointArray, printingFactor, CType(p_DDZ, DatenDachzeichnung))
                    ElseIf m_SeiteDachBallastgegenAbheben Then
                        drucke_Dachzeichnung_Befestigungspunkte(ptOffset, ExportPointArray, printingFactor, CType(p_DDZ, DatenDachzeichnung))
                    End If
                End If

                ' The second outline pass on the outer-dimension page draws the border with
                ' dimensions over all layers. Its return value is ignored because ptOffset is
                ' already fixed. The margin is chosen the same way as on the dimensioned pages.
                If p_Dachseite = DachSeite.BemassungAussenabmessungen Then
                    abstandAussenabmessung = abstandBemassung
                    If Druckeinstellungen.GrosseBemassungsabstaende Then
                        abstandAussenabmessung = 15
                    End If
                    ' Flat roofs and facades use m_penFlachdachRand in this pass, where the first
                    ' pass used m_penDachRand.
                    If p_DDZ.Dach.IstFlachdach Or p_DDZ.Dach.IstFassade Then
                        drucke_Dachzeichnung_Dachkontur(ExportPointArray, rectArea, New SolidBrush(Color.LightGray), m_penFlachdachRand, abstandHinten, abstandAussenabmessung, abstandVorne, printingFactor, True, True, p_Dachseite = DachSeite.BemassungAussenabmessungen, p_DDZ, False)
                    Else
                        drucke_Dachzeichnung_Dachkontur(ExportPointArray, rectArea, New SolidBrush(Color.LightGray), m_penDachRand, abstandHinten, abstandAussenabmessung, abstandVorne, printingFactor, True, True, p_Dachseite = DachSeite.BemassungAussenabmessungen, p_DDZ, False)
                    End If
                End If

                ' Only the hook-grid and outer-dimension pages print the footer in this method.
                ' Its flag is True only on the outer-dimension page, and it receives the full
                ' p_printingArea.
                If p_Dachseite = DachSeite.BemassungAussenabmessungen Then
                    ZusammenfassungDruckeFusszeile(p_printingArea, True)
                Else
                    ZusammenfassungDruckeFusszeile(p_printingArea, False)
                End If

            Case DachSeite.Gesamtansicht
                ' With more than one module orientation, each orientation key is handled in turn.
                If p_DDZ.ModulAusrichtungen.Count > 1 Then
                    For Each intAusrichtung As Integer In p_DDZ.PVModuleEckpunkteVonLinksUnten_m.Keys
                        eckpunkteAusrichtung = p_DDZ.PVModuleEckpunkteVonLinksUnten_m(intAusrichtung)
                        ' This is not a clone: the shared module image is handed straight to
                        ' erstelleSegmentiertesModulbild.
                        bmModulAusrichtung = CType(p_DDZ.ModulBild, Bitmap)
                        ' Segmentation is decided by the first module of the current orientation.
                        ' Its result image is then drawn over that orientation's paths.
                        If p_DDZ.PvModule(intAusrichtung)(0).Segmentbreite > 0 Then
                            arrayModuleAusrichtung = New List(Of GraphicsPath)(eckpunkteAusrichtung).ToArray()
                            bmModulAusrichtung = CType(erstelleSegmentiertesModulbild(p_DDZ.PvModule(intAusrichtung)(0), bmModulAusrichtung, p_DDZ), Bitmap)
                            drucke_Dachzeichnung_ItemsMitBild(ptOffset, ExportPointArray, arrayModuleAusrichtung, bmModulAusrichtung, printingFactor, False)
                        ElseIf m_schwarzweiss Then
                            drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayModuleHoch, New SolidBrush(Color.LightGray), New Pen(Color.Black, 0.1F), printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                            drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayModuleQuer, New SolidBrush(Color.LightGray), New Pen(Color.Black, 0.1F), printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                        ElseIf p_DDZ.ModulBild IsNot Nothing Then
                            bmBildAusrichtung = CType(p_DDZ.ModulBild.Clone(), Bitmap)
                            drucke_Dachzeichnung_ItemsMitBild(ptOffset, ExportPointArray, arrayModuleHoch, bmBildAusrichtung, printingFactor, False)
                            bmBildAusrichtung.RotateFlip(RotateFlipType.Rotate90FlipNone)
                            drucke_Dachzeichnung_ItemsMitBild(ptOffset, ExportPointArray, arrayModuleQuer, bmBildAusrichtung, printingFactor, False)
                        Else
                            drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayModuleHoch, m_brushModul, m_penModulRand, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                            drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayModuleQuer, m_brushModul, m_penModulRand, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                        End If
                    Next
                ElseIf p_DDZ.ListePVModule.Count > 0 AndAlso p_DDZ.ListePVModule(0).Segmentbreite > 0 Then
                    ' The paths and the segment template both come from the first entry of
                    ' ModulAusrichtungen.
                    eckpunkteModule = p_DDZ.PVModuleEckpunkteVonLinksUnten_m(p_DDZ.ModulAusrichtungen(0))
                    bmModul = CType(p_DDZ.ModulBild, Bitmap)
                    arrayModuleSegmentiert = New List(Of GraphicsPath)(eckpunkteModule).ToArray()
                    bmModul = CType(erstelleSegmentiertesModulbild(p_DDZ.PvModule(p_DDZ.ModulAusrichtungen(0))(0), bmModul, p_DDZ), Bitmap)
                    drucke_Dachzeichnung_ItemsMitBild(ptOffset, ExportPointArray, arrayModuleSegmentiert, bmModul, printingFactor, False)
                ElseIf m_schwarzweiss Then
                    drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayModuleHoch, New SolidBrush(Color.LightGray), New Pen(Color.Black, 0.1F), printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                    drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayModuleQuer, New SolidBrush(Color.LightGray), New Pen(Color.Black, 0.1F), printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                ElseIf p_DDZ.ModulBild IsNot Nothing Then
                    ' As on the shading page, the image is cloned, drawn upright first, then
                    ' rotated 90 degrees for landscape modules.
                    bmBild = CType(p_DDZ.ModulBild.Clone(), Bitmap)
                    drucke_Dachzeichnung_ItemsMitBild(ptOffset, ExportPointArray, arrayModuleHoch, bmBild, printingFactor, False)
                    bmBild.RotateFlip(RotateFlipType.Rotate90FlipNone)
                    drucke_Dachzeichnung_ItemsMitBild(ptOffset, ExportPointArray, arrayModuleQuer, bmBild, printingFactor, False)
                Else
                    drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayModuleHoch, m_brushModul, m_penModulRand, printingFactor, False, True, BemassungsArtenDachzeichnung.keineBemassung)
                    drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayModuleQuer, m_brushModul, m_penModulRand, printingFactor, False, True, BemassungsArtenDachzeichnung.keineBemassung)
                End If

                ' Obstacles are drawn over the modules, with their names and images.
                drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, arrayStoerObjekte, liste_Stoerobjektenamen, liste_Stoerobjektebilder, m_brushStoerobjekt, m_penStoerobjektRand, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)

                ' On the overview page, ballast outlines are drawn whenever the frame type matches
                ' and ballast data exist, whatever the page flags say. Obrotor Trapez is
                ' excluded here but not on the hook-grid page. Pen width is printingFactor * 0.1,
                ' e.g. factor 8 gives 0.8.
                If TypeOf p_DDZ.Gestell Is Global.PVscout.Gestellsystem.Obrotor.BasisGestellObrotor AndAlso Not TypeOf p_DDZ.Gestell Is Global.PVscout.Gestellsystem.Obrotor.Trapez AndAlso CType(p_DDZ, DatenDachzeichnung).getBallastFarbeEckpunkteVonLinksUnten_m() IsNot Nothing Then
                    For Each entry As KeyValuePair(Of Color, List(Of GraphicsPath)) In CType(p_DDZ, DatenDachzeichnung).getBallastFarbeEckpunkteVonLinksUnten_m()
                        Dim myPenBallast As New Pen(entry.Key, CSng(printingFactor * 0.1))
                        drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, entry.Value.ToArray(), Brushes.Transparent, myPenBallast, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                    Next
                End If

                ' Same outline pass for this frame type, with the same 0.1 stroke factor.
                If TypeOf p_DDZ.Gestell Is Global.PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio AndAlso CType(p_DDZ, DatenDachzeichnung).getBallastFarbeEckpunkteVonLinksUnten_m() IsNot Nothing Then
                    For Each entry As KeyValuePair(Of Color, List(Of GraphicsPath)) In CType(p_DDZ, DatenDachzeichnung).getBallastFarbeEckpunkteVonLinksUnten_m()
                        Dim myPenBallast As New Pen(entry.Key, CSng(printingFactor * 0.1))
                        drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, entry.Value.ToArray(), Brushes.Transparent, myPenBallast, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                    Next
                End If

                ' The two Basis frame types get separate but identical blocks here, where the
                ' hook-grid page tests them together.
                If TypeOf p_DDZ.Gestell Is Renvotro.Gestellsystem.Basis AndAlso CType(p_DDZ, DatenDachzeichnung).getBallastFarbeEckpunkteVonLinksUnten_m() IsNot Nothing Then
                    For Each entry As KeyValuePair(Of Color, List(Of GraphicsPath)) In CType(p_DDZ, DatenDachzeichnung).getBallastFarbeEckpunkteVonLinksUnten_m()
                        Dim myPenBallast As New Pen(entry.Key, CSng(printingFactor * 0.1))
                        drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, entry.Value.ToArray(), Brushes.Transparent, myPenBallast, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                    Next
                End If

                If TypeOf p_DDZ.Gestell Is LANDANEX.Gestellsystem.Basis AndAlso CType(p_DDZ, DatenDachzeichnung).getBallastFarbeEckpunkteVonLinksUnten_m() IsNot Nothing Then
                    For Each entry As KeyValuePair(Of Color, List(Of GraphicsPath)) In CType(p_DDZ, DatenDachzeichnung).getBallastFarbeEckpunkteVonLinksUnten_m()
                        Dim myPenBallast As New Pen(entry.Key, CSng(printingFactor * 0.1))
                        drucke_Dachzeichnung_Items(ptOffset, ExportPointArray, entry.Value.ToArray(), Brushes.Transparent, myPenBallast, printingFactor, False, False, BemassungsArtenDachzeichnung.keineBemassung)
                    Next
                End If
        End Select

        ' There is no other return, so the result is True whenever the method completes.
        Return True
    End Function
#End Region

End Class
End Namespace
