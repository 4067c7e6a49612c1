' Builds the mounting hardware for connected fields of PV modules on a single-layer
' trapezoidal-sheet system: rails or short profiles, fastening points and counts of end and mid
' clamps. The shared factory links each module to its neighbours by edge distance and turns each
' connected group into its own instance. For one field, setzeGestellsystem clears earlier state
' and, depending on the fastener article number, builds either continuous rails per module row,
' split at expansion joints, or 45 cm profiles per module, and then places fasteners along them.
' The rail and fastener lists and the two clamp counters are instance state that
' setzeGestellsystemInRoofelemente later copies into the roof elements and the bill, so it has to
' run after setzeGestellsystem. The number of fasteners needed is the generator area times the
' hooks per square metre of the frame system, rounded up.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports PVscout.Gestellsystem

Namespace elmenia.Modulfeld

    Partial Public Class TRfixEinlagigTrapez

        Inherits StatischesModulfeld

#Region "Declarations"

        ''' <summary>
        ''' End clamps added up by getSchienenTRFixLang and getSchienenTRFixKurz. setzeGestellsystem
        ''' zeroes it before each rebuild, and setzeGestellsystemInRoofelemente adds it to the bill,
        ''' so without the reset a second build would count clamps twice.
        ''' </summary>
        Private m_AnzahlEndklemmen As Integer = 0
        ''' <summary>
        ''' Mid clamps, with the same reset and transfer as the end clamp counter.
        ''' </summary>
        Private m_AnzahlMittelklemmen As Integer = 0

