' Groups PV modules into contiguous module fields, builds the rails for each field and reports the
' clamp and support counts to a requirements list. The shared factory
' erzeugeZusammenGefassteModulFelder splits the modules by orientation, links neighbouring modules
' and creates one instance per connected group through the private constructor. setzeGestellsystem
' then clears and rebuilds the shared Schienen list: vertical floor rails along the module columns
' first, then horizontal clamp rails along the module rows. setzeGestellsystemInRoofelemente reads
' that list and the count properties, so it must run after setzeGestellsystem or it passes on an
' empty or stale rail list.
#Region "Imports"
Imports Galnelio.Dachzeichnung
Imports PVscout.Utils
Imports Galnelio
Imports Galnelio.Dachzeichnung.Controls
Imports PVscout.DAL.SonderDaten
Imports Galnelio.Typ
Imports Galnelio.Statik
Imports PVscout.Gestellsystem
#End Region
Namespace IXRATEC.Modulfeld
Partial Public Class ReJectBaSuedAufstaenderung
    Inherits StatischesModulfeld

#Region "Konstanten"
#End Region

#Region "Member"
    ''' <summary>
    ''' Rails of this field, filled by setzeGestellsystem or by setzeGestellsystemInModulfeld and
    ''' read by setzeGestellsystemInRoofelemente.
    ''' </summary>
    Private m_Schienen As List(Of Rail)
    Private m_luecken As List(Of RectangleF)

    ''' <summary>
    ''' Legt die Listen der Schienen und Lücken für ein neues Modulfeld leer an.
    ''' </summary>
    Private Sub Init()
        m_Schienen = New List(Of Rail)
        m_luecken = New List(Of RectangleF)
    End Sub
#End Region

#Region "Eigenschaften"
    ''' <summary>
    ''' The getter creates the list lazily, so it never returns Nothing, even after the public
    ''' constructor (which skips Init) or after Nothing has been assigned through the setter.
    ''' </summary>
    Public Property Schienen() As List(Of Rail)
        Get
            If m_Schienen Is Nothing Then
                m_Schienen = New List(Of Rail)
            End If
            Return m_Schienen
        End Get
        Set
            m_Schienen = Value
        End Set
    End Property
    Public Property Luecken() As List(Of RectangleF)
        Get
            If m_luecken Is Nothing Then
                m_luecken = New List(Of RectangleF)
            End If
            Return m_luecken
        End Get
        Set
            m_luecken = Value
        End Set
    End Property
    ''' <summary>
    ''' DirectCast throws an InvalidCastException if the drawing holds a mounting system of another
    ''' type.
    ''' </summary>
    Public ReadOnly Property Gestellsystem() As PVscout.Gestellsystem.IXRATEC.ReJectBaSuedAufstaenderung
        Get
            Return DirectCast(Me.DatenZeichnung.Gestellsystem, PVscout.Gestellsystem.IXRATEC.ReJectBaSuedAufstaenderung)
        End Get
    End Property
    ''' <summary>
    ''' Builds a new zone division from the drawing's width, height, building height and roof pitch
    ''' on every access, so both edge-zone properties each compute it afresh.
    ''' </summary>
    Private ReadOnly Property Randbereiche() As ZoneEinteilungFlachdach
        Get
            Return New ZoneEinteilungFlachdach(Me.DatenZeichnung.getAbmessungen().Width, Me.DatenZeichnung.getAbmessungen().Height, Me.DatenZeichnung.Hoehe_mm, Me.DatenZeichnung.DachNeigung_grad)
        End Get
    End Property
    Private ReadOnly Property RandbereichObenUnten() As Double
        Get
            Return Me.Randbereiche.HoeheAussen_mm
        End Get
    End Property
    Private ReadOnly Property RandbereichLinksRechts() As Double
        Get
            Return Me.Randbereiche.BreiteAussen_mm
        End Get
    End Property
    ''' <summary>
    ''' Counts every module whose HasError flag is set; the flag itself is not evaluated here.
    ''' </summary>
    Public ReadOnly Property AnzahlModuleInRandbereich() As Integer
        Get
            Dim anzahl As Integer = 0
            For Each m In Me.PvModule
                If m.HasError Then
                    anzahl += 1
                End If
            Next
            Return anzahl
        End Get
    End Property

    ''' <summary>
    ''' Four end clamps per module row, independent of the row length; for example, three rows give
    ''' 12.
    ''' </summary>
    Public ReadOnly Property anzahlEndklemmen() As Integer
        Get
            Dim anzahl As Integer = 0
            For Each reihen In Me.ModulReihenVonOben.Values
                For Each ModulReihe In reihen
                    anzahl += 4
                Next
            Next
            Return anzahl
        End Get
    End Property

    ''' <summary>
    ''' Two middle clamps per gap between adjacent modules in a row; for example, a row of 5 modules
    ''' gives (5 - 1) * 2 = 8 and a single module gives 0.
    ''' </summary>
    Public ReadOnly Property anzahlMittelklemmen() As Integer
        Get
            Dim anzahl As Integer = 0
            For Each reihen In Me.ModulReihenVonOben.Values
                For Each ModulReihe In reihen
                    anzahl += (ModulReihe.ModuleDerReihe.Count - 1) * 2
                Next
            Next
            Return anzahl
        End Get
    End Property

    ''' <summary>
    ''' One support more than there are modules per row; for example, a row of 5 modules needs 6.
    ''' </summary>
    Private ReadOnly Property AnzahlStuetzen() As Integer
        Get
            Dim anzahl As Integer = 0
            For Each reihen In Me.ModulReihenVonOben.Values
                For Each ModulReihe In reihen
                    anzahl += ModulReihe.ModuleDerReihe.Count + 1
                Next
            Next
            Return anzahl
        End Get
    End Property
#End Region

#Region "Methoden"

    ''' <summary>
    ''' Passes this field's own columns, rail width, spacing and scaling to the public overload.
    ''' </summary>
    Private Sub setzeBodenschienen()
        ' - Bodenschienen finden und bilden
        Me.setzeBodenschienen(Me.Schienen, Me.ModulSpaltenVonLinks, Me.Gestellsystem.SchienenbreiteEindimensional_m, Me.Gestellsystem.HorizontalAbstand_m(False), Me.RoofElemente, Me.Skalierungsfaktor)
    End Sub
    ''' <summary>
    ''' Places one vertical rail line on each side of every module column, offset to the left by
    ''' half of rail width plus horizontal spacing. (w + a) * 500 turns metres into millimetres and
    ''' halves them; for example, 0.04 m and 0.02 m give 30 mm. Each x position collects the
    ''' vertical spans of the columns on it, and Strecke.bildeStrecken turns them into the segments
    ''' from which one Montageschiene each is built. The passed list is appended to, not cleared.
    ''' </summary>
    Public Sub setzeBodenschienen(ByRef Schienen As List(Of Rail), _
                                  ModulSpaltenVonLinks As SortedDictionary(Of Double, List(Of ModulSpalte)), _
                                  SchienenbreiteEindimensional_m As Single, _
                                  HorizontalAbstand_m As Single, _
                                  RoofElemente As RoofElemente, _
                                  skalierungsFaktor As Single)


        Dim _tmp As New SortedDictionary(Of Double, List(Of Galnelio.Dachzeichnung.Strecke))
        Dim SpBreite_mm As Single = (SchienenbreiteEindimensional_m + HorizontalAbstand_m) * 500
        For Each ModulSpalten In ModulSpaltenVonLinks.Values
            Dim key As Double = ModulSpalten(0).X_Links_mm - SpBreite_mm
            Dim key2 As Double = ModulSpalten(0).X_Rechts_mm - SpBreite_mm

            For Each modulSpalte In ModulSpalten
                ' Snaps the left position onto an already collected x within 2 mm, so that nearly
                ' aligned columns share one rail line; the right position is matched only exactly.
                ' For example, with an existing key 1000, a reference of 1001.5 maps to 1000, but
                ' 1003 opens a new key.
                key = findeKeyLinks(_tmp.Keys.ToList, modulSpalte.X_Links_mm - SpBreite_mm, 2)
                key2 = modulSpalte.X_Rechts_mm - SpBreite_mm

                If Not _tmp.ContainsKey(key) Then
                    _tmp.Add(key, New List(Of Galnelio.Dachzeichnung.Strecke))
                End If
                If Not _tmp.ContainsKey(key2) Then
                    _tmp.Add(key2, New List(Of Galnelio.Dachzeichnung.Strecke))
                End If
                _tmp(key).Add(New Galnelio.Dachzeichnung.Strecke(modulSpalte.Y_Oben_mm, modulSpalte.Y_Unten_mm))
                _tmp(key2).Add(New Galnelio.Dachzeichnung.Strecke(modulSpalte.Y_Oben_mm, modulSpalte.Y_Unten_mm))

            Next
        Next


        For Each de In _tmp
            Dim strecken As List(Of Galnelio.Dachzeichnung.Strecke) = Galnelio.Dachzeichnung.Strecke.bildeStrecken(de.Value)
            For Each str As Galnelio.Dachzeichnung.Strecke In strecken
                ' Positions and lengths in millimetres are divided by 10 and the rail width in
                ' metres is multiplied by 100, so location and size share one unit.
                Dim loc As New PointF(de.Key / 10, str.Start / 10)
                Dim size As New SizeF(SchienenbreiteEindimensional_m * 100, str.Laenge / 10)
                Dim r As New Rail(loc, skalierungsFaktor, RoofElemente, size, New List(Of Integer), enumArtDerSchiene.Montageschiene)
                r.Selected = True
                Schienen.Add(r)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns the first key within p_tol of p_ref; because the caller passes the sorted keys, the
    ''' smallest matching key wins. Double.MinValue marks "nothing found", in which case p_ref
    ''' itself is returned.
    ''' </summary>
    Private Function findeKeyLinks(ByVal p_Keys As List(Of Double), ByVal p_ref As Double, ByVal p_tol As Double) As Double
        Dim erg As Double = Double.MinValue
        For Each key As Double In p_Keys
            If Math.Abs(key - p_ref) <= p_tol Then
                erg = key
                Exit For
            End If
        Next

        If erg = Double.MinValue Then
            erg = p_ref
        End If
        Return erg
    End Function

