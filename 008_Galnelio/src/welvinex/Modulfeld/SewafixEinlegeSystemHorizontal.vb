' Builds and keeps the rails and fastening points of a horizontal insertion mounting system on a
' static module field. The base rails, insertion rails and fastening points are shared lists that
' the other methods read and change. setzeGestellsystem rebuilds them from scratch.
' schienenVerlaengern extends the rails for the modules along one edge and then rebuilds the
' insertion rails and fastenings. setzeGestellsystemInRoofelemente copies the lists and connector
' counts into the roof elements and the requirements list. The roof constructions in use depend on
' the roof type and display mode, and hook density comes from module weight, module size and the
' spacings.
Imports PVscout.Gestellsystem
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.BedarfsListe
Imports Galnelio.Gestellsysteme
Imports Galnelio.Typ
Imports PVscout.Modulfeld.Controls

Namespace welvinex.Modulfeld
    Partial Public Class SewafixEinlegeSystemHorizontal
        Inherits StatischesModulfeld

        ''' <summary>
        ''' All three lists are cleared first, so a rebuild never doubles rails or points; if the
        ''' module position check fails, the method returns with the lists left empty.
        ''' </summary>
        Public Overrides Sub setzeGestellsystem()
            GrundSchienen.Clear()
            EinlegeSchienen.Clear()
            BefestigungsPunkte.Clear()

            If Not istModulInDiagonalenVerschiebung(Me.Gestellsystem.DiagonaleVerschiebung) Then
                Exit Sub
            End If

            ' The steps run in a fixed order: register, set the rail layer, insertion rails,
            ' mounting rails, then check all modules. If there are no roof constructions, every
            ' module is flagged with an error instead.
            If DachKonstruktionen.Count > 0 Then
                GestellsystemAnmelden()
                setzteSchienenLayer()
                setzeEinlegeSchienen()
                setzeMontageSchienenGeradeModulReiheManuell()
                AlleStatischenModulePrüfen()
            Else
                For Each m As PVModul In PvModule
                    m.HasError = True
                Next
            End If
        End Sub

        ''' <summary>
        ''' Appends to the caller's lists and adds to its connector counts rather than replacing
        ''' them, so calling this twice for the same field counts everything twice.
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As Galnelio.Dachzeichnung.RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)
            'Das Modul in die Roofelemente eintragen.
            r_roofElemente.ListeSchienen.AddRange(Me.EinlegeSchienen)
            r_roofElemente.ListeSchienen.AddRange(Me.GrundSchienen)
            r_roofElemente.RafterPoints.AddRange(Me.BefestigungsPunkte)

            r_bedarfsListe.VerbinderEinlegeSystemEinlegeSchiene += Me.VerbinderEinlegeEinlegeschiene
            r_bedarfsListe.VerbinderEinlegeSystemGrundSchiene += Me.VerbinderGrundschieneGrundschiene
            r_bedarfsListe.VerbinderGleichRailModulAndererGestell += Me.VerbinderGleichRailModulAndererGestell
            r_bedarfsListe.VerbinderEinlegeSystemSchieneVonEinlegeSystemEinlegeSchiene += Me.VerbinderEinlegeSchieneVonEinlegeschiene
        End Sub

        Public Overloads Overrides Sub schienenVerlaengern(ByVal p_Modul As PVModul, ByVal p_Richtung As Richtung)

            ' Becomes True when the module is already in the list of modules extended in the
            ' requested direction; the method then leaves without changes. A direction other than
            ' the four tested keeps it False.
            Dim teilanzeigen As Boolean = False

            If p_Richtung = Richtung.LINKS Then
                For Each m As PVModul In nachLinksVerlaengertePvms
                    If m.ID = p_Modul.ID Then
                        teilanzeigen = True
                        Exit For
                    End If
                Next
            ElseIf p_Richtung = Richtung.RECHTS Then
                For Each m As PVModul In nachRechtsVerlaengertePvms
                    If m.ID = p_Modul.ID Then
                        teilanzeigen = True
                        Exit For
                    End If
                Next
            ElseIf p_Richtung = Richtung.UNTEN Then
                For Each m As PVModul In nachUntenVerlaengertePvms
                    If m.ID = p_Modul.ID Then
                        teilanzeigen = True
                        Exit For
                    End If
                Next
            ElseIf p_Richtung = Richtung.OBEN Then
                For Each m As PVModul In nachObenVerlaengertePvms
                    If m.ID = p_Modul.ID Then
                        teilanzeigen = True
                        Exit For
                    End If
                Next
            End If

            If teilanzeigen Then
                Exit Sub
            End If

            Dim moduleGegenueber As New List(Of PVModul)
            Dim moduleGleicherKante As New List(Of PVModul)
            ' Both lists are filled by reference; only the modules on the same edge are used
            ' below.
            Me.RoofElemente.setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(p_Modul, p_Richtung, moduleGleicherKante, moduleGegenueber)

            Dim verlaengerbareModule As New List(Of PVModul)
            For Each r As PVModul In moduleGleicherKante
                ' Each module from the roof elements is looked up by ID as this field's own
                ' instance and kept only if it has an edge on the requested side.
                Dim modul As PVModul = DirectCast(Me.getModul(r.ID), PVModul)
                If Me.Richtung_hat_kante_auf_seite(modul, p_Richtung) Then
                    verlaengerbareModule.Add(modul)
                End If
            Next

            ' Without roof constructions nothing is extended, because the call below reads the first
            ' one.
            If Me.DachKonstruktionen.Count = 0 Then Exit Sub
            ' The four per-direction lists go to the helper together with the rails, and the early
            ' check at the top of this method reads those same lists.
            GestellsystemFunktionen.UeberkragungKoriegierenEinlegesystem(verlaengerbareModule, p_Richtung, Me.GrundSchienen, Me.EinlegeSchienen, Me.RoofElemente.GesamteDachkonstruktionAufDach, Me.ModulausrichtungHochkant, Me.DachKonstruktionenAusrichtungVertikal, Me.DachKonstruktionen(0).ArtDerDachkonstruktion, Me.Gestellsystem.SchienenbreiteEindimensional_m, Me.BreiteDK_cm, Me.Skalierungsfaktor, Me.RoofElemente, Me.nachLinksVerlaengertePvms, Me.nachRechtsVerlaengertePvms, Me.nachUntenVerlaengertePvms, Me.nachObenVerlaengertePvms)

            ' Modules that were extended lose their error flag.
            For Each m As PVModul In verlaengerbareModule
                m.HasError = False
            Next

            ' Only the fastening points are cleared before the insertion and mounting rails are
            ' set again; the base rails are not cleared here, unlike in setzeGestellsystem.
            BefestigungsPunkte.Clear()
            setzeEinlegeSchienen()
            setzeMontageSchienenGeradeModulReiheManuell()
        End Sub

        ''' <summary>
        ''' Module size is in metres: width by default, length when HochsickenAnzeigen is off. For
        ''' example, 1000 mm gives 1.0. The result is 1 when no calculation object exists.
        ''' </summary>
        Protected Overrides Function getHakenProQmTheoretisch() As Double
            Dim gewicht As Double = Me.ModulTyp.Gewicht
            Dim modulMass As Double = CDbl(Me.ModulTyp.Abmessung.Breite / 1000)
            If Not Me.DatenZeichnung.HochsickenAnzeigen Then
                modulMass = CDbl(Me.ModulTyp.Abmessung.Laenge / 1000)
            End If
            Dim sparrenAbstand As Double = CDbl(Me.Gestellsystem.Sparrenabstand)
            Dim lattenAbstand As Double = CDbl(Me.Gestellsystem.Lattenabstand)

            Dim ergebnis As Double = 1
            If Me.Gestellsystem.Befestigung.Berechnung IsNot Nothing Then
                ergebnis = CDbl(Me.Gestellsystem.Befestigung.Berechnung.getHakenProQm(CDec(gewicht), CDec(modulMass), CDec(sparrenAbstand), CDec(lattenAbstand)))
            End If

            ' Manual fastening or OhneMindestwert returns the raw value, even below 1; otherwise a
            ' value such as 0.6 is raised to 1.
            If Me.Gestellsystem.Befestigung.IstManuell OrElse Me.Gestellsystem.Befestigung.OhneMindestwert Then
                Return ergebnis
            End If

            If ergebnis < 1 Then
                Return 1
            End If

            Return ergebnis
        End Function

        Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
            ' Reads DachKonstruktionen(0) with no count check, so it needs at least one roof
            ' construction.
            GestellsystemFunktionen.fehlerhafteModuleAufVerlaengernPruefenEinlegesystem(Me.PvModule, Me.GrundSchienen, Me.EinlegeSchienen, Me.RoofElemente.GesamteDachkonstruktionAufDach, Me.ModulausrichtungHochkant, Me.DachKonstruktionenAusrichtungVertikal, Me.DachKonstruktionen(0).ArtDerDachkonstruktion, Me.Gestellsystem.SchienenbreiteEindimensional_m, Me.BreiteDK_cm, Me.Skalierungsfaktor, Me.RoofElemente, Me.outofroof)
        End Sub

        ''' <summary>
        ''' Sorts the given rails: the Traverse kind goes to the base rails and every other kind to
        ''' the insertion rails. Nothing is cleared first, so the rails are added to the lists
        ''' already present.
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInModulfeld(p_schienen As List(Of Rail), p_bfm As List(Of RafterPoint))
            For Each p_schiene In p_schienen
                If p_schiene.ArtDerSchiene = enumArtDerSchiene.Traverse Then
                    GrundSchienen.Add(p_schiene)
                Else
                    EinlegeSchienen.Add(p_schiene)
                End If
            Next

            BefestigungsPunkte.AddRange(p_bfm)
        End Sub

        Private _GrundSchienen As List(Of Rail)
        Public Property GrundSchienen As List(Of Rail)
            Get
                ' Created on first read, so callers never get Nothing; setting Nothing makes the
                ' next read create a new empty list.
                If _GrundSchienen Is Nothing Then _GrundSchienen = New List(Of Rail)
                Return _GrundSchienen
            End Get
            Set(value As List(Of Rail))
                _GrundSchienen = value
            End Set
        End Property

        Private _EinlegeSchienen As List(Of Rail)
        Public Property EinlegeSchienen As List(Of Rail)
            Get
                If _EinlegeSchienen Is Nothing Then _EinlegeSchienen = New List(Of Rail)
                Return _EinlegeSchienen
            End Get
            Set(value As List(Of Rail))
                _EinlegeSchienen = value
            End Set
        End Property


        Private _BefestigungsPunkte As List(Of RafterPoint)
        Public Property BefestigungsPunkte As List(Of RafterPoint)
            Get
                If _BefestigungsPunkte Is Nothing Then _BefestigungsPunkte = New List(Of RafterPoint)
                Return _BefestigungsPunkte
            End Get
            Set(value As List(Of RafterPoint))
                _BefestigungsPunkte = value
            End Set
        End Property

        Public ReadOnly Property Gestellsystem As Global.PVscout.Gestellsystem.welvinex.SewafixEinlegeSystemHorizontal
            Get
                ' TryCast returns Nothing when the drawing holds a different mounting system type.
                Return TryCast(Me.DatenZeichnung.Gestellsystem, Global.PVscout.Gestellsystem.welvinex.SewafixEinlegeSystemHorizontal)
            End Get
        End Property


        ''' <summary>
        ''' Worked out again on every read, so it follows the current module type and spacings.
        ''' </summary>
        Public ReadOnly Property HakenProQm As Double
            Get
                Return Me.getHakenProQmTheoretisch()
            End Get
        End Property


        Public ReadOnly Property DachKonstruktionen As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
            Get

                ' Checked in order: metal roof vertical when HochsickenAnzeigen is on and
                ' fastening is on the roof covering; otherwise rafter roof vertical; otherwise the
                ' horizontal roof constructions.
                If Me.DatenZeichnung.HochsickenAnzeigen AndAlso Me.DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung Then

                    Return Me.getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)
                ElseIf Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    Return Me.getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
                End If

                Return Me.getHorizontaleDk()
            End Get
        End Property

        Public ReadOnly Property DachKonstruktionenAusrichtungVertikal As Boolean
            Get
                ' Vertical when auto adjustment is on and vertical tile systems are present, or
                ' when the roof is a rafter roof; otherwise horizontal.
                If Me.DatenZeichnung.AusrichtungAutoAnpassen Then
                    If Me.DatenZeichnung.contains_Eindeckung_ziegelsysteme_senkrecht Then
                        Return True
                    End If
                End If

                If Me.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    Return True
                End If

                Return False
            End Get
        End Property

    End Class

End Namespace
