' Computes the mounting hardware for a single-layer trapezoid-sheet frame under a field of PV
' modules: short rail pieces, fastening points on those rails, and counts of end and middle
' clamps. setzeGestellsystem empties the rail and fastener lists and both clamp counters. It then
' builds rails per module, walking rows in portrait and columns in landscape, and derives the
' fasteners from the finished rails. setzeGestellsystemInRoofelemente then adds these results to
' the drawing's roof elements and the requirement list, so it has to run after setzeGestellsystem.
' The shared factory links every module to its left, right, upper and lower neighbours by position
' and gap, then splits the modules into connected fields, and each field becomes one instance of
' this class.
Imports Galnelio
Imports Galnelio.Dachzeichnung.BedarfsListe

Namespace Renvotro.Modulfeld
    Public Class EinlagigTrapez
        Inherits PVscout.Gestellsystem.StatischesModulfeld


#Region "Proberties"

        ''' <summary>
        ''' The rail builders add to both clamp counters as they place rails. setzeGestellsystem
        ''' resets them to zero, and setzeGestellsystemInRoofelemente adds them to the requirement
        ''' list.
        ''' </summary>
        Private m_AnzahlEndklemmen As Integer = 0
        Private m_AnzahlMittelklemmen As Integer = 0

        ''' <summary>
        ''' Backing field for Schienen, created lazily by the property getter.
        ''' </summary>
        Private m_Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)

        ''' <summary>
        ''' Backing field for Befestiger, created lazily by the property getter.
        ''' </summary>
        Private m_Befestiger As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)

#End Region 'Proberties

#Region "Module Feld"

        ''' <summary>
        ''' Hooks per m² are looked up from the static table of the fastener. Befestigungsmittel
        ''' must be a Renvotro.Artikel.Haken, otherwise the CType throws InvalidCastException. The
        ''' module height is the side running down the roof: length in portrait, width in landscape.
        ''' Example: 1650 mm gives 1.65 m.
        ''' </summary>
        Protected Overrides Function getHakenProQmTheoretisch() As Double
            Dim hoeheMod_m As Decimal = UserRoofComplete.PVModul.Laenge_mm / 1000
            If Not ModulausrichtungHochkant Then
                hoeheMod_m = UserRoofComplete.PVModul.Breite_mm / 1000
            End If
            Dim winddruck As Decimal = Gestellsystem.Winddruck_kN_pro_m2
            Dim schneedruck As Decimal = Gestellsystem.SchneelastAmBoden_kN_pro_m2
            ' The table is queried with roof pitch, module height in metres, wind pressure and
            ' ground snow load. getSpannweite_m passes the same four inputs to the rail type's
            ' table.
            Return CDbl(CType(Gestellsystem.Befestigungsmittel, Renvotro.Artikel.Haken).StatikWerteTabelle.getTabellenwert(UserRoofComplete.DachNeigung_grad, hoeheMod_m, winddruck, schneedruck))
        End Function


        ''' <summary>
        ''' The body is empty, so the module and direction passed in leave this field's rails
        ''' unchanged.
        ''' </summary>
        Public Overrides Sub schienenVerlaengern(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)
        End Sub

        ''' <summary>
        ''' Gives the drawing's frame system as the Renvotro single-layer trapezoid type. The
        ''' methods below read its istChronos flag, load values, Schienentyp and HakenProQm from it.
        ''' </summary>
        Private ReadOnly Property Gestellsystem() As Renvotro.Gestellsystem.EinlagigTrapez
            Get
                Return DatenZeichnung.Gestellsystem
            End Get
        End Property


        '''<summary> berechnet neu und setzt die Befestigungspunkte neu </summary>
        Public Overrides Sub setzeGestellsystem()
            ' Clear empties the old list objects in place before they are replaced, so anyone
            ' still holding them sees them empty. The counters must be zeroed because the rail
            ' builders add to them rather than set them.
            Schienen.Clear()
            Befestiger.Clear()
            m_AnzahlEndklemmen = 0
            m_AnzahlMittelklemmen = 0
            ' Rails are built first because the fasteners are placed from the finished rail
            ' positions.
            If ModulausrichtungHochkant Then
                Schienen = getSchienenKurz()
                Befestiger = getBefestigerKurz(Schienen)
            Else
                Schienen = getSchienenKurzQuer()
                Befestiger = getBefestigerKurzQuer(Schienen)
            End If
        End Sub


        ''' <summary>
        ''' Everything is appended: rails and fasteners go onto the roof element lists and clamp
        ''' counts are added to the totals, so calling this twice for one field counts everything
        ''' twice.
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
            r_roofElemente.ListeSchienen.AddRange(Schienen)
            r_roofElemente.RafterPoints.AddRange(Befestiger)
            r_bedarfsListe.AnzahlEndklemmen_St += m_AnzahlEndklemmen 'von Modulen und Rand
            r_bedarfsListe.AnzahlMittelklemmen_St += m_AnzahlMittelklemmen ' von Modulen und Rand

            ' Chronos in portrait counts each selected fastener once, and once more as a rail
            ' crossing. The other branches count two fastening items per selected fastener.
            ' Example outside Chronos with 10 selected points and 8 rails: 20 fastening items, 10
            ' crossings and 8 stands.
            If Gestellsystem.istChronos AndAlso ModulausrichtungHochkant Then
                r_bedarfsListe.AnzahlBefestigungsmittel_St += Befestiger.FindAll(Function(bfp) bfp.Selected).Count
                r_bedarfsListe.AnzahlDerSchnittpunkteDerSchienen += Befestiger.FindAll(Function(bfp) bfp.Selected).Count
                r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St += Schienen.Count
            ElseIf Gestellsystem.istChronos AndAlso Not ModulausrichtungHochkant Then
                r_bedarfsListe.AnzahlBefestigungsmittel_St += Befestiger.FindAll(Function(bfp) bfp.Selected).Count * 2
                r_bedarfsListe.AnzahlDerSchnittpunkteMittelschieneGrundschiene += Schienen.Count ' Verdrehsicherung
                r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St += Schienen.Count 'Schiene mit Winkelverstellung
            Else
                r_bedarfsListe.AnzahlBefestigungsmittel_St += Befestiger.FindAll(Function(bfp) bfp.Selected).Count * 2
                r_bedarfsListe.AnzahlDerSchnittpunkteDerSchienen += Befestiger.FindAll(Function(bfp) bfp.Selected).Count
                r_bedarfsListe.AnzahlAufstaenderungsStuetzen_St += Schienen.Count
            End If
        End Sub

        Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()

        End Sub

        ''' <summary>
        ''' Adds the given rails and fasteners to the current lists without clearing them and
        ''' without touching the clamp counters.
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail), ByVal p_bfm As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
            Schienen.AddRange(p_schienen)
            Befestiger.AddRange(p_bfm)
        End Sub

        ''' <summary>
        ''' Returns 0 in every case.
        ''' </summary>
        Private Function getAnzAbrutschsicherung() As Integer
            Dim anzKlimmhaken As Integer = 0
            Return anzKlimmhaken
        End Function

