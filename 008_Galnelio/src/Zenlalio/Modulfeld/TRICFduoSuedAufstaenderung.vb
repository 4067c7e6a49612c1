Imports PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung
Imports Galnelio.Statik
Imports Calnovia.Montagesysteme.Auflastberechnung

Namespace Zenlalio.Modulfeld
    ''' <summary>
    ''' TRICF-Aufständerung
    ''' </summary>
    Partial Public Class TRICFduoSuedAufstaenderung
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        Private m_Schienen As List(Of Rail)
        Private m_Stuetzen As List(Of Rail)
        Private m_luecken As List(Of RectangleF)

        ''' <summary>
        ''' Es wird der Bedarf eines Typs ermittelt, Fall 1. 
        ''' " Die Methoden dienen der Berechnung in Flächendarstellung mittels Methode(Fall 1) "
        ''' </summary>
        ''' <remarks>Die Methode wird zum Erstellen einer "gleichmäßigen" Verteilung der Fußpunkte auf einer Fläche benötigt.
        ''' </remarks>
#Region "Haken"
        Protected Overrides Function getHakenProQmTheoretisch() As Double

            ' This frame has no per-square-metre hook count, so callers must not take this path.
            Throw New NotSupportedException
        End Function
#End Region

        ''' <summary>
        ''' Modulreihe wird um die Modulanzahl durch Anwendung verlängert.
        ''' </summary>
#Region "ModulreihenVerlaengern"
        Public Overrides Sub schienenVerlaengern(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_Richtung As Galnelio.Typ.Richtung)

            ' Rails of this frame cannot be extended module by module.
            Throw New NotSupportedException
        End Sub
#End Region

        ''' <summary>
        ''' Erstellt die Schienen
        ''' </summary>
#Region "Setze Gestellsystem für ein Modulfeld"
        Public Overrides Sub setzeGestellsystem()
            'Löschen der alten Schienen
            Schienen.Clear()
            'Dehnungsfugen werden eingetragen
            If Me.ModuleMatrixSchienenproReihe IsNot Nothing Then
                If Me.ModuleMatrixSchienenproReihe.Dehnungsfuge Is Nothing Then
                    ' A default expansion joint is only set when none exists, and an existing one
                    ' is kept unchanged.
                    Me.ModuleMatrixSchienenproReihe.Dehnungsfuge = New Galnelio.Dachzeichnung.Data.Dehnungsfuge(False, True, 0D, 100D, 0D, 18000D)
                End If
            End If

            For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In PvModule
                ' Only TRICF modules get spacing; other module types are skipped.
                Dim tricfModul As Zenlalio.Dachzeichnung.Controls.PVModulTRICF = TryCast(modul, Zenlalio.Dachzeichnung.Controls.PVModulTRICF)
                If tricfModul IsNot Nothing Then
                    ' This expects ModuleMatrixSchienenproReihe to be set whenever a TRICF module
                    ' is present. Both gaps are scaled by 100 before they are passed on.
                    Me.setzeModulabstand(tricfModul, _
                                         CDbl(Me.ModuleMatrixSchienenproReihe.getAbstandHorizontal(Me.Ausrichtung) * 100D), _
                                         CDbl(Me.ModuleMatrixSchienenproReihe.getAbstandVertikal(Me.Ausrichtung) * 100D))
                End If
            Next

            Me.ModulfeldteilerPruefen()
            Me.dehnungsfugenEintragen()

            'Die Schienen, Stuetzen und Luecken werden eingetragen
            Me.setzeSchienenStuetzenLuecken()
        End Sub
#End Region

        ''' <summary>
        ''' Objekte finden
        ''' </summary>
