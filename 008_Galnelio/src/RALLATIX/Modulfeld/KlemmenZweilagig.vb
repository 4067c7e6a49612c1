' Builds and holds the two-layer clamp mounting for one module field: base rails, module-carrier
' rails and fastening points, all kept in three lazily created lists. setzeGestellsystem clears
' the lists and, when the field has modules and at least one roof construction, fills them by
' running the alignment steps in a fixed order. setzeGestellsystemInRoofelemente then copies the
' lists into the roof elements and adds derived counts to the bill of materials.
' schienenVerlaengern extends the rails of a module row in one direction and rebuilds the carrier
' rails and fastening points afterwards. setzeGestellsystemInModulfeld refills the lists from
' rails and points supplied by the caller.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Statik

Namespace RALLATIX.Modulfeld

    Partial Public Class KlemmenZweilagig
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        ''' <summary>
        ''' Backing fields for the list properties below; the property getters create them on first
        ''' access.
        ''' </summary>
        Dim m_GrundSchienen As List(Of Rail)
        Dim m_ModultraegerSchienen As List(Of Rail)
        Dim m_BefestigungsPunkte As List(Of RafterPoint)

        Public Overrides Sub setzeGestellsystem()
            Try
                ' All three lists are emptied first, so an early exit below leaves the field with
                ' no rails or fastening points.
                GrundSchienen.Clear()
                ModultraegerSchienen.Clear()
                BefestigungsPunkte.Clear()

                'leeres Modulfeld -> alles was vorbelegt war löschen
                If Not hatModule(DatenZeichnung.DachElementHauptfeld) Then
                    Exit Sub
                End If

                'Modulfelder erzeugen-----------------------------------------------------------
                If DachKonstruktionen.Count > 0 Then
                    'vertikale oder horizontale Dachkonstruktion (Blechdach, Dachziegel?, Sparrendach)
                    BefestigungAufUntergrundWählen()
                    ' The steps run in this fixed order: base rails, carrier rails, fastening
                    ' points, then the extension; schienenVerlaengern later repeats only the
                    ' carrier-rail and fastening-point steps.
                    GrundschieneAusrichten()
                    ModultraegerschieneAusrichten()
                    BefestigungsPunkteAusrichten()
                    SchienenVerlängern()
                Else
                    'keine Dachkonstruktion -> keine Elemente erzeugen
                    For Each M As Galnelio.Dachzeichnung.Controls.PVModul In PvModule
                        'Module als fehlerhaft markieren
                        M.HasError = True
                    Next
                End If
            Catch ex As Exception
                Stop
            End Try
        End Sub

        ''' <summary>
        ''' Appends carrier rails before base rails; the material counts are added with +=, so each
        ''' call adds to the bill of materials again rather than replacing earlier values.
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As RoofElemente, ByRef r_bedarfsListe As BedarfsListe.BedarfsListe)
            r_roofElemente.ListeSchienen.AddRange(ModultraegerSchienen)
            r_roofElemente.ListeSchienen.AddRange(GrundSchienen)
            r_roofElemente.RafterPoints.AddRange(BefestigungsPunkte)

            r_bedarfsListe.AnzahlBefestigungsmittel_St += Anzahl100Befestigungen
            r_bedarfsListe.AnzahlEndklemmen_St += anzahlEndklemmen
            r_bedarfsListe.EndKlamme110 += anzahlEndklemmen110
            r_bedarfsListe.Klammerstücke += Anzahl100Klammerstücke
        End Sub

        ''' <summary>
        ''' Extends the rails of the row containing p_Modul in one direction, at most once per
        ''' module and direction, then rebuilds the carrier rails and fastening points; the base
        ''' rails are passed on but not rebuilt here.
        ''' </summary>
        Public Overrides Sub schienenVerlaengern(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)

            ' Set when p_Modul was already extended in the requested direction, which ends the
            ' method without any change.
            Dim ende As Boolean = False
            Dim _ModulFeld As ModulField
            Dim modulReiheModul As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim modulReiheKlemme As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim listeVerlaengern As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim r_modul As Galnelio.Dachzeichnung.Controls.PVModul

            'prüfen, ob das Modul in dieser Richtung schon verlängert wurde
            Select Case p_Richtung
                ' Modules are matched by ID, not by reference, so a different instance of the same
                ' module still counts as already extended.
                Case Galnelio.Typ.Richtung.LINKS
                    For Each modul_ As Galnelio.Dachzeichnung.Controls.PVModul In nachLinksVerlaengertePvms
                        If modul_.ID = p_Modul.ID Then
                            ende = True
                            Exit For
                        End If
                    Next

                Case Galnelio.Typ.Richtung.RECHTS
                    For Each modul_ As Galnelio.Dachzeichnung.Controls.PVModul In nachRechtsVerlaengertePvms
                        If modul_.ID = p_Modul.ID Then
                            ende = True
                            Exit For
                        End If
                    Next

                Case Galnelio.Typ.Richtung.UNTEN
                    For Each modul_ As Galnelio.Dachzeichnung.Controls.PVModul In nachUntenVerlaengertePvms
                        If modul_.ID = p_Modul.ID Then
                            ende = True
                            Exit For
                        End If
                    Next

                Case Galnelio.Typ.Richtung.OBEN
                    For Each modul_ As Galnelio.Dachzeichnung.Controls.PVModul In nachObenVerlaengertePvms
                        If modul_.ID = p_Modul.ID Then
                            ende = True
                            Exit For
                        End If
                    Next

            End Select

            If ende Then
                Exit Sub
            End If

            'zugehörige Reihe laden
            modulReiheKlemme = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            modulReiheModul = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            ' Of the two lists passed here, only modulReiheKlemme is read afterwards.
            DirectCast(RoofElemente, RoofElemente).setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(p_Modul, p_Richtung, modulReiheModul, modulReiheKlemme)

            'Module der Reihe sammeln, die verlängert werden müssen
            listeVerlaengern = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            For Each modul_ As Galnelio.Dachzeichnung.Controls.PVModul In modulReiheKlemme
                ' The module is fetched again by ID through getModul, so the relevance check and
                ' the extension work on this field's own instance.
                r_modul = DirectCast(getModul(modul_.ID), Galnelio.Dachzeichnung.Controls.PVModul)
                If istModulRelevantZumVerlaengern(r_modul, p_Richtung) Then
                    listeVerlaengern.Add(r_modul)
                End If
            Next

            _ModulFeld = Nothing
            ' The module field is found through the first module to be extended; if the index
            ' lookup or the list access throws, the exception is ignored and _ModulFeld stays
            ' Nothing.
            If listeVerlaengern IsNot Nothing AndAlso listeVerlaengern.Count > 0 Then
                Dim indexModulFeld As Integer = -1
                indexModulFeld = RoofElemente.getModulFeldID(listeVerlaengern(0).ID)
                Try
                    _ModulFeld = DirectCast(RoofElemente, RoofElemente).ListeModulFelder(indexModulFeld)
                Catch ex As Exception
                End Try
            End If

            ' This uses the first roof construction, so without one nothing is extended.
            If DachKonstruktionen.Count = 0 Then Exit Sub
            ' Hands the selected modules, both rail lists, the roof geometry and the four
            ' per-direction lists to the shared cross-bond extension routine.
            GestellsystemFunktionen.UeberkragungKoriegierenKreuzverbund(listeVerlaengern, p_Richtung, GrundSchienen, m_ModultraegerSchienen, DirectCast(RoofElemente, RoofElemente).GesamteDachkonstruktionAufDach, ModulausrichtungHochkant, DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion, Gestellsystem.SchienenbreiteEindimensional_m, BreiteDK_cm, Skalierungsfaktor, RoofElemente, nachLinksVerlaengertePvms, nachRechtsVerlaengertePvms, nachUntenVerlaengertePvms, nachObenVerlaengertePvms, _ModulFeld)

            'verlängerte Module sind nicht mehr fehlerhaft
            For Each X_ As Galnelio.Dachzeichnung.Controls.PVModul In listeVerlaengern
                ' Only the extended modules have their error flag cleared; other modules keep
                ' theirs.
                X_.HasError = False
            Next

            ' Fastening points are rebuilt from scratch after the carrier rails are realigned to
            ' the extended layout.
            BefestigungsPunkte.Clear()
            ModultraegerschieneAusrichten()
            BefestigungsPunkteAusrichten()

        End Sub

        ''' <summary>
        ''' Returns the theoretical number of hooks per square metre from module weight, the module
        ''' dimension that applies to its orientation, snow load and wind load, computed in Decimal
        ''' and returned as Double.
        ''' </summary>
        Protected Overrides Function getHakenProQmTheoretisch() As Double
            Dim result As Double
            Dim modulgewicht As Double
            Dim modulmass As Double
            Dim schneelast As Double
            Dim windlast As Double

            modulgewicht = ModulTyp.Gewicht
            ' VB's / operator divides in floating point, so a length of 1650 gives 1.65 rather
            ' than 1; landscape modules use the width instead.
            modulmass = CDbl(ModulTyp.Abmessungen.Laenge / 1000)
            If Not ModulausrichtungHochkant Then
                modulmass = CDbl(ModulTyp.Abmessungen.Breite / 1000)
            End If
            schneelast = CDbl(DatenZeichnung.Schneelast)
            windlast = CDbl(DatenZeichnung.Windlast)

            result = CDbl(DatenZeichnung.Statik.Lastberechnung.getHakenProQm(CDec(modulgewicht), CDec(modulmass), CDec(schneelast), CDec(windlast)))

            Return result
        End Function

        ''' <summary>
        ''' Indexes the first roof construction without a count check, so it expects
        ''' DachKonstruktionen to be non-empty.
        ''' </summary>
        Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
            'Modulfelder erzeugen-----------------------------------------------------------
            GestellsystemFunktionen.fehlerhafteModuleAufVerlaengernPruefenKreuzverbund(PvModule, GrundSchienen, ModultraegerSchienen, DirectCast(RoofElemente, RoofElemente).GesamteDachkonstruktionAufDach, ModulausrichtungHochkant, DachKonstruktionenAusrichtungVertikal, DachKonstruktionen(0).ArtDerDachkonstruktion, Gestellsystem.SchienenbreiteEindimensional_m, BreiteDK_cm, Skalierungsfaktor, RoofElemente, outofroof)

        End Sub

        ''' <summary>
        ''' Appends the given rails and points to the existing lists; rails of type Grundschiene go
        ''' to the base list and every other type goes to the carrier list.
        ''' </summary>
        Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As List(Of Rail), ByVal p_bfm As List(Of RafterPoint))


            For Each schiene As Rail In p_schienen

                If schiene.ArtDerSchiene = enumArtDerSchiene.Grundschiene Then
                    GrundSchienen.Add(schiene)
                Else
                    ModultraegerSchienen.Add(schiene)
                End If

            Next

            BefestigungsPunkte.AddRange(p_bfm)

        End Sub

        ''' <summary>
        ''' The getter never returns Nothing: if the setter stored Nothing, the next read creates a
        ''' new empty list.
        ''' </summary>
        Public Property GrundSchienen() As List(Of Rail)
            Get
                If m_GrundSchienen Is Nothing Then
                    m_GrundSchienen = New List(Of Rail)
                End If
                Return m_GrundSchienen
            End Get
            Set(ByVal Value As List(Of Rail))
                m_GrundSchienen = Value
            End Set
        End Property

        Public Property ModultraegerSchienen() As List(Of Rail)
            Get
                If m_ModultraegerSchienen Is Nothing Then
                    m_ModultraegerSchienen = New List(Of Rail)
                End If
                Return m_ModultraegerSchienen
            End Get
            Set(ByVal Value As List(Of Rail))
                m_ModultraegerSchienen = Value
            End Set
        End Property


        Public Property BefestigungsPunkte() As List(Of RafterPoint)
            Get
                If m_BefestigungsPunkte Is Nothing Then
                    m_BefestigungsPunkte = New List(Of RafterPoint)
                End If
                Return m_BefestigungsPunkte
            End Get
            Set(ByVal Value As List(Of RafterPoint))
                m_BefestigungsPunkte = Value
            End Set
        End Property

        ''' <summary>
        ''' DirectCast throws InvalidCastException when the drawing's mounting system is not a
        ''' ZweilagigesKlemmsystem.
        ''' </summary>
        Public ReadOnly Property Gestellsystem() As Global.PVscout.Gestellsystem.RALLATIX.ZweilagigesKlemmsystem
            Get
                Return DirectCast(Me.DatenZeichnung.Gestellsystem, Global.PVscout.Gestellsystem.RALLATIX.ZweilagigesKlemmsystem)
            End Get
        End Property

        ''' <summary>
        ''' Recomputed from the current module type and load data on every read.
        ''' </summary>
        Public ReadOnly Property HakenProQm() As Double
            Get
                Return Me.getHakenProQmTheoretisch
            End Get
        End Property

        ''' <summary>
        ''' Rebuilt on every read: the vertical sheet-metal list when Hochsicken is shown and
        ''' fastening is on the roof covering, otherwise the vertical rafter list for a rafter roof,
        ''' otherwise the horizontal list.
        ''' </summary>
        Public ReadOnly Property DachKonstruktionen() As List(Of Dachkonstruktion)
            Get
                If DatenZeichnung.HochsickenAnzeigen AndAlso DatenZeichnung.BaseGestellsystem.istBefestiungAufDachEindeckung() Then
                    Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.BLECHDACH)
                ElseIf DatenZeichnung.DachKonstruktion Is Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                    Return getVertikaleDk(Galnelio.Typ.Dachkonstruktion.SPARRENDACH)
                Else
                    Return getHorizontaleDk()
                End If
            End Get
        End Property

        Public ReadOnly Property DachKonstruktionenAusrichtungVertikal() As Boolean
            Get
                ' The first true case wins; the result is vertical for the 35-degree group with a
                ' vertical covering or for any rafter roof, and horizontal otherwise.
                Select Case True
                    Case Dachmaterial.getGruppe35grad AndAlso Dachmaterial.Eindeckung.istVertikal
                        Return True
                    Case Dachmaterial.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
                        Return True
                End Select
                Return False
            End Get
        End Property


        Public ReadOnly Property anzahlEndklemmen() As Integer
            Get
                ' Two end clamps per carrier rail, one per end; for example, 5 carrier rails give
                ' 10 end clamps.
                Return ModultraegerSchienen.Count * 2
            End Get
        End Property

    End Class

End Namespace