#End Region 'Module Feld

#Region "Lists"
        ''' <summary>
        ''' The getter creates an empty list on first read, and again after the setter has stored
        ''' Nothing, so a read never yields Nothing. The setter stores the caller's list object
        ''' itself.
        ''' </summary>
        Public Property Schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
            Get
                If (m_Schienen Is Nothing) Then
                    m_Schienen = New List(Of Galnelio.Dachzeichnung.Controls.Rail)()
                End If
                Return m_Schienen
            End Get
            Set(ByVal value As List(Of Galnelio.Dachzeichnung.Controls.Rail))
                m_Schienen = value
            End Set
        End Property

        ''' <summary>
        ''' Same lazy creation as Schienen, here for the fastening points.
        ''' </summary>
        Public Property Befestiger As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
            Get
                If (m_Befestiger Is Nothing) Then
                    m_Befestiger = New List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)()
                End If
                Return m_Befestiger
            End Get
            Set(ByVal value As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
                m_Befestiger = value
            End Set
        End Property

        ''' <summary>
        ''' Chooses the roof constructions to use. If HochsickenAnzeigen is set and the system
        ''' fastens on the covering, it returns the getVertikaleDk sheet-metal set. On a rafter roof
        ''' it returns the getVertikaleDk rafter set, and otherwise the horizontal set.
        ''' getBefestigerLang filters this result down to sheet-metal entries.
        ''' </summary>
        Private ReadOnly Property DachKonstruktionen() As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
            Get
                ' Blechdach-Fall
                If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then
                    Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)
                ElseIf DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
                Else
                    Return getHorizontaleDk()
                End If
            End Get
        End Property
#End Region 'Lists

