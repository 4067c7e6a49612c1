' Computes the mounting substructure for one connected group of PV modules. It produces base rails
' (GrundSchienen), inlay rails (EinlegeSchienen) laid along the upper and lower edges of each
' module row, and fastening points (BefestigungsPunkte), then checks cantilever overhang.
' setzeGestellsystem clears the three lists and fills them in a fixed order, because inlay rails
' are stretched over the base rails they cross and fastening points are placed relative to the
' base rails. setzeGestellsystemInRoofelemente hands the lists to the roof elements and adds the
' derived clamp, fastener and crossing counts to the bill of materials. The shared factory links
' neighbouring modules, groups each connected set into its own instance and handles portrait and
' landscape modules separately.
Namespace RALLATIX.Modulfeld

    ''' <summary>
    ''' Modulfeld für die Unterkonstruktion Einlegesystem
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' 24.05.11
    '''   - Dokumentiert
    ''' </history>
    Partial Public Class EinlegeSystem
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        ''' <summary>
        ''' Backing store for GrundSchienen; it stays Nothing until the property is first read, and
        ''' the setter can put Nothing back.
        ''' </summary>
        Private m_GrundSchienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
        Private m_EinlegeSchienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
        Private m_BefestigungsPunkte As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)

        ''' <summary>
        ''' The getter never returns Nothing, because it creates an empty list on first access. The
        ''' setter replaces the list reference, which lets the helper wrappers below write back a
        ''' list that GestellsystemFunktionen filled. Code that holds the old reference keeps seeing
        ''' the old list.
        ''' </summary>
        Public Property GrundSchienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
            Get
                If m_GrundSchienen Is Nothing Then
                    m_GrundSchienen = New List(Of Galnelio.Dachzeichnung.Controls.Rail)
                End If
                Return m_GrundSchienen
            End Get
            Set(ByVal value As List(Of Galnelio.Dachzeichnung.Controls.Rail))
                m_GrundSchienen = value
            End Set
        End Property

        ''' <summary>
        ''' Lazily created like GrundSchienen; anzahlEndklemmen and anzahlKreuzungspunkte count
        ''' directly from this list, so rails added here change the bill of materials.
        ''' </summary>
        Public Property EinlegeSchienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
            Get
                If m_EinlegeSchienen Is Nothing Then
                    m_EinlegeSchienen = New List(Of Galnelio.Dachzeichnung.Controls.Rail)
                End If
                Return m_EinlegeSchienen
            End Get
            Set(ByVal value As List(Of Galnelio.Dachzeichnung.Controls.Rail))
                m_EinlegeSchienen = value
            End Set
        End Property

        ''' <summary>
        ''' Lazily created list of fastening points; anzahlBefestigungsmittel is simply its Count.
        ''' </summary>
        Public Property BefestigungsPunkte As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
            Get
                If m_BefestigungsPunkte Is Nothing Then
                    m_BefestigungsPunkte = New List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
                End If
                Return m_BefestigungsPunkte
            End Get
            Set(ByVal value As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
                m_BefestigungsPunkte = value
            End Set
        End Property

        ''' <summary>
        ''' Parameterless constructor that only initialises the base class; instances built by the
        ''' shared factory use the private constructor instead.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Used by the shared factory to create one instance per connected module group, with that
        ''' group's modules, the roof elements and the drawing data passed to the base class.
        ''' </summary>
        Private Sub New(ByVal p_Module As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_Roofelemente As Galnelio.Dachzeichnung.RoofElemente, ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
            MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
        End Sub

        ''' <summary>
        ''' Berechnet die nötigen Schienen und Befestigungspunkte für das Einlegesystem
        ''' </summary>
        ''' <remarks></remarks>
        ''' <history>
        ''' 24.05.2011
        '''   - Dokumentiert
        ''' </history>
        Public Overrides Sub setzeGestellsystem()
            ' Alle vorhandenen Schienen werden entfernt
            GrundSchienen.Clear()
            ' Clearing all three lists first makes repeated calls replace the previous result
            ' rather than append to it.
            EinlegeSchienen.Clear()
            BefestigungsPunkte.Clear()

            ' When the base class rejects the configured module, the method returns with all three
            ' lists empty. The rail-based counts then become zero: anzahlEndklemmen,
            ' anzahlBefestigungsmittel and anzahlKreuzungspunkte all return 0.
            If Not Me.BerechnungMoeglich(Me.Gestellsystem.Modul) Then
                Exit Sub
            End If

            ' DachKonstruktionen is recomputed by its getter on every read, so this check and the
            ' later reads inside the helper methods each query the drawing again.
            If DachKonstruktionen.Count > 0 Then

                ' Base rails must exist before the next step, because setzeEinlegeschienen extends
                ' each inlay rail to the outer edges of the base rails it overlaps.
                setzeGrundSchienen() 'funktioniert was die Neigung anbelangt

                setzeEinlegeschienen() 'funktioniert was die Neigung anbelangt

                ' Fastening points are positioned on or across the base rails, and kragArmPruefen
                ' needs the complete rails and points, so both calls must stay after the rail
                ' placement.
                setzeBefestigungsmittel()
                kragArmPruefen()

            Else
                ' Ohne Dachkonstruktionen werden alle Module als fehlerhaft gekennzeichnet
                For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In PvModule
                    ' Flagging every module makes FehlerhafteModule return the whole field when no
                    ' roof construction is available.
                    modul.HasError = True
                Next
            End If
        End Sub

        ''' <summary>
        ''' Verbindet die RoofElemente mit den neuen Schienen und Befestigungsmittel 
        ''' und Übernimmt die Anzahl der neuen Schienen und Befestigungsmittel in die Bedarfsliste 
        ''' </summary>
        ''' <param name="r_roofElemente">Roofelemente</param>
        ''' <param name="r_bedarfsListe">Bedarfsliste</param>
        ''' <remarks></remarks>
        ''' <history>
        ''' 24.05.2011
        '''   - Dokumentiert
        ''' 23.10.2010
        '''   - Anzahl schnittpunkte werden nun auf addiert
        '''   - Methode aufgenommen      
        ''' </history>
        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
            ' Verbinden die RoofElemente mit den neuen Schienen und Befestigungsmittel 
            r_roofElemente.ListeSchienen.AddRange(Me.EinlegeSchienen)
            ' Inlay rails are added before base rails, and both kinds go into the same
            ' ListeSchienen; the rail kind stays recorded in each Rail's ArtDerSchiene.
            r_roofElemente.ListeSchienen.AddRange(Me.GrundSchienen)
            r_roofElemente.RafterPoints.AddRange(Me.BefestigungsPunkte)

            ' Hier wird die Anzahl der zusätzliche Endklemmen als Materialbedarf  in der Bedarfsliste hinzugefügt
            r_bedarfsListe.AnzahlEndklemmen_St += anzahlEndklemmen
            ' The counts are computed properties read at this moment, so this method must run
            ' after setzeGestellsystem. Because they are added with +=, several fields can share
            ' one bill, and calling twice for the same field counts it twice.
            r_bedarfsListe.AnzahlMittelklemmen_St += anzahlMittelklemmen
            r_bedarfsListe.AnzahlBefestigungsmittel_St += anzahlBefestigungsmittel
            r_bedarfsListe.AnzahlDerSchnittpunkteDerSchienen += anzahlKreuzungspunkte
        End Sub

        Public Overrides Sub schienenVerlaengern(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)

        End Sub

        ''' <summary>
        ''' Gibt die Anzahl der Befestigungsmittel pro m² zurück
        ''' </summary>
        ''' <remarks></remarks>
        ''' <history>
        ''' 25.05.2011
        '''   - Dokumentiert
        ''' </history>
        Protected Overrides Function getHakenProQmTheoretisch() As Double
            ' Four inputs for the statics table: roof pitch in degrees, the module dimension in
            ' metres, wind pressure and ground snow load.
            Dim dachNeigung_Grad As Double = UserRoofComplete.DachNeigung_grad
            ' Portrait modules use the module length and landscape modules use the width. For
            ' example, a portrait module with Laenge_mm 1650 gives 1.65 m.
            Dim modulMass_m As Double = CDbl(UserRoofComplete.PVModul.Laenge_mm / 1000)
            If Not Me.ModulausrichtungHochkant Then
                modulMass_m = CDbl(UserRoofComplete.PVModul.Breite_mm / 1000)
            End If
            Dim windDruck As Double = CDbl(Gestellsystem.Winddruck_kN_pro_m2)
            Dim schneeLast As Double = CDbl(Gestellsystem.SchneelastAmBoden_kN_pro_m2)

            'Gibt die Anzahl Befestigungsmittel pro m² zurück
            Dim result As Double = CDbl(CType(Gestellsystem.Befestigungsmittel, RALLATIX.Artikel.Haken).StatikWerteTabelle.getTabellenwert(CDec(dachNeigung_Grad), CDec(modulMass_m), CDec(windDruck), CDec(schneeLast)))
            Return result
        End Function

        ''' <summary>
        ''' Prüft auf fehlerhafte Module zum Verlängern
        ''' </summary>
        ''' <remarks></remarks>
        ''' <history>
        ''' 25.05.2011
        '''   - Dokumentiert
        ''' </history>
        Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()

        End Sub

        ''' <summary>
        ''' Überladene Methode zu setzen eines Modulfeldes
        ''' </summary>
        ''' <param name="p_schienen">Liste der neu gesetzen Grundschienen, die noch in Einlegeschienen und Grundschienen getrennt werden müssen.</param>
        ''' <param name="p_bfm">Die neu gesetzen Befestigungsmittel</param>
        ''' <remarks></remarks>
        ''' <history>
        ''' 24.05.2011
        '''   - Dokumentiert
        ''' 02.10.2011
        '''   - Speichern von getrennten Grund und Einlegeschienen übernommen von: Einlegesystem.setzeGestellsystemInModulfeld 
        ''' </history>
        Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail), ByVal p_bfm As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
            ' Speichern von getrennten Grund und Einlegeschienen 
            For Each sch As Galnelio.Dachzeichnung.Controls.Rail In p_schienen
                If sch.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.GRUNDSCHIENE Then
                    GrundSchienen.Add(sch)
                Else
                    EinlegeSchienen.Add(sch)
                End If
            Next
            ' Übernahme der Befestigungspunkte
            BefestigungsPunkte.AddRange(p_bfm)

        End Sub