#Region "Seite 7: Modulsicherung"
    Private Sub setzeModulSicherung()
        ' - Schienen für die Modulsicherung finden und bilden (horizontale Schienenstücke kombinieren)
        Me.setzeModulSicherung(Me.Schienen, Me.ModulReihenVonOben, Me.Gestellsystem.SchienenbreiteEindimensional_m, Me.Gestellsystem.HorizontalAbstand_m(False), Me.RoofElemente, Me.Skalierungsfaktor)
    End Sub
    ''' <summary>
    ''' Builds horizontal Modulklemmschiene rails, one line per row group of ModulReihenVonOben. All
    ''' rows of a group share the lower edge of the group's first row as their y position. Each row
    ''' contributes a span from 35 mm left of its left edge to 35 mm right of its right edge, so a
    ''' row from 100 to 2100 mm yields 65 to 2135 mm, and bildeStrecken combines the spans on one
    ''' line into rail segments.
    ''' </summary>
    Public Sub setzeModulSicherung(ByRef Schienen As List(Of Rail), _
                                   ModulReihenVonOben As SortedDictionary(Of Double, List(Of ModulReihe)), _
                                    SchienenbreiteEindimensional_m As Single, _
                                    HorizontalAbstand_m As Single, _
                                    RoofElemente As RoofElemente, _
                                    skalierungsFaktor As Single)

        Dim _tmp As New SortedDictionary(Of Double, List(Of Galnelio.Dachzeichnung.Strecke))
        Dim SpBreite_mm As Single = (SchienenbreiteEindimensional_m + HorizontalAbstand_m) * 500
        For Each ModulReihen In ModulReihenVonOben.Values
            Dim key As Double = ModulReihen(0).Y_Unten_mm
            For Each modulReihe In ModulReihen
                If Not _tmp.ContainsKey(key) Then
                    _tmp.Add(key, New List(Of Galnelio.Dachzeichnung.Strecke))

                End If
                _tmp(key).Add(New Galnelio.Dachzeichnung.Strecke(modulReihe.X_Links_mm - 35, modulReihe.X_Rechts_mm + 35))
            Next
        Next


        For Each de In _tmp
            Dim strecken As List(Of Galnelio.Dachzeichnung.Strecke) = Galnelio.Dachzeichnung.Strecke.bildeStrecken(de.Value)
            For Each str As Galnelio.Dachzeichnung.Strecke In strecken
                ' Here x comes from the span and y from the key, the transpose of the floor rails,
                ' so the rail width goes into the height of the size.
                Dim loc As New PointF(str.Start / 10, de.Key / 10)
                Dim size As New SizeF(str.Laenge / 10, SchienenbreiteEindimensional_m * 100)
                Dim r As New Rail(loc, skalierungsFaktor, RoofElemente, size, New List(Of Integer), enumArtDerSchiene.Modulklemmschiene)
                r.Selected = True
                Schienen.Add(r)
            Next
        Next
    End Sub

#End Region

    ''' <summary>
    ''' No check of faulty modules takes place for this field type.
    ''' </summary>
    Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
    End Sub

