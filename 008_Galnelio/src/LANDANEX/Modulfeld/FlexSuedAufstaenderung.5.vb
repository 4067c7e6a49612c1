' Derives layout figures for one field of PV modules: roof edges and building dimensions, zone
' widths, clamp, support and border-module counts from its rows and columns, and border distances
' from the drawing's mounting system. Two methods turn module geometry into rail rectangles. Each
' first collects vertical spans keyed by an edge position. Each then passes every key's spans
' through Strecke.bildeStrecken and converts the segments to positions and sizes in cm, and only
' setzeModulSicherung turns them into Rail objects appended to Schienen. The shared
' field-detection routine links each module to its nearby neighbours, using the configured gaps
' widened by 1 %. It then splits the modules into groups, each of which becomes a new instance on
' the same roof elements and drawing data.
#Region "Imports"

Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Renvotro.Gestellsystem.WindlastBerechnungen
Imports Renvotro.Utils.Math

#End Region ' Imports

Namespace LANDANEX.Modulfeld

    Partial Public Class FlexSuedAufstaenderung
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        Private SchluesselSpalteL As List(Of Integer) = New List(Of Integer)({1, 4, 9, 16, 24, 48, 96, 192})

        Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
        End Sub

        ''' <summary>
        ''' The given rails are appended to Schienen, whose getter creates the list on first use, so
        ''' repeated calls accumulate rails rather than replacing the earlier ones.
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInModulfeld(p_schienen As List(Of Rail), p_bfm As List(Of RafterPoint))
            Schienen.AddRange(p_schienen)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Reachable only inside the class; erzeugeZusammenGefassteModulFelder calls it once per
        ''' group of modules, handing the group, roof elements and drawing data to the base
        ''' constructor.
        ''' </summary>
        Private Sub New(p_Module As List(Of PVModul), p_Roofelemente As RoofElemente, p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
            MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
        End Sub

        ''' <summary>
        ''' The getter creates an empty list whenever the backing field is Nothing, so reading never
        ''' yields Nothing, and assigning Nothing results in a fresh empty list on the next read.
        ''' </summary>
        Public Property Schienen As List(Of Rail)
            Set(value As List(Of Rail))
                m_Schienen = value
            End Set
            Get
                If m_Schienen Is Nothing Then
                    m_Schienen = New List(Of Rail)
                End If
                Return m_Schienen
            End Get
        End Property

        ''' <summary>
        ''' Same lazy creation as Schienen: assigning Nothing leads to a new empty list on the next
        ''' read.
        ''' </summary>
        Public Property Luecken As List(Of RectangleF)
            Set(value As List(Of RectangleF))
                m_luecken = value
            End Set
            Get
                If m_luecken Is Nothing Then
                    m_luecken = New List(Of RectangleF)
                End If
                Return m_luecken
            End Get
        End Property

        ''' <summary>
        ''' CType throws InvalidCastException when the drawing holds a different system type, so
        ''' RandbereichObenUnten and RandbereichLinksRechts depend on the drawing being set up for
        ''' this system.
        ''' </summary>
        Public ReadOnly Property Gestellsystem As LANDANEX.Gestellsystem.FlexSuedAufstaenderung
            Get
                Return CType(Me.DatenZeichnung.Gestellsystem, LANDANEX.Gestellsystem.FlexSuedAufstaenderung)
            End Get
        End Property

        ''' <summary>
        ''' Built anew on each read from the trapezoid width and height and the border height and
        ''' width of the drawing, so no result is cached and later changes to DatenZeichnung are
        ''' reflected at once.
        ''' </summary>
        Private ReadOnly Property Randbereiche As Galnelio.Statik.ZoneEinteilungFlachdach
            Get
                Dim groesseTrapez As System.Drawing.SizeF = Me.DatenZeichnung.groesseTrapezform
                Dim z As Galnelio.Statik.ZoneEinteilungFlachdach = New Galnelio.Statik.ZoneEinteilungFlachdach(
                                                                               groesseTrapez.Width,
                                                                               Me.DatenZeichnung.groesseTrapezform.Height,
                                                                               Me.DatenZeichnung.hoeheRand_m,
                                                                               Me.DatenZeichnung.breiteRand_m)
                Return z
            End Get

        End Property

        ''' <summary>
        ''' Kanten der Dachfläche in mm, an denen die Zonenstreifen anliegen.
        ''' </summary>
        Private Structure Dachkanten
            Dim Links_mm As Double
            Dim Rechts_mm As Double
            Dim Oben_mm As Double
            Dim Unten_mm As Double
        End Structure

        ''' <summary>
        ''' Länge und Tiefe der Dachfläche und Gebäudehöhe in mm, aus denen die Zonenstreifen berechnet werden.
        ''' </summary>
        Private Structure Gebaeudemasse
            Dim Laenge_mm As Double
            Dim Breite_mm As Double
            Dim Hoehe_mm As Double
        End Structure

        ''' <summary>
        ''' Returns a fresh copy of the four roof edges in mm on every read, so changing the
        ''' returned structure does not touch RoofElemente.
        ''' </summary>
        Private ReadOnly Property Dachflaeche As Dachkanten
            Get
                Return New Dachkanten With {.Links_mm = Me.RoofElemente.RoofLeft_mm, .Rechts_mm = Me.RoofElemente.Roofright_mm,
                                            .Oben_mm = Me.RoofElemente.RoofTop_mm, .Unten_mm = Me.RoofElemente.RoofBottom_mm}
            End Get
        End Property

        Private ReadOnly Property Gebaeude As Gebaeudemasse
            Get
                ' Lengths are edge differences, with Breite taken as bottom minus top; for example
                ' RoofLeft 1000 and Roofright 21000 give Laenge_mm 20000. Hoehe is copied from
                ' DatenZeichnung.Gebaeudehoehe without any conversion.
                Return New Gebaeudemasse With {.Laenge_mm = Me.RoofElemente.Roofright_mm - Me.RoofElemente.RoofLeft_mm,
                                               .Breite_mm = Me.RoofElemente.RoofBottom_mm - Me.RoofElemente.RoofTop_mm,
                                               .Hoehe_mm = Me.DatenZeichnung.Gebaeudehoehe}
            End Get
        End Property

        ' Randstreifen (L1), Zwischenstreifen (L2) und nördliche Randtiefe (L4)
        Private ReadOnly Property Randbreite_m As Double
            Get
                ' Each of the three zone-width properties calls its getter on every read, with no
                ' caching.
                Return getL1_m()
            End Get
        End Property

        Private ReadOnly Property Zwischenbreite_m As Double
            Get
                Return getL2_m()
            End Get
        End Property

        Private ReadOnly Property RandtiefeNord_m As Double
            Get
                Return getL4_m()
            End Get
        End Property

        ''' <summary>
        ''' Both border distances are read through the cast Gestellsystem property, so they throw in
        ''' the same way when the drawing holds another system type.
        ''' </summary>
        Private ReadOnly Property RandbereichObenUnten As Double
            Get
                Return Me.Gestellsystem.GesetReihendistanz
            End Get
        End Property

        Private ReadOnly Property RandbereichLinksRechts As Double
            Get
                Return Me.Gestellsystem.GesetSpaltendistanz
            End Get
        End Property

        Public ReadOnly Property AnzahlModuleInRandbereich As Integer
            Get
                Dim AnzahlModuleImRand As Integer = 0
                Dim Modul As Galnelio.Dachzeichnung.Controls.PVModul

                ' Counts modules by the IstImRandbereich flag they already carry; with no modules
                ' the result is 0.
                For Each Modul In PvModule
                    If Modul.IstImRandbereich Then
                        AnzahlModuleImRand += 1
                    End If
                Next
                Return AnzahlModuleImRand
            End Get
        End Property

        Public ReadOnly Property anzahlEndklemmen As Integer
            Get
                Dim AnzahlKlemmen As Integer = 0
                Dim Reihe As Galnelio.Dachzeichnung.Controls.ModulReihe
                ' Every row adds four end clamps whatever its length, so 3 rows give 12, and a row
                ' with a single module still counts 4.
                For Each Reihenliste As List(Of Galnelio.Dachzeichnung.Controls.ModulReihe) In ModulReihenVonOben.Values
                    For Each Reihe In Reihenliste
                        AnzahlKlemmen += 4
                    Next Reihe
                Next
                Return AnzahlKlemmen
            End Get
        End Property

        Public ReadOnly Property anzahlMittelklemmen As Integer
            Get
                Dim AnzahlKlemmen As Integer = 0
                Dim Reihe As Galnelio.Dachzeichnung.Controls.ModulReihe
                For Each Reihenliste As List(Of Galnelio.Dachzeichnung.Controls.ModulReihe) In ModulReihenVonOben.Values
                    ' Two clamps per gap between neighbouring modules: a row of 5 modules gives 8,
                    ' and a single-module row gives 0.
                    For Each Reihe In Reihenliste
                        'Anzahl Klemmen = (Anzahl Module - 1) * 2
                        AnzahlKlemmen += (Reihe.ModuleDerReihe.Count - 1) * 2
                    Next
                Next
                Return AnzahlKlemmen
            End Get
        End Property

        Private ReadOnly Property AnzahlStuetzen As Integer
            Get
                Dim anzahl As Integer = 0
                Dim Reihe As Galnelio.Dachzeichnung.Controls.ModulReihe
                For Each Reihenliste As List(Of Galnelio.Dachzeichnung.Controls.ModulReihe) In ModulReihenVonOben.Values
                    ' Sums over all rows in all row lists: two rows of 5 modules give 6 + 6 = 12
                    ' supports.
                    For Each Reihe In Reihenliste
                        'Anzahl Stützen = Anzahl Module + 1
                        anzahl += Reihe.ModuleDerReihe.Count + 1
                    Next
                Next
                Return anzahl
            End Get
        End Property

        Private Sub setzeBodenschienen()
            ' Forwards this field's columns, rail width, column spacing, roof elements and scale
            ' to the public overload.
            setzeBodenschienen(Schienen, ModulSpaltenVonLinks,
                               Schiene.Breite_m,
                               Me.GesetSpaltendistanz,
                               Me.RoofElemente,
                               Me.SkalierungsFaktor)
        End Sub

        Public Sub setzeBodenschienen(ByRef Schienen As List(Of Rail),
                                      ModulSpaltenVonLinks As SortedDictionary(Of Double, List(Of ModulSpalte)),
                                      SchienenbreiteEindimensional_m As Single,
                                      HorizontalAbstand_m As Single,
                                      RoofElemente As RoofElemente,
                                      skalierungsFaktor As Single)
            Dim StreckenVonLinks As New SortedDictionary(Of Double, List(Of Strecke))
            ' Half of rail width plus spacing, converted from m to mm (times 1000, halved): 0.04 m
            ' and 0.02 m give 30 mm. Both column edges are shifted left by this amount.
            Dim Schienenbreite_mm As Single = (SchienenbreiteEindimensional_m + HorizontalAbstand_m) * 500

            For Each Spalte As List(Of ModulSpalte) In ModulSpaltenVonLinks.Values
                Dim x_links_mm As Double = Spalte.Item(0).X_Links_mm - Schienenbreite_mm
                Dim x_rechts_mm As Double = Spalte.Item(0).X_Rechts_mm - Schienenbreite_mm
                For Each m_Spalte As ModulSpalte In Spalte
                    ' Left edges are snapped to an existing key within 2 mm, so columns whose
                    ' edges differ only by rounding share one key. Right edges are used as
                    ' computed and share a key only on an exact match.
                    Dim x_linksUebergabe As Double = findeKeyLinks(StreckenVonLinks.Keys.ToList, m_Spalte.X_Links_mm - Schienenbreite_mm, 2)
                    x_rechts_mm = m_Spalte.X_Rechts_mm - Schienenbreite_mm
                    If Not StreckenVonLinks.ContainsKey(x_linksUebergabe) Then
                        StreckenVonLinks.Add(x_linksUebergabe, New List(Of Galnelio.Dachzeichnung.Strecke))
                    End If
                    If Not StreckenVonLinks.ContainsKey(x_rechts_mm) Then
                        StreckenVonLinks.Add(x_rechts_mm, New List(Of Galnelio.Dachzeichnung.Strecke))
                    End If
                    ' Each column adds its vertical span once under its left-edge key and once
                    ' under its right-edge key.
                    StreckenVonLinks.Item(x_linksUebergabe).Add(New Strecke(m_Spalte.Y_Oben_mm, m_Spalte.Y_Unten_mm))
                    StreckenVonLinks.Item(x_rechts_mm).Add(New Strecke(m_Spalte.Y_Oben_mm, m_Spalte.Y_Unten_mm))
                Next
            Next

            ' Keys are visited in ascending x. The spans of each key go through
            ' Strecke.bildeStrecken, and each resulting segment yields a position and size divided
            ' by Millimeter_In_Zentimeter, with the width set to the rail width times 100.
            For Each KeyWertePaar As KeyValuePair(Of Double, List(Of Strecke)) In StreckenVonLinks
                Dim Strecken As List(Of Strecke) = Strecke.bildeStrecken(KeyWertePaar.Value)
                For Each DachlatteStrecke As Strecke In Strecken
                    Dim ObereDachlatteAufKoordinate As New PointF(((KeyWertePaar.Key / Millimeter_In_Zentimeter)), ((DachlatteStrecke.Start) / Millimeter_In_Zentimeter))
                    Dim DachLatteSize As New SizeF(SchienenbreiteEindimensional_m * 100, DachlatteStrecke.Laenge / Millimeter_In_Zentimeter)
                Next
            Next

        End Sub

        ''' <summary>
        ''' Returns the first key in list order that lies within p_tol of p_ref, bounds included,
        ''' otherwise p_ref itself; Double.MinValue marks no match. With sorted keys 1000 and
        ''' 1001.5, p_ref 1002 and tolerance 2, the result is 1000, the smallest match.
        ''' </summary>
        Private Function findeKeyLinks(p_Keys As List(Of Double), p_ref As Double, p_tol As Double) As Double
            Dim eks As Double = Double.MinValue
            For Each d As Double In p_Keys
                If Math.Abs(d - p_ref) <= p_tol Then
                    eks = d
                    Exit For
                End If
            Next
            If eks = Double.MinValue Then
                eks = p_ref
            End If
            Return eks
        End Function

        Private Sub setzeModulSicherung()
            ' Forwards this field's rows, rail width, column spacing, roof elements and scale to
            ' the public overload, which appends the new rails to Schienen.
            setzeModulSicherung(Schienen, ModulReihenVonOben,
                                Schiene.Breite_m,
                                Me.GesetSpaltendistanz,
                                Me.RoofElemente,
                                Me.SkalierungsFaktor)
        End Sub

        Public Sub setzeModulSicherung(ByRef Schienen As List(Of Rail),
                                       ModulReihenVonOben As SortedDictionary(Of Double, List(Of ModulReihe)),
                                       SchienenbreiteEindimensional_m As Single,
                                       HorizontalAbstand_m As Single,
                                       RoofElemente As RoofElemente,
                                       skalierungsFaktor As Single)
            ' Keys are strings of an edge x in mm and the row top in mm joined by a space, giving
            ' one key per distinct module edge and row; the SortedDictionary orders them as text,
            ' not numerically.
            Dim StreckenVonOben As New SortedDictionary(Of String, List(Of Strecke))

            For Each reihenListe As List(Of ModulReihe) In ModulReihenVonOben.Values
                For Each reihe As ModulReihe In reihenListe
                    For Each ModuleDerReihe As Galnelio.Dachzeichnung.Controls.PVModul In reihe.ModuleDerReihe
                        ' y_ObenKey holds the module's left edge (Left_cm times 10) and y_UntenKey
                        ' its right edge, both paired with the row's top.
                        Dim y_ObenKey As String = ModuleDerReihe.Left_cm * 10 & " " & reihe.Y_Oben_mm
                        Dim y_UntenKey As String = ModuleDerReihe.Left_cm * 10 + ModuleDerReihe.Breite_mm & " " & reihe.Y_Oben_mm
                        ' Only the first module that produces a key adds the row span, so each
                        ' key's list holds one segment even when neighbouring modules share an
                        ' edge.
                        If Not StreckenVonOben.ContainsKey(y_ObenKey) Then
                            StreckenVonOben.Add(y_ObenKey, New List(Of Strecke))

                            StreckenVonOben.Item(y_ObenKey).Add(New Strecke(reihe.Y_Oben_mm,
                                                                            reihe.Y_Unten_mm))
                        End If
                        If Not StreckenVonOben.ContainsKey(y_UntenKey) Then
                            StreckenVonOben.Add(y_UntenKey, New List(Of Strecke))
                            StreckenVonOben.Item(y_UntenKey).Add(New Strecke(reihe.Y_Oben_mm,
                                                                            reihe.Y_Unten_mm))
                        End If
                    Next
                Next
            Next

            For Each KeyWertePaar As KeyValuePair(Of String, List(Of Strecke)) In StreckenVonOben
                Dim Strecken As List(Of Strecke) = Strecke.bildeStrecken(KeyWertePaar.Value)
                For Each Modulstrecke As Strecke In Strecken
                    Dim Key As String() = KeyWertePaar.Key.Split(" ")
                    ' The key's x is parsed back, converted to cm and moved left by one rail width
                    ' in cm: an edge at 1200 mm with a 0.04 m rail gives 120 - 4 = 116 cm.
                    Dim x_linksUebergabe As Single = CSng(Key(0)) / 10 - SchienenbreiteEindimensional_m * 100
                    Dim oberes_Modul_XY As New PointF(x_linksUebergabe,
                                                      CSng((Modulstrecke.Start) / Millimeter_In_Zentimeter) - SchienenbreiteEindimensional_m * 100)

                    ' The rail is two rail widths wide, so together with the shift above it is
                    ' centred on the module edge. It also reaches one rail width past the segment
                    ' at top and bottom, so a 0.04 m rail is 8 cm wide and 8 cm longer than the
                    ' segment.
                    Dim oberes_Modul_Size As New SizeF(SchienenbreiteEindimensional_m * 100 * 2, CSng((Modulstrecke.Laenge) / Millimeter_In_Zentimeter) + 2 * SchienenbreiteEindimensional_m * 100)
                    ' Each rail is created as a Standard rail with an empty integer list and is
                    ' marked Selected before being appended.
                    Dim neueSchiene As Rail = New Rail(oberes_Modul_XY, skalierungsFaktor, RoofElemente, oberes_Modul_Size, New List(Of Integer), enumArtDerSchiene.Standard)
                    neueSchiene.Selected = True
                    Schienen.Add(neueSchiene)
                Next
            Next

        End Sub

#Region "FeldErkennung"

        ''' <summary>
        ''' Hier werden aus übergebenen Modulen zusammenhängende Modulfelder gebildet.
        ''' </summary>
        ''' <returns>Liste von Modulfeldern</returns>
        Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(
                                                         ByVal p_ListeModule As ICollection(Of PVModul),
                                                         ByVal p_AbstandHorizontal_mm As Double,
                                                         ByVal p_AbstandVertikal_mm As Double,
                                                         ByRef r_dach As Galnelio.Dachzeichnung.UserRoofComplete) As ICollection(Of IModulFeld)

            ' Both gaps are widened by 1 % so that spacing equal to the configured value up to
            ' rounding still counts as adjacent: 20 mm becomes 20.2 mm.
            Dim toleranzFaktor As Double = 0.01
            p_AbstandHorizontal_mm = p_AbstandHorizontal_mm * (1.0 + toleranzFaktor)
            p_AbstandVertikal_mm = p_AbstandVertikal_mm * (1.0 + toleranzFaktor)

            'Alle Modulnachbarn festlegen
            Dim ModulRef As PVModul
            Dim AktuellesModul As PVModul

            ' All four neighbour lists of every module are replaced first, so links from an
            ' earlier run are dropped and only pairs within this collection get linked.
            For Each Modul As PVModul In p_ListeModule
                Modul.LinkeNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                Modul.RechteNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                Modul.ObereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                Modul.UntereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Next

            ' Every ordered pair is compared, so each pair is visited twice; the Contains checks
            ' keep both directions free of duplicates.
            For Each ModulRef In p_ListeModule
                Dim AktuellesLinkes As Double = ModulRef.PositionInMM.X
                Dim AktuellesRechtes As Double = ModulRef.PositionInMM.X + ModulRef.sizeInMM.Width
                Dim AktuellesUnteres As Double = ModulRef.PositionInMM.Y
                Dim AktuellesOberes As Double = ModulRef.PositionInMM.Y + ModulRef.sizeInMM.Height
                Dim LinkesModul As Double, RechtesModul As Double, UntereModul As Double, ObereModul As Double
                For Each AktuellesModul In p_ListeModule
                    If AktuellesModul Is ModulRef Then Continue For

                    LinkesModul = AktuellesModul.PositionInMM.X
                    RechtesModul = AktuellesModul.PositionInMM.X + AktuellesModul.sizeInMM.Width
                    UntereModul = AktuellesModul.PositionInMM.Y
                    ObereModul = AktuellesModul.PositionInMM.Y + AktuellesModul.sizeInMM.Height


                    ' The other module lies to the left when its right edge is strictly before
                    ' this module's left edge and within the gap. Example: left edge 1000, other
                    ' right edge 985, gap 20.2 gives 1005.2 >= 1000, so it is linked as a left
                    ' neighbour and this module as its right neighbour.
                    If RechtesModul + p_AbstandHorizontal_mm >= AktuellesLinkes AndAlso
                        RechtesModul < AktuellesLinkes Then
                        ' Vertical overlap requires the other module's lower or upper Y edge to
                        ' lie inside this module's Y span, bounds included.
                        If (UntereModul >= AktuellesUnteres AndAlso UntereModul <= AktuellesOberes) OrElse
                        (ObereModul >= AktuellesUnteres AndAlso ObereModul <= AktuellesOberes) Then
                            If Not ModulRef.LinkeNachbarn.Contains(AktuellesModul) Then
                                ModulRef.LinkeNachbarn.Add(AktuellesModul)
                            End If
                            If Not AktuellesModul.RechteNachbarn.Contains(ModulRef) Then
                                AktuellesModul.RechteNachbarn.Add(ModulRef)
                            End If
                        End If
                    End If

                    ' Mirror test for a neighbour on the right: its left edge lies strictly after
                    ' this right edge and within the gap, with the same Y-edge overlap rule.
                    If LinkesModul - p_AbstandHorizontal_mm <= AktuellesRechtes AndAlso
                       LinkesModul > AktuellesRechtes Then
                        If (UntereModul >= AktuellesUnteres AndAlso UntereModul <= AktuellesOberes) OrElse
                        (ObereModul >= AktuellesUnteres AndAlso ObereModul <= AktuellesOberes) Then
                            If Not ModulRef.RechteNachbarn.Contains(AktuellesModul) Then
                                ModulRef.RechteNachbarn.Add(AktuellesModul)
                            End If
                            If Not AktuellesModul.LinkeNachbarn.Contains(ModulRef) Then
                                AktuellesModul.LinkeNachbarn.Add(ModulRef)
                            End If
                        End If
                    End If
                    ' The vertical tests mirror the horizontal ones, with the overlap checked on
                    ' the left or right edge inside this module's width; a lower neighbour may also
                    ' touch this module's edge.
                    If ObereModul + p_AbstandVertikal_mm >= AktuellesUnteres AndAlso
                       ObereModul < AktuellesUnteres Then
                        If (LinkesModul >= AktuellesLinkes AndAlso LinkesModul <= AktuellesRechtes) OrElse
                        (RechtesModul >= AktuellesLinkes AndAlso RechtesModul <= AktuellesRechtes) Then
                            If Not ModulRef.ObereNachbarn.Contains(AktuellesModul) Then
                                ModulRef.ObereNachbarn.Add(AktuellesModul)
                            End If
                            If Not AktuellesModul.UntereNachbarn.Contains(ModulRef) Then
                                AktuellesModul.UntereNachbarn.Add(ModulRef)
                            End If
                        End If
                    End If
                    If UntereModul - p_AbstandVertikal_mm <= AktuellesOberes AndAlso
                       UntereModul >= AktuellesOberes Then
                        If (LinkesModul >= AktuellesLinkes AndAlso LinkesModul <= AktuellesRechtes) OrElse
                        (RechtesModul >= AktuellesLinkes AndAlso RechtesModul <= AktuellesRechtes) Then
                            If Not ModulRef.UntereNachbarn.Contains(AktuellesModul) Then
                                ModulRef.UntereNachbarn.Add(AktuellesModul)
                            End If
                            If Not AktuellesModul.ObereNachbarn.Contains(ModulRef) Then
                                AktuellesModul.ObereNachbarn.Add(ModulRef)
                            End If
                        End If
                    End If
                Next
            Next

            'Von jedem Modul aus alle verbundenen Module aufsammeln.
            Dim ModuleUebrig As New List(Of PVModul)
            ' Holds the modules not yet assigned; each pass of the loop removes one whole group.
            ModuleUebrig.AddRange(p_ListeModule)
            ' Stays Nothing when p_ListeModule is empty, so callers then receive Nothing rather
            ' than an empty collection.
            Dim Felder As ICollection(Of IModulFeld) = Nothing
            While (ModuleUebrig.Count > 0)
                Dim ModulFeld As New List(Of PVModul)

                ' The first remaining module and an empty list go to the base routine, and its
                ' result becomes this pass's group.
                ModulFeld = PVscout.Gestellsystem.StatischesModulfeld.erzeugeZusammenhaengendesFeld(ModuleUebrig.Item(0), ModulFeld)

                If Felder Is Nothing Then
                    Felder = New List(Of IModulFeld)
                End If

                ' Each group becomes a new field built through the private constructor, sharing
                ' RoofElemente1 and DatenZeichnung of r_dach; r_dach is only read here.
                Felder.Add(New FlexSuedAufstaenderung(ModulFeld, r_dach.RoofElemente1, r_dach.DatenZeichnung))

                ' Removing the group's modules shrinks ModuleUebrig, so the next pass starts from
                ' a module outside every group built so far.
                For Each Modul As PVModul In ModulFeld
                    ModuleUebrig.Remove(Modul)
                Next
            End While
            Return Felder
        End Function

#End Region


    End Class

End Namespace