#Region "setzeGestellsystemInRoofelemente"
        Public Overrides Sub setzeGestellsystemInRoofelemente( _
                                                            ByRef r_roofElemente As RoofElemente, _
                                                            ByRef r_bedarfsListe As BedarfsListe.BedarfsListe)

            ' Appends without checking, so calling this twice lists the rails twice.
            r_roofElemente.ListeSchienen.AddRange(Schienen)

            'der Bedarf wird auf zwei verschiedene Bedarfslisten aufgeteilt. Bei Kieswanne auf die untere gelegt.
            If Me.hatModuleUnterModulfeld Then
                '(2015-03-13)
                'neuer Code, aufgesplittet nach Aufständerung und  Kieswanne
                If Me.hasKieswanneInModulfeldOrUnter Then
                    ' The demand is added to the given list, so totals build up across all fields
                    ' that write into it.
                    r_bedarfsListe.AnzahlTopfverlaengerungen += Me.AnzahlVerlängerungstopf
                    r_bedarfsListe.AnzahlKiesschutzelemente += Me.AnzahlTRICF
                    r_bedarfsListe.AnzahlKiesdrahtgeflechtRolle5_15m += Me.KiesdrahtgeflechtRollen
                    r_bedarfsListe.AnzahlWanneEcke += Me.AnzahlKiesWannenecken
                    r_bedarfsListe.AnzahlWanneSeite26 += Me.AnzahlKiesWannenlaengsseite
                    r_bedarfsListe.AnzahlWanneQuer += Me.AnzahlKiesWannenquerseite
                Else
                    '(2015-05-18)
                    'Dies wird hier bewußt auf die Bedarfsliste gepackt, damit die Verlaengerungstöpfe im Bedarf auftauchen, wenn
                    'Alu-Aufständerung mit Kieswanne vorhanden (die im Modulfeld liegt), aber wirklich keine Kieswanne auf der Fläche liegt.
                    'Und damit die Module in Hoehenabstufung Trapezblech mit 3m Fusspunktabstand die Öse bekommen
                    If RoofElemente.tabelleHatTypMitWPunkt(Me.RoofElemente.TypflaecheKassettenTrapez) OrElse Me.RoofElemente.TypflaecheFlachdach.hatTyp_AngestellteMontage Then
                        'oder wenn Flachdacheindeckung angestellt ist
                        r_bedarfsListe.AnzahlTopfverlaengerungen += Me.AnzahlVerlängerungstopf
                    End If
                End If
            Else
                '(2013-07-09) bisheriger Code. Wird nur verwendet, wenn keine Module auf dem Modulfeld liegen

                If Me.AnzahlModuleinModulfeldUnterModulfeld Then
                    r_bedarfsListe.AnzahlTopfverlaengerungen += Me.AnzahlVerlängerungstopf
                End If

            End If

            '(2013-04-14)
            'Damit wenn im Alu-Teil des Moduls eine 15 zugeschnitten werden muss, es einen Eintrag in der Ansicht Kleinteile gibt
            'Hier wird auch angenommen, dass nur 1 Typ innerhalb einer Fläche vorhanden ist.

            'In TRICF_Gestellmodule liegt jeweils pro Modulfeld ein Modul
            '(2014-09-02) Es können unterschiedliche Typen in TRICF_Gestellmodule sein
            For Each m In From k_roofelement_module As Galnelio.Dachzeichnung.Controls.PVModul In RoofElemente.ListePVModule _
                          Where k_roofelement_module.Beschreibung.StartsWith(R(Sprache.Schienen))

                ' This reaches every matching module in RoofElemente, not only those of this
                ' field, so when several fields run here the last one sets cptTyp.
                m.cptTyp = Me.cptTyp
            Next

        End Sub
#End Region

        ''' <summary>
        '''  (2013-04-02) Das Modulfeld hat kurzes oder langes Trapez.
        ''' </summary>
        ''' <remarks>
        ''' (2012-11-13) die Klemmen fehlen im Alu-Modul
        ''' </remarks>
#Region "fehlerhafteModuleAufVerlaengernPruefen"
        Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()

        End Sub
