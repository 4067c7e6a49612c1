' Keeps the rack of a two-layer module field in three lists: base rails, module-carrier rails and
' fastening points. Each list is created on first read. setzeGestellsystem rebuilds them from
' scratch by placing the first module, then the carrier rails, then fasteners and ballast rails.
' schienenVerlaengern extends rails next to one module in one direction and then redoes fasteners
' and ballast rails. setzeGestellsystemInRoofelemente copies the lists out and adds component
' counts to the demand list, while setzeGestellsystemInModulfeld does the reverse, sorting
' incoming rails by their kind.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.PvModulAdapter
Imports Galnelio.Statik
Imports Galnelio.Typ
Imports PVscout.BaseGestellsystem
Imports PVscout.Dachzeichnung

Namespace elmenia.Modulfeld
Partial Public Class Zweilagig
    Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region " Fields "

    ''' <summary>
    ''' Base rails: every rail that setzeGestellsystemInModulfeld receives with kind Grundschiene
    ''' lands here.
    ''' </summary>
    Private m_GrundSchienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
    ''' <summary>
    ''' Carrier rails: every incoming rail of any other kind, plus the rails placed by
    ''' setzeSchienenMontageSchiene during a rebuild.
    ''' </summary>
    Private m_ModultraegerSchienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
    ''' <summary>
    ''' Fastening points, filled by setzeBefestigungsmittel and taken over as a whole by
    ''' setzeGestellsystemInModulfeld.
    ''' </summary>
    Private m_BefestigungsPunkte As List(Of RafterPoint)


#End Region

#Region " Properties public"

    ''' <summary>
    ''' CType passes Nothing through but throws InvalidCastException if the drawing holds a rack
    ''' system of another type, so setzeGestellsystem checks for Nothing before using it.
    ''' </summary>
    Public ReadOnly Property Gestellsystem() As PVscout.Gestellsystem.elmenia.Zweilagig
        Get
            Return CType(DatenZeichnung.Gestellsystem, PVscout.Gestellsystem.elmenia.Zweilagig)
        End Get
    End Property

    ''' <summary>
    ''' Same cast pattern as Gestellsystem: a different non-null type raises InvalidCastException.
    ''' </summary>
    Private ReadOnly Property BaseGestellsystem() As PVscout.BaseGestellsystem.LANNELIA
        Get
            Return CType(DatenZeichnung.BaseGestellsystem, PVscout.BaseGestellsystem.LANNELIA)
        End Get
    End Property

    ''' <summary>
    ''' The getter never returns Nothing; it creates an empty list on first read, so callers can
    ''' Clear or Add without a null check. Setting Nothing is allowed, and the next read replaces it
    ''' with a new empty list.
    ''' </summary>
    Public Property GrundSchienen() As List(Of Galnelio.Dachzeichnung.Controls.Rail)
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
    ''' Same lazy creation as GrundSchienen.
    ''' </summary>
    Public Property ModultraegerSchienen() As List(Of Galnelio.Dachzeichnung.Controls.Rail)
        Get
            If m_ModultraegerSchienen Is Nothing Then
                m_ModultraegerSchienen = New List(Of Galnelio.Dachzeichnung.Controls.Rail)
            End If
            Return m_ModultraegerSchienen
        End Get
        Set(ByVal value As List(Of Galnelio.Dachzeichnung.Controls.Rail))
            m_ModultraegerSchienen = value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy creation as GrundSchienen.
    ''' </summary>
    Public Property BefestigungsPunkte() As List(Of RafterPoint)
        Get
            If m_BefestigungsPunkte Is Nothing Then
                m_BefestigungsPunkte = New List(Of RafterPoint)
            End If
            Return m_BefestigungsPunkte
        End Get
        Set(ByVal value As List(Of RafterPoint))
            m_BefestigungsPunkte = value
        End Set
    End Property

    ''' <summary>
    ''' Recomputed on each read with no caching, so it follows the current module, orientation and
    ''' load settings.
    ''' </summary>
    Public ReadOnly Property HakenProQm() As Double
        Get
            Return getHakenProQmTheoretisch()
        End Get
    End Property

#End Region


#Region "Methods"

    ''' <summary>
    ''' Hands the faulty-module check to the shared cross-bond routine with both rail lists and the
    ''' first roof construction's expansion joint, so DachKonstruktionen must hold at least one
    ''' entry.
    ''' </summary>
    Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
        GestellsystemFunktionen.fehlerhafteModuleAufVerlaengernPruefenKreuzverbund(PvModule, _
                                                                                   GrundSchienen, _
                                                                                   ModultraegerSchienen, _
                                                                                   Roofelemente.GesamteDachkonstruktionAufDach, _
                                                                                   ModulausrichtungHochkant, _
                                                                                   AnzahlKonsoleProSpalte, _
                                                                                   DachKonstruktionen(0).Dehnungsfuge, _
                                                                                   Einstellungen.Aufstemmwinkel, _
                                                                                   CDec(AbstandModulReihen), _
                                                                                   VorhandeneModuleTxt, _
                                                                                   Roofelemente, _
                                                                                   Konsolerichtung)
    End Sub