#End Region
    Public Overrides Sub setzeGestellsystem()
        ' Clearing first keeps repeated calls from accumulating duplicate rails, since both
        ' builders only append.
        Me.Schienen.Clear()
        Me.setzeBodenschienen()
        Me.setzeModulSicherung()
    End Sub

    ''' <summary>
    ''' Appends the rails to the roof elements' list, while the three counts overwrite the values
    ''' already in the requirements list.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
        r_roofElemente.ListeSchienen.AddRange(Me.Schienen)
        r_bedarfsListe.AnzahlEndklemmen_St = Me.anzahlEndklemmen
        r_bedarfsListe.AnzahlMittelklemmen_St = Me.anzahlMittelklemmen
        r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St = Me.AnzahlStuetzen
    End Sub

    ''' <summary>
    ''' This field type does not support a theoretical hook count or rail extension; both calls
    ''' throw NotSupportedException.
    ''' </summary>
    Protected Overrides Function getHakenProQmTheoretisch() As Double
        Throw New NotSupportedException
    End Function

    Public Overrides Sub schienenVerlaengern(p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, p_Richtung As Richtung)
        Throw New NotSupportedException
    End Sub

    ''' <summary>
    ''' Appends the given rails without clearing, so calling this after setzeGestellsystem adds to
    ''' the rails already built.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInModulfeld(p_schienen As List(Of Rail), p_bfm As List(Of RafterPoint))
        Me.Schienen.AddRange(p_schienen)
    End Sub