#End Region

        ''' <summary>
        ''' Reads the theoretical hooks per square metre from the fastener's table for the roofing
        ''' material of the drawing. The inputs are roof slope in degrees, the module dimension
        ''' along the slope in metres, wind pressure and ground snow load in kN/m².
        ''' </summary>
        Protected Overrides Function getHakenProQmTheoretisch() As Double

            Dim dachneigung_grad As Decimal = Me.UserRoofComplete.DachNeigung_grad
            ' Millimetres become metres, so a 1700 mm module gives 1.7. Portrait fields use the
            ' length, and landscape fields switch to the width below.
            Dim m_max_modullaenge_m As Decimal = Me.UserRoofComplete.PVModul.Laenge_mm / 1000
            If Not Me.ModulausrichtungHochkant Then
                m_max_modullaenge_m = Me.UserRoofComplete.PVModul.Breite_mm / 1000
            End If
            Dim lastzone_max_windlast_kN As Decimal = Gestellsystem.Winddruck_kN_pro_m2
            Dim lastzone_max_schneelast_kN As Decimal = Gestellsystem.SchneelastAmBoden_kN_pro_m2

            ' CType throws InvalidCastException if the frame system's fastener is not a Haken, so
            ' this method only works with hook fasteners.
            Dim befestigungsHaken = CType(Gestellsystem.Befestigungsmittel, elmenia.Artikel.Haken)
            Dim dachMaterialart = CType(DatenZeichnung.Materialart, Galnelio.Typ.Materialart)
            Dim hakenProQm As Decimal = befestigungsHaken(dachMaterialart).getTabellenwert(dachneigung_grad, _
                                                                                         m_max_modullaenge_m, _
                                                                                         lastzone_max_windlast_kN, _
                                                                                         lastzone_max_schneelast_kN)
            Return hakenProQm
        End Function

        Public Overrides Sub schienenVerlaengern(ByVal p_Modul As PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)

        End Sub

        ''' <summary>
        ''' Reads the drawing's frame system again on every access, so a replaced system is picked
        ''' up at once. A frame system of any other type makes the CType throw.
        ''' </summary>
        Private ReadOnly Property Gestellsystem() As PVscout.Gestellsystem.elmenia.EinlagigTrapez
            Get
                Return CType(DatenZeichnung.Gestellsystem, PVscout.Gestellsystem.elmenia.EinlagigTrapez)
            End Get
        End Property

        Public Overrides Sub setzeGestellsystem()

            ' Both builders append to these lists and add to the clamp counters, so everything is
            ' cleared and zeroed first to keep a rebuild from piling onto the previous result.
            Schienen.Clear()
            Befestiger.Clear()
            m_AnzahlEndklemmen = 0
            m_AnzahlMittelklemmen = 0

            ' Only these two article numbers select the long-rail variant; every other fastener
            ' gets short profiles.
            If Gestellsystem.Befestigungsmittel.Artikelnummer = elmenia.Artikel.Artikel.ART_NUM_MARA_TR_fix_60_2950 OrElse
               Gestellsystem.Befestigungsmittel.Artikelnummer = elmenia.Artikel.Artikel.ART_NUM_MARA_TR_Fix_25_2550 Then
                If Not Gestellsystem Is Nothing AndAlso Gestellsystem.Dehnungsfuge Is Nothing Then
                    ' A default expansion joint is set only when none exists, because
                    ' getSchienenTRFixLang dereferences Dehnungsfuge without a check.
                    Gestellsystem.Dehnungsfuge = New Galnelio.Dachzeichnung.Data.Dehnungsfuge(True, False, 50, 0, 6500, 0)
                End If
                ' Rails must be built before the fasteners, because getBefestigerTRFixLang walks
                ' the Schienen list to find roof constructions under each rail. With p_selectAll
                ' False, only the computed number of fasteners stays selected.
                Schienen = getSchienenTRFixLang()
                Befestiger = getBefestigerTRFixLang(p_selectAll:=False)
            Else
                Schienen = getSchienenTRFixKurz()
                ' Schienen has just been assigned, so the parameter and the Schienen list used
                ' inside getBefestigerTRFixKurz are the same list here.
                Befestiger = getBefestigerTRFixKurz(Schienen)
            End If

        End Sub

        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As RoofElemente,
                                                              ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
            ' AddRange puts the same Rail and RafterPoint objects into the roof elements, so later
            ' changes to their Selected flags show up in both places.
            r_roofElemente.ListeSchienen.AddRange(Schienen)
            r_roofElemente.RafterPoints.AddRange(Befestiger)
            ' Clamp counts and this field's selected fasteners are added to the bill.
            r_bedarfsListe.AnzahlEndklemmen_St += m_AnzahlEndklemmen
            r_bedarfsListe.AnzahlMittelklemmen_St += m_AnzahlMittelklemmen
            r_bedarfsListe.AnzahlBefestigungsmittel_St += Me.Befestiger.FindAll(Function(bfp) _
                                                bfp.Selected = True).Count
        End Sub

        Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()

        End Sub

        ''' <summary>
        ''' Appends to the existing lists without clearing them, unlike setzeGestellsystem.
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As List(Of Rail),
                                                           ByVal p_bfm As List(Of RafterPoint))
            Schienen.AddRange(p_schienen)
            Befestiger.AddRange(p_bfm)
        End Sub

        Private Function getAnzAbrutschsicherung() As Integer
            Dim anzAbrutschsicherungen As Integer = 0

            Return anzAbrutschsicherungen
        End Function

        ''' <summary>
        ''' Horizontale Schienen. Schieneriegel, die von oben nach unten verlaufen, werden in Horizontale
        ''' umgerechnet.
        ''' </summary>
        Public Property Schienen() As List(Of Rail)
            Get
                ' Created on first read, so the getter never returns Nothing. The setter can still
                ' replace the list, and setzeGestellsystem does that with the builders' results.
                If m_Schienen Is Nothing Then m_Schienen = New List(Of Rail)
                Return m_Schienen
            End Get
            Set(ByVal Value As List(Of Rail))
                m_Schienen = Value
            End Set
        End Property
        Private m_Schienen As List(Of Rail)

        Public Property Befestiger() As List(Of RafterPoint)
            Get
                ' Same lazy creation as Schienen.
                If m_Befestiger Is Nothing Then m_Befestiger = New List(Of RafterPoint)
                Return m_Befestiger
            End Get
            Set(ByVal Value As List(Of RafterPoint))
                m_Befestiger = Value
            End Set
        End Property
        Private m_Befestiger As List(Of RafterPoint)

        Private ReadOnly Property DachKonstruktionen() As List(Of Dachkonstruktion)
            Get
                ' Visible high corrugations combined with fixing on the roof covering take
                ' priority and give vertical sheet-metal constructions. Otherwise rafter roofs
                ' give vertical rafters and all other roof types give horizontal constructions.
                If DatenZeichnung.HochsickenAnzeigen _
                            AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                    Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)
                End If
                If DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
                Else
                    Return getHorizontaleDk()
                End If
            End Get
        End Property

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Only the shared factory below calls this. It passes one connected group of modules, and
        ''' that group becomes this field.
        ''' </summary>
        Private Sub New(ByVal p_Module As List(Of PVModul), _
                        ByVal p_Roofelemente As RoofElemente, _
                        ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
            MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
        End Sub

        ''' <summary>
        ''' </summary>
        ''' <param name="p_ListeModule">Alle Module in der Liste müssen eine einheitliche Ausrichtung haben: Entweder hochkant oder quer. Alle Module haben gleiche Größe!</param>
        Private Shared Overloads Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of PVModul),
                                                                    ByVal p_AbstandHorizontal_mm As Double,
                                                                    ByVal p_AbstandVertikal_mm As Double,
                                                                    ByRef r_dach As UserRoofComplete) As ICollection(Of IModulFeld)
            ' Durch einen kleinen Zeichendfehler kommt es zu Rundungsfehlern, so dass über die Abstände nicht die Nachbarmodule gefunden werden. 
            ' Deshalb werden die Abstände hier ein kleines bisschen erhöht.
            Dim toleranz = 0.01
            ' A 1% increase turns a 20 mm spacing into 20.2 mm. A drawn gap of 20.01 mm then still
            ' counts as a neighbour.
            p_AbstandHorizontal_mm = p_AbstandHorizontal_mm * (1 + toleranz)
            p_AbstandVertikal_mm = p_AbstandVertikal_mm * (1 + toleranz)

            ' Für module Vorbereitung der Suche nach zusammenhängenden Modulen
            For Each modul_i In p_ListeModule
                ' Fresh lists for every module, so neighbours from an earlier run cannot join
                ' modules into the wrong field.
                modul_i.LinkeNachbarn = New List(Of PVModul)
                modul_i.RechteNachbarn = New List(Of PVModul)
                modul_i.ObereNachbarn = New List(Of PVModul)
                modul_i.UntereNachbarn = New List(Of PVModul)
            Next

            ' Every ordered pair is compared, so the work grows with the square of the module
            ' count, and each unordered pair is seen twice.
            For Each MODUL_I In p_ListeModule
                Dim Left As Double = MODUL_I.PositionInMM.X
                Dim Right As Double = MODUL_I.PositionInMM.X + MODUL_I.sizeInMM.Width
                Dim Top As Double = MODUL_I.PositionInMM.Y
                Dim Bottom As Double = MODUL_I.PositionInMM.Y + MODUL_I.sizeInMM.Height

                For Each MODUL_J In p_ListeModule
                    If MODUL_I Is MODUL_J Then Continue For

                    Dim Left_J As Double = MODUL_J.PositionInMM.X
                    Dim Right_J As Double = MODUL_J.PositionInMM.X + MODUL_J.sizeInMM.Width
                    Dim Top_J As Double = MODUL_J.PositionInMM.Y
                    Dim Bottom_J As Double = MODUL_J.PositionInMM.Y + MODUL_J.sizeInMM.Height

                    ' Ist Modul J ein Linkes Nachbarmodul von I
                    If Right_J + p_AbstandHorizontal_mm >= Left AndAlso Right_J < Left Then
                        If Not ((Top_J >= Top) AndAlso (Top_J <= Bottom)) AndAlso _
                           Not ((Bottom_J >= Top) AndAlso (Bottom_J <= Bottom)) Then
                            GoTo NACHSTES_RECHTES_MODUL
                        End If
                        ' Each relation is stored on both modules. Because every pair comes up
                        ' twice, the Contains checks keep the lists free of duplicates.
                        If Not MODUL_I.LinkeNachbarn.Contains(MODUL_J) Then MODUL_I.LinkeNachbarn.Add(MODUL_J)
                        If Not MODUL_J.RechteNachbarn.Contains(MODUL_I) Then MODUL_J.RechteNachbarn.Add(MODUL_I)
                    End If