#Region "Properties"

        ''' <summary>
        ''' zugehöriges Gestellsystem
        ''' </summary>
        ''' <value>Gestellsystem</value>
        ''' <returns>Gestellsystem</returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' 24.05.2011
        '''   - Dokumentiert
        ''' </history>
        Public ReadOnly Property Gestellsystem() As PVscout.Gestellsystem.RALLATIX.EinlegeSystem
            Get
                ' The drawing's generic rack system is cast to the inlay-system type. The cast
                ' fails with an exception if the drawing is configured for a different system.
                Return CType(Me.DatenZeichnung.Gestellsystem, PVscout.Gestellsystem.RALLATIX.EinlegeSystem)
            End Get
        End Property

        ''' <summary>
        ''' Anzahl der Befestigungsmittel pro m²
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' 24.05.2011
        '''   - Dokumentiert
        ''' 25.01.2011
        '''   - Menge des Befestigungsmittel für das Einlegesystem berechnen. 
        ''' </history>
        Public ReadOnly Property HakenProQm() As Double
            Get
                ' Nothing is cached; every read repeats the table lookup in
                ' getHakenProQmTheoretisch.
                Return getHakenProQmTheoretisch()
            End Get
        End Property

        ''' <summary>
        ''' Holt alle verbauten Dachkonstruktionen (Eindeckung, Trapezblech etc.)
        ''' </summary>
        ''' <remarks></remarks>
        ''' <history>
        ''' 25.05.2011
        '''   - Dokumentiert
        ''' 23.10.2010
        '''   - Prüfung, ob Hochsickenverlegt, ist allgemein verbessert
        '''   - Property dachkonstruktion  aufgenommen
        ''' </history>
        Public ReadOnly Property DachKonstruktionen As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
            Get
                'Holt alle verbauten Dachkonstruktionen (Eindeckung, Trapezblech etc.)

                If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung() Then
                    'Wenn HochsickenAnzeigen = True und BefestigungMöglich durch statische Berechnung
                    Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)
                    'Wenn Dachkonstruktion = Sparrendach
                ElseIf Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    ' There are three cases. Standing seams shown with fastening on the roof
                    ' covering give vertical sheet-metal elements, a rafter roof gives vertical
                    ' rafters, and all other roofs give horizontal elements. The same condition
                    ' appears in DachKonstruktionenAusrichtungVertikal and
                    ' GrundschieneParallelDachkonstruktion. The list and the orientation flag only
                    ' match while all three stay in step.
                    Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
                Else
                    Return getHorizontaleDk()
                End If

            End Get
        End Property

        ''' <summary>
        ''' Antwort auf die Frage ob die Dachkonstruktion Vertikal verlegt wird
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' 23.10.2010
        '''   - Prüfung eingefügt, wenn BefestigungAufDachkonstruktion Möglich ist
        '''   - Methode erstellt 
        ''' </history> 
        Public ReadOnly Property DachKonstruktionenAusrichtungVertikal() As Boolean
            Get
                ' Returns True exactly when DachKonstruktionen returns vertical elements.
                ' Placement and fastening code use this to decide whether rails run along x or y.
                If (Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung()) OrElse _
                    Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    Return True
                End If
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Anzahl der Endklemmen
        ''' </summary>
        ''' <value>Anzahl der Endklemmen</value>
        ''' <returns>Anzahl der Endklemmen</returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' 24.05.2011
        '''   - Dokumentiert
        ''' </history>
        Public ReadOnly Property anzahlEndklemmen() As Integer
            Get
                ' Two end clamps per inlay rail, one at each end; for example, 6 inlay rails give
                ' 12 end clamps.
                Return EinlegeSchienen.Count * 2
            End Get
        End Property

        ''' <summary>
        ''' Anzahl der Mittelklemmen
        ''' </summary>
        ''' <value>Anzahl der Mittelklemmen</value>
        ''' <returns>Anzahl der Mittelklemmen</returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' 24.05.2011
        '''   - Dokumentiert
        ''' </history>
        Public ReadOnly Property anzahlMittelklemmen() As Integer
            Get
                Dim result As Integer = 0

                For Each liste As List(Of Galnelio.Dachzeichnung.Controls.ModulReihe) In ModulReihenVonOben.Values
                    For Each reihe As Galnelio.Dachzeichnung.Controls.ModulReihe In liste
                        ' In a row of n modules there are n-1 joints, each with two middle clamps;
                        ' for example, a row of 5 modules adds 8. The result is computed from the
                        ' module rows, not from the rails.
                        result += ((reihe.ModuleDerReihe.Count - 1) * 2)
                    Next
                Next
                Return result
            End Get
        End Property

        ''' <summary>
        ''' Anzahl der Befestigungsmittel
        ''' </summary>
        ''' <value>Anzahl der Befestigungsmittel</value>
        ''' <returns>Anzahl der Befestigungsmittel</returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' 24.05.2011
        '''   - Dokumentiert
        ''' </history>
        Public ReadOnly Property anzahlBefestigungsmittel() As Integer
            Get
                Return BefestigungsPunkte.Count
            End Get
        End Property

        ''' <summary>
        ''' Anzahl der Kreuzungspunkte zwischen Einlegeschienen und Grundschienen
        ''' </summary>
        ''' <remarks></remarks>
        ''' <history>
        ''' 24.05.2011
        '''   - Dokumentiert, Kommentar behoben
        ''' </history>
        Public ReadOnly Property anzahlKreuzungspunkte() As Integer
            Get
                Dim anzahl As Integer = 0
                For Each einlegeSchiene As Galnelio.Dachzeichnung.Controls.Rail In EinlegeSchienen
                    Dim GetrengesehneSchienen As New List(Of Galnelio.Dachzeichnung.Controls.Rail)
                    ' This is an axis-aligned rectangle overlap test with strict inequalities, so
                    ' rails that only touch at an edge are not counted. Each inlay rail adds the
                    ' number of base rails it overlaps. For example, 4 inlay rails each crossing 3
                    ' base rails give 12.
                    GetrengesehneSchienen = GrundSchienen.FindAll(Function(x) x.Right_cm > einlegeSchiene.Left_cm AndAlso x.Left_cm < einlegeSchiene.Right_cm AndAlso _
                                                                      einlegeSchiene.Bottom_cm > x.Top_cm AndAlso einlegeSchiene.Top_cm < x.Bottom_cm)
                    anzahl += GetrengesehneSchienen.Count
                Next
                Return anzahl
            End Get
        End Property

        ''' <summary>
        ''' fehlerhafte Module (mit ?schild)
        ''' </summary>
        ''' <value>fehlerhafte Module</value>
        ''' <returns>fehlerhafte Module</returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' 24.05.2011
        '''   - Dokumentiert
        ''' </history>
        Public ReadOnly Property FehlerhafteModule() As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Get
                ' A new list is built on every read, so adding to or removing from the result does
                ' not affect the modules.
                Dim result As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                For Each m As Galnelio.Dachzeichnung.Controls.PVModul In PvModule
                    If m.HasError Then
                        result.Add(m)
                    End If
                Next
                Return result
            End Get
        End Property

        ''' <summary>
        ''' Abstand der Dachkonstruktionen in cm
        ''' </summary>
        Private ReadOnly Property AbstandDK_cm() As Double
            Get
                ' Vertical orientation with standing seams shown uses the seam spacing. Every
                ' other case uses the general roof-construction spacing from the drawing data.
                If DachKonstruktionenAusrichtungVertikal Then
                    If Me.DatenZeichnung.HochsickenAnzeigen Then
                        Return CDbl(Me.DatenZeichnung.AbstandHochSicken_cm)
                    Else
                        Return CDbl(Me.DatenZeichnung.AbstandDachkonstruktion_cm)
                    End If
                Else
                    Return CDbl(Me.DatenZeichnung.AbstandDachkonstruktion_cm)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Breite der Dachkonstruktionen in cm
        ''' </summary>
        Private ReadOnly Property BreiteDK_cm() As Double
            Get
                ' Width used by the rail-laying helpers, chosen the same way as AbstandDK_cm. The
                ' seam width applies only with vertical orientation and seams shown.
                If DachKonstruktionenAusrichtungVertikal Then
                    If Me.DatenZeichnung.HochsickenAnzeigen Then
                        Return CDbl(Me.DatenZeichnung.BreiteHochSicke_cm)
                    Else
                        Return CDbl(Me.DatenZeichnung.BreiteDachkonstruktion_cm)
                    End If
                Else
                    Return CDbl(Me.DatenZeichnung.BreiteDachkonstruktion_cm)
                End If
            End Get
        End Property

#End Region

#Region "Funktionen"

#Region "Rekursion"

        ''' <summary>
        ''' Verlegt die Grundschienen parallel zu den angegebenen Dachkonstruktionen
        ''' </summary>
        ''' <param name="DkUnter">Dachkonstruktionen, die mit Schienen abgedeckt werden</param>
        Private Sub setzeGrundSchienenParalellZurDk(ByVal DkUnter As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion))
            ' GestellsystemFunktionen receives the list by reference through a local variable and
            ' may fill or replace it. The result is then written back through the GrundSchienen
            ' setter. The final constant is passed through as it stands.
            Dim GrundSch As List(Of Galnelio.Dachzeichnung.Controls.Rail) = GrundSchienen
            GestellsystemFunktionen.setzeGrundSchienenParalellZurDk(GrundSch, _
                                                                    PvModule, _
                                                                    DkUnter, _
                                                                    CDec(MaximaleBreite_m), _
                                                                    CDec(MaximaleHoehe_m), _
                                                                    Me.Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant), _
                                                                    Me.Gestellsystem.SchienenbreiteZweindimensional_m, _
                                                                    CDec(BreiteDK_cm), _
                                                                    Skalierungsfaktor, _
                                                                    RoofElemente, _
                                                                    DachKonstruktionenAusrichtungVertikal, _
                                                                    5)
            ' Writing back keeps the property pointing at whatever list the helper left in
            ' GrundSch.
            GrundSchienen = GrundSch
        End Sub

#End Region

#Region "Verlegung auf freien Dachflächen"
        ''' <summary>
        ''' Methode legt Grundschiene horizontal auf freien Dachflächen. 
        ''' </summary>
        ''' <remarks></remarks>
        ''' <history>
        '''  19.10.2010
        '''   - Sortierung der grundschienen 
        ''' </history>
        Private Sub setzeGrundSchienenFrei()

            ' Same write-back pattern as the parallel case. This variant also passes generator
            ' area and the theoretical fasteners per m², so the helper can size the rails for the
            ' required fastening density.
            Dim GrundSch As List(Of Galnelio.Dachzeichnung.Controls.Rail)
            GrundSch = GrundSchienen
            GestellsystemFunktionen.setzeGrundSchienenFrei(GrundSch, _
                                                           PvModule, _
                                                           DachKonstruktionen, _
                                                           CDec(MaximaleBreite_m), _
                                                           CDec(MaximaleHoehe_m), _
                                                           Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant), _
                                                           Gestellsystem.KragarmEindimensional_m, _
                                                           CDec(GeneratorFlaeche_m2), _
                                                           CDec(getHakenProQmTheoretisch()), _
                                                           Gestellsystem.SchienenbreiteZweindimensional_m, _
                                                           CDec(Links_m), _
                                                           CDec(Oben_m), _
                                                           CDec(BreiteDK_cm / 100), _
                                                           Skalierungsfaktor, _
                                                           RoofElemente, _
                                                           DachKonstruktionenAusrichtungVertikal, _
                                                           True, 1, 5)
            GrundSchienen = GrundSch

        End Sub

        ''' <summary>
        ''' Verlegen der Grundschienen auf Dachflächen.
        ''' </summary>
        ''' <remarks></remarks>
        ''' <history>
        ''' 23.05.2011
        '''   - Dokumentiert
        ''' </history>
        Private Sub setzeGrundSchienen()

            ' This decision picks the strategy here and again in setzeBefestigungsmittel: rails
            ' parallel to the roof elements, or rails laid freely across them.
            If GrundschieneParallelDachkonstruktion(Me.DatenZeichnung, Me.ModulausrichtungHochkant) Then

                'Ermittlung der Dachkonsten die Verdeckt werden sollen (Dachkonstruktion)
                Dim DkUnter As New List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)

                For Each dk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In DachKonstruktionen
                    ' Only elements lying inside the field's extent, with 1 cm tolerance on each
                    ' side, are used. For example, with Links_m 2.00 and Rechts_m 6.00, a rafter
                    ' at 199.5 to 207 cm passes because 200.5 >= 200 and 600 >= 206. A rafter at
                    ' 195 to 203 cm fails because 196 < 200.
                    If DachKonstruktionenAusrichtungVertikal Then
                        'Vertikal
                        If dk.left_cm + 1 >= Links_m * 100 AndAlso Rechts_m * 100 >= dk.right_cm - 1 Then
                            If dk.IstVertikal() Then
                                DkUnter.Add(dk)
                            End If
                        End If
                    Else
                        'Horizontal
                        If dk.top_cm(True) + 1 >= Oben_m * 100 AndAlso Unten_m * 100 >= dk.Bottom_cm(True) - 1 Then
                            If dk.istHorizontal() Then
                                DkUnter.Add(dk)
                            End If
                        End If
                    End If
                Next

                'Es wird versucht alle Dachkonstruktionen  mit Schienen abzudecken
                setzeGrundSchienenParalellZurDk(DkUnter)
            Else
                'Schienen auf Freien Dachflächen verlegen.
                setzeGrundSchienenFrei()
            End If

        End Sub

        ''' <summary>
        ''' Verlegung von Einlegeschienen
        ''' </summary>
        ''' <remarks></remarks>
        ''' <history>
        ''' 23.05.2011
        '''   - Dokumentiert
        ''' 14.11.2010
        '''   - Sortierung der Einlegeschiene
        ''' </history>
        Private Sub setzeEinlegeschienen()

            'Liste um die Y
            Dim ListeTiefenabstand As New List(Of Double)
            ' The keys of ModulReihenVonOben are the upper edges of the module rows in mm. The
            ' code adds them to row heights in mm, so they are treated as mm here.
            ListeTiefenabstand.AddRange(ModulReihenVonOben.Keys)

            'Abstand der Einlegeschiene zur Ober- bzw. Unterkante der Modulreihe
            Dim randabstandAussenschienen As Double
            ' The margin is half the vertical module spacing, rounded to whole mm. For example,
            ' VertikalAbstand 0.02 m gives 20 mm and a margin of 10 mm. The inlay rail then sits
            ' midway in the gap between rows.
            randabstandAussenschienen = CDbl(Math.Round(Gestellsystem.VertikalAbstand_m(ModulausrichtungHochkant) * 1000) / 2)

            'Initialisierung die Liste die die MODULREIHEN anhand der Oberkante dieser Liste  mit dem key versehen
            'nach jede Modulreihe bestimmt die beschreibung der Stelle der Einlegeschiene 
            Dim listeReihen As New Dictionary(Of Double, List(Of Galnelio.Dachzeichnung.Strecke))

            For I As Integer = 0 To ListeTiefenabstand.Count - 1

                'In dieser Forschleife Wir die moulreihe  mit der oberstekante erfasst und  die Tiefe bestimmt 
                For Each reihe As Galnelio.Dachzeichnung.Controls.ModulReihe In ModulReihenVonOben(ListeTiefenabstand(I))

                    Dim laenge As Double = reihe.Laenge_mm
                    ' The rail line is longer than the row by one margin on each side.
                    laenge += randabstandAussenschienen * 2

                    ' Each row gets two rail lines, one a margin above its top edge and one a
                    ' margin below its bottom edge. For example, a row at top 1000 mm with height
                    ' 1650 and margin 10 gives lines at 990 and 2660.
                    Dim minClampHoehe As Double = ListeTiefenabstand(I) - randabstandAussenschienen
                    Dim maxClampHoehe As Double = ListeTiefenabstand(I) + reihe.Hoehe_mm + randabstandAussenschienen

                    Dim breite As Double
                    ' breite holds the start x and hoehe the end x of the extended line, centred
                    ' on the row. For example, X_Links 500, X_Rechts 5500 and Laenge_mm 5000 with
                    ' margin 10 give laenge 5020, centre 3000, start 490 and end 5510.
                    breite = (reihe.X_Links_mm + reihe.X_Rechts_mm) / 2 - laenge / 2 ' mittelpunkt - die hälfte der breite

                    Dim hoehe As Double
                    hoehe = breite + laenge

                    ' Lines are keyed by their exact Double position. With a row gap equal to
                    ' twice the margin, a row's lower line and the next row's upper line land on
                    ' the same key. For example, row 1 at top 0 with height 1650 gives 1660, and
                    ' row 2 at top 1670 also gives 1660. Their segments are then handled together,
                    ' while tiny rounding differences would create separate keys.
                    If Not listeReihen.ContainsKey(minClampHoehe) Then
                        listeReihen.Add(minClampHoehe, New List(Of Galnelio.Dachzeichnung.Strecke))
                    End If
                    listeReihen(minClampHoehe).Add(New Galnelio.Dachzeichnung.Strecke(breite, hoehe))

                    If Not listeReihen.ContainsKey(maxClampHoehe) Then
                        listeReihen.Add(maxClampHoehe, New List(Of Galnelio.Dachzeichnung.Strecke))
                    End If
                    listeReihen(maxClampHoehe).Add(New Galnelio.Dachzeichnung.Strecke(breite, hoehe))

                Next
            Next

            'Sortierung der Einlegeschienen
            For Each reihe As KeyValuePair(Of Double, List(Of Galnelio.Dachzeichnung.Strecke)) In listeReihen

                'Sortierung der schiene zur Reittung der laengste Einlegeschiene  die verwendung der Strecke  sharedfunktuion
                Dim ListeEinlegeschiene As List(Of Galnelio.Dachzeichnung.Strecke)
                ' The segments collected for one line pass through Strecke.bildeStrecken, and one
                ' inlay rail is created for each resulting segment.
                ListeEinlegeschiene = Galnelio.Dachzeichnung.Strecke.bildeStrecken(reihe.Value)

                'Verlegung der Schienen auf der Reihen
                For Each schiene As Galnelio.Dachzeichnung.Strecke In ListeEinlegeschiene

                    'Grundschienen, die von der Einlegeschiene überdeckt werden
                    Dim listeGrundSchiene As List(Of Galnelio.Dachzeichnung.Controls.Rail)
                    ' Base rail positions are in cm and segment ends in mm, hence the factor 10.
                    ' Only horizontal overlap is tested, so a base rail anywhere in the segment's
                    ' x range counts.
                    listeGrundSchiene = New List(Of Galnelio.Dachzeichnung.Controls.Rail)(GrundSchienen).FindAll(Function(x) x.Right_cm * 10 > schiene.Start AndAlso x.Left_cm * 10 < schiene.Ende)
                    ' After sorting with SchienenSorterVonLinksNachRechts, the first and last
                    ' entries are taken as the outer base rails.
                    listeGrundSchiene.Sort(New SchienenSorterVonLinksNachRechts())

                    If listeGrundSchiene.Count > 0 Then
                        Dim ersteSchiene As Galnelio.Dachzeichnung.Controls.Rail = listeGrundSchiene(0)
                        Dim letzteSchiene As Galnelio.Dachzeichnung.Controls.Rail = listeGrundSchiene(listeGrundSchiene.Count - 1)

                        'Einlegeschiene bis an die äußeren Grundschienen verlängern
                        If schiene.Start > ersteSchiene.Left_cm * 10 Then
                            schiene.Start = ersteSchiene.Left_cm * 10
                        End If
                        If schiene.Ende < letzteSchiene.Right_cm * 10 Then
                            schiene.Ende = letzteSchiene.Right_cm * 10
                        End If
                    End If

                    ' The mm values are converted to cm. The rail is shifted up by half a roof
                    ' point's size so that it straddles the line position.
                    Dim posEinlegeschiene As New PointF(CSng(schiene.Start / 10), CSng(reihe.Key / 10 - RoofElemente.RoofpointSize_cm * 0.5))
                    ' Length comes from the segment and thickness from the one-dimensional rail
                    ' width, converted from metres to cm.
                    Dim sizeEinlegeschiene As New SizeF(CSng(schiene.Laenge / 10), _
                                                        CSng(Gestellsystem.SchienenbreiteEindimensional_m * 100))

                    'hier eintragung der einlegeschiene
                    Dim einlegeschiene As Galnelio.Dachzeichnung.Controls.Rail
                    einlegeschiene = New Galnelio.Dachzeichnung.Controls.Rail(posEinlegeschiene, _
                                                                                   Skalierungsfaktor, _
                                                                                   RoofElemente, _
                                                                                   sizeEinlegeschiene, _
                                                                                   New List(Of Integer), _
                                                                                   Galnelio.Dachzeichnung.enumArtDerSchiene.EINLEGESCHIENE)
                    einlegeschiene.Selected = True
                    EinlegeSchienen.Add(einlegeschiene)

                Next
            Next
        End Sub

        ''' <summary>
        ''' Verlegung von Befestigungsmittel
        ''' </summary>
        ''' <remarks></remarks>
        ''' <history>
        ''' 23.05.2011
        '''   - Dokumentiert
        ''' </history>
        Private Sub setzeBefestigungsmittel()
            ' Parallel base rails get points spread evenly along each rail. Base rails laid across
            ' the roof elements get one point at every crossing with a roof element.
            If GrundschieneParallelDachkonstruktion(Me.DatenZeichnung, Me.ModulausrichtungHochkant) Then
                setzeBefestigungsmittelFreiAufDk()
            Else
                setzeBefestigungsmittelNachDK()
            End If
        End Sub

        ''' <summary>
        ''' Verlegung von Befestigungsmittel auf den Grundschienen
        ''' </summary>
        ''' <remarks></remarks>
        ''' <history>
        ''' 23.05.2011
        '''   - Dokumentiert
        ''' 10.10.2011
        '''   - funktion überarbeitet letzzte schraube wird auf zweite letzzte schraube abgepasst
        ''' </history>
        Private Sub setzeBefestigungsmittelFreiAufDk()

            ' KragarmZweidimensional_m is kept free at each rail end when the usable length is
            ' summed up.
            Dim minBfMAbstand As Double = CDbl(Gestellsystem.KragarmZweidimensional_m)
            Dim gesamtBreiteLeer As Double = 0 'verbleibender breite in der mitte nach abzug der Befestingungsmittel

            For Each grundschiene As Galnelio.Dachzeichnung.Controls.Rail In GrundSchienen
                ' The usable length is the sum over all base rails of their length minus both end
                ' zones. For example, two 10 m rails with 0.3 m end zones give 18.8 m.
                gesamtBreiteLeer = gesamtBreiteLeer + grundschiene.Laenge_m - minBfMAbstand * 2 ' die gesamte breite ohne die ende punkte ermitteln
            Next

            ' Target spacing is the usable length divided by the required fastener count, which is
            ' area times fasteners per m² rounded by CInt. For example, 30 m² at 2.5 per m² needs
            ' 75, and 18.8 / 75 gives 0.2507 m.
            Dim dsBfM As Double = gesamtBreiteLeer / CInt(Me.GeneratorFlaeche_m2 * Me.HakenProQm)

            For Each grundschiene As Galnelio.Dachzeichnung.Controls.Rail In GrundSchienen
                Dim maxBfMAbstand As Double = dsBfM
                Dim randabstand As Double = 0.1
                ' Reset for each rail, because the branch below overwrites minBfMAbstand with the
                ' edge offset computed for the previous rail.
                minBfMAbstand = CDbl(Gestellsystem.KragarmZweidimensional_m)
                Dim laenge As Double = grundschiene.Laenge_m

                'errechnung anzahl der schrauben
                Dim anzBfM As Integer = CInt(Math.Ceiling(Math.Max((laenge - 2 * minBfMAbstand) / maxBfMAbstand + 1, 2)))

                ' Distances of the rail's left and right ends from the roof edges, converted to
                ' metres, so they can be compared with the edge zone width.
                Dim abstandLinks_m As Double = Math.Abs(RoofElemente.RoofLeft_mm / 10 - grundschiene.Left_cm) / 100
                Dim abstandRechts_m As Double = Math.Abs(RoofElemente.Roofright_mm / 10 - grundschiene.Right_cm) / 100

                'Im Randbereich werden mehr Befestigungsmittel gesetzt
                If abstandLinks_m <= Me.getBreiteRandbereichVertikal_m() OrElse abstandRechts_m <= Me.getBreiteRandbereichVertikal_m() Then
                    ' Rails reaching into the edge zone get 10 % more fasteners, rounded up; for
                    ' example, 39 becomes 43.
                    anzBfM = CInt(Math.Ceiling(anzBfM * 1.1))
                End If

                ' With more than two points, the rail is shortened by 0.1 m. The spacing in cm is
                ' capped at the target spacing and floored to whole cm, and the leftover length is
                ' split evenly between both ends, with at least 0.05 m each. For example, 9.9 m
                ' with 39 points gives 26.05, capped to 25.07 and floored to 25 cm. That leaves
                ' 990 - 38·25 = 40 cm, so the ends get 20 cm each.
                If anzBfM > 2 Then
                    laenge -= 0.1
                    Dim dsBfM1 As Double = 100 * laenge / (anzBfM - 1)
                    dsBfM1 = Math.Floor(Math.Min(dsBfM1, maxBfMAbstand * 100))
                    minBfMAbstand = Math.Max((laenge * 100 - (anzBfM - 1) * dsBfM1) / 2 / 100, randabstand / 2)

                    Dim bfpos As New PointF
                    For idxBfM As Integer = 0 To anzBfM - 1
                        ' Vertical roof elements mean vertical base rails. Points then step along
                        ' y and are centred on the element width in x; the horizontal case swaps
                        ' the axes.
                        If DachKonstruktionenAusrichtungVertikal Then
                            bfpos = New PointF(CSng(grundschiene.positionInCM.X + CDbl(Me.DatenZeichnung.BreiteDachkonstruktion_cm) * 0.5), _
                                               CSng(grundschiene.positionInCM.Y + minBfMAbstand * 100 + idxBfM * dsBfM1))
                        Else
                            bfpos = New PointF(CSng(grundschiene.positionInCM.X + minBfMAbstand * 100 + idxBfM * dsBfM1), _
                                               CSng(grundschiene.positionInCM.Y + CDbl(Me.DatenZeichnung.BreiteDachkonstruktion_cm) * 0.5))
                        End If

                        Dim rp As Galnelio.Dachzeichnung.Controls.RafterPoint
                        ' Each point is created with the roof's current scale factor; the
                        ' constants -1 and 10 are passed through as they stand.
                        rp = New Galnelio.Dachzeichnung.Controls.RafterPoint(bfpos, RoofElemente.GetFactor(), RoofElemente, -1, 10)
                        rp.Selected = True
                        BefestigungsPunkte.Add(rp)
                    Next
                Else
                    ' With two points, the step is the target spacing, or the rail length less
                    ' 0.05 m if shorter, in cm minus one roof-point size. dsEnde centres the pair.
                    ' For example, a 0.8 m rail with 0.5 m spacing and a 4 cm roof point gives
                    ' step 46 and dsEnde 0.15. The points are at 20 and 66 cm.
                    Dim y As Double = Math.Min(maxBfMAbstand, laenge - randabstand / 2) * 100 - RoofElemente.RoofpointSize_cm
                    Dim dsEnde As Double = Math.Max((laenge - maxBfMAbstand) / 2, 0)

                    Dim bfpos As New PointF
                    For idxBfM As Integer = 0 To anzBfM - 1
                        If DachKonstruktionenAusrichtungVertikal Then
                            bfpos = New PointF(CSng(grundschiene.positionInCM.X + CDbl(Me.DatenZeichnung.BreiteDachkonstruktion_cm) * 0.5), _
                                               CSng(grundschiene.positionInCM.Y + randabstand * 100 / 2 + idxBfM * y + dsEnde * 100))
                        Else
                            bfpos = New PointF(CSng(grundschiene.positionInCM.X + randabstand * 100 / 2 + idxBfM * y + dsEnde * 100), _
                                               CSng(grundschiene.positionInCM.Y + CDbl(Me.DatenZeichnung.BreiteDachkonstruktion_cm) * 0.5))
                        End If

                        Dim rp As Galnelio.Dachzeichnung.Controls.RafterPoint
                        rp = New Galnelio.Dachzeichnung.Controls.RafterPoint(bfpos, RoofElemente.GetFactor(), RoofElemente, -1, 10)
                        rp.Selected = True
                        BefestigungsPunkte.Add(rp)
                    Next
                End If
            Next
        End Sub

        ''' <summary>
        ''' Setzt die Befestigungsmittel an den Kreuzungen der Grundschienen mit den Dachkonstruktionen
        ''' </summary>
        ''' <remarks></remarks>
        ''' <history>
        '''   17.08.2011
        '''   - Verlegen der Schrauben wird auf die lateale Distanz zur nächsten DK korrigiert
        ''' </history>
        Private Sub setzeBefestigungsmittelNachDK()
            ' Candidates come from every roof element on the roof
            ' (GesamteDachkonstruktionAufDach), not only from DachKonstruktionen.
            For Each grundSchiene As Galnelio.Dachzeichnung.Controls.Rail In GrundSchienen
                Dim deckendeDks As New List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)

                If Not Me.DachKonstruktionenAusrichtungVertikal Then
                    ' Horizontal elements are selected by their y range overlapping the rail,
                    ' vertical elements by their x range. The strict comparisons skip elements
                    ' that only touch the rail's edge.
                    deckendeDks = RoofElemente.GesamteDachkonstruktionAufDach.FindAll(Function(x) CSng(x.Bottom_cm(True)) > grundSchiene.Top_cm _
                                                                                          AndAlso CSng(x.top_cm(True)) < grundSchiene.Bottom_cm)
                Else
                    deckendeDks = RoofElemente.GesamteDachkonstruktionAufDach.FindAll(Function(x) CSng(x.right_cm) > grundSchiene.Left_cm _
                                                                                          AndAlso CSng(x.left_cm) < grundSchiene.Right_cm)
                End If

                For Each dachk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion In deckendeDks
                    Dim bfPos As New PointF
                    ' Each point lies at the crossing, offset by half the roof-element width. For
                    ' vertical elements the x comes from the element's left edge. For horizontal
                    ' elements the point sits at the rail's horizontal centre and below the
                    ' element's top edge.
                    If Me.DachKonstruktionenAusrichtungVertikal Then
                        bfPos = New PointF(CSng(CDbl(dachk.left_cm) + CDbl(Me.DatenZeichnung.BreiteDachkonstruktion_cm) * 0.5), _
                                           CSng(grundSchiene.positionInCM.Y + CDbl(Me.DatenZeichnung.BreiteDachkonstruktion_cm) * 0.5))
                    Else
                        bfPos = New PointF(CSng(grundSchiene.positionInCM.X + grundSchiene.RailSize.Width * 0.5), _
                                           CSng(CDbl(dachk.top_cm(True)) + CDbl(Me.DatenZeichnung.BreiteDachkonstruktion_cm) * 0.5))
                    End If
                    Dim rp As Galnelio.Dachzeichnung.Controls.RafterPoint
                    rp = New Galnelio.Dachzeichnung.Controls.RafterPoint(bfPos, RoofElemente.GetFactor(), RoofElemente, -1, 10)
                    rp.Selected = True

                    ' One point per crossing, so anzahlBefestigungsmittel equals the total number
                    ' of rail-element crossings.
                    BefestigungsPunkte.Add(rp)
                Next
            Next

        End Sub

        ''' <summary>
        ''' Prüft, ob sich Module zu weit über Dachkonstruktionen hinaus befinden.
        ''' </summary>
        ''' <remarks></remarks>
        ''' <history>
        ''' 23.05.2011
        '''   - Dokumentiert
        ''' </history>
        Private Sub kragArmPruefen()

            'Zunächst werden die Grund- und Einlegeschienen in einer Liste zusammengefasst
            Dim ListeGrundschienen As New List(Of Galnelio.Dachzeichnung.Controls.Rail)
            ' Inlay rails are checked together with the base rails, so any rail under a module
            ' counts as support.
            ListeGrundschienen.AddRange(GrundSchienen)
            ListeGrundschienen.AddRange(EinlegeSchienen)

            Dim pruefeUeberkragung As Boolean = True
            ' Overhang checking is switched off for purlin roofs, unless standing seams are shown
            ' and fastening is on the roof covering.
            If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso _
                Not Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung() Then
                pruefeUeberkragung = False
            ElseIf Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso Not Me.DatenZeichnung.HochsickenAnzeigen Then
                pruefeUeberkragung = False
            End If

            ' Die Methode Setzt den Error wenn es nicht stimmt.
            Galnelio.Dachzeichnung.RoofElemente.UeberschrittenenKragarmPruefen(Gestellsystem.KragarmEindimensional_m * 1000, Gestellsystem.EndklemmAbstand_m * 1000, PvModule, ListeGrundschienen, BefestigungsPunkte, RoofElemente, pruefeUeberkragung)

        End Sub

        ''' <summary>
        ''' Unterkonstruktion unter fehlerhaften Modulen wird neuberechnet
        ''' </summary>
        ''' <remarks></remarks>
        ''' <history>
        ''' 23.05.2011
        '''   - Dokumentiert
        ''' 25.10.2010
        '''   - Abänderungen mit Endkragarm und abstand oben des Pv_Moduls   
        ''' </history>
        Private Sub UeberkragungKoriegieren()
            ' Module mit Fehler nach ihrer Position gruppieren
            Dim moduleAnName As New SortedList(Of Double, List(Of Galnelio.Dachzeichnung.Controls.PVModul))

            ' Faulty modules are grouped by their left edge in portrait mode and by their top edge
            ' in landscape mode. Modules in the same column or row share a group. SortedList
            ' processes the groups in ascending position.
            For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In FehlerhafteModule
                If ModulausrichtungHochkant Then
                    If Not moduleAnName.ContainsKey(modul.Left_cm) Then
                        moduleAnName.Add(modul.Left_cm, New List(Of Galnelio.Dachzeichnung.Controls.PVModul))
                    End If
                    moduleAnName(modul.Left_cm).Add(modul)
                Else
                    If Not moduleAnName.ContainsKey(modul.Top_cm) Then
                        moduleAnName.Add(modul.Top_cm, New List(Of Galnelio.Dachzeichnung.Controls.PVModul))
                    End If
                    moduleAnName(modul.Top_cm).Add(modul)
                End If
            Next

            ' There are four cases: module orientation times roof-element orientation. When the
            ' roof elements run across the module's long side, base rails are added parallel to an
            ' element. Otherwise free base rails are added at the group's edges. Only the first
            ' module of each group is checked for neighbours.
            For Each [module] As List(Of Galnelio.Dachzeichnung.Controls.PVModul) In moduleAnName.Values
                If ModulausrichtungHochkant AndAlso DachKonstruktionenAusrichtungVertikal Then
                    If Not [module](0).hatLinkenNachbar Then
                        Dim dk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion
                        ' DachKonstruktionen(0) supplies the element type, so this path needs at
                        ' least one roof element. An empty list throws an out-of-range exception
                        ' here.
                        dk = getDachkonstruktionLautPos([module](0).Left_cm, True, DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion)
                        If dk IsNot Nothing Then
                            setzeGrundSchienenParalellZurDk(dk, [module])
                            For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In [module]
                                For Each schiene As Galnelio.Dachzeichnung.Controls.Rail In getModultraegerUnterModul(modul)
                                    ' The inlay rails under each module are moved left by the gap
                                    ' to the element's left edge and widened by the same amount,
                                    ' so their right end stays put. For example, module left 210
                                    ' and element left 195 give a move of 15 cm.
                                    Dim bewegung As Single = Math.Abs(modul.Left_cm - CSng(dk.left_cm))
                                    schiene.positionInCM = New PointF(schiene.positionInCM.X - bewegung, schiene.positionInCM.Y)
                                    schiene.RailSize = New SizeF(schiene.RailSize.Width + bewegung, schiene.RailSize.Height)
                                Next
                            Next
                        End If
                    End If
                    If Not [module](0).hatRechtenNachbar Then
                        Dim dk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion
                        ' The right element is searched one two-dimensional rail width inside the
                        ' module's right edge, so the search position still lies on the module.
                        dk = getDachkonstruktionLautPos([module](0).Right_cm - CSng(Gestellsystem.SchienenbreiteZweindimensional_m * 100), False, DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion)
                        If dk IsNot Nothing Then
                            setzeGrundSchienenParalellZurDk(dk, [module])
                            For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In [module]
                                For Each schiene As Galnelio.Dachzeichnung.Controls.Rail In getModultraegerUnterModul(modul)
                                    ' On the right side the rail is only widened, which extends it
                                    ' rightward by the gap between module edge and element edge.
                                    Dim bewegung As Single = Math.Abs(modul.Right_cm - CSng(dk.right_cm))
                                    schiene.RailSize = New SizeF(schiene.RailSize.Width + bewegung, schiene.RailSize.Height)
                                Next
                            Next
                        End If
                    End If
                ElseIf ModulausrichtungHochkant AndAlso Not DachKonstruktionenAusrichtungVertikal Then
                    If Not [module](0).hatLinkenNachbar Then
                        ' Portrait modules over horizontal elements get free vertical base rails
                        ' at the group's outer left and right edges instead of rails tied to an
                        ' element.
                        setzeGrundTraegerSchienenFrei([module](0).Left_cm, [module])
                    End If
                    If Not [module](0).hatRechtenNachbar Then
                        setzeGrundTraegerSchienenFrei([module](0).Right_cm - CSng(Gestellsystem.SchienenbreiteZweindimensional_m * 100), [module])
                    End If
                ElseIf Not ModulausrichtungHochkant AndAlso Not DachKonstruktionenAusrichtungVertikal Then
                    If Not [module](0).hatOberenNachbar Then
                        Dim dk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion
                        dk = getDachkonstruktionLautPos([module](0).Top_cm, True, DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion)
                        If dk IsNot Nothing Then
                            setzeGrundSchienenParalellZurDk(dk, [module])
                            For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In [module]
                                For Each schiene As Galnelio.Dachzeichnung.Controls.Rail In getModultraegerUnterModul(modul)
                                    ' For landscape modules the same correction runs vertically:
                                    ' the rail moves up by the gap to the element's top and grows
                                    ' by it, keeping its bottom edge.
                                    Dim bewegung As Single = Math.Abs(modul.Top_cm - CSng(dk.top_cm(True)))
                                    schiene.positionInCM = New PointF(schiene.positionInCM.X, schiene.positionInCM.Y - bewegung)
                                    schiene.RailSize = New SizeF(schiene.RailSize.Width, schiene.RailSize.Height + bewegung)
                                Next
                            Next
                        End If
                    End If
                    If Not [module](0).hatUnterenNachbar Then
                        Dim dk As Galnelio.Dachzeichnung.Controls.Dachkonstruktion
                        dk = getDachkonstruktionLautPos([module](0).Bottom_cm - CSng(Gestellsystem.SchienenbreiteZweindimensional_m * 100), False, DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion)
                        If dk IsNot Nothing Then
                            setzeGrundSchienenParalellZurDk(dk, [module])
                            For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In [module]
                                For Each schiene As Galnelio.Dachzeichnung.Controls.Rail In getModultraegerUnterModul(modul)
                                    ' At the bottom the rail only grows downward by the gap to the
                                    ' element's lower edge.
                                    Dim bewegung As Single = Math.Abs(modul.Bottom_cm - CSng(dk.Bottom_cm(True)))
                                    schiene.RailSize = New SizeF(schiene.RailSize.Width, schiene.RailSize.Height + bewegung)
                                Next
                            Next
                        End If
                    End If
                ElseIf Not ModulausrichtungHochkant AndAlso DachKonstruktionenAusrichtungVertikal Then
                    If Not [module](0).hatOberenNachbar Then
                        ' Landscape modules over vertical elements get free horizontal base rails
                        ' at the group's top and bottom edges.
                        setzeGrundTraegerSchienenFrei([module](0).Top_cm, [module])
                    End If
                    If Not [module](0).hatUnterenNachbar Then
                        setzeGrundTraegerSchienenFrei([module](0).Bottom_cm - CSng(Gestellsystem.SchienenbreiteZweindimensional_m * 100), [module])
                    End If
                End If

            Next

        End Sub


        ''' <summary>
        ''' Die fehlerhaften Module werden gesucht und die Schienen unter ihnen verlängert
        ''' </summary>
        ''' <param name="p_pos_cm"></param>
        ''' <param name="p_listeModule"></param>
        ''' <remarks></remarks>
        ''' <history>
        ''' 14.06.2011
        '''   - Es werden überflüssige Grundschienen erzeugt, die vorher ausgelassen worden sind 
        ''' 07.11.2010
        '''   - Teilweise übernommen vom EinhängeSystem.
        ''' </history>
        Private Sub setzeGrundTraegerSchienenFrei(ByVal p_pos_cm As Single, ByVal p_listeModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul))

            ' In portrait mode the rail is vertical at x = p_pos_cm; in landscape mode it is
            ' horizontal at y = p_pos_cm. Each call adds rails to GrundSchienen and never removes
            ' any.
            If ModulausrichtungHochkant Then

                Dim breiteGrundkraglaenge As New Dictionary(Of Double, List(Of Galnelio.Dachzeichnung.Strecke))
                Dim ListeStrecken As New Dictionary(Of Double, List(Of Galnelio.Dachzeichnung.Strecke))

                Dim kragarmHochkantBreite As Single = CSng(Gestellsystem.KragarmEindimensional_m * 100)
                Dim obereKante As Single = CSng((Links_m * 100) + kragarmHochkantBreite)

                Dim posKante_cm As Single = p_pos_cm

                'Hier wird die breite 
                Dim ListeStrecken_breiten As New List(Of Galnelio.Dachzeichnung.Strecke)
                Dim ListeStrecken_kragarmHochkantlaenge As New List(Of Galnelio.Dachzeichnung.Strecke)

                ' Modules whose horizontal span contains the position are selected, with up to 10
                ' cm tolerance to the right of the module's left edge.
                Dim ListeSchienen As IList(Of Galnelio.Dachzeichnung.Controls.PVModul) = p_listeModule.FindAll(Function(x) x.Left_cm < posKante_cm + 10 AndAlso x.Right_cm > posKante_cm)

                For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In ListeSchienen

                    Dim startcm As Double = modul.Top_cm
                    Dim endcm As Double = modul.Bottom_cm
                    ' Each module contributes its own top-to-bottom span. For the rail segments,
                    ' the span is stretched to the bottom of the first lower neighbour that was
                    ' also selected. For example, a module from 100 to 265 with a selected
                    ' neighbour ending at 435 gives 100 to 435.
                    ListeStrecken_kragarmHochkantlaenge.Add(New Galnelio.Dachzeichnung.Strecke(startcm, endcm))

                    For Each nachbar As Galnelio.Dachzeichnung.Controls.PVModul In modul.UntereNachbarn
                        If ListeSchienen.Contains(nachbar) Then
                            endcm = nachbar.Bottom_cm
                            Exit For
                        End If
                    Next

                    ListeStrecken_breiten.Add(New Galnelio.Dachzeichnung.Strecke(startcm, endcm))
                Next

                ' Die Gesamtbereichte wirt gebildet  für das Position und die Breitge
                ListeStrecken_breiten = Galnelio.Dachzeichnung.Strecke.bildeStrecken(ListeStrecken_breiten)
                ListeStrecken_kragarmHochkantlaenge = Galnelio.Dachzeichnung.Strecke.bildeStrecken(ListeStrecken_kragarmHochkantlaenge)


                breiteGrundkraglaenge.Add(posKante_cm, ListeStrecken_breiten)
                ListeStrecken.Add(posKante_cm, ListeStrecken_kragarmHochkantlaenge)

                ' Regelung der Schienen nach der Positionierung der aller allererste rahmen
                Dim BreiteDK As Double
                BreiteDK = CDbl(DatenZeichnung.BreiteDachkonstruktion_cm)

                ' Rails are created with the ratio of the roof elements' scale factor to the
                ' complete roof's scale factor, not with Skalierungsfaktor.
                Dim faktoradj As Single = RoofElemente.ScaleFactor / UserRoofComplete.ScaleFactor

                For Each kvp As KeyValuePair(Of Double, List(Of Galnelio.Dachzeichnung.Strecke)) In breiteGrundkraglaenge

                    For Each strecke As Galnelio.Dachzeichnung.Strecke In kvp.Value

                        Dim posschiene As PointF = New PointF(CSng(kvp.Key), CSng(strecke.Start))
                        ' In portrait mode the rail's width is the roof-element width from the
                        ' drawing data and its height is the segment length.
                        Dim schieneSize As SizeF = New SizeF(System.Convert.ToSingle(DatenZeichnung.BreiteDachkonstruktion_cm), CSng(strecke.Laenge))

                        Dim schiene As New Galnelio.Dachzeichnung.Controls.Rail(posschiene, faktoradj, RoofElemente, schieneSize, New List(Of Integer)(New Integer() {-1}), Galnelio.Dachzeichnung.enumArtDerSchiene.GRUNDSCHIENE)
                        schiene.Selected = True
                        GrundSchienen.Add(schiene)
                    Next
                Next

            Else

                Dim breiteGrundkraglaenge As New Dictionary(Of Double, List(Of Galnelio.Dachzeichnung.Strecke))
                Dim ListeStrecken As New Dictionary(Of Double, List(Of Galnelio.Dachzeichnung.Strecke))
                Dim kragarmHochkantBreite As Single = CSng(Gestellsystem.KragarmEindimensional_m * 100)
                Dim obereKante As Single = CSng((Oben_m * 100) + kragarmHochkantBreite)

                Dim posKante_cm As Single = p_pos_cm

                'Hier wird die breite 
                Dim ListeStrecken_breiten As New List(Of Galnelio.Dachzeichnung.Strecke)
                Dim ListeStrecken_kragarmHochkantlaenge As New List(Of Galnelio.Dachzeichnung.Strecke)

                ' In landscape mode the vertical span must contain the position, again with 10 cm
                ' tolerance below the module's top edge.
                Dim ListeSchienen As IList(Of Galnelio.Dachzeichnung.Controls.PVModul) = p_listeModule.FindAll(Function(x) x.Top_cm < posKante_cm + 10 AndAlso x.Bottom_cm > posKante_cm)

                For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In ListeSchienen

                    Dim start As Double = modul.Left_cm
                    Dim ende As Double = modul.Right_cm
                    ListeStrecken_kragarmHochkantlaenge.Add(New Galnelio.Dachzeichnung.Strecke(start, ende))

                    ' Spans are stretched to the right edge of the first selected right neighbour
                    ' instead of the lower one.
                    For Each nachbar As Galnelio.Dachzeichnung.Controls.PVModul In modul.RechteNachbarn
                        If ListeSchienen.Contains(nachbar) Then
                            ende = nachbar.Right_cm
                            Exit For
                        End If
                    Next

                    ListeStrecken_breiten.Add(New Galnelio.Dachzeichnung.Strecke(start, ende))
                Next

                ' Die Gesamtbereichte wirt gebildet  für das Position und die Breitge
                ListeStrecken_breiten = Galnelio.Dachzeichnung.Strecke.bildeStrecken(ListeStrecken_breiten)
                ListeStrecken_kragarmHochkantlaenge = Galnelio.Dachzeichnung.Strecke.bildeStrecken(ListeStrecken_kragarmHochkantlaenge)


                breiteGrundkraglaenge.Add(posKante_cm, ListeStrecken_breiten)
                ListeStrecken.Add(posKante_cm, ListeStrecken_kragarmHochkantlaenge)

                ' Regelung der Schienen nach der Positionierung der aller allererste rahmen
                Dim BreiteDK As Double
                BreiteDK = CDbl(DatenZeichnung.BreiteDachkonstruktion_cm)

                Dim faktoradj As Single = RoofElemente.ScaleFactor / UserRoofComplete.ScaleFactor

                For Each kvp As KeyValuePair(Of Double, List(Of Galnelio.Dachzeichnung.Strecke)) In breiteGrundkraglaenge

                    For Each strecke As Galnelio.Dachzeichnung.Strecke In kvp.Value

                        Dim posschiene As PointF = New PointF(CSng(strecke.Start), CSng(kvp.Key))
                        ' In landscape mode the rail's thickness is the two-dimensional rail width
                        ' converted to cm, and its length is the segment length.
                        Dim schieneSize As SizeF = New SizeF(CSng(strecke.Laenge), _
                                                             System.Convert.ToSingle(Gestellsystem.SchienenbreiteZweindimensional_m * 100))

                        Dim schiene1 As New Galnelio.Dachzeichnung.Controls.Rail(posschiene, faktoradj, RoofElemente, schieneSize, New List(Of Integer)(New Integer() {-1}), Galnelio.Dachzeichnung.enumArtDerSchiene.GRUNDSCHIENE)
                        schiene1.Selected = True
                        GrundSchienen.Add(schiene1)
                    Next
                Next
            End If


        End Sub

        ''' <summary>
        ''' Die Letzte bearbeitung der Grundschienen
        ''' </summary>
        ''' <param name="p_Dachkonstruktion">Dachkonstruktion</param>
        ''' <param name="p_PvModule">Liste mit Modulens</param>
        ''' <remarks></remarks>
        ''' <history>
        ''' 02.11.2010
        '''   - für das komplette verlegen der der Grundschiene parallel zur  Dachkonstruktion
        ''' </history>
        Private Sub setzeGrundSchienenParalellZurDk(ByVal p_Dachkonstruktion As Galnelio.Dachzeichnung.Controls.Dachkonstruktion, ByVal p_PvModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul))

            ' Returns without adding rails when the field has no roof elements.
            If DachKonstruktionen.Count = 0 Then
                Exit Sub
            End If

            Dim breiteGrundkraglaenge As New Dictionary(Of Double, List(Of Galnelio.Dachzeichnung.Strecke))
            Dim ListeStrecken As New Dictionary(Of Double, List(Of Galnelio.Dachzeichnung.Strecke))

            Dim ListeDachKonstruktionen As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
            ListeDachKonstruktionen = New List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)(DachKonstruktionen)

            Dim DachKonst As Galnelio.Dachzeichnung.Controls.Dachkonstruktion

            Dim PrivateListeSchienen As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
            PrivateListeSchienen = New List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)


            DachKonst = p_Dachkonstruktion

            ' With vertical roof elements the new base rail sits at the element's left edge
            ' (leftInCM) and runs vertically over the modules' spans. Horizontal elements put it
            ' at the element's top edge running horizontally.
            If DachKonstruktionenAusrichtungVertikal Then

                Dim listeBreiteDk_cm As List(Of Galnelio.Dachzeichnung.Strecke)
                Dim ListeLaenge_cm As List(Of Galnelio.Dachzeichnung.Strecke)

                listeBreiteDk_cm = New List(Of Galnelio.Dachzeichnung.Strecke)
                ListeLaenge_cm = New List(Of Galnelio.Dachzeichnung.Strecke)

                Dim moduleInDk As IList(Of Galnelio.Dachzeichnung.Controls.PVModul)
                moduleInDk = p_PvModule

                For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In moduleInDk
                    'unteren Eck
                    Dim posx As Double = modul.Top_cm
                    Dim posz As Double = modul.Bottom_cm

                    ListeLaenge_cm.Add(New Galnelio.Dachzeichnung.Strecke(posx, posz))

                    ' Each module's span is stretched to the bottom of the first lower neighbour
                    ' that is also in p_PvModule, so vertically adjacent modules in the group
                    ' become one rail segment.
                    For Each nachbar As Galnelio.Dachzeichnung.Controls.PVModul In modul.UntereNachbarn
                        If moduleInDk.Contains(nachbar) Then
                            posz = nachbar.Bottom_cm
                            Exit For
                        End If
                    Next

                    listeBreiteDk_cm.Add(New Galnelio.Dachzeichnung.Strecke(posx, posz))

                Next

                listeBreiteDk_cm = Galnelio.Dachzeichnung.Strecke.bildeStrecken(listeBreiteDk_cm)

                ListeLaenge_cm = Galnelio.Dachzeichnung.Strecke.bildeStrecken(ListeLaenge_cm)

                breiteGrundkraglaenge.Add(DachKonst.leftInCM, listeBreiteDk_cm)

                ListeStrecken.Add(DachKonst.leftInCM, ListeLaenge_cm)

                Dim BreiteDK As Double
                BreiteDK = CDbl(DatenZeichnung.BreiteDachkonstruktion_cm) * 0.5
                ' Here the scale ratio uses parentRoof.ScaleFactor of the roof elements; the
                ' free-rail helper divides by UserRoofComplete.ScaleFactor instead.
                Dim faktoradj As Single = RoofElemente.ScaleFactor / RoofElemente.parentRoof.ScaleFactor
                For Each kvp As KeyValuePair(Of Double, List(Of Galnelio.Dachzeichnung.Strecke)) In breiteGrundkraglaenge

                    For Each strecke As Galnelio.Dachzeichnung.Strecke In kvp.Value
                        Dim posschiene As PointF = New PointF(CSng(kvp.Key), CSng(strecke.Start))
                        ' Vertical rails get the two-dimensional rail width as thickness and the
                        ' segment length as height.
                        Dim schieneSize As SizeF = New SizeF(System.Convert.ToSingle(Gestellsystem.SchienenbreiteZweindimensional_m * 100), _
                                                             CSng(strecke.Laenge))

                        Dim schiene As New Galnelio.Dachzeichnung.Controls.Rail(posschiene, faktoradj, RoofElemente, schieneSize, New List(Of Integer)(New Integer() {-1}), Galnelio.Dachzeichnung.enumArtDerSchiene.GRUNDSCHIENE)
                        schiene.Selected = True
                        GrundSchienen.Add(schiene)
                    Next
                Next

            Else

                Dim listeBreiteDk_cm As List(Of Galnelio.Dachzeichnung.Strecke)
                listeBreiteDk_cm = New List(Of Galnelio.Dachzeichnung.Strecke)

                Dim moduleInDk As IList(Of Galnelio.Dachzeichnung.Controls.PVModul)
                moduleInDk = p_PvModule

                Dim ListeLaenge_cm As List(Of Galnelio.Dachzeichnung.Strecke)
                ListeLaenge_cm = New List(Of Galnelio.Dachzeichnung.Strecke)

                ' The rail's y comes from top_cm(True) of the given element; each segment becomes
                ' one horizontal rail at that height.
                Dim posy As Double = CDbl(DachKonst.top_cm(True))
                Dim hoehe As Double = CDbl(UserRoofComplete.SizeInCM.Height - DachKonst.top_cm(True))
                Dim posz As Double = UserRoofComplete.SizeInCM.Height - DachKonst.Location.Y / Skalierungsfaktor
                Dim breite As Double = posy

                For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In moduleInDk
                    'linksunterenEck
                    Dim posx As Double = modul.Left_cm
                    Dim posr As Double = modul.Right_cm

                    ListeLaenge_cm.Add(New Galnelio.Dachzeichnung.Strecke(posx, posr))

                    ' Horizontal spans are stretched to the right edge of the first right
                    ' neighbour in the group.
                    For Each nachbar As Galnelio.Dachzeichnung.Controls.PVModul In modul.RechteNachbarn
                        If moduleInDk.Contains(nachbar) Then
                            posr = nachbar.Right_cm
                            Exit For
                        End If
                    Next

                    listeBreiteDk_cm.Add(New Galnelio.Dachzeichnung.Strecke(posx, posr))

                Next

                listeBreiteDk_cm = Galnelio.Dachzeichnung.Strecke.bildeStrecken(listeBreiteDk_cm)

                ListeLaenge_cm = Galnelio.Dachzeichnung.Strecke.bildeStrecken(ListeLaenge_cm)

                breiteGrundkraglaenge.Add(breite, listeBreiteDk_cm)
                ListeStrecken.Add(breite, ListeLaenge_cm)

                Dim BreiteDK As Double
                BreiteDK = CDbl(DatenZeichnung.BreiteDachkonstruktion_cm) * 0.5
                Dim faktoradj As Single = RoofElemente.ScaleFactor / RoofElemente.parentRoof.ScaleFactor
                For Each kvp As KeyValuePair(Of Double, List(Of Galnelio.Dachzeichnung.Strecke)) In breiteGrundkraglaenge

                    For Each strecke As Galnelio.Dachzeichnung.Strecke In kvp.Value
                        Dim posschiene As PointF = New PointF(CSng(strecke.Start), CSng(kvp.Key))
                        Dim schieneSize As SizeF = New SizeF(CSng(strecke.Laenge), System.Convert.ToSingle(Gestellsystem.SchienenbreiteZweindimensional_m * 100))
                        Dim schiene As New Galnelio.Dachzeichnung.Controls.Rail(posschiene, faktoradj, RoofElemente, schieneSize, New List(Of Integer)(New Integer() {-1}), Galnelio.Dachzeichnung.enumArtDerSchiene.GRUNDSCHIENE)
                        schiene.Selected = True
                        GrundSchienen.Add(schiene)
                    Next
                Next
            End If
        End Sub


        ''' <summary>
        ''' Einlegeschiene wird neu gesetzt
        ''' </summary>
        ''' <remarks></remarks>
        ''' <history>
        ''' 06.11.2010
        '''   - refactoring Eingebung von Parameter um möglichkeiten der Einlegeschiene bei ein einziger Dk  zu unterstützen
        '''   - Hier wird nicht beachtet ob Module nach oben oder unten hin überstehen.
        ''' </history>
        ''' <param name="p_OberkanteModulreihe_mm">Oberkante der ModulReihe</param>
        ''' <param name="p_LinkeKanteModulReihe_mm">Linke Kante der ModulenReihe</param>
        ''' <param name="p_laenge_mm">Die Gesamtlänge der Einlegeschiene</param>
        ''' <param name="p_hoehe_mm">Gesamthöhe der Einlegeschiene bei zwei Eindeckungsschiene</param>
        Private Sub setzeEinlegeschienen(ByVal p_OberkanteModulreihe_mm As Single, ByVal p_LinkeKanteModulReihe_mm As Single, ByVal p_laenge_mm As Single, ByVal p_hoehe_mm As Single)
            ' Einlegeschienen anhand der Modulreihe erzeugen

            'Initialisierung die Liste die die MODULREIHEN anhand der Oberkante dieser Liste  mit dem key versehen
            Dim listeReihen As New Dictionary(Of Double, List(Of Galnelio.Dachzeichnung.Strecke))

            ' Die Länge wird um den Endklemmabstand auf beiden Seiten ergänzt
            Dim laenge As Double = p_laenge_mm + CSng(Gestellsystem.EndklemmAbstand_m * 2 * 1000)

            ' The two clamp lines sit at 20 % and 80 % of the given height below the top edge. For
            ' example, top 1000 mm with height 1650 gives lines at 1330 and 2320. A height of zero
            ' puts both lines on one key.
            Dim minClampHoehe As Double = p_OberkanteModulreihe_mm + (p_hoehe_mm * 0.2)
            Dim maxClampHoehe As Double = p_OberkanteModulreihe_mm + p_hoehe_mm - (p_hoehe_mm * 0.2)

            ' The line starts one end-clamp distance before the left edge and is longer by two of
            ' them. For example, left 500, length 5000 and EndklemmAbstand 0.02 m give start 480,
            ' laenge 5040 and end 5520.
            Dim breite As Double = p_LinkeKanteModulReihe_mm - CSng(Gestellsystem.EndklemmAbstand_m * 1000)
            Dim tiefe As Double = breite + laenge

            'obere elemente
            If Not listeReihen.ContainsKey(minClampHoehe) Then
                listeReihen.Add(minClampHoehe, New List(Of Galnelio.Dachzeichnung.Strecke))
            End If
            listeReihen(minClampHoehe).Add(New Galnelio.Dachzeichnung.Strecke(breite, tiefe))

            ' Untere Elemente
            If Not listeReihen.ContainsKey(maxClampHoehe) Then
                listeReihen.Add(maxClampHoehe, New List(Of Galnelio.Dachzeichnung.Strecke))
            End If
            listeReihen(maxClampHoehe).Add(New Galnelio.Dachzeichnung.Strecke(breite, tiefe))

            ' In portrait mode the rails are horizontal with y taken from the clamp line. In
            ' landscape mode the same mm values are used with the axes swapped: the line value
            ' becomes x and the segment runs along y.
            If ModulausrichtungHochkant Then
                For Each reihe As KeyValuePair(Of Double, List(Of Galnelio.Dachzeichnung.Strecke)) In listeReihen

                    Dim ListeEinlegeschiene As List(Of Galnelio.Dachzeichnung.Strecke)
                    ListeEinlegeschiene = Galnelio.Dachzeichnung.Strecke.bildeStrecken(reihe.Value)

                    For Each schiene As Galnelio.Dachzeichnung.Strecke In ListeEinlegeschiene

                        ' Die neue EinlegeSchiene  wird hier erzeugt
                        Dim posEinlegeschiene As New PointF(CSng(schiene.Start / 10), CSng(reihe.Key / 10))
                        Dim sizeEinlegeschiene As New SizeF(CSng(schiene.Laenge / 10), _
                                                            CSng(Gestellsystem.SchienenbreiteEindimensional_m * 100))
                        Dim einlegeschiene As Galnelio.Dachzeichnung.Controls.Rail

                        einlegeschiene = New Galnelio.Dachzeichnung.Controls.Rail(posEinlegeschiene, _
                                                                                       Skalierungsfaktor, _
                                                                                       RoofElemente, _
                                                                                       sizeEinlegeschiene, _
                                                                                       New List(Of Integer), _
                                                                                       Galnelio.Dachzeichnung.enumArtDerSchiene.EINLEGESCHIENE)
                        einlegeschiene.Selected = True
                        EinlegeSchienen.Add(einlegeschiene)

                    Next
                Next
            Else
                For Each reihe As KeyValuePair(Of Double, List(Of Galnelio.Dachzeichnung.Strecke)) In listeReihen

                    Dim ListeEinlegeschiene As List(Of Galnelio.Dachzeichnung.Strecke)
                    ListeEinlegeschiene = Galnelio.Dachzeichnung.Strecke.bildeStrecken(reihe.Value)

                    For Each schiene As Galnelio.Dachzeichnung.Strecke In ListeEinlegeschiene

                        ' Die neue EinlegeSchiene  wird hier erzeugt
                        Dim posEinlegeschiene As New PointF(CSng(reihe.Key / 10), CSng(schiene.Start / 10))
                        Dim sizeEinlegeschiene As New SizeF(CSng(Gestellsystem.SchienenbreiteEindimensional_m * 100), _
                                                            CSng(schiene.Laenge / 10))
                        Dim einlegeschiene As Galnelio.Dachzeichnung.Controls.Rail

                        einlegeschiene = New Galnelio.Dachzeichnung.Controls.Rail(posEinlegeschiene, _
                                                                                       Skalierungsfaktor, _
                                                                                       RoofElemente, _
                                                                                       sizeEinlegeschiene, _
                                                                                       New List(Of Integer), _
                                                                                       Galnelio.Dachzeichnung.enumArtDerSchiene.EINLEGESCHIENE)
                        einlegeschiene.Selected = True
                        EinlegeSchienen.Add(einlegeschiene)

                    Next
                Next
            End If
        End Sub

        ''' <summary>
        ''' Gibt eine Liste der Schiene(n) zurück, unter denen das angegebene Modul montiert oder befestigt ist/wird.
        ''' </summary>
        ''' <returns>Liste der Grundtäger</returns>
        ''' <remarks></remarks>
        ''' <history>
        ''' 03.08.2011
        '''   - Krg_98 Fix: nur wenn ein Modul wirklich unterhalb liegt wird die Schiene zurückgegeben
        ''' </history>
        Private Function getModultraegerUnterModul(ByVal p_pvm As Galnelio.Dachzeichnung.Controls.PVModul) As List(Of Galnelio.Dachzeichnung.Controls.Rail)
            ' Only EinlegeSchienen are searched, so the returned list holds inlay rails, which
            ' UeberkragungKoriegieren then moves and stretches.
            Dim AllGrundTrager As New List(Of Galnelio.Dachzeichnung.Controls.Rail)
            For Each modulschiene As Galnelio.Dachzeichnung.Controls.Rail In EinlegeSchienen
                If modulschiene.istHorizontal() Then

                    ' A horizontal rail matches when the module spans it vertically, with the rail
                    ' strictly inside the module's top and bottom. The rail must also fully cover
                    ' the module's width. Vertical rails use the same test with the axes swapped.
                    If ((p_pvm.Top_cm < modulschiene.Top_cm AndAlso p_pvm.Bottom_cm > modulschiene.Bottom_cm) AndAlso _
                        (p_pvm.Left_cm >= modulschiene.Left_cm AndAlso p_pvm.Right_cm <= modulschiene.Right_cm)) Then

                        AllGrundTrager.Add(modulschiene)

                    End If
                Else

                    If ((p_pvm.Left_cm < modulschiene.Left_cm AndAlso p_pvm.Right_cm > modulschiene.Right_cm) AndAlso _
                        (p_pvm.Top_cm >= modulschiene.Top_cm AndAlso p_pvm.Bottom_cm <= modulschiene.Bottom_cm)) Then

                        AllGrundTrager.Add(modulschiene)
                    End If

                End If
            Next

            Return AllGrundTrager

        End Function
#End Region

#End Region

#Region "Shared Funktionen"
        ''' <summary>
        ''' Testet ob es möglich ist parallel zur Dachkonstruktion eine Grundschiene zu montieren.
        ''' </summary>
        ''' <history>
        '''   24.05.2011
        '''   - Dokumentiert
        ''' </history>
        Public Shared Function GrundschieneParallelDachkonstruktion(ByVal DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung, ByVal p_ModuleHochkantMontiert As Boolean) As Boolean

            ' This is the same condition as DachKonstruktionenAusrichtungVertikal, but it takes
            ' the drawing data as a parameter so it can be evaluated without an instance.
            If (DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung()) OrElse _
                DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                Return True
            End If

            Return False

        End Function

        Private Overloads Shared Function erzeugeZusammenGefassteModulFelder( _
                ByVal p_ListeModule As System.Collections.Generic.ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), _
                ByVal p_AbstandHorizontal_mm As Double, _
                ByVal p_AbstandVertikal_mm As Double, _
                ByRef r_dach As Galnelio.Dachzeichnung.UserRoofComplete) _
                    As System.Collections.Generic.ICollection(Of IModulFeld)

            'Der Modulabstand muss verkleinert werden, da bei Toleranzen zzgl. Modulabstand, nicht benoetigte
            'Einzelfelder erzeugt werden. Normalerweise sind die Toleranzen naemlich nicht bekannt, es wird also
            'der dreifache Betrag angesetzt. Dieser kann aber real auch kleiner sein.
            Dim toleranz As Double = 0.01
            ' The 1 % enlargement turns, for example, a 20 mm gap into 20.2 mm.
            p_AbstandHorizontal_mm *= (1 + toleranz)
            p_AbstandVertikal_mm *= (1 + toleranz)

            ' All four neighbour lists are replaced before linking, so links from an earlier
            ' grouping are dropped. Portrait and landscape modules are processed in separate
            ' calls, so modules of different orientation are never linked.
            For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                modul.LinkeNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                modul.RechteNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                modul.ObereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                modul.UntereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Next

            For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                '4 Punkte
                Dim linksX, obererY, unteresY, rechtesX As Double
                linksX = modul.PositionInMM.X
                rechtesX = modul.PositionInMM.X + modul.sizeInMM.Width
                obererY = modul.PositionInMM.Y
                unteresY = modul.PositionInMM.Y + modul.sizeInMM.Height

                '4 Punkte (Nachbar)
                Dim links2X, obere2Y, unteres2Y, rechtes2X As Double

                For Each modul2 As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                    If modul Is modul2 Then
                        Continue For
                    End If

                    links2X = modul2.PositionInMM.X
                    rechtes2X = modul2.PositionInMM.X + modul2.sizeInMM.Width
                    obere2Y = modul2.PositionInMM.Y
                    unteres2Y = modul2.PositionInMM.Y + modul2.sizeInMM.Height

                    'linker nachbar?
                    If rechtes2X + p_AbstandHorizontal_mm >= linksX _
                            AndAlso rechtes2X < linksX Then

                        'liegt obere2Y ODER unteres2Y auf Strecke der anderen Kante? 
                        If (obere2Y >= obererY AndAlso obere2Y <= unteresY) OrElse _
                                (unteres2Y >= obererY AndAlso unteres2Y <= unteresY) Then
                            ' Every pair is visited twice, once from each side, so the Contains
                            ' checks keep the lists free of duplicates.
                            If Not modul.LinkeNachbarn.Contains(modul2) Then
                                modul.LinkeNachbarn.Add(modul2)
                            End If
                            If Not modul2.RechteNachbarn.Contains(modul) Then
                                modul2.RechteNachbarn.Add(modul)
                            End If
                        End If
                    End If

                    'rechter nachbar?
                    If links2X - p_AbstandHorizontal_mm <= rechtesX _
                            AndAlso links2X > rechtesX Then

                        'liegt obere2Y ODER unteres2Y auf Strecke der anderen Kante? 
                        If (obere2Y >= obererY AndAlso obere2Y <= unteresY) OrElse _
                                (unteres2Y >= obererY AndAlso unteres2Y <= unteresY) Then
                            If Not modul.RechteNachbarn.Contains(modul2) Then
                                modul.RechteNachbarn.Add(modul2)
                            End If
                            If Not modul2.LinkeNachbarn.Contains(modul) Then
                                modul2.LinkeNachbarn.Add(modul)
                            End If
                        End If
                    End If

                    'oberer nachbar?
                    If unteres2Y + p_AbstandVertikal_mm >= obererY _
                            AndAlso unteres2Y < obererY Then

                        'liegt links2X ODER rechtes2X auf Strecke der anderen Kante? 
                        If (links2X >= linksX AndAlso links2X <= rechtesX) OrElse _
                                (rechtes2X >= linksX AndAlso rechtes2X <= rechtesX) Then
                            If Not modul.ObereNachbarn.Contains(modul2) Then
                                modul.ObereNachbarn.Add(modul2)
                            End If
                            If Not modul2.UntereNachbarn.Contains(modul) Then
                                modul2.UntereNachbarn.Add(modul)
                            End If
                        End If
                    End If

                    'unterer nachbar?
                    If obere2Y - p_AbstandVertikal_mm <= unteresY _
                            AndAlso obere2Y >= unteresY Then

                        'liegt links2X ODER rechtes2X auf Strecke der anderen Kante? 
                        If (links2X >= linksX AndAlso links2X <= rechtesX) OrElse _
                                (rechtes2X >= linksX AndAlso rechtes2X <= rechtesX) Then
                            If Not modul.UntereNachbarn.Contains(modul2) Then
                                modul.UntereNachbarn.Add(modul2)
                            End If
                            If Not modul2.ObereNachbarn.Contains(modul) Then
                                modul2.ObereNachbarn.Add(modul)
                            End If
                        End If
                    End If
                Next
            Next

            ' Modules are taken from this working list in turn. Starting from the first remaining
            ' one, the base class collects its connected field. The field becomes one instance and
            ' its members are removed before the next round.
            Dim restliche As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            restliche.AddRange(p_ListeModule)

            ' Stays Nothing when the input is empty, which is why the public overload checks each
            ' result for Nothing.
            Dim modulfelder As List(Of IModulFeld) = Nothing
            Dim feld As List(Of Galnelio.Dachzeichnung.Controls.PVModul)

            While restliche.Count > 0
                feld = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                feld = PVscout.Gestellsystem.StatischesModulfeld.erzeugeZusammenhaengendesFeld(restliche(0), feld)

                If modulfelder Is Nothing Then
                    modulfelder = New List(Of IModulFeld)
                End If

                ' All fields share the same roof elements and drawing data; only their module
                ' lists differ.
                modulfelder.Add(New EinlegeSystem(feld, r_dach.RoofElemente1, r_dach.DatenZeichnung))
                For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In feld
                    restliche.Remove(modul)
                Next
            End While

            Return modulfelder
        End Function

        ''' <summary>
        ''' Erzeugt ggf. mehrere ModulFelder. Diese funktion prüft anhand der AbstandVertikal und AbstandHorizontal
        ''' ob die Module noch zum Modulfeld gehören. Es wird entweder eine Liste mit einem Modulfeld, oder mehreren 
        ''' Modulfeldern zurückgeben.
        ''' </summary>
        ''' <param name="p_ListeModule">Die Liste an Modul</param>
        ''' <param name="p_HochkantAbstandHorizontal_mm">Die lateral abstand zwischen dem Modulen hochkant.</param>
        ''' <param name="p_HochkantAbstandVertikal_mm">Die Vertikale Abstand zwischen dem Modulen hochkant.</param>
        ''' <param name="p_QuerAbstandHorizontal_mm">Die lateral abstand zwischen dem Modulen quer.</param>
        ''' <param name="p_QuerAbstandVertikal_mm">Die Vertikale Abstand zwischen dem Modulen quer.</param>
        ''' <remarks></remarks>
        ''' <history>
        ''' 02.05.2011
        '''  - zusammenhängendes Modulfeld wird nicht  mehr anhand von zweier schleife sondern anhand flood fill 
        ''' 22.11.2010
        '''   - Funktion aktualisiert und Parameter geändert
        ''' 26.05.2011
        '''   - Dokumentiert
        ''' </history>
        Public Overrides Function erzeugeZusammenGefassteModulFelder( _
                     ByVal p_ListeModule As System.Collections.Generic.ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), _
                     ByVal p_HochkantAbstandHorizontal_mm As Double, _
                     ByVal p_HochkantAbstandVertikal_mm As Double, _
                     ByVal p_QuerAbstandHorizontal_mm As Double, _
                     ByVal p_QuerAbstandVertikal_mm As Double, _
                     ByRef r_Dach As Galnelio.Dachzeichnung.UserRoofComplete, _
                     ByVal p_EinrueckungMontageschieneProzent As Double) _
                    As System.Collections.Generic.ICollection(Of IModulFeld)

            ' Portrait and landscape modules are grouped separately, each with its own gap pair.
            ' Two modules of different orientation therefore never end up in the same field.
            Dim hochKant As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim quer As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

            'Aufteilung in hochkant quer
            For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                If modul.Hochkant Then
                    hochKant.Add(modul)
                Else
                    quer.Add(modul)
                End If
            Next

            Dim modulfelder As List(Of IModulFeld)
            modulfelder = New List(Of IModulFeld)

            Dim modulfelder_J As ICollection(Of IModulFeld)
            ' The result holds portrait fields first, then landscape fields. It is an empty list,
            ' never Nothing, when neither call produces a field.
            modulfelder_J = erzeugeZusammenGefassteModulFelder(hochKant, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)

            If modulfelder_J IsNot Nothing Then
                modulfelder.AddRange(modulfelder_J)
            End If

            Dim modulfelder_Q As ICollection(Of IModulFeld)
            modulfelder_Q = erzeugeZusammenGefassteModulFelder(quer, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
            If modulfelder_Q IsNot Nothing Then
                modulfelder.AddRange(modulfelder_Q)
            End If

            Return modulfelder

        End Function
#End Region

    End Class

End Namespace