#Region "Konstrukoren"
    ''' <summary>
    ''' Does not call Init; the lazy property getters create the lists when they are first used.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Used only by the shared factory to create one field per connected group of modules.
    ''' </summary>
    Private Sub New(ByVal p_Module As List(Of Controls.PVModul), _
                    ByVal p_Roofelemente As Dachzeichnung.RoofElemente, _
                    ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)

        MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
        Me.Init()
    End Sub
#End Region

    ''' <summary>
    ''' Builds module fields from modules of one orientation. Both spacings are enlarged by the
    ''' factor 1.01 as a tolerance, so 20 mm becomes 20.2 mm. After resetting all four neighbour
    ''' lists of every module, each ordered pair is compared: m2 counts as a left or right neighbour
    ''' if its near edge lies outside m1 but within the horizontal spacing, and if its top or bottom
    ''' lies within m1's height. Upper and lower neighbours are found the same way with the vertical
    ''' spacing.
    ''' </summary>
    Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), _
                                                                        p_AbstandHorizontal_mm As Double, _
                                                                        p_AbstandVertikal_mm As Double, _
                                                                        ByRef r_dach As Dachzeichnung.UserRoofComplete) As ICollection(Of IModulFeld)
        ' etwas Toleranz beim Abstand horizontal und vertikal erlauben für "den Fall der Fälle".
        Dim dreiProzent As Double = 0.01
        p_AbstandHorizontal_mm *= (1 + dreiProzent)
        p_AbstandVertikal_mm *= (1 + dreiProzent)

        ' initiales befüllen der Nachbern. 
        For Each m As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
            m.LinkeNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            m.RechteNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            m.ObereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            m.UntereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Next

        ' nun die wirklichen Nachbarn ermitteln
        For Each m1 As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
            Dim m1Left As Double = m1.PositionInMM.X
            Dim m1right As Double = m1.PositionInMM.X + m1.sizeInMM.Width
            Dim m1Top As Double = m1.PositionInMM.Y
            Dim m1Bottom As Double = m1.PositionInMM.Y + m1.sizeInMM.Height

            For Each m2 As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                If m1 Is m2 Then
                    Continue For
                End If
                Dim m2left As Double = m2.PositionInMM.X
                Dim m2right As Double = m2.PositionInMM.X + m2.sizeInMM.Width
                Dim m2Top As Double = m2.PositionInMM.Y
                Dim m2Bottom As Double = m2.PositionInMM.Y + m2.sizeInMM.Height

                ' linke / rechte Nachbarn
                If m2right + p_AbstandHorizontal_mm >= m1Left AndAlso m2right < m1Left Then
                    ' Only m2's edges are tested against m1's range, but every pair is also
                    ' visited with the roles swapped and links are added in both directions, so a
                    ' module that spans its neighbour's full height is still linked.
                    If (m2Top >= m1Top AndAlso m2Top <= m1Bottom) OrElse _
                        (m2Bottom >= m1Top AndAlso m2Bottom <= m1Bottom) Then
                        If Not m1.LinkeNachbarn.Contains(m2) Then
                            m1.LinkeNachbarn.Add(m2)
                        End If
                        If Not m2.RechteNachbarn.Contains(m1) Then
                            m2.RechteNachbarn.Add(m1)
                        End If
                    End If
                End If

                If m2left - p_AbstandHorizontal_mm <= m1right AndAlso m2left > m1right Then
                    If (m2Top >= m1Top AndAlso m2Top <= m1Bottom) OrElse _
                        (m2Bottom >= m1Top AndAlso m2Bottom <= m1Bottom) Then
                        If Not m1.RechteNachbarn.Contains(m2) Then
                            m1.RechteNachbarn.Add(m2)
                        End If
                        If Not m2.LinkeNachbarn.Contains(m1) Then
                            m2.LinkeNachbarn.Add(m1)
                        End If
                    End If
                End If

                ' obere/ untere Nachbarn
                If m2Bottom + p_AbstandVertikal_mm >= m1Top AndAlso m2Bottom < m1Top Then
                    If (m2left >= m1left AndAlso m2left <= m1right) OrElse (m2right >= m1left AndAlso m2right <= m1right) Then
                        If Not m1.ObereNachbarn.Contains(m2) Then
                            m1.ObereNachbarn.Add(m2)
                        End If
                        If Not m2.UntereNachbarn.Contains(m1) Then
                            m2.UntereNachbarn.Add(m1)
                        End If
                    End If
                End If

                If m2Top - p_AbstandVertikal_mm <= m1Bottom AndAlso m2Top >= m1Bottom Then
                    If (m2left >= m1left AndAlso m2left <= m1right) OrElse (m2right >= m1left AndAlso m2right <= m1right) Then
                        If Not m1.UntereNachbarn.Contains(m2) Then
                            m1.UntereNachbarn.Add(m2)
                        End If
                        If Not m2.ObereNachbarn.Contains(m1) Then
                            m2.ObereNachbarn.Add(m1)
                        End If
                    End If
                End If
            Next
        Next


        ' nun die eigentließen Modulfelder ermitteln.
        Dim modules As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        modules.AddRange(p_ListeModule)
        ' Stays Nothing when the input is empty; the public overload checks for that.
        Dim ergListe As List(Of IModulFeld) = Nothing

        ' Each pass builds a field from the list that erzeugeZusammenhaengendesFeld returns for
        ' the first remaining module and removes those modules from the work list.
        While modules.Count > 0

            Dim tListe As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            tListe = erzeugeZusammenhaengendesFeld(modules(0), tListe)
            If ergListe Is Nothing Then
                ergListe = New List(Of IModulFeld)
            End If
            ' The roof is passed ByRef but only read here, for its roof elements and drawing data.
            ergListe.Add(New ReJectBaSuedAufstaenderung(tListe, r_dach.RoofElemente1, r_dach.DatenZeichnung))

            ' alle feldmodule aus der gesamtliste entfernen
            For Each tmod In tListe
                modules.Remove(tmod)
            Next
        End While

        Return ergListe
    End Function

    ''' <summary>
    ''' Splits the modules by the Hochkant flag and builds fields for each group with that
    ''' orientation's spacings, so a field never mixes portrait and landscape modules. The result is
    ''' never Nothing, but may be empty.
    ''' </summary>
    Public Overrides Function erzeugeZusammenGefassteModulFelder(p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), p_HochkantAbstandHorizontal_mm As Double, p_HochkantAbstandVertikal_mm As Double, p_QuerAbstandHorizontal_mm As Double, p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As Dachzeichnung.UserRoofComplete, p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)
        ' hier machen wir nix Besonderes, ausser dass wir ModulFelder für Quer und Hochkant ermitteln.
        Dim listeQuer As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Dim listeHochkant As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

        For Each mod1 As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
            If mod1.Hochkant Then
                listeHochkant.Add(mod1)
            Else
                listeQuer.Add(mod1)
            End If
        Next
        Dim ergListe As New List(Of IModulFeld)
        Dim feldModule1 As ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(listeHochkant, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
        If Not feldModule1 Is Nothing Then
            ergListe.AddRange(feldModule1)
        End If

        Dim feldModule2 As ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(listeQuer, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
        If Not feldModule2 Is Nothing Then
            ergListe.AddRange(feldModule2)
        End If
        Return ergListe
    End Function


End Class
End Namespace