#Region "Konstruktoren"

        ''' <summary>
        ''' The constructor that takes modules is private, so inside this class fields holding
        ''' modules are created only by the shared factory below.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Private Sub New(ByVal p_Module As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_Roofelemente As Galnelio.Dachzeichnung.RoofElemente, ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
            MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
        End Sub


        ''' <summary>
        ''' Builds fields for the modules of one orientation. It returns Nothing, not an empty list,
        ''' when p_ListeModule is empty, because listeAllerFelder is only created inside the loop.
        ''' </summary>
        Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_AbstandHorizontal_mm As Double, ByVal p_AbstandVertikal_mm As Double, ByRef r_dach As Galnelio.Dachzeichnung.UserRoofComplete) As ICollection(Of IModulFeld)
            ' Both gaps are widened by 1%, so modules spaced slightly above the configured gap
            ' still link: 20 mm becomes 20.2 mm.
            Dim x_AbstandOffset As Double = 0.01 ' = 1%
            p_AbstandHorizontal_mm *= (1 + x_AbstandOffset)
            p_AbstandVertikal_mm *= (1 + x_AbstandOffset)
            Dim x_ListeModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim listeAllerFelder As List(Of IModulFeld) = Nothing

            ' All four neighbour lists are replaced first, which drops links left from earlier
            ' runs; only modules passed in this call are linked afterwards.
            For Each PVModul In p_ListeModule
                PVModul.LinkeNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                PVModul.RechteNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                PVModul.ObereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                PVModul.UntereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Next

            ' Every ordered pair of modules is compared. Each link found is stored on both
            ' modules, so a pair that one side's test misses can still be linked from the other
            ' side.
            For Each PVModul As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule

                Dim aktLeft_mm As Double = PVModul.PositionInMM.X
                Dim aktRight_mm As Double = PVModul.PositionInMM.X + PVModul.sizeInMM.Width
                Dim aktTop_mm As Double = PVModul.PositionInMM.Y
                Dim aktBottom_mm As Double = PVModul.PositionInMM.Y + PVModul.sizeInMM.Height
                For Each PVModulAndere As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                    If PVModul Is PVModulAndere Then
                        Continue For
                    End If
                    Dim x_left As Double = PVModulAndere.PositionInMM.X
                    Dim x_right As Double = PVModulAndere.PositionInMM.X + PVModulAndere.sizeInMM.Width
                    Dim x_top As Double = PVModulAndere.PositionInMM.Y
                    Dim x_bottom As Double = PVModulAndere.PositionInMM.Y + PVModulAndere.sizeInMM.Height

                    'linker Nachbar erzeugen
                    If (x_right + p_AbstandHorizontal_mm >= aktLeft_mm) AndAlso (x_right < aktLeft_mm) Then
                        ' Reached when the other module's right edge lies strictly left of this
                        ' module's left edge and within the gap. Example: left edge 1000, other
                        ' right edge 985, gap 20.2 gives 985 + 20.2 = 1005.2 ≥ 1000. The other
                        ' module's top or bottom must also lie within this module's vertical span,
                        ' otherwise the jump skips the link, so a neighbour taller at both ends is
                        ' not linked here.
                        If (x_top >= aktTop_mm) AndAlso (x_top <= aktBottom_mm) Then
                        ElseIf (x_bottom >= aktTop_mm) AndAlso (x_bottom <= aktBottom_mm) Then
                            'ok
                        Else
                            GoTo abbruchLinkerNachbar
                        End If
                        If Not PVModul.LinkeNachbarn.Contains(PVModulAndere) Then
                            PVModul.LinkeNachbarn.Add(PVModulAndere)
                        End If
                        If Not PVModulAndere.RechteNachbarn.Contains(PVModul) Then
                            PVModulAndere.RechteNachbarn.Add(PVModul)
                        End If
                    End If
abbruchLinkerNachbar:
                    'rechter Nachbar erzeugen
                    If (x_left - p_AbstandHorizontal_mm <= aktRight_mm) AndAlso (x_left > aktRight_mm) Then
                        ' Mirror of the left case. Since both horizontal tests are strict, modules
                        ' whose vertical edges coincide exactly are never linked as left or right
                        ' neighbours.
                        If (x_top >= aktTop_mm) AndAlso (x_top <= aktBottom_mm) Then
                        ElseIf (x_bottom >= aktTop_mm) AndAlso (x_bottom <= aktBottom_mm) Then
                        Else
                            GoTo abbruchRechterNachbar
                        End If
                        If Not PVModul.RechteNachbarn.Contains(PVModulAndere) Then
                            PVModul.RechteNachbarn.Add(PVModulAndere)
                        End If
                        If Not PVModulAndere.LinkeNachbarn.Contains(PVModul) Then
                            PVModulAndere.LinkeNachbarn.Add(PVModul)
                        End If
                    End If
abbruchRechterNachbar:


                    'oberer Nachbar erzeugen
                    If (x_bottom + p_AbstandVertikal_mm >= aktTop_mm) AndAlso (x_bottom < aktTop_mm) Then
                        ' Upper neighbour: the other module's bottom edge lies strictly above this
                        ' top edge within the vertical gap, and its left or right edge falls
                        ' within this module's horizontal span.
                        If (x_left >= aktLeft_mm) AndAlso (x_left <= aktRight_mm) Then
                        ElseIf (x_right >= aktLeft_mm) AndAlso (x_right <= aktRight_mm) Then
                        Else
                            GoTo abbruchOberen
                        End If

                        If Not PVModul.ObereNachbarn.Contains(PVModulAndere) Then
                            PVModul.ObereNachbarn.Add(PVModulAndere)
                        End If
                        If Not PVModulAndere.UntereNachbarn.Contains(PVModul) Then
                            PVModulAndere.UntereNachbarn.Add(PVModul)
                        End If
                    End If
abbruchOberen:

                    'unterer Nachbar erzeugen
                    If (x_top - p_AbstandVertikal_mm <= aktBottom_mm) AndAlso (x_top >= aktBottom_mm) Then
                        ' The top test uses >=, so a module touching this bottom edge with no gap
                        ' is linked. The two-sided add then also records this module as its upper
                        ' neighbour.
                        If (x_left >= aktLeft_mm) AndAlso (x_left <= aktRight_mm) Then
                        ElseIf (x_right >= aktLeft_mm) AndAlso (x_right <= aktRight_mm) Then
                        Else
                            ' Continue For only skips this last test, the same effect the jumps
                            ' have above.
                            Continue For
                        End If
                        If Not PVModul.UntereNachbarn.Contains(PVModulAndere) Then
                            PVModul.UntereNachbarn.Add(PVModulAndere)
                        End If
                        If Not PVModulAndere.ObereNachbarn.Contains(PVModul) Then
                            PVModulAndere.ObereNachbarn.Add(PVModul)
                        End If
                    End If
                Next
            Next

            ' Alle Module nach Feldern zusammenstellen
            Dim x_ListeAllerModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            ' Working copy that fields are carved from. Each pass seeds from the first remaining
            ' module and removes every module of the returned field before the next pass.
            x_ListeAllerModule.AddRange(p_ListeModule)

            While x_ListeAllerModule.Count > 0
                x_ListeModule = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                x_ListeModule = PVscout.Gestellsystem.StatischesModulfeld.erzeugeZusammenhaengendesFeld(x_ListeAllerModule(0), x_ListeModule)

                If (listeAllerFelder Is Nothing) Then
                    listeAllerFelder = New List(Of IModulFeld)
                End If

                ' Each field gets its own instance sharing the roof's RoofElemente1 and
                ' DatenZeichnung.
                listeAllerFelder.Add(New EinlagigTrapez(x_ListeModule, r_dach.RoofElemente1, r_dach.DatenZeichnung))

                ' Module entfernen                
                For Each PVModul As Galnelio.Dachzeichnung.Controls.PVModul In x_ListeModule
                    x_ListeAllerModule.Remove(PVModul)
                Next
            End While
            Return listeAllerFelder
        End Function

        ''' <summary>
        ''' Splits modules by Hochkant and builds fields per orientation with that orientation's
        ''' gaps, so each call sees modules of one orientation only. Portrait fields come first in
        ''' the result, and the Nothing checks turn empty inputs into an empty list.
        ''' </summary>
        Public Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_HochkantAbstandHorizontal_mm As Double, ByVal p_HochkantAbstandVertikal_mm As Double, ByVal p_QuerAbstandHorizontal_mm As Double, ByVal p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As Galnelio.Dachzeichnung.UserRoofComplete, ByVal p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)
            Dim listeQuer As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim listeHoch As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

            For Each PVModul In p_ListeModule
                If PVModul.Hochkant Then
                    listeHoch.Add(PVModul)
                Else
                    listeQuer.Add(PVModul)
                End If
            Next

            Dim alleFelder As New List(Of IModulFeld)()
            Dim resultHoch As ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(listeHoch, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
            If (resultHoch IsNot Nothing) Then
                alleFelder.AddRange(resultHoch)
            End If
            Dim resultQuer As ICollection(Of IModulFeld) = erzeugeZusammenGefassteModulFelder(listeQuer, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
            If (resultQuer IsNot Nothing) Then
                alleFelder.AddRange(resultQuer)
            End If

            Return alleFelder
        End Function
#End Region 'Konstruktoren

        ''' <summary>
        ''' Looks up the rail type's static table with the same pitch, module height, wind and snow
        ''' inputs as getHakenProQmTheoretisch, and narrows the result to Single.
        ''' </summary>
        Private Function getSpannweite_m() As Single
            Dim dachneigung_grad As Decimal = UserRoofComplete.DachNeigung_grad
            Dim hoeheMod_m As Decimal = UserRoofComplete.PVModul.Laenge_mm / 1000
            If Not ModulausrichtungHochkant Then
                hoeheMod_m = UserRoofComplete.PVModul.Breite_mm / 1000
            End If
            Dim winddruck As Decimal = Gestellsystem.Winddruck_kN_pro_m2
            Dim schneedruck As Decimal = Gestellsystem.SchneelastAmBoden_kN_pro_m2
            Return CSng(Gestellsystem.Schienentyp.StatikWerteTabelle.getTabellenwert(dachneigung_grad, hoeheMod_m, winddruck, schneedruck))
        End Function

#Region "Anzahl"
        Private Function getAnzahlBefestigerTRFixLang() As Int32
            Dim AnzahlBefestiger_St As Int32 = 0
            ' The total uses half the hooks per m², rounded up, then is spread over the rails and
            ' rounded up again. Example: 30 m² at 2.5 gives 37.5, so 38; with 4 rails that is 9.5,
            ' so 10 per rail. With no rails the division is not finite and CInt throws an
            ' OverflowException.
            Dim anzahlGesamt_St As Int32 = CInt(Math.Ceiling(GeneratorFlaeche_m2 * CDbl(Gestellsystem.HakenProQm / 2)))
            AnzahlBefestiger_St = CInt(Math.Ceiling(anzahlGesamt_St / Schienen.Count))
            Return AnzahlBefestiger_St
        End Function

        ' Liefert alle langen Befestiger
        ' Dies Verteilung auf verschiedene Reihen bzw. Schienen( in Trapez: Iscolar) bzw. Verteilung auf die Schiene ist 
        ' aber in dieser Funktion alleine nicht festgehalten. Kann durch weitere Funktion gemacht werden.
        Private Function getBefestigerLang(ByVal p_selectAll As Boolean) As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
            ' Collects candidate points on every rail, then marks the number needed, or all of
            ' them when p_selectAll is True.
            Dim anzZuSetzendeBefestiger_st As Int32
            Dim ListeBefestiger As New List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)

            ' For each rail, sheet-metal constructions whose left or right edge
            ' modDachzeichnung.between places within the rail's span get one unselected point. The
            ' point sits at the construction's left edge and the rail's vertical middle.
            For Each _Schiene In Schienen
                Dim listeDk As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion) = _
                        (From dk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In RoofElemente.GesamteDachkonstruktionAufDach _
                         Where Galnelio.Dachzeichnung.modDachzeichnung.between(_Schiene.Left_cm, _Schiene.Right_cm, CDbl(dk.left_cm)) OrElse _
                               Galnelio.Dachzeichnung.modDachzeichnung.between(_Schiene.Left_cm, _Schiene.Right_cm, CDbl(dk.right_cm)) _
                        Order By dk.left_cm Select dk).ToList()

                Dim listeBleidk As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion) = (From dk In listeDk Where dk.ArtDerDachkonstruktion = Galnelio.Typ.Dachkonstruktion.BLECHDACH Select dk).ToList()
                For Each dk In listeBleidk
                    Dim x_RafterPoint As Galnelio.Dachzeichnung.Controls.RafterPoint =
                        New Galnelio.Dachzeichnung.Controls.RafterPoint(New PointF(CSng(dk.left_cm),
                                                               CSng(_Schiene.Top_cm + (_Schiene.Height * (1 / 2)))),
                                                               RoofElemente.GetFactor(),
                                                               RoofElemente,
                                                               -1, 10)
                    x_RafterPoint.Selected = False
                    ListeBefestiger.Add(x_RafterPoint)
                Next
            Next

            ' Required count is area times hooks per m², rounded up, e.g. 30 m² × 2.5 = 75.
            anzZuSetzendeBefestiger_st = CInt(Math.Ceiling(GeneratorFlaeche_m2 * CDbl(Gestellsystem.HakenProQm)))
            ' Wenn alle Befestiger, inkl. Zusätze, selektiert werden sollen.
            ' oder wenn die Anzahl der gefundenen Befestiger kleiner oder gleich der benötigten Befestigern ist.
            If ((ListeBefestiger.Count <= anzZuSetzendeBefestiger_st) OrElse p_selectAll) Then
                For Each bfp In ListeBefestiger
                    bfp.Selected = True
                Next
            Else
                Dim listeDk As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion) = _
                            (From dk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In DachKonstruktionen Where dk.ArtDerDachkonstruktion = Galnelio.Typ.Dachkonstruktion.BLECHDACH Select dk).ToList()
                ' Spacing for the zigzag selection: 40 candidates for 12 required gives ceil(3.33)
                ' = 4, capped at 5. A required count of 0 falls back to 1.
                Dim schritte As Int32 = If((anzZuSetzendeBefestiger_st > 0), CInt(Math.Ceiling(ListeBefestiger.Count / anzZuSetzendeBefestiger_st)), 1)
                If schritte > 5 Then schritte = 5
                GestellsystemFunktionen.selectiereBfpZickZack(ListeBefestiger, Schienen, listeDk, schritte)
                ' Groups the points by their x position, in ascending order, so each entry holds
                ' all points lying at one horizontal position.
                Dim ListeRailPoints_GruppiertNachSchiene As Dictionary(Of Single, List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)) =
                    (From bfp In ListeBefestiger Order By bfp.Left_cm Group By Left_cm = bfp.Left_cm Into Group Order By Left_cm).ToDictionary(Function(key) key.Left_cm, Function(value) value.Group.ToList())

                ' von oben nach unten und von unten nach oben
                Dim SchienenIndex_oben As Integer = 1
                ' Filling starts one group in from each end, so the first and last groups are
                ' never selected by this loop. With 6 groups it marks groups 1 and 4, then 2, and
                ' stops when the indices meet at 3.
                Dim SchienenIndex_unten As Integer = ListeRailPoints_GruppiertNachSchiene.Count - 2

                Dim bereitsGesetzt As Int32 = (From rp In ListeBefestiger Where rp.Selected).Count
                ' Whole groups are marked at once, so the selected count can end above the
                ' required count. The loop also stops when the two indices meet, even if the count
                ' is still short.
                While bereitsGesetzt < anzZuSetzendeBefestiger_st
                    If (SchienenIndex_oben >= SchienenIndex_unten) Then Exit While
                    For Each rp As Galnelio.Dachzeichnung.Controls.RafterPoint In ListeRailPoints_GruppiertNachSchiene.Values(SchienenIndex_oben)
                        rp.Selected = True
                    Next
                    bereitsGesetzt = (From rp In ListeBefestiger Where rp.Selected).Count
                    SchienenIndex_oben += 1
                    ' Checked between the top and bottom picks, so the bottom group is skipped
                    ' once enough are selected or the indices have met.
                    If (bereitsGesetzt > anzZuSetzendeBefestiger_st) OrElse (SchienenIndex_oben >= SchienenIndex_unten) Then Exit While

                    For Each rp As Galnelio.Dachzeichnung.Controls.RafterPoint In ListeRailPoints_GruppiertNachSchiene.Values(SchienenIndex_unten)
                        rp.Selected = True
                    Next
                    SchienenIndex_unten -= 1
                    bereitsGesetzt = (From rp In ListeBefestiger Where rp.Selected).Count
                End While
            End If

            Return ListeBefestiger
        End Function