#End Region

        ''' <summary>
        ''' Setzt die Schienen ins Modulfeld ein. Desweiteren werden die Dehnungsfugen eingetragen.
        ''' </summary>
#Region "setzeGestellsystemInModulfeld"
        Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As List(Of Rail), ByVal p_bfm As List(Of RafterPoint))

            ' Adds to the rails already held and does not clear them first.
            Schienen.AddRange(p_schienen)

        End Sub
#End Region

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Private, so instances can only be created from within this class.
        ''' </summary>
        Private Sub New(ByVal p_Module As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_Roofelemente As RoofElemente, ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)

            MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
        End Sub

#Region "Eigenschaften"
        ''' <summary>
        ''' Enthält die Schienen des Gestellsystems
        ''' </summary>
        Public Property Schienen() As List(Of Rail)
            Get
                ' Never returns Nothing: a Nothing set through the setter is replaced by a new
                ' empty list on the next read.
                If m_Schienen Is Nothing Then
                    m_Schienen = New List(Of Rail)
                End If
                Return m_Schienen
            End Get
            Set(ByVal value As List(Of Rail))
                m_Schienen = value
            End Set
        End Property

        ''' <summary>
        ''' Enthält die Stützen der Alu-Aufständerung
        ''' </summary>
        Public Property Stuetzen() As List(Of Rail)
            Get
                ' Same lazy creation as Schienen, so callers can add without a null check.
                If m_Stuetzen Is Nothing Then
                    m_Stuetzen = New List(Of Rail)
                End If
                Return m_Stuetzen
            End Get
            Set(ByVal value As List(Of Rail))
                m_Stuetzen = value
            End Set
        End Property

        Public Property Luecken() As List(Of RectangleF)
            Get
                ' Same lazy creation as Schienen.
                If m_luecken Is Nothing Then
                    m_luecken = New List(Of RectangleF)
                End If
                Return m_luecken
            End Get
            Set(ByVal value As List(Of RectangleF))
                m_luecken = value
            End Set
        End Property

        ''' <summary>
        ''' Gibt das spezifische Standart-Gestellsystem zurück
        ''' </summary>
        Public ReadOnly Property Gestellsystem() As PVscout.Gestellsystem.Zenlalio.TRICFduoSuedAufstaenderung
            Get
                'Typprüfung bereits in New()
                Return CType(Me.DatenZeichnung.Gestellsystem, PVscout.Gestellsystem.Zenlalio.TRICFduoSuedAufstaenderung)
            End Get
        End Property
#End Region

#Region "Ermittle Randbereich des Modulfelds"
        Private ReadOnly Property Randbereiche() As ZoneEinteilungFlachdach
            Get
                ' A new zone split is built on every read from the current size and free edges, so
                ' changes to the field show up at once.
                Return New ZoneEinteilungFlachdach(Me.Modulfeldeigenschaften.Abmessung.Width, Me.Modulfeldeigenschaften.Abmessung.Height, Me.Modulfeldeigenschaften.FreierRandHorizontal, Me.Modulfeldeigenschaften.FreierRandVertikal)
            End Get
        End Property
        Private ReadOnly Property RandbereichObenUnten() As Double
            Get
                Return Me.Modulfeldabmessung.Hoehe_Konkav
            End Get
        End Property

        Private ReadOnly Property RandbereichLinksRechts() As Double
            Get
                Return Me.Modulfeldabmessung.Breite_Konkav
            End Get
        End Property

        Public ReadOnly Property AnzahlModuleInRandbereich() As Integer
            Get
                Dim anzahlModuleRandbereich As Integer = 0
                For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In Me.PvModule
                    ' Only modules flagged as edge modules count, and an empty field gives 0.
                    If modul.IstRandmodul Then
                        anzahlModuleRandbereich += 1
                    End If
                Next
                Return anzahlModuleRandbereich
            End Get
        End Property


#End Region

        Public ReadOnly Property anzahlEndklemmen As Integer
            Get
                Dim summeEndklemmen As Integer = 0
                ' Each value of ModulReihenVonOben holds several rows, and all rows of all lists
                ' are counted.
                For Each modulreih As List(Of ModulReihe) In Me.ModulReihenVonOben.Values
                    For Each m As ModulReihe In modulreih
                        ' Every row takes 4 end clamps whatever its module count, so 3 rows give
                        ' 12.
                        summeEndklemmen += 4
                    Next
                Next

                Return summeEndklemmen
            End Get
        End Property

        Public ReadOnly Property anzahlMittelklemmen As Integer
            Get
                Dim summeMittelklemmen As Integer = 0
                For Each modulreih As List(Of ModulReihe) In Me.ModulReihenVonOben.Values
                    For Each mr As ModulReihe In modulreih
                        ' Two middle clamps sit on each gap between neighbouring modules in a row:
                        ' 5 modules give (5 - 1) * 2 = 8, and a single module gives none.
                        summeMittelklemmen += (CInt(mr.ModuleDerReihe.Count) - 1) * 2
                    Next
                Next

                Return summeMittelklemmen
            End Get
        End Property

        Private ReadOnly Property AnzahlStuetzen() As Integer
            Get
                '(2012-10-04) Die Anzahl Stützen ergibt sich aus der Modulfeldbreite und die Anzahl der Module
                Dim summeStuetzen As Integer = 0
                For Each v As List(Of ModulReihe) In Me.ModulReihenVonOben.Values
                    For Each m As ModulReihe In v
                        ' A row of n modules stands on n + 1 supports: 5 modules need 6.
                        summeStuetzen += (CInt(m.ModuleDerReihe.Count) + 1)
                    Next
                Next
                Return summeStuetzen
            End Get
        End Property

        Private ReadOnly Property AnzahlVerbinder() As Integer
            Get
                'Verbinder werden im Gestellsystem von "links oben" nach rechts oben verlegt
                '(2012-10-12) Verbinder werden im Gestellsystem von oben nach unten soweit verlegt bist die ganze Trägerbohle nach rechts voll ist.
                'die Anzahl Verbinder hat eine Anzahlabhängigkeit zur Modulfeldbreite
                Dim summeVerbinder As Integer = 0
                For Each schiene In Me.Schienen
                    ' Each rail needs one connector per joint between segments of width Breite: a
                    ' rail of length 5000 with Breite 1700 gives Ceiling(2.94) = 3 segments and so
                    ' 2 connectors. Breite must not be zero, since the infinite quotient makes
                    ' CInt throw an OverflowException.
                    Dim anzahlVerbinderJeSchiene As Double = Math.Ceiling(schiene.Laenge / Me.ModuleMatrixSchienenproReihe.Breite)
                    summeVerbinder += CInt(anzahlVerbinderJeSchiene - 1)
                Next
                ' On top of the inner joints every rail adds a fixed 2, so the rail above ends
                ' with 2 + 2 = 4.
                summeVerbinder += (CInt(Me.Schienen.Count) * 2)
                Return summeVerbinder
            End Get
        End Property

        Private ReadOnly Property IstModulfeldKleiner10Mal10() As Boolean
            Get
                'ist das Modulfeld > als 10m soll eine Koppelstelle gemacht werden
                If Me.Hoehe > 10 OrElse Me.Breite > 10 Then
                    Return True
                End If
                Return False
            End Get
        End Property

        Private ReadOnly Property AnzahlMontageSetAuflastung() As Integer
            Get
                Dim anzmontageset As Integer = 0

                ' One mounting set is counted for each module that Alu_Aufbaumodul accepts.
                anzmontageset = Me.PvModule.Where(AddressOf Alu_Aufbaumodul).Count
                Return anzmontageset
            End Get
        End Property

        Private Property UebersichtBereiche As Dictionary(Of System.Drawing.Point, Tuple(Of PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich, Integer))

    End Class
End Namespace