NACHSTES_RECHTES_MODUL:
                    ' Ist Modul J ein Rechtes Nachbarmodul von I
                    If Left_J - p_AbstandHorizontal_mm <= Right AndAlso Left_J > Right Then
                        If Not ((Top_J >= Top) AndAlso (Top_J <= Bottom)) AndAlso _
                           Not ((Bottom_J >= Top) AndAlso (Bottom_J <= Bottom)) Then
                            GoTo NACHSTES_LINKES_MODUL
                        End If
                        If Not MODUL_I.RechteNachbarn.Contains(MODUL_J) Then MODUL_I.RechteNachbarn.Add(MODUL_J)
                        If Not MODUL_J.LinkeNachbarn.Contains(MODUL_I) Then MODUL_J.LinkeNachbarn.Add(MODUL_I)
                    End If
NACHSTES_LINKES_MODUL:
                    ' Ist Modul J ein Oberer Nachbarmodul von I
                    If Bottom_J + p_AbstandVertikal_mm >= Top AndAlso Bottom_J < Top Then
                        ' For vertical neighbours the overlap check uses the left and right edges
                        ' instead.
                        If Not ((Left_J >= Left) AndAlso (Left_J <= Right)) AndAlso _
                           Not ((Right_J >= Left) AndAlso (Right_J <= Right)) Then
                            GoTo NACHSTES_OBERES_MODUL
                        End If
                        If Not MODUL_I.ObereNachbarn.Contains(MODUL_J) Then MODUL_I.ObereNachbarn.Add(MODUL_J)
                        If Not MODUL_J.UntereNachbarn.Contains(MODUL_I) Then MODUL_J.UntereNachbarn.Add(MODUL_I)
                    End If