#End Region 'Anzahl

#Region "Liste"
        Private Function getSchienenLang() As List(Of Galnelio.Dachzeichnung.Controls.Rail)
            Dim x_Laenge_mm As Single
            Dim spaltenabstand_cm As Single = 2
            Dim x_Top_mm As Single
            Dim listeSchienen As New List(Of Galnelio.Dachzeichnung.Controls.Rail)
            Dim faktor As Single = RoofElemente.GetFactor()

            For Each modulReihe In ModulReihenVonOben.Keys
                For Each mr In ModulReihenVonOben(modulReihe)

                    'Länge der Schiene
                    x_Laenge_mm = CSng(mr.Laenge_mm) / 10 + (2 * spaltenabstand_cm)

                    ' Rail length is the row length in centimetres plus 2 cm at each end. A 5000
                    ' mm row gives 500 + 4 = 504; these _mm-named variables hold centimetre
                    ' values.
                    Dim x_railsize As New SizeF(x_Laenge_mm, 10)

                    ' Each row gets two rails, placed a quarter of the first module's length
                    ' inside the row's top and bottom. With 1700 mm modules that is 42.5 cm from
                    ' each edge.
                    x_Top_mm = CSng(mr.Y_Oben_mm / 10 + ((mr.ModuleDerReihe(0).Laenge_mm / 10) * 0.25F))
                    Dim x_Bottom_mm As Single = CSng(mr.Y_Unten_mm / 10 - ((mr.ModuleDerReihe(0).Laenge_mm / 10) * 0.25F))
                    Dim x_Left_mm As Single = CSng(mr.X_Links_mm) / 10 - spaltenabstand_cm

                    Dim x_RailObere As Galnelio.Dachzeichnung.Controls.Rail = New Galnelio.Dachzeichnung.Controls.Rail(New PointF(x_Left_mm, x_Top_mm), faktor, RoofElemente, x_railsize, -1, True)
                    x_RailObere.Selected = True
                    Dim x_RailUntere As Galnelio.Dachzeichnung.Controls.Rail = New Galnelio.Dachzeichnung.Controls.Rail(New PointF(x_Left_mm, x_Bottom_mm), faktor, RoofElemente, x_railsize, -1, True)
                    x_RailUntere.Selected = True
                    listeSchienen.Add(x_RailObere)
                    listeSchienen.Add(x_RailUntere)
                    ' Each row adds 4 end clamps for the two ends of two rails, plus 2 middle
                    ' clamps per joint between modules: a row of 5 adds 8.
                    m_AnzahlEndklemmen += 4
                    m_AnzahlMittelklemmen += (mr.ModuleDerReihe.Count - 1) * 2

                Next
            Next
            Return listeSchienen
        End Function

        ''' <summary>
        ''' Two selected points per rail, at its left and right ends and 5 cm below its top, which
        ''' is the middle of the 10 cm high rails from getSchienenKurz. The fastener count is
        ''' therefore twice the rail count.
        ''' </summary>
        Private Function getBefestigerKurz(ByVal schienenstuecke As IList(Of Galnelio.Dachzeichnung.Controls.Rail)) As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
            Dim ListeBefestiger As New List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)

            For Each schiene As Galnelio.Dachzeichnung.Controls.Rail In schienenstuecke
                Dim x_RafterPoint As Galnelio.Dachzeichnung.Controls.RafterPoint =
                    New Galnelio.Dachzeichnung.Controls.RafterPoint(
                        New PointF(schiene.Left_cm,
                                   schiene.Top_cm + 5),
                        RoofElemente.GetFactor(), RoofElemente, -1, 10)

                x_RafterPoint.Selected = True
                Dim x_RafterPoint2 As Galnelio.Dachzeichnung.Controls.RafterPoint =
                    New Galnelio.Dachzeichnung.Controls.RafterPoint(
                        New PointF(schiene.Right_cm,
                                   schiene.Top_cm + 5),
                        RoofElemente.GetFactor(), RoofElemente, -1, 10)
                x_RafterPoint2.Selected = True
                ListeBefestiger.Add(x_RafterPoint)
                ListeBefestiger.Add(x_RafterPoint2)
            Next

            Return ListeBefestiger
        End Function

        Private Function getSchienenKurz() As List(Of Galnelio.Dachzeichnung.Controls.Rail)
            Dim x As Single
            Dim x_Top_cm As Single
            Dim x_Bottom_cm As Single
            Dim x_Left_cm As Single
            Dim x_Right_cm As Single

            ' Piece length in cm; Chronos uses 39 instead of 36.
            Dim schienenLaenge_cm As Single = 36
            If Me.Gestellsystem.istChronos Then
                schienenLaenge_cm = 39
            End If

            ' anteil der modullänge von der langen schienen
            Dim AbstandFaktor As Single = 0.25F
            Dim x_railsize As New SizeF(schienenLaenge_cm, 10)
            Dim faktor As Single = RoofElemente.GetFactor()
            Dim listeSchienen As New List(Of Galnelio.Dachzeichnung.Controls.Rail)
            For Each modulReihe In ModulReihenVonOben.Keys
                For Each mr In ModulReihenVonOben(modulReihe)
                    For Each pv_Modul In mr.ModuleDerReihe
                        ' Upper and lower pieces sit a quarter of the module length inside the
                        ' module's top and bottom edges.
                        x_Top_cm = pv_Modul.Top_cm + (pv_Modul.Laenge_mm / 10) * AbstandFaktor
                        x_Bottom_cm = pv_Modul.Bottom_cm - (pv_Modul.Laenge_mm / 10) * AbstandFaktor
                        ' The left piece is centred on the module's left edge but never starts
                        ' below 0. The right candidate is centred on the right edge, limited so
                        ' the piece ends at the roof's right edge. Example: left 100, right 200,
                        ' length 36 gives 82 and 182.
                        x_Left_cm = Math.Max(0, pv_Modul.Left_cm - (schienenLaenge_cm / 2))
                        x = pv_Modul.Right_cm - (schienenLaenge_cm / 2)
                        Dim xMax As Single = RoofElemente.Roofright_mm / 10 - schienenLaenge_cm
                        x_Right_cm = Math.Min(x, xMax)

                        ' Obere Schiene erzeugen
                        Dim x_RailObere As Galnelio.Dachzeichnung.Controls.Rail = New Galnelio.Dachzeichnung.Controls.Rail(New PointF(x_Left_cm, x_Top_cm), faktor, RoofElemente, x_railsize, -1, True)
                        x_RailObere.Selected = True

                        Dim x_RailUntere As Galnelio.Dachzeichnung.Controls.Rail = New Galnelio.Dachzeichnung.Controls.Rail(New PointF(x_Left_cm, x_Bottom_cm), faktor, RoofElemente, x_railsize, -1, True)
                        x_RailUntere.Selected = True
                        listeSchienen.Add(x_RailObere)
                        listeSchienen.Add(x_RailUntere)

                        ' ermitteln ob es an der reichen seite einen nachbarn gibt
                        ' wenn kein nachbar da ist wird eine Weiter schiene benötigt
                        If Not pv_Modul.hatRechtenNachbar Then
                            ' Only a module without a right neighbour adds a pair at its right
                            ' edge, because a right neighbour places its own left pair at the
                            ' shared joint.
                            Dim x_RailObere1 As Galnelio.Dachzeichnung.Controls.Rail = New Galnelio.Dachzeichnung.Controls.Rail(New PointF(x_Right_cm, x_Top_cm), faktor, RoofElemente, x_railsize, -1, True)
                            x_RailObere1.Selected = True

                            Dim x_RailUnter1 As Galnelio.Dachzeichnung.Controls.Rail = New Galnelio.Dachzeichnung.Controls.Rail(New PointF(x_Right_cm, x_Bottom_cm), faktor, RoofElemente, x_railsize, -1, True)
                            x_RailUnter1.Selected = True
                            listeSchienen.Add(x_RailObere1)
                            listeSchienen.Add(x_RailUnter1)
                        End If

                        ' Each shared joint is counted once, by the module on its right, as 2
                        ' middle clamps, and each free edge adds 2 end clamps. A row of three
                        ' modules gives 4 end and 4 middle clamps, and 8 rail pieces.
                        If pv_Modul.hatLinkenNachbar AndAlso pv_Modul.hatRechtenNachbar Then
                            m_AnzahlMittelklemmen += 2
                        ElseIf pv_Modul.hatLinkenNachbar AndAlso Not pv_Modul.hatRechtenNachbar Then
                            m_AnzahlMittelklemmen += 2
                            m_AnzahlEndklemmen += 2
                        ElseIf Not pv_Modul.hatLinkenNachbar AndAlso pv_Modul.hatRechtenNachbar Then
                            m_AnzahlEndklemmen += 2
                        Else
                            m_AnzahlEndklemmen += 4
                        End If
                    Next
                Next
            Next
            Return listeSchienen
        End Function

        Private Function getSchienenKurzQuer() As List(Of Galnelio.Dachzeichnung.Controls.Rail)
            Dim x_Top_cm As Single
            Dim x_Bottom_cm As Single

            ' Landscape pieces are 10 wide and 12 tall, running down the roof.
            Dim schienenLaenge_cm As Single = 12

            ' anteil der modullänge von der langen schienen
            Dim AbstandFaktor As Single = 0.25F
            Dim x_railsize As New SizeF(10, schienenLaenge_cm)
            Dim faktor As Single = RoofElemente.GetFactor()
            Dim listeSchienen As New List(Of Galnelio.Dachzeichnung.Controls.Rail)
            For Each ModulSpalte In ModulSpaltenVonLinks.Keys
                For Each ms As Galnelio.Dachzeichnung.Controls.ModulSpalte In ModulSpaltenVonLinks(ModulSpalte)
                    For Each pv_Modul In ms.PVModule
                        ' The top piece is centred on the module's top edge, but never above 0.
                        x_Top_cm = Math.Max(0, pv_Modul.Top_cm - (schienenLaenge_cm / 2))
                        ' The bottom piece is centred on the module's bottom edge, limited so it
                        ' ends at the roof's bottom edge.
                        Dim x_Bottom_cm_max As Single = RoofElemente.RoofBottom_mm / 10 - schienenLaenge_cm
                        x_Bottom_cm = Math.Min(pv_Modul.Bottom_cm - (schienenLaenge_cm / 2), x_Bottom_cm_max)

                        ' Target positions a quarter of the module length inside its left and
                        ' right edges. In landscape this length runs across the roof.
                        Dim x_PosLinks_cm As Single = pv_Modul.Left_cm + (pv_Modul.Laenge_mm / 10) * AbstandFaktor
                        Dim x_PosRechts_cm As Single = pv_Modul.Right_cm - (pv_Modul.Laenge_mm / 10) * AbstandFaktor

                        ' Each target snaps to the sheet-metal construction whose left edge is
                        ' nearest. Example: target 142.5 with edges at 130 and 150 picks 150,
                        ' since 7.5 < 12.5. First throws InvalidOperationException when the roof
                        ' has no sheet-metal construction.
                        Dim x_Left_cm As Single = Linq.Enumerable.First(
                            From dk In RoofElemente.GesamteDachkonstruktionAufDach Where dk.ArtDerDachkonstruktion = Galnelio.Typ.Dachkonstruktion.BLECHDACH
                            Order By Math.Abs(x_PosLinks_cm - dk.leftInCM) Select dk.leftInCM)
                        Dim x_Right_cm As Single = Linq.Enumerable.First(
                            From dk In RoofElemente.GesamteDachkonstruktionAufDach Where dk.ArtDerDachkonstruktion = Galnelio.Typ.Dachkonstruktion.BLECHDACH
                            Order By Math.Abs(x_PosRechts_cm - dk.leftInCM) Select dk.leftInCM)
                        ' Obere Schiene erzeugen        
                        Dim x_RailObere As Galnelio.Dachzeichnung.Controls.Rail = New Galnelio.Dachzeichnung.Controls.Rail(New PointF(x_Left_cm, x_Top_cm), faktor, RoofElemente, x_railsize, -1, True)
                        x_RailObere.Selected = True
                        Dim x_RailObere1 As Galnelio.Dachzeichnung.Controls.Rail = New Galnelio.Dachzeichnung.Controls.Rail(New PointF(x_Right_cm, x_Top_cm), faktor, RoofElemente, x_railsize, -1, True)
                        x_RailObere1.Selected = True
                        listeSchienen.Add(x_RailObere)
                        listeSchienen.Add(x_RailObere1)
                        ' ermitteln ob es an der unteren seite einen nachbarn gibt
                        ' wenn kein nachbar da ist wird eine Weiter schiene benötigt
                        If Not pv_Modul.hatUnterenNachbar Then
                            ' Only a module without a lower neighbour adds a bottom pair; a lower
                            ' neighbour places its own top pair at the shared edge.
                            Dim x_RailUnter As Galnelio.Dachzeichnung.Controls.Rail = New Galnelio.Dachzeichnung.Controls.Rail(New PointF(x_Left_cm, x_Bottom_cm), faktor, RoofElemente, x_railsize, -1, True)
                            x_RailUnter.Selected = True
                            Dim x_RailUnter1 As Galnelio.Dachzeichnung.Controls.Rail = New Galnelio.Dachzeichnung.Controls.Rail(New PointF(x_Right_cm, x_Bottom_cm), faktor, RoofElemente, x_railsize, -1, True)
                            x_RailUnter1.Selected = True
                            listeSchienen.Add(x_RailUnter)
                            listeSchienen.Add(x_RailUnter1)
                        End If

                        ' Same counting as in portrait, but along the slope: each shared
                        ' horizontal edge is counted once, by the lower module, as 2 middle
                        ' clamps, and each free edge adds 2 end clamps.
                        If pv_Modul.hatOberenNachbar AndAlso pv_Modul.hatUnterenNachbar Then
                            m_AnzahlMittelklemmen += 2
                        ElseIf pv_Modul.hatOberenNachbar AndAlso Not pv_Modul.hatUnterenNachbar Then
                            m_AnzahlMittelklemmen += 2
                            m_AnzahlEndklemmen += 2
                        ElseIf Not pv_Modul.hatOberenNachbar AndAlso pv_Modul.hatUnterenNachbar Then
                            m_AnzahlEndklemmen += 2
                        Else
                            m_AnzahlEndklemmen += 4
                        End If
                    Next
                Next
            Next
            Return listeSchienen
        End Function

        Private Function getBefestigerKurzQuer(ByVal schienenstuecke As IList(Of Galnelio.Dachzeichnung.Controls.Rail)) As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
            Dim anzZuSetzendeBefestiger_st As Int32
            Dim ListeBefestiger As New List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)

            anzZuSetzendeBefestiger_st = CInt(Math.Ceiling(GeneratorFlaeche_m2 * CDbl(Gestellsystem.HakenProQm)))

            For Each schiene As Galnelio.Dachzeichnung.Controls.Rail In schienenstuecke
                ' One selected point per piece, at the left edge plus 5, which is half the width
                ' of 10 set in getSchienenKurzQuer, and at half the piece height.
                Dim x_RafterPoint As Galnelio.Dachzeichnung.Controls.RafterPoint =
                    New Galnelio.Dachzeichnung.Controls.RafterPoint(
                        New PointF(schiene.Left_cm + 5,
                                   schiene.Top_cm + (schiene.RailSize.Height / 2)),
                        RoofElemente.GetFactor(), RoofElemente, -1, 10)
                x_RafterPoint.Selected = True
                ListeBefestiger.Add(x_RafterPoint)
            Next

            Return ListeBefestiger
        End Function
#End Region 'Liste

    End Class

End Namespace