#End Region

#Region " neue Funktionen/ Func "

    ''' <summary>
    ''' Ermittelt die theoretische Anzahl der Haken.
    ''' Die Rückgabe ist in Anzahl/qm.
    ''' </summary>
    Protected Overrides Function getHakenProQmTheoretisch() As Double
        Dim hakenproQm As Double
        Dim modulMass As Double
        Dim modulGewicht As Double
        Dim windlast As Double
        Dim schneelast As Double

        modulGewicht = AktuellesModul.Gewicht
        ' Portrait uses Laenge and landscape uses Breite, each scaled by 1/1000; a length of 1700
        ' gives 1.7.
        modulMass = CDbl(AktuellesModul.Abmessungen.Laenge / 1000)
        If Not ModulausrichtungHochkant Then
            modulMass = CDbl(AktuellesModul.Abmessungen.Breite / 1000)
        End If

        schneelast = CDbl(Einstellungen.Schneelast)
        windlast = CDbl(Einstellungen.Windlast)

        ' One hook per square metre is the result when no statics values exist for the mounting
        ' system.
        hakenproQm = 1
        If Einstellungen.Statik.getStatikwerte(DatenZeichnung.Montagesystem) IsNot Nothing Then
            ' The statics values compute hooks per square metre from weight, dimension, snow load
            ' and wind load, all converted to Decimal, and the result is converted back to Double.
            hakenproQm = CDbl(Einstellungen.Statik.getStatikwerte(DatenZeichnung.Montagesystem).berechneHakenProQm(CDec(modulGewicht), _
                                                                                                              CDec(modulMass), _
                                                                                                              CDec(schneelast), _
                                                                                                              CDec(windlast)))
        End If

        ' The floor of one applies only when neither IsVollbelegt nor IsNachweisVorhanden is set.
        ' A computed 0.6 returns 1 here, but 0.6 is returned unchanged if either flag is true.
        If Not Einstellungen.Statik.IsVollbelegt AndAlso Not Einstellungen.Statik.IsNachweisVorhanden Then
            If hakenproQm < 1 Then Return 1
        End If

        Return hakenproQm
    End Function

    ''' <summary>
    ''' Verlängern von bestehenden Modulen. Hier: Zweilagig
    ''' </summary>
    ''' <param name="p_Modul">Modul, welches als Bezugspunkt genutzt wird</param>
    ''' <param name="p_Richtung">Richtung, in welche die Module verlängert werden sollen</param>
    Public Overrides Sub schienenVerlaengern(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, _
                                              ByVal p_Richtung As Richtung)
        Dim modulFeld As Galnelio.Dachzeichnung.Controls.ModulField
        Dim inderModulneuModulVorhanden As Boolean
        Dim referenzModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Dim gegenueberModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Dim neueModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Dim indexModulfeld As Integer

        inderModulneuModulVorhanden = False

        ' Prüfen, ob das Modul bereits in diese Richtung verlängert wurde
        Select Case p_Richtung
            Case Richtung.LINKS
                For Each pv As Galnelio.Dachzeichnung.Controls.PVModul In nachLinksVerlaengertePvms
                    If pv.ID = p_Modul.ID Then
                        inderModulneuModulVorhanden = True
                        Exit For
                    End If
                Next
            Case Richtung.RECHTS
                For Each pv As Galnelio.Dachzeichnung.Controls.PVModul In nachRechtsVerlaengertePvms
                    If pv.ID = p_Modul.ID Then
                        inderModulneuModulVorhanden = True
                        Exit For
                    End If
                Next
            Case Richtung.UNTEN
                For Each pv As Galnelio.Dachzeichnung.Controls.PVModul In nachUntenVerlaengertePvms
                    If pv.ID = p_Modul.ID Then
                        inderModulneuModulVorhanden = True
                        Exit For
                    End If
                Next
            Case Richtung.OBEN
                For Each pv As Galnelio.Dachzeichnung.Controls.PVModul In nachObenVerlaengertePvms
                    If pv.ID = p_Modul.ID Then
                        inderModulneuModulVorhanden = True
                        Exit For
                    End If
                Next
        End Select

        ' Modules are matched by ID, not by reference. A direction outside the four cases leaves
        ' the flag False and extension goes ahead.
        If inderModulneuModulVorhanden Then
            Exit Sub
        End If

        ' Both lists start empty and are filled by the next call, which sorts the modules sharing
        ' an edge with p_Modul in the given direction.
        gegenueberModule = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        referenzModule = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

        ' sich die Referenzmodule holen
        Roofelemente.setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(p_Modul, _
                                                                                  p_Richtung, _
                                                                                  referenzModule, _
                                                                                  gegenueberModule)

        neueModule = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        For Each pv1 As Galnelio.Dachzeichnung.Controls.PVModul In referenzModule
            ' Each reference module is replaced by the object getModul returns for its ID. Only
            ' those that pass istModulRelevantZumVerlaengern for this direction are kept.
            Dim neuesModul As Galnelio.Dachzeichnung.Controls.PVModul = getModul(pv1.ID)
            If istModulRelevantZumVerlaengern(neuesModul, p_Richtung) Then
                neueModule.Add(neuesModul)
            End If
        Next

        modulFeld = Nothing
        ' The field index comes from the first new module only. Any exception from the indexer is
        ' caught, so modulFeld stays Nothing and is passed on as such.
        If neueModule IsNot Nothing AndAlso neueModule.Count > 0 Then
            indexModulfeld = -1
            indexModulfeld = Roofelemente.getModulFeldID(neueModule(0).ID)
            Try
                modulFeld = Roofelemente.ListeModulFelder(indexModulfeld)
            Catch ex As Exception
            End Try
        End If

        ' Without a roof construction the method ends here, since DachKonstruktionen(0) is read
        ' next. The fasteners and ballast rails are then not redone.
        If DachKonstruktionen.Count = 0 Then Exit Sub
        ' The carrier rails go in as the backing field, bypassing the property's lazy creation,
        ' together with the four per-direction lists used for the duplicate check above.
        GestellsystemFunktionen.UeberkragungKoriegierenKreuzverbund(neueModule, p_Richtung, GrundSchienen, m_ModultraegerSchienen, Roofelemente.GesamteDachkonstruktionAufDach, ModulausrichtungHochkant, AnzahlKonsoleProSpalte, DachKonstruktionen(0).Dehnungsfuge, Einstellungen.Aufstemmwinkel, CDec(AbstandModulReihen), VorhandeneModuleTxt, Roofelemente, nachLinksVerlaengertePvms, nachRechtsVerlaengertePvms, nachUntenVerlaengertePvms, nachObenVerlaengertePvms, modulFeld)

        For Each pv As Galnelio.Dachzeichnung.Controls.PVModul In neueModule
            ' New modules are flagged so their items are not set now. setzeGestellsystem sets this
            ' flag to True only on its path without roof constructions.
            pv.CanSetPvmsItemsNow = False
        Next

        ' The points are cleared first because setzeBefestigungsmittel adds to the list, and old
        ' points would otherwise stay alongside the new ones.
        BefestigungsPunkte.Clear()
        ' Fasteners come before ballast rails, the same order as in setzeGestellsystem.
        setzeBefestigungsmittel()
        setzeSchienenAuflastschienen()

    End Sub


    Public Overrides Sub setzeGestellsystem()
        Try
            'Falls noch keine Dehnungsfuge vorhanden, eine setzen.
            If (Me.Gestellsystem IsNot Nothing) AndAlso (Me.Gestellsystem.Dehnungsfuge Is Nothing) Then
                ' A default joint is created only when none exists, so a joint already on the rack
                ' system survives every rebuild.
                Me.Gestellsystem.Dehnungsfuge = New Galnelio.Dachzeichnung.Data.Dehnungsfuge(True, True, 50, 50, 12000, 12000)
            End If
            '----------------------------------------------
            ' Listen leeren

            GrundSchienen.Clear()
            ModultraegerSchienen.Clear()
            BefestigungsPunkte.Clear()

            ' An unsupported mounting type leaves all three lists empty and flags no module as
            ' faulty.
            If Not pruefeMontageart(Einstellungen.Montageart) Then
                Return
            End If

            '----------------------------------------------      
            ' Schienen Positionieren und Befestigungspunkte Setzen
            If DachKonstruktionen.Count > 0 Then

                ' The order here is first module, carrier rails, fasteners, ballast rails, then
                ' EndeSetzeGestellsystem. Only the carrier rail list is passed for rail placement.
                setzeErstesModul()

                setzeSchienenMontageSchiene(Me.ModultraegerSchienen, _
                              ModulSpaltenVonLinks, _
                              ModulReihenVonOben, _
                              Einstellungen.Ausrichtung, _
                              Einstellungen.Aufstemmwinkel, _
                              VorhandeneModuleTxt, _
                              Roofelemente, _
                              ModulausrichtungHochkant, _
                              Einstellungen.Raster, _
                              Me.Konsolenausrichtung)

                setzeBefestigungsmittel()
                setzeSchienenAuflastschienen()
                EndeSetzeGestellsystem()
                ' Returning here skips the flag loop below, which runs only when there is no roof
                ' construction.
                Return
            End If

            ' With no roof construction no rails or points are placed; the modules are only marked
            ' so their items can be set.
            For Each pvModul As Galnelio.Dachzeichnung.Controls.PVModul In PvModule
                pvModul.CanSetPvmsItemsNow = True
            Next

        Catch ex As Exception
            ' A failed rebuild leaves no partial rails or points, and every module of the field
            ' is flagged as faulty.
            DebugX()
            GrundSchienen.Clear()
            ModultraegerSchienen.Clear()
            BefestigungsPunkte.Clear()
            For Each pvModul As Galnelio.Dachzeichnung.Controls.PVModul In PvModule
                pvModul.HasError = True
            Next
        End Try

    End Sub


    ''' <summary>
    ''' Versenden von Bedarfslisten der einzelnen Komponenten;
    ''' wird beim Berechnen ausgelöst
    ''' </summary>
    ''' <param name="r_roofElemente">Dachzeichnungskomponenten</param>
    ''' <param name="r_bedarfsListe">Bedarfsliste des Gestellsystems</param>
    Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)

        ' Entries are appended to what the roof elements already hold, carrier rails first and
        ' then base rails.
        r_roofElemente.ListeSchienen.AddRange(Me.ModultraegerSchienen)
        r_roofElemente.ListeSchienen.AddRange(Me.GrundSchienen)
        r_roofElemente.RafterPoints.AddRange(BefestigungsPunkte)

        'Bedarfsliste aktuallisieren
        r_bedarfsListe.EckStielKurz += Me.AnzahlEckstielKurz
        ' Counts are added to the running totals, so each field contributes its own share to the
        ' shared demand list.
        r_bedarfsListe.EckStielLang += Me.AnzahlEckstielLang
        r_bedarfsListe.Winkelverbinder += Me.AnzahlWinkelverbinder
        r_bedarfsListe.Aufständerung70 += Me.AnzahlAufständerung70
        r_bedarfsListe.Schienenverbinder += Me.AnzahlSchienenverbinder

    End Sub

    ''' <summary>
    ''' Übernehmen der Schienen und Befestigungspunkte in das Modulfeld
    ''' </summary>
    ''' <param name="p_schienen">Schienen</param>
    ''' <param name="p_bfm">Befestigungspunkte</param>
    Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail), ByVal p_bfm As List(Of RafterPoint))

        Dim r_schiene As Galnelio.Dachzeichnung.Controls.Rail

        ' Any kind other than Grundschiene goes to the carrier rails. Existing entries in both
        ' lists are kept and the new ones are appended.
        For Each r_schiene In p_schienen
            If r_schiene.ArtDerSchiene = enumArtDerSchiene.Grundschiene Then
                GrundSchienen.Add(r_schiene)
            Else
                ModultraegerSchienen.Add(r_schiene)
            End If
        Next

        ' List.AddRange throws ArgumentNullException if p_bfm is Nothing, after the rails have
        ' already been added.
        BefestigungsPunkte.AddRange(p_bfm)

    End Sub

    ''' <summary>
    ''' Only forwards to the base constructor; the three lists stay Nothing until first read.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Forwards the modules, roof elements and drawing data unchanged to the base class.
    ''' </summary>
    Private Sub New(ByVal p_Module As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_Roofelemente As RoofElemente, ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
        MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
    End Sub

#End Region


End Class
End Namespace
