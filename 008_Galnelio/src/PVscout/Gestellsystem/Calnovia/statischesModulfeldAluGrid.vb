' Calculates the rack layout for a photovoltaic module field on a flat roof using the AluGrid
' system. The overridden setzeGestellsystem and setzeGestellsystemInModulfeld hand the field's
' module columns, module rows and roof elements to shared AluGridFunktionen helpers, in a fixed
' order: lay or take over the floor rails, then find gaps, then mark modules in the edge zones.
' The rails gathered in Schienen, together with end-cap and clamp counts derived from the row and
' column maps, are then written into the roof elements and the bill of materials. A shared factory
' groups loose modules into connected fields by linking each module to its left, right, upper and
' lower neighbours within a spacing tolerance.
Imports PVscout.Dachzeichnung
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Statik
Imports Galnelio.Typ
Imports Calnovia.Montagesysteme


Namespace PVscout.Gestellsystem.Calnovia
    Public Class StatischesModulfeldAluGrid
        Inherits StatischesModulfeld

        Public Sub New()
            MyBase.New()
        End Sub


        ''' <summary>
        ''' Only the grouping factory below uses this constructor, to build one field per connected
        ''' group of modules on a given roof.
        ''' </summary>
        Private Sub New(ByVal p_Module As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_Roofelemente As Galnelio.Dachzeichnung.RoofElemente, ByVal p_DatenZeichnung As DatenDachzeichnung)
            MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
        End Sub

        ''' <summary>
        ''' Liste der Schienen im Modulfeld
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Schienen As List(Of Rail)
            Set(ByVal value As List(Of Rail))
                m_Schienen = value
            End Set
            Get
                If m_Schienen Is Nothing Then m_Schienen = New List(Of Rail)
                Return m_Schienen
            End Get
        End Property
        Dim m_Schienen As List(Of Rail)

        Public Property Luecken As List(Of System.Drawing.RectangleF)
            Set(ByVal value As List(Of System.Drawing.RectangleF))
                m_luecken = value
            End Set
            Get
                If m_luecken Is Nothing Then m_luecken = New List(Of System.Drawing.RectangleF)
                Return m_luecken
            End Get
        End Property
        Dim m_luecken As List(Of System.Drawing.RectangleF)

    
        Public ReadOnly Property Gestellsystem() As AluGrid
            Get
                Return DatenZeichnung.Gestellsystem
            End Get
        End Property

        ''' <summary>
        '''  Breite und Höhe der Randbereiche; alle 4 Seiten gleich breit
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private ReadOnly Property Randbereiche() As ZoneEinteilungFlachdach
            Get
                ' A new zone division is built on every read from the current roof dimensions,
                ' building height and roof slope, so the edge widths always follow the latest
                ' drawing data.
                Dim abmessungen As System.Drawing.SizeF = DatenZeichnung.getAbmessungen
                Return New ZoneEinteilungFlachdach(abmessungen.Width, _
                                                   DatenZeichnung.getAbmessungen.Height, _
                                                   DatenZeichnung.Hoehe_mm, DatenZeichnung.DachNeigung_grad)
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
        Public ReadOnly Property AnzahlModuleInRandbereich() As Integer
            Get
                Dim anz As Integer = 0
                For Each module1 As Galnelio.Dachzeichnung.Controls.PVModul In Me.PvModule
                    If Not module1.HasError Then Continue For

                    anz += 1
                Next

                Return anz
            End Get
        End Property

        ''' <summary>
        ''' Ermittelt die Anzahl der Endkappen im Modulfeld
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private ReadOnly Property anzEndKappen() As Integer
            Get
                ' Each entry of ModulReihenVonOben adds its row count plus one. Example: two
                ' entries holding 3 rows each give (3+1)+(3+1) = 8.
                Dim anz As Integer = 0
                For Each reihe As List(Of ModulReihe) In Me.ModulReihenVonOben.Values

                    anz += reihe.Count + 1

                Next

                Return anz
            End Get
        End Property

        ''' <summary>
        ''' Ermittelt die Anzahl der Klemmen im Modulfeld
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private ReadOnly Property anzModulAufleger() As Integer
            Get
                Dim anz As Integer = 0
                ' Only the number of entries in ModulSpaltenVonLinks is counted; the columns
                ' themselves are not inspected.
                For Each spalte As List(Of ModulSpalte) In Me.ModulSpaltenVonLinks.Values
                    anz += 1
                Next

                ' Half the end caps times the column count plus one. Example: 8 end caps and 3
                ' column entries give 8 / 2 * (3+1) = 16; with an odd end-cap count the product is
                ' rounded by CInt.
                Return CInt(anzEndKappen / 2 * (anz + 1))
            End Get
        End Property

        Protected Overrides Function getHakenProQmTheoretisch() As Double
            Throw New NotSupportedException()
        End Function

        Public Overrides Sub schienenVerlaengern(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_Richtung As Richtung)
            Throw New NotSupportedException()
        End Sub

        ''' <summary>
        ''' The rail list is emptied first so that repeated calls start from scratch; the gap search
        ''' and the edge-zone marking run after the floor rails are laid.
        ''' </summary>
        Public Overrides Sub setzeGestellsystem()
            Me.Schienen.Clear()
            setzeBodenschienen()
            findeLuecken()
            makiereModuleImRandBereich()
        End Sub

        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
            ' Rails are appended to the roof's rail list; end caps are booked as end clamps and
            ' module supports as middle clamps.
            r_roofElemente.ListeSchienen.AddRange(Me.Schienen)
            r_bedarfsListe.AnzahlEndklemmen_St = Me.anzEndKappen
            r_bedarfsListe.AnzahlMittelklemmen_St = Me.anzModulAufleger
        End Sub

        Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
        End Sub

        ''' <summary>
        ''' Takes over rails that already exist instead of computing floor rails, then runs the same
        ''' gap and edge-zone steps as setzeGestellsystem.
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As List(Of Rail), ByVal p_bfm As List(Of RafterPoint))
            Me.Schienen.AddRange(p_schienen)
            findeLuecken()
            makiereModuleImRandBereich()
        End Sub

        Private Sub setzeBodenschienen()

            ' The list is passed to the helper and assigned back, so the property holds the
            ' helper's result even if the list was empty before.
            Dim schienen As List(Of Rail) = Me.Schienen
            ' Rail width and horizontal spacing are in metres and converted to Single; the scale
            ' factor and the roof elements go along for positioning.
            AluGridFunktionen.setzeBodenschienen(schienen, Me.ModulSpaltenVonLinks, CSng(Gestellsystem.SchienenbreiteEindimensional_m), CSng(Gestellsystem.HorizontalAbstand_m(False)), Me.RoofElemente, Me.Skalierungsfaktor)
            Me.Schienen = schienen


        End Sub

        Private Sub findeLuecken()
            Dim luecken As List(Of System.Drawing.RectangleF) = Me.Luecken
            ' The gaps are searched row by row from the top, using the shading distance in
            ' millimetres and the field's left, right and maximum width in metres.
            AluGridFunktionen.findeLuecken(luecken, Me.ModulReihenVonOben, Me.Gestellsystem.Berechnungen.VerschattungsAbstand_mm, Me.Links_m, Me.Rechts_m, Me.MaximaleBreite_m)
            Me.Luecken = luecken
        End Sub

        Private Sub makiereModuleImRandBereich()
            ' The edge widths left/right and top/bottom come from Randbereiche, which is
            ' recomputed on each of these two reads.
            AluGridFunktionen.makiereModuleImRandBereich(Me.PvModule, Me.DatenZeichnung, Me.RoofElemente, Me.RandbereichLinksRechts, Me.RandbereichObenUnten)
        End Sub

        Private Shared Overloads Function erzeugeZusammenGefassteModulFelder( _
            ByVal p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_AbstandHorizontal_mm As Double, ByVal p_AbstandVertikal_mm As Double, _
            ByRef r_dach As UserRoofComplete) As ICollection(Of IModulFeld)

            ' Both spacings are widened by 1 % so that modules placed exactly at the spacing still
            ' count as neighbours; for example 20 mm becomes 20.2 mm.
            Dim faktor As Double = 0.01
            p_AbstandHorizontal_mm *= 1 + faktor
            p_AbstandVertikal_mm *= 1 + faktor
            'Schritt 1: Erzeugung der Nachbarn
            'Für jedes Modul wird ermittelt, welche Module links, rechts, oben und unten liegen
            For Each m As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                ' Every module gets fresh neighbour lists before any pair is compared, because the
                ' mirrored additions below write into the other module's lists, which must already
                ' exist.
                m.LinkeNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                m.RechteNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                m.ObereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                m.UntereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Next
            Dim leftModule As Double
            Dim topModule As Double
            Dim heightModule As Double
            Dim widthModule As Double
            For Each m As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule

                leftModule = m.PositionInMM.X
                ' Despite the names, widthModule holds the right edge and heightModule the bottom
                ' edge of m in millimetres.
                widthModule = m.PositionInMM.X + m.sizeInMM.Width
                topModule = m.PositionInMM.Y
                heightModule = m.PositionInMM.Y + m.sizeInMM.Height

                Dim l_currentLeftModul As Double
                Dim l_currentTopModul As Double

                Dim l_currentWidthModul As Double
                Dim l_currentHeightModul As Double

                Dim l_currentNachbar As Galnelio.Dachzeichnung.Controls.PVModul

                ' Each ordered pair of distinct modules is compared, so the work grows with the
                ' square of the module count.
                For Each p_m As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule

                    If m Is p_m Then Continue For

                    l_currentLeftModul = p_m.PositionInMM.X
                    l_currentWidthModul = p_m.PositionInMM.X + p_m.sizeInMM.Width

                    l_currentTopModul = p_m.PositionInMM.Y
                    l_currentHeightModul = p_m.PositionInMM.Y + p_m.sizeInMM.Height

                    ' p_m is a left neighbour when its right edge lies strictly left of m's left
                    ' edge but within the widened spacing of it.
                    If l_currentWidthModul + p_AbstandHorizontal_mm >= leftModule Then
                        If l_currentWidthModul < leftModule Then

                            l_currentNachbar = p_m

                            ' Vertical overlap means p_m's top or bottom edge lies within m's
                            ' height. A taller p_m that encloses m on both sides fails this test
                            ' here, but the same pair is tested again with the roles swapped, and
                            ' the mirrored Add then links both modules.
                            If (l_currentTopModul >= topModule AndAlso l_currentTopModul <= heightModule) _
                                OrElse (l_currentHeightModul >= topModule AndAlso l_currentHeightModul <= heightModule) Then

                                If Not m.LinkeNachbarn.Contains(l_currentNachbar) Then m.LinkeNachbarn.Add(l_currentNachbar)
                                ' Links are always entered on both sides, and Contains keeps
                                ' duplicates out when the swapped comparison finds the same pair
                                ' again.
                                If Not l_currentNachbar.RechteNachbarn.Contains(m) Then l_currentNachbar.RechteNachbarn.Add(m)
                            End If

                        End If
                    End If

                    ' Right neighbour: p_m's left edge lies strictly right of m's right edge and
                    ' within the spacing. Example: right edge 1000, p_m at 1015, spacing 20.2
                    ' gives 994.8 <= 1000 and 1015 > 1000, so p_m qualifies if the rows overlap.
                    If l_currentLeftModul - p_AbstandHorizontal_mm <= widthModule Then
                        If l_currentLeftModul > widthModule Then

                            l_currentNachbar = p_m

                            'Bedingung heißt: wenn das p_m im IR mit irgendeiner Kante drin liegt, dann soll iT verarbeitet werden
                            If (l_currentTopModul >= topModule AndAlso l_currentTopModul <= heightModule) _
                                OrElse (l_currentHeightModul >= topModule AndAlso l_currentHeightModul <= heightModule) Then

                                If Not m.RechteNachbarn.Contains(l_currentNachbar) Then m.RechteNachbarn.Add(l_currentNachbar)
                                If Not l_currentNachbar.LinkeNachbarn.Contains(m) Then l_currentNachbar.LinkeNachbarn.Add(m)
                            End If
                        End If
                    End If

                    ' Upper neighbour: p_m's bottom edge lies strictly above m's top edge and
                    ' within the vertical spacing; the overlap test now uses the horizontal edges.
                    If l_currentHeightModul + p_AbstandVertikal_mm >= topModule Then
                        If l_currentHeightModul < topModule Then

                            l_currentNachbar = p_m

                            If (l_currentLeftModul >= leftModule AndAlso l_currentLeftModul <= widthModule) _
                                OrElse (l_currentWidthModul >= leftModule AndAlso l_currentWidthModul <= widthModule) Then

                                If Not m.ObereNachbarn.Contains(l_currentNachbar) Then m.ObereNachbarn.Add(l_currentNachbar)
                                If Not l_currentNachbar.UntereNachbarn.Contains(m) Then l_currentNachbar.UntereNachbarn.Add(m)
                            End If
                        End If
                    End If

                    If l_currentTopModul - p_AbstandVertikal_mm <= heightModule Then
                        ' Unlike the other three directions, this test uses >=, so a module whose
                        ' top edge exactly touches m's bottom edge also counts as the lower
                        ' neighbour.
                        If l_currentTopModul >= heightModule Then

                            l_currentNachbar = p_m

                            'Bedingung heißt: wenn das p_m im IR mit irgendeiner Kante drin liegt, dann soll iT verarbeitet werden
                            If (l_currentLeftModul >= leftModule AndAlso l_currentLeftModul <= widthModule) _
                                OrElse (l_currentWidthModul >= leftModule AndAlso l_currentWidthModul <= widthModule) Then

                                If Not m.UntereNachbarn.Contains(l_currentNachbar) Then m.UntereNachbarn.Add(l_currentNachbar)
                                If Not l_currentNachbar.ObereNachbarn.Contains(m) Then l_currentNachbar.ObereNachbarn.Add(m)
                            End If

                        End If
                    End If
                Next

            Next

            'Schritt2 : Modulfeld mit Nachbarn zusammenfassen
            Dim temp_Module As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            ' A working copy is consumed so that the caller's collection stays unchanged while
            ' modules are removed group by group.
            temp_Module.AddRange(p_ListeModule)
            ' Stays Nothing when no modules are passed in; the public overload checks for this
            ' before adding the result.
            Dim erzeugteModulFelder As List(Of IModulFeld) = Nothing
            While temp_Module.Count > 0
                Dim module1 As Galnelio.Dachzeichnung.Controls.PVModul = temp_Module(0)
                Dim modulfeld As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                ' The base class builds the connected group starting from the first remaining
                ' module, presumably following the neighbour lists set above.
                modulfeld = StatischesModulfeld.erzeugeZusammenhaengendesFeld(module1, modulfeld)
                If erzeugteModulFelder Is Nothing Then erzeugteModulFelder = New List(Of IModulFeld)
                erzeugteModulFelder.Add(New StatischesModulfeldAluGrid(modulfeld, r_dach.RoofElemente1, r_dach.DatenZeichnung))


                ' Every module of the new field leaves the working list, so no module ends up in
                ' two fields.
                For Each m As Galnelio.Dachzeichnung.Controls.PVModul In modulfeld
                    temp_Module.Remove(m)
                Next

            End While

            Return erzeugteModulFelder
        End Function

        Public Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), p_HochkantAbstandHorizontal_mm As Double, _
                                                                     p_HochkantAbstandVertikal_mm As Double, p_QuerAbstandHorizontal_mm As Double, p_QuerAbstandVertikal_mm As Double, _
                                                                     ByRef r_Dach As UserRoofComplete, ByVal p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)
            ' Upright and landscape modules are grouped separately, each with its own horizontal
            ' and vertical spacing, so a neighbour pass only ever compares modules of the same
            ' orientation.
            Dim listeHochkantModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim listeQuerModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            For Each module1 As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                If module1.Hochkant = True Then : listeHochkantModule.Add(module1)
                Else : listeQuerModule.Add(module1)
                End If
            Next
            Dim modulfelderByRoofelement As New List(Of IModulFeld)

            Dim liste As ICollection(Of IModulFeld)
            ' The neighbour lists are reset at the start of each call, so the landscape pass does
            ' not keep links from the upright pass.
            liste = erzeugeZusammenGefassteModulFelder(listeHochkantModule, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
            If liste IsNot Nothing Then modulfelderByRoofelement.AddRange(liste)

            Dim liste2 As ICollection(Of IModulFeld)
            liste2 = erzeugeZusammenGefassteModulFelder(listeQuerModule, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
            If liste2 IsNot Nothing Then modulfelderByRoofelement.AddRange(liste2)

            ' The result holds the upright fields first, then the landscape fields, and is empty
            ' rather than Nothing when there are no modules.
            Return modulfelderByRoofelement

        End Function
    End Class
End Namespace