NACHSTES_OBERES_MODUL:
                    ' Ist Modul J ein Unteres Nachbarmodul von I
                    If Top_J - p_AbstandVertikal_mm <= Bottom AndAlso Top_J >= Bottom Then
                        If Not ((Left_J >= Left) AndAlso (Left_J <= Right)) AndAlso _
                           Not ((Right_J >= Left) AndAlso (Right_J <= Right)) Then
                            GoTo NACHSTES_UNTERES_MODUL
                        End If
                        If Not MODUL_I.UntereNachbarn.Contains(MODUL_J) Then MODUL_I.UntereNachbarn.Add(MODUL_J)
                        If Not MODUL_J.ObereNachbarn.Contains(MODUL_I) Then MODUL_J.ObereNachbarn.Add(MODUL_I)
                    End If
NACHSTES_UNTERES_MODUL:
                Next
            Next

            Dim ModuleTemp As New List(Of PVModul)
            ' Works on a copy so the caller's collection is not changed by the removals below.
            ModuleTemp.AddRange(p_ListeModule)
            Dim listeModulfelder As List(Of IModulFeld) = Nothing

            ' Each pass takes the first remaining module, collects everything connected to it and
            ' removes that group. The loop ends only if every returned group removes at least one
            ' module from ModuleTemp.
            Do While ModuleTemp.Count > 0
                Dim listeZusammenhaengend As New List(Of PVModul)
                listeZusammenhaengend = StatischesModulfeld.erzeugeZusammenhaengendesFeld(ModuleTemp(0), listeZusammenhaengend)

                ' The list is created only when there is a group, so an empty input returns
                ' Nothing. The public overload checks for that.
                If listeModulfelder Is Nothing Then
                    listeModulfelder = New List(Of IModulFeld)
                End If
                ' Each connected group becomes a separate field instance sharing the roof elements
                ' and drawing data of r_dach.
                listeModulfelder.Add(New TRfixEinlagigTrapez(listeZusammenhaengend, r_dach.RoofElemente1, CType(r_dach.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung)))

                ' Nun die zusammenhängenden Module aus der Liste der Module entfernen
                For Each mod_loesch In listeZusammenhaengend
                    ModuleTemp.Remove(mod_loesch)
                Next
            Loop

            Return listeModulfelder
        End Function

        ''' <summary>
        ''' </summary>
        ''' <param name="p_ListeModule"></param>
        ''' <param name="p_HochkantAbstandHorizontal_mm"></param>
        ''' <param name="p_HochkantAbstandVertikal_mm"></param>
        ''' <param name="p_QuerAbstandHorizontal_mm"></param>
        ''' <param name="p_QuerAbstandVertikal_mm"></param>
        Public Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of PVModul),
                                                                     ByVal p_HochkantAbstandHorizontal_mm As Double,
                                                                     ByVal p_HochkantAbstandVertikal_mm As Double,
                                                                     ByVal p_QuerAbstandHorizontal_mm As Double,
                                                                     ByVal p_QuerAbstandVertikal_mm As Double,
                                                                     ByRef r_Dach As UserRoofComplete,
                                                                     ByVal p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)
            ' The private overload requires one orientation per call, so modules are split by
            ' Hochkant first.
            Dim listModuleQuer As New List(Of PVModul)
            Dim listModuleHochkant As New List(Of PVModul)

            For Each mod_i In p_ListeModule
                If mod_i.Hochkant Then
                    listModuleHochkant.Add(mod_i)
                Else
                    listModuleQuer.Add(mod_i)
                End If
            Next

            Dim listeModulfelder As New List(Of IModulFeld)

            ' The first call gets the portrait modules with the portrait spacings and the second
            ' the landscape ones, so portrait fields come first in the result.
            Dim listeModulfelderQuer = erzeugeZusammenGefassteModulFelder(listModuleHochkant, _
                                                                          p_HochkantAbstandHorizontal_mm, _
                                                                          p_HochkantAbstandVertikal_mm, _
                                                                          r_Dach)
            ' The private overload returns Nothing for an empty orientation, so only non-empty
            ' results are added.
            If Not listeModulfelderQuer Is Nothing Then listeModulfelder.AddRange(listeModulfelderQuer)
            Dim listeModulfelderHochkant = erzeugeZusammenGefassteModulFelder(listModuleQuer, _
                                                                          p_QuerAbstandHorizontal_mm, _
                                                                          p_QuerAbstandVertikal_mm, _
                                                                          r_Dach)
            If Not listeModulfelderHochkant Is Nothing Then listeModulfelder.AddRange(listeModulfelderHochkant)

            Return listeModulfelder
        End Function

#Region "Get Stücklisten"

        Private Function getSpannweite_m() As Single
            ' Reads the maximum span in metres from the rail type's static table. It uses the same
            ' four inputs as getHakenProQmTheoretisch and returns the value as Single.
            Dim maxDachneigung_Grad As Decimal = Me.UserRoofComplete.DachNeigung_grad
            ' Schienen in Meter
            Dim maxModullaenge_m As Decimal = Me.UserRoofComplete.PVModul.Laenge_mm / 1000
            If Not Me.ModulausrichtungHochkant Then
                maxModullaenge_m = Me.UserRoofComplete.PVModul.Breite_mm / 1000
            End If
            Dim m_max_spannweite_m = CSng(Me.Gestellsystem.Schienentyp.StatikWerteTabelle.getTabellenwert(maxDachneigung_Grad, _
                               maxModullaenge_m, _
                               Me.Gestellsystem.Winddruck_kN_pro_m2, _
                               Me.Gestellsystem.SchneelastAmBoden_kN_pro_m2))
            Return m_max_spannweite_m
        End Function

        Private Function getAnzahlBefestigerTRFixLang() As Integer
            Dim AnzahlSchienen As Integer
            Dim AnzahlAbstandhalter As Integer = 0

            ' Ermittlung der Anzahl der Schienen
            AnzahlSchienen = CInt(Math.Ceiling(Me.GeneratorFlaeche_m2 * CDbl(Gestellsystem.HakenProQm / 2)))

            ' Ermittlung der benötigten Befestiger
            AnzahlAbstandhalter = CInt(Math.Ceiling(AnzahlSchienen / Schienen.Count))

            Return AnzahlAbstandhalter
        End Function

        ''' <summary>
        ''' </summary>
        ''' <param name="p_selectAll">Wenn True werden immer alle Befestiger verwendet (Unabhängig von Berechnung)</param>
        Private Function getBefestigerTRFixLang(ByVal p_selectAll As Boolean) As List(Of RafterPoint)
            ' Collects one candidate fastener wherever a sheet-metal construction edge lies under
            ' a rail, and then selects only as many as the area needs.
            Dim bfp_lst_used As New List(Of RafterPoint)

            For Each schiene In Schienen
                ' A construction counts for a rail when its left or right edge lies within the
                ' rail's horizontal extent. Sorting by left edge keeps the candidates in
                ' left-to-right order per rail.
                Dim DachKonstruktionenUnter As List(Of Dachkonstruktion) = _
                    (From dk As Dachkonstruktion In RoofElemente.GesamteDachkonstruktionAufDach
                    Where _
                           modDachzeichnung.between(schiene.Left_cm, schiene.Right_cm, dk.left_cm) _
                           OrElse modDachzeichnung.between(schiene.Left_cm, schiene.Right_cm, dk.right_cm) _
                    Order By dk.left_cm _
                    Select dk).ToList

                Dim DachKonstruktionenDK = (From dk In DachKonstruktionenUnter _
                                    Where dk.ArtDerDachkonstruktion = Galnelio.Typ.Dachkonstruktion.BLECHDACH _
                                    Select dk).ToList


                For Each dkBlech In DachKonstruktionenDK
                    ' The fastener sits at the construction's left edge and at the rail's vertical
                    ' centre (top + half height).
                    Dim pos = New System.Drawing.PointF(Convert.ToSingle(dkBlech.left_cm), _
                                                           CType(schiene.Top_cm + schiene.Height * 0.5, Single))
                    Dim _bfp As New RafterPoint(pos, _
                                                RoofElemente.GetFactor, _
                                                RoofElemente, -1, 10)
                    _bfp.Selected = False
                    bfp_lst_used.Add(_bfp)
                Next
            Next

            ' Required fasteners: area times hooks per m², rounded up. For example, 30 m² × 1.5
            ' gives 45.
            Dim AnzahlAbstandhalter As Integer = CInt(Math.Ceiling(Me.GeneratorFlaeche_m2 * CDbl(Gestellsystem.HakenProQm)))

            ' If there are no more candidates than required, or the caller forces it, all of them
            ' are used.
            If bfp_lst_used.Count <= AnzahlAbstandhalter OrElse p_selectAll Then
                For Each bfp In bfp_lst_used
                    bfp.Selected = True
                Next
            Else
                ' Example: 120 candidates for 45 required gives Ceiling(2.67) = 3 rows. A required
                ' count of 0 gives 1 row, and more than 5 rows is capped at 5.
                Dim BfpErwarteteReihen As Integer = If(AnzahlAbstandhalter > 0, CInt(Math.Ceiling(bfp_lst_used.Count / AnzahlAbstandhalter)), 1)
                If BfpErwarteteReihen > 5 Then BfpErwarteteReihen = 5
                GestellsystemFunktionen.selectiereBfpZickZack(bfp_lst_used, Schienen, Nothing, BfpErwarteteReihen)

                ' Groups the candidates into columns by Left_cm in ascending order. The
                ' index-based access below follows this order.
                Dim groupedDict = (From bfp In bfp_lst_used
                                   Order By bfp.Left_cm
                                   Group By bfp.Left_cm Into Group
                                   Order By Left_cm) _
                                .ToDictionary(Function(grp) grp.Left_cm, Function(grp) grp.Group.ToList)

                ' Extra columns are filled alternately from the second column on the left and the
                ' second on the right, moving inward. The outermost columns are never added by
                ' this loop.
                Dim bfpVonLinksReihe = 1
                Dim bfpVonRechtsReihe = groupedDict.Count - 2
                Dim _anzselBfp As Integer = (From rp In bfp_lst_used Where rp.Selected = True).Count
                ' Example with 6 columns: columns 1, 4 and 2 are added, then the left index
                ' reaches 3 and equals the right index, so column 3 stays as the zigzag left it.
                ' Each count includes fasteners the zigzag already selected.
                Do While (_anzselBfp < AnzahlAbstandhalter)
                    If (Not bfpVonLinksReihe < bfpVonRechtsReihe) Then Exit Do

                    For Each bfp In groupedDict.Values(bfpVonLinksReihe)
                        bfp.Selected = True
                    Next
                    _anzselBfp = (From rp In bfp_lst_used Where rp.Selected = True).Count
                    bfpVonLinksReihe += 1
                    If _anzselBfp > AnzahlAbstandhalter Then Exit Do
                    If bfpVonLinksReihe >= bfpVonRechtsReihe Then Exit Do

                    For Each bfp In groupedDict.Values(bfpVonRechtsReihe)
                        bfp.Selected = True
                    Next
                    bfpVonRechtsReihe -= 1
                    _anzselBfp = (From rp In bfp_lst_used Where rp.Selected = True).Count
                Loop
            End If

            Return bfp_lst_used
        End Function

        ''' <summary>
        ''' Builds two continuous rails per module row, one near the top and one near the bottom,
        ''' split into pieces at expansion joints.
        ''' </summary>
        Private Function getSchienenTRFixLang() As List(Of Rail)
            Dim bottom_cm As Single
            Dim top_cm As Single
            Dim left_cm As Single

            Dim ListeSchienen = New List(Of Rail)

            ' Each rail extends 2 cm beyond the row on both sides.
            Dim schienenUeberhang_cm As Single = 2

            Dim _factor = RoofElemente.GetFactor

            For Each reihenKey In ModulReihenVonOben.Keys
                For Each ModReihe As ModulReihe In ModulReihenVonOben(reihenKey)
                    ' Example: a 5000 mm row gives 500 + 4 = 504 cm of rail.
                    Dim _length_cm As Single = CSng(ModReihe.Laenge_mm) / 10 + 2 * schienenUeberhang_cm
                    Dim _sizeItem = New System.Drawing.SizeF(_length_cm, 10)

                    ' Both rails are inset by a quarter of the first module's length. A 1700 mm
                    ' module puts the rails 42.5 cm inside the row's top and bottom edges.
                    top_cm = CSng(ModReihe.Y_Oben_mm / 10 + ModReihe.ModuleDerReihe(0).Laenge_mm / 10 * 0.25F)
                    bottom_cm = CSng(ModReihe.Y_Unten_mm / 10 - ModReihe.ModuleDerReihe(0).Laenge_mm / 10 * 0.25F)
                    left_cm = CSng(ModReihe.X_Links_mm) / 10 - schienenUeberhang_cm

                    Dim remainLength = _length_cm

                    ' Dehnungsfuge berücksichtigen
                    If _length_cm > Me.Gestellsystem.Dehnungsfuge.XAbstandBeginnNach_mm / 10 AndAlso Me.Gestellsystem.Dehnungsfuge.istXAktiv Then
                        ' Example with 650 cm between joints, a 5 cm gap and a 1504 cm rail: the
                        ' period is 655 and Ceiling(1504/655) − 1 = 2 joints. A 652 cm rail gives
                        ' 0 joints and stays in one piece.
                        Dim anzDehnungsfuge As Integer = CInt(Math.Ceiling(_length_cm / (Me.Gestellsystem.Dehnungsfuge.XAbstandBeginnNach_mm / 10 + Me.Gestellsystem.Dehnungsfuge.xBreite_mm / 10))) - 1
                        For di = 0 To anzDehnungsfuge - 1
                            _sizeItem = New System.Drawing.SizeF(CSng(Me.Gestellsystem.Dehnungsfuge.XAbstandBeginnNach_mm / 10), 10)
                            ' Piece di starts di full periods after the rail start. In the
                            ' example, the 650 cm pieces start at offsets 0 and 655.
                            left_cm = CSng(ModReihe.X_Links_mm / 10 - schienenUeberhang_cm + (Me.Gestellsystem.Dehnungsfuge.XAbstandBeginnNach_mm / 10 + Me.Gestellsystem.Dehnungsfuge.xBreite_mm / 10) * di)
                            Dim rschieneOben As New Rail(New System.Drawing.PointF(left_cm, top_cm),
                                                     _factor, RoofElemente, _
                                                     _sizeItem, -1, True)
                            rschieneOben.Selected = True
                            ListeSchienen.Add(rschieneOben)

                            Dim rschieneUnten As New Rail(New System.Drawing.PointF(left_cm, bottom_cm),
                                                     _factor, RoofElemente, _
                                                     _sizeItem, -1, True)
                            rschieneUnten.Selected = True
                            ListeSchienen.Add(rschieneUnten)
                            remainLength -= (Me.Gestellsystem.Dehnungsfuge.XAbstandBeginnNach_mm / 10 + Me.Gestellsystem.Dehnungsfuge.xBreite_mm / 10)
                        Next
                        ' The last piece starts after all joint periods and takes the rest of the
                        ' length: 1504 − 2 × 655 = 194 cm, starting at offset 1310.
                        left_cm = CSng(ModReihe.X_Links_mm / 10 - schienenUeberhang_cm + (Me.Gestellsystem.Dehnungsfuge.XAbstandBeginnNach_mm / 10 + Me.Gestellsystem.Dehnungsfuge.xBreite_mm / 10) * anzDehnungsfuge)
                        _sizeItem = New System.Drawing.SizeF(remainLength, 10)


                        Dim rschieneOben2 As New Rail(New System.Drawing.PointF(left_cm, top_cm),
                                                     _factor, RoofElemente, _
                                                     _sizeItem, -1, True)
                        rschieneOben2.Selected = True
                        ListeSchienen.Add(rschieneOben2)

                        Dim rschieneUnten2 As New Rail(New System.Drawing.PointF(left_cm, bottom_cm),
                                                      _factor, RoofElemente, _
                                                      _sizeItem, -1, True)
                        rschieneUnten2.Selected = True
                        ListeSchienen.Add(rschieneUnten2)
                    Else
                        Dim rschieneOben As New Rail(New System.Drawing.PointF(left_cm, top_cm),
                                                     _factor, RoofElemente, _
                                                     _sizeItem, -1, True)
                        rschieneOben.Selected = True
                        ListeSchienen.Add(rschieneOben)

                        Dim rschieneUnten As New Rail(New System.Drawing.PointF(left_cm, bottom_cm),
                                                      _factor, RoofElemente, _
                                                      _sizeItem, -1, True)
                        rschieneUnten.Selected = True
                        ListeSchienen.Add(rschieneUnten)

                    End If

                    ' Per row, the two rail ends on each side give 4 end clamps, and each of the n
                    ' − 1 module joints has one clamp on each rail. A row of 5 therefore adds 4
                    ' end and 8 mid clamps.
                    m_AnzahlEndklemmen += 4
                    m_AnzahlMittelklemmen += (ModReihe.ModuleDerReihe.Count - 1) * 2


                Next
            Next
            Return ListeSchienen
        End Function

        ''' <summary>
        ''' </summary>
        ''' <returns>Liste selektierter Befestiger, die zur Verwendung vorgesehen sind.</returns>
        Private Function getBefestigerTRFixKurz(ByVal schienenstuecke As IList(Of Rail)) As List(Of RafterPoint)
            ' Puts a fastener at both ends of every short profile when that is enough, and
            ' otherwise falls back to construction-based placement.
            Dim bfp_lst_used As New List(Of RafterPoint)

            ' Same required count as the long variant: area times hooks per m², rounded up.
            Dim AnzahlAbstandhalter As Integer = CInt(Math.Ceiling(Me.GeneratorFlaeche_m2 * CDbl(Gestellsystem.HakenProQm)))

            ' Two fasteners per profile are enough when Schienen.Count × 2 reaches the required
            ' number. The check reads Schienen while the loop walks the parameter, which
            ' setzeGestellsystem sets to the same list.
            If (Schienen.Count * 2 >= AnzahlAbstandhalter) Then
                For Each schiene In schienenstuecke
                    ' The +5 places the fastener at the centre of the 10 cm profile height.
                    Dim bfp1 As New RafterPoint(New System.Drawing.PointF(schiene.Left_cm, schiene.Top_cm + 5),
                                                RoofElemente.GetFactor, _
                                                RoofElemente, -1, 10)
                    bfp1.Selected = True
                    Dim bfp2 As New RafterPoint(New System.Drawing.PointF(schiene.Right_cm, schiene.Top_cm + 5),
                                                RoofElemente.GetFactor, _
                                                RoofElemente, -1, 10)
                    bfp2.Selected = True
                    bfp_lst_used.Add(bfp1)
                    bfp_lst_used.Add(bfp2)
                Next
            Else
                ' With too few profile ends, fasteners go on the sheet-metal constructions under
                ' the profiles instead, and all of them are selected regardless of the required
                ' count.
                bfp_lst_used = getBefestigerTRFixLang(p_selectAll:=True)
            End If

            Return bfp_lst_used
        End Function

        ''' <summary>
        ''' Builds 45 cm profiles for each module instead of continuous rails. Neighbouring modules
        ''' share the profiles at their joint.
        ''' </summary>
        Private Function getSchienenTRFixKurz() As List(Of Rail)

            Dim ProfilLaenge_cm As Single = 45
            Dim EinrueckungSchieneProzent As Single = 0.25
            Dim ProfilGroesse = New System.Drawing.SizeF(ProfilLaenge_cm, 10)
            Dim _factor = RoofElemente.GetFactor

            Dim ListeSchienen = New List(Of Rail)

            For Each reihenKey In ModulReihenVonOben.Keys
                For Each ModReihe As ModulReihe In ModulReihenVonOben(reihenKey)
                    For Each einzelModul As PVModul In ModReihe.ModuleDerReihe
                        ' The top and bottom profiles are inset by a quarter of the module length,
                        ' as in the long variant.
                        Dim top_cm = einzelModul.Top_cm + einzelModul.Laenge_mm / 10 * EinrueckungSchieneProzent
                        Dim bottom_cm = einzelModul.Bottom_cm - einzelModul.Laenge_mm / 10 * EinrueckungSchieneProzent
                        ' The left profiles are centred on the module's left edge (left − 22.5 cm)
                        ' but never start before 0.
                        Dim left_cm = Math.Max(0, einzelModul.Left_cm - ProfilLaenge_cm / 2)
                        ' The right profile position is limited so that the profile ends no
                        ' further right than the roof's right edge, converted from mm to cm.
                        Dim right_cm = Math.Min(einzelModul.Right_cm - ProfilLaenge_cm / 2, RoofElemente.Roofright_mm / 10 - ProfilLaenge_cm)

                        Dim rschieneOben As New Rail(New System.Drawing.PointF(left_cm, top_cm), _factor, RoofElemente, ProfilGroesse, -1, True)
                        rschieneOben.Selected = True
                        Dim rschieneUnten As New Rail(New System.Drawing.PointF(left_cm, bottom_cm), _factor, RoofElemente, ProfilGroesse, -1, True)
                        rschieneUnten.Selected = True
                        ListeSchienen.Add(rschieneOben)
                        ListeSchienen.Add(rschieneUnten)

                        ' Wenn keine Nachbarn, dann endklammer
                        If Not einzelModul.hatRechtenNachbar Then
                            ' Only a module without a right neighbour gets right-hand profiles.
                            ' Otherwise the neighbour's left profiles cover that joint.
                            Dim rschieneOben2 As New Rail(New System.Drawing.PointF(right_cm, top_cm), _factor, RoofElemente, ProfilGroesse, -1, True)
                            rschieneOben2.Selected = True
                            Dim rschieneUnten2 As New Rail(New System.Drawing.PointF(right_cm, bottom_cm), _factor, RoofElemente, ProfilGroesse, -1, True)
                            rschieneUnten2.Selected = True
                            ListeSchienen.Add(rschieneOben2)
                            ListeSchienen.Add(rschieneUnten2)
                        End If

                        ' Neu mit Endklamer
                        If einzelModul.hatLinkenNachbar AndAlso einzelModul.hatRechtenNachbar Then
                            ' Module mit linken und rechten Nachbarn
                            m_AnzahlMittelklemmen += 2
                        ElseIf einzelModul.hatLinkenNachbar AndAlso Not einzelModul.hatRechtenNachbar Then
                            ' Letzte Module in Reihe hat kein rechten Nachbarn
                            m_AnzahlMittelklemmen += 2
                            ' Example for a row of three modules: the first adds 2 end clamps, the
                            ' middle one 2 mid clamps and the last one 2 mid and 2 end clamps.
                            ' That totals 4 end and 4 mid clamps, the same as the long-rail count
                            ' for three modules.
                            m_AnzahlEndklemmen += 2
                        ElseIf Not einzelModul.hatLinkenNachbar AndAlso einzelModul.hatRechtenNachbar Then
                            ' Erste Module in Reihe hat keinen linken Nachbarn
                            m_AnzahlEndklemmen += 2
                        Else
                            ' Einzel-Module
                            m_AnzahlEndklemmen += 4
                        End If
                    Next
                Next
            Next
            Return ListeSchienen
        End Function

#End Region

    End Class

End Namespace
