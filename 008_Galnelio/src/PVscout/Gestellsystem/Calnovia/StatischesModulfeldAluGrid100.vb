Imports PVscout.Gestellsystem.Calnovia
Imports Galnelio.Dachzeichnung
Imports Galnelio.Helper
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Auslegung
Imports Galnelio.Typ
Imports Calnovia.Montagesysteme.AluGrid100
Imports PVscout.Dachzeichnung

Namespace PVscout.Gestellsystem.Calnovia
    Public Class StatischesModulfeldAluGrid100
        Inherits StatischesModulfeld

        Public Sub New()
            MyBase.New()
        End Sub


        Public Property Schienen As List(Of Controls.Rail)
            Get
                ' The list is created on first access, so a setter call with Nothing is followed
                ' by a fresh empty list on the next read.
                If m_Schienen Is Nothing Then
                    m_Schienen = New List(Of Controls.Rail)
                End If
                Return m_Schienen
            End Get
            Set(value As List(Of Controls.Rail))
                m_Schienen = value
            End Set
        End Property
        Private m_Schienen As List(Of Controls.Rail)

        Public ReadOnly Property PVGeneratorEinheiten As List(Of Controls.IGeneratorEinheit)
            Get
                'Liste der PVGeneratorEinheiten bilden. Dafür jedes Modul iterieren, aber nur wenn 
                'Dessen FElleinheit noch nicht in der Liste enthalten ist aufnehmen
                Dim FelderListe As New List(Of Controls.IGeneratorEinheit)
                ' The list is rebuilt on every access and holds each unit once, in the order its
                ' first module appears.
                For Each modul As Controls.PVModul In Me.PvModule
                    If (Not FelderListe.Contains(modul.PvGeneratorEinheit)) Then
                        FelderListe.Add(modul.PvGeneratorEinheit)
                    End If
                Next
                Return FelderListe
            End Get
        End Property

        'Methoden der Vorgängerklasse
        ''' <summary>
        ''' konstruktor
        ''' </summary>
        Protected Sub New(ByVal p_Module As List(Of Controls.PVModul), ByVal p_Roofelemente As RoofElemente, p_DatenZeichnung As DatenDachzeichnung)
            MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
        End Sub
        Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
            'wenn alles klappt werden die module nie fehlerhaft
        End Sub
        Protected Overrides Function getHakenProQmTheoretisch() As Double
        End Function
        Public Overrides Sub schienenVerlaengern(p_Modul As Controls.PVModul, p_Richtung As Galnelio.Typ.Richtung)
            'nicht implementiert
        End Sub



        Public Overrides Sub setzeGestellsystem()
            'alle vorhandenen schienen in den statischen modulfeldern löschen
            Me.Schienen.Clear()
            setzeBodenschienen()
        End Sub


        Public ReadOnly Property Gestellsystem As AluGrid100
            Get
                ' DatenZeichnung.Gestellsystem has to hold an AluGrid100, or the conversion fails.
                Return DatenZeichnung.Gestellsystem
            End Get
        End Property


        Protected Sub setzeBodenschienen()
            'erzeuge die Bodenschienen
            setzeBodenschienen(Gestellsystem.SchienenbreiteEindimensional_m,
                              Gestellsystem.VertikalAbstand_m(False),
                              RoofElemente,
                              Skalierungsfaktor)
        End Sub

        'diese property wird benötigt, um die schienen auf dem dach zu verteilen
        'dazu werden die pvgeneratoreinheiten nach ihrer y/x einordnung sortiert
        Protected ReadOnly Property ZusammenhaengendePvGeneratorEinheitenVonLinks As SortedDictionary(Of Double, List(Of GeneratorEinheitAluGrid100Spalte))
            Get
                ' The dictionary is rebuilt on every access, including each indexer lookup inside
                ' the loops of setzeGestellsystemInRoofelemente.
                Dim liste = New SortedDictionary(Of Double, List(Of GeneratorEinheitAluGrid100Spalte))
                'Liste der Aktuell verfügbaren Generatoreinheiten, die noch nicht in der Liste enthalten sind
                Dim linkeKantenControls = New List(Of GeneratorEinheitAluGrid100Control)
                ' Units without an upper neighbour start a column. Keys are X_Links_mm in
                ' ascending order, and columns with identical X share one list. Every unit must be
                ' a GeneratorEinheitAluGrid100Control or the loop cast fails.
                For Each generatorEinheit As GeneratorEinheitAluGrid100Control In Me.PVGeneratorEinheiten
                    'ist die Einheit eine obere Kante?
                    If (Not generatorEinheit.hatOberenNachbar) Then
                        linkeKantenControls.Add(generatorEinheit)
                    End If
                Next
                'generatorEinheiten nach y/x einordnen
                For Each linkeKante In linkeKantenControls
                    Dim spalte = New GeneratorEinheitAluGrid100Spalte(linkeKante)
                    If (Not liste.ContainsKey(spalte.X_Links_mm)) Then
                        liste.Add(spalte.X_Links_mm, New List(Of GeneratorEinheitAluGrid100Spalte))
                    End If
                    liste(spalte.X_Links_mm).Add(spalte)
                Next
                Return liste
            End Get
        End Property

        'diese property wird benötigt, um die schienen auf dem dach zu verteilen
        'dazu werden die pvgeneratoreinheiten nach ihrer y/x einordnung sortiert
        Protected ReadOnly Property ZusammenhaengendePvGeneratorEinheitenReihenVonOben As SortedDictionary(Of Double, List(Of GeneratorEinheitAluGrid100Reihe))
            Get
                Dim liste = New SortedDictionary(Of Double, List(Of GeneratorEinheitAluGrid100Reihe))
                'Liste der Aktuell verfügbaren Generatoreinheiten, die noch nicht in der Liste enthalten sind
                Dim linkeKantenControls = New List(Of Controls.IGeneratorEinheit)
                ' Units without a left neighbour start a row, keyed by Y_Oben_mm from top to
                ' bottom. This depends on neighbour links that only
                ' erzeugeZusammenGefassteModulFelder sets.
                For Each generatorEinheit As GeneratorEinheitAluGrid100Control In Me.PVGeneratorEinheiten
                    'ist die Einheit eine Linke Kante?
                    If (Not generatorEinheit.hatLinkenNachbar) Then
                        linkeKantenControls.Add(generatorEinheit)
                    End If
                Next
                'generatorEinheiten nach y/x einordnen
                For Each linkeKante As GeneratorEinheitAluGrid100Control In linkeKantenControls
                    Dim reihe = New GeneratorEinheitAluGrid100Reihe(linkeKante)
                    If (Not liste.ContainsKey(reihe.Y_Oben_mm)) Then
                        liste.Add(reihe.Y_Oben_mm, New List(Of GeneratorEinheitAluGrid100Reihe))
                    End If
                    liste(reihe.Y_Oben_mm).Add(reihe)
                Next
                Return liste
            End Get
        End Property

        Public Overrides Sub setzeGestellsystemInModulfeld(p_schienen As List(Of Controls.Rail), p_bfm As List(Of Controls.RafterPoint))
            'neue schienen liste aufbauen
            Schienen.AddRange(p_schienen)
        End Sub
        Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As RoofElemente, ByRef r_bedarfsListe As BedarfsListe.BedarfsListe)
            'alle schienen in die roofelemente schreiben
            r_roofElemente.ListeSchienen.AddRange(Me.Schienen)
            Dim mittelklemmen = 0
            Dim letzteAnzahlElemente = 0
            Dim endklemmen = 0
            'anzahl der mittelklemmen bestimmen: je generatoreinheitenreihe die anzahl ihrer elemente
            For Each yPosition As Double In Me.ZusammenhaengendePvGeneratorEinheitenReihenVonOben.Keys
                For Each reihe As GeneratorEinheitAluGrid100Reihe In Me.ZusammenhaengendePvGeneratorEinheitenReihenVonOben(yPosition)
                    mittelklemmen += reihe.AnzahlElemente
                    letzteAnzahlElemente = reihe.AnzahlElemente
                Next
            Next
            ' The row visited last, meaning the largest Y_Oben_mm key and the last entry in its
            ' list, is counted a second time. Example: rows of 3, 4 and 5 elements give 3 + 4 + 5
            ' + 5 = 17 middle clamps. With no rows the count stays 0.
            mittelklemmen += letzteAnzahlElemente
            'je spalte zwei endklemmen
            For Each xPosition As Double In Me.ZusammenhaengendePvGeneratorEinheitenVonLinks.Keys
                ' Two end clamps are added per distinct X_Links_mm key, not per column. Columns
                ' whose left edges share exactly the same X are counted only once.
                endklemmen += 2
            Next
            'bei jeder sechsten reihe kommen endklemmen je element hinzu
            Dim reihenIntervall = 6
            Dim reihenZaehler = 0
            ' The counter runs over all rows from top to bottom and, within one Y, in list order.
            ' The sixth, twelfth and later rows each add two end clamps per element. Example: 13
            ' rows add clamps for rows 6 and 12 only.
            For Each yPosition As Double In Me.ZusammenhaengendePvGeneratorEinheitenReihenVonOben.Keys
                For Each reihe As GeneratorEinheitAluGrid100Reihe In Me.ZusammenhaengendePvGeneratorEinheitenReihenVonOben(yPosition)
                    reihenZaehler += 1
                    If reihenZaehler = reihenIntervall Then
                        reihenZaehler = 0
                        endklemmen += reihe.AnzahlElemente * 2
                    End If
                Next
            Next
            'bedarfsliste aktualisieren
            r_bedarfsListe.AnzahlMittelklemmen_St = r_bedarfsListe.AnzahlMittelklemmen_St + mittelklemmen
            ' This adds one per distinct generator unit in the field.
            r_bedarfsListe.AnzahlDialogVertrebungAufstaenderung_St += Me.PVGeneratorEinheiten.Count
            r_bedarfsListe.AnzahlEndklemmen_St += endklemmen
        End Sub
        Private Sub setzeBodenschienen(ByVal SchienenbreiteEindimensional_m As Single,
                                     ByVal VertikalAbstand_m As Single,
                                     ByVal RoofElemente As RoofElemente,
                                     ByVal p_Skalierungsfaktor As Single)
            ' Multiplying metres by 500 gives half the value in millimetres. Example: a 0.04 m
            ' rail width becomes 20 mm. The same applies to the gap below.
            Dim schienenbreite_m As Single = SchienenbreiteEindimensional_m * 500
            Dim InterModulAbstand_m As Single = VertikalAbstand_m * 500
            'dazu diese konz:
            'in einer map mit key die anbindungsstelle und value die strecken alle relevanten punkte suchen
            'und dann die einzelnen stellen verbinden.
            Dim Vertrieblung_Strecken As New SortedDictionary(Of Double, List(Of Galnelio.Dachzeichnung.Strecke))

            'erlaubte abweichung
            Dim genauigkeit As Double = 10

            Dim i_reihen = 0 'laufparamter der Modulreihen
            Dim streckenLaenge As Double
            Dim streckenStart As Double
            For Each modulReihenListe In Me.ZusammenhaengendePvGeneratorEinheitenReihenVonOben.Values
                'key bildung: oberhalb und unterhalb der modulreihe je eine schiene
                Dim obereYBalken As Double = modulReihenListe(0).Y_Oben_mm - schienenbreite_m - InterModulAbstand_m
                Dim untereYBalken As Double = modulReihenListe(0).Y_Unten_mm + InterModulAbstand_m - schienenbreite_m
                For Each modulReihe As GeneratorEinheitAluGrid100Reihe In modulReihenListe
                    'eine bereits vorhandene anbindungsstelle innerhalb der genauigkeit wird wiederverwendet
                    obereYBalken = findeKey(New List(Of Double)(Vertrieblung_Strecken.Keys), modulReihe.Y_Oben_mm - schienenbreite_m - InterModulAbstand_m, genauigkeit)
                    untereYBalken = modulReihe.Y_Unten_mm + InterModulAbstand_m - schienenbreite_m
                    If Not Vertrieblung_Strecken.ContainsKey(obereYBalken) Then
                        Vertrieblung_Strecken.Add(obereYBalken, New List(Of Galnelio.Dachzeichnung.Strecke))
                    End If
                    If Not Vertrieblung_Strecken.ContainsKey(untereYBalken) Then
                        Vertrieblung_Strecken.Add(untereYBalken, New List(Of Galnelio.Dachzeichnung.Strecke))
                    End If
                    streckenLaenge = Gestellsystem.Berechnungen.Schienenlaenge_mm(modulReihe.AnzahlElemente)
                    streckenStart = modulReihe.X_Links_mm
                    streckenLaenge = modulReihe.X_Rechts_mm - modulReihe.X_Links_mm
                    Vertrieblung_Strecken(obereYBalken).Add(New Galnelio.Dachzeichnung.Strecke(streckenStart, modulReihe.X_Links_mm + streckenLaenge))
                    Vertrieblung_Strecken(untereYBalken).Add(New Galnelio.Dachzeichnung.Strecke(streckenStart, modulReihe.X_Links_mm + streckenLaenge))
                    i_reihen += 1
                    Console.WriteLine(i_reihen)
                Next
            Next
            'jetzt für jede Y position die strecken zusammenfassen
            For Each kvpair In Vertrieblung_Strecken
                ' All segments collected at one key go to Strecke.bildeStrecken together. Each
                ' returned section becomes its own rail.
                Dim strecken = Galnelio.Dachzeichnung.Strecke.bildeStrecken(kvpair.Value)
                For Each abschnitt In strecken
                    ' Dividing by 10 turns the millimetre positions and lengths into centimetres
                    ' for the rail control. The height converts metres to centimetres, so 0.04 m
                    ' becomes 4 cm.
                    Dim pos = New System.Drawing.PointF(CSng(abschnitt.Start / 10), CSng(kvpair.Key / 10))
                    Dim schienenMaße = New System.Drawing.SizeF(CSng(abschnitt.Laenge / 10), SchienenbreiteEindimensional_m * 100)
                    Dim schiene = New Controls.Rail(pos, p_Skalierungsfaktor, RoofElemente, schienenMaße, New List(Of Integer), enumArtDerSchiene.Bodenschiene)
                    schiene.Selected = True
                    Schienen.Add(schiene)
                Next
            Next
        End Sub
        Public Overrides Function erzeugeZusammenGefassteModulFelder(p_ListeModule As ICollection(Of Controls.PVModul),
                                                                    p_HochkantAbstandHorizontal_mm As Double,
                                                                    p_HochkantAbstandVertikal_mm As Double,
                                                                    p_QuerAbstandHorizontal_mm As Double,
                                                                    p_QuerAbstandVertikal_mm As Double,
                                                                    ByRef r_Dach As UserRoofComplete,
                                                                    p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)
            'funktion, die eine liste von modulen übergeben bekommt.
            'dabei sollen die module je PvGeneratoreinheit aufgeteilt werden, um zusammenhängende anordnungen unzerteilt beizubehalten.

            Dim liste_hoch As New List(Of Controls.PVModul)
            For Each modul As Controls.PVModul In p_ListeModule
                If Not modul.Hochkant Then liste_hoch.Add(modul)
            Next

            Dim erg As List(Of IModulFeld)

            'liste der pvgeneratoreinheiten bilden. dazu alle module durchlaufen und die felder in die liste aufnehmen.
            Dim liste_fe As New List(Of GeneratorEinheitAluGrid100Control)
            ' Each generator unit is taken once, whatever the number of its modules.
            For Each modul As Controls.PVModul In p_ListeModule
                If Not liste_fe.Contains(modul.PvGeneratorEinheit) Then liste_fe.Add(modul.PvGeneratorEinheit)
            Next

            'jetzt das erzeugen nach PvGeneratorEiheiten sortieren.
            erg = New List(Of IModulFeld)(If(erzeugeZusammenGefassteModulFelder(liste_fe, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach), New List(Of IModulFeld)))
            Return erg
        End Function
        ''' <summary>
        ''' gibt alle module verkapselter pvgeneratoreinheiten auf der Liste zurück
        ''' </summary>
        Protected Shared Function getModuleAusGeneratorEinheiten(feld As List(Of Controls.IGeneratorEinheit)) As List(Of Controls.PVModul)
            ' Modules shared by several units appear once, in the order they are first seen.
            Dim feldListe As New List(Of Controls.PVModul)
            'liste der pv_module anlegen, die die einheit enthält.
            For Each einheit As Controls.IGeneratorEinheit In feld
                For Each modul As Controls.PVModul In einheit.PV_Module
                    If Not feldListe.Contains(modul) Then feldListe.Add(modul)
                Next
            Next

            Return feldListe
        End Function

        ''' <summary>
        ''' teilt die liste aller pv_generator-einheiten in zusammenhängende mehrheiten auf
        ''' und liefert je zusammenhängendem feld ein statisches modulfeld zurück.
        ''' </summary>
        Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(pvGeneratorEinheiten As ICollection(Of GeneratorEinheitAluGrid100Control),
                                                            p_AbstandHorizontal_mm As Double,
                                                            p_AbstandVertikal_mm As Double,
                                                            ByRef r_dach As UserRoofComplete) As ICollection(Of IModulFeld)
            'für einen gewissen fehler sorgen (hier: 1%)
            Dim fehler As Double = 0.01
            ' Both distances are widened by 1 %, for example 20 mm becomes 20.2 mm. This lets
            ' units spaced exactly at the nominal gap still count as neighbours despite rounding.
            p_AbstandHorizontal_mm = p_AbstandHorizontal_mm * (1 + fehler)
            p_AbstandVertikal_mm = p_AbstandVertikal_mm * (1 + fehler)

            'alle positionsdaten löschen
            For Each pvGeneratorEinheit In pvGeneratorEinheiten
                pvGeneratorEinheit.LinkerNachbar = Nothing
                pvGeneratorEinheit.RechterNachbar = Nothing
                pvGeneratorEinheit.ObererNachbar = Nothing
                pvGeneratorEinheit.UntererNachbar = Nothing
            Next

            'in einem ersten schritt werden die nachbarschaftspositionen festgelegt.
            For Each an As GeneratorEinheitAluGrid100Control In pvGeneratorEinheiten
                ' Unit edges are given in cm and compared in mm, so 100 cm becomes 1000 mm.
                Dim Anfangx As Single = CType(an, Controls.IGeneratorEinheit).Left_cm * 10    '10 weil cm werden  zu mm umgerechnet
                Dim Endx As Single = CType(an, Controls.IGeneratorEinheit).Right_cm * 10
                Dim Anfangy As Single = CType(an, Controls.IGeneratorEinheit).Top_cm * 10
                Dim Endy As Single = CType(an, Controls.IGeneratorEinheit).Bottom_cm * 10

                ' die Module iterieren
                For Each be In pvGeneratorEinheiten
                    If an Is be Then Continue For
                    Dim Anfangxbe As Single = CType(be, Controls.IGeneratorEinheit).Left_cm * 10    '10 weil cm werden  zu mm umgerechnet
                    Dim Endxbe As Single = CType(be, Controls.IGeneratorEinheit).Right_cm * 10
                    Dim Anfangybe As Single = CType(be, Controls.IGeneratorEinheit).Top_cm * 10
                    Dim Endybe As Single = CType(be, Controls.IGeneratorEinheit).Bottom_cm * 10
                    ' die folgenden abfragen dienen der analyse der zusammenhängenden felder.
                    '   sie sind gleichförmig gestellt:
                    '       erst die koordinatenabfrage mit abstand,
                    '       dann die abfrage, ob die überdeckung wirklich genug ist

                    'links liegende einheit: die rechte kante von b liegt links von a, höchstens um den abstand entfernt
                    If Endxbe + p_AbstandHorizontal_mm >= Anfangx And Endxbe < Anfangx Then
                        ' Units are linked only if b's top or bottom edge lies inside a's vertical
                        ' span. A b that reaches beyond a at both ends is not linked. Each side
                        ' holds one neighbour, so a later match overwrites an earlier one.
                        If Anfangybe >= Anfangy And Anfangybe <= Endy Then 'b's startypunkt liegt innerhalb der vertikalen ausdehung von a
                            ' Links are set on both units. A later match can replace a back-link, so
                            ' the field search below also takes in units that link into a field.
                            an.LinkerNachbar = be
                            be.RechterNachbar = an
                        ElseIf Endybe >= Anfangy And Endybe <= Endy Then 'b's endy punkt liegt innerhalb der vertikalen ausdehung von a
                            an.LinkerNachbar = be
                            be.RechterNachbar = an
                        End If
                    End If
                    'rechts liegende einheit: die linke kante von b liegt rechts von a, höchstens um den abstand entfernt
                    If Anfangxbe - p_AbstandHorizontal_mm <= Endx And Anfangxbe > Endx Then
                        If Anfangybe >= Anfangy And Anfangybe <= Endy Then 'b's startypunkt liegt innerhalb der vertikalen ausdehung von a
                            an.RechterNachbar = be
                            be.LinkerNachbar = an
                        ElseIf Endybe >= Anfangy And Endybe <= Endy Then 'b's endy punkt liegt innerhalb der vertikalen ausdehung von a
                            an.RechterNachbar = be
                            be.LinkerNachbar = an
                        End If
                    End If
                    'oben liegende einheit: die untere kante von b liegt über a, höchstens um den abstand entfernt
                    If Endybe + p_AbstandVertikal_mm >= Anfangy And Endybe < Anfangy Then
                        If Anfangxbe >= Anfangx And Anfangxbe <= Endx Then 'b's linke seite liegt im x-bereich von a
                            an.ObererNachbar = be
                            be.UntererNachbar = an
                        ElseIf Endxbe >= Anfangx And Endxbe <= Endx Then 'b's rechte seite liegt im x-bereich von a
                            an.ObererNachbar = be
                            be.UntererNachbar = an
                        End If
                    End If
                    'unten liegende einheit: die obere kante von b liegt unter a, höchstens um den abstand entfernt
                    If Anfangybe - p_AbstandVertikal_mm <= Endy And Anfangybe >= Endy Then
                        If Anfangxbe >= Anfangx And Anfangxbe <= Endx Then 'b's linke seite liegt im x-bereich von a
                            an.UntererNachbar = be
                            be.ObererNachbar = an
                        ElseIf Endxbe >= Anfangx And Endxbe <= Endx Then 'b's rechte seite liegt im x-bereich von a
                            an.UntererNachbar = be
                            be.ObererNachbar = an
                        End If
                    End If
                Next
            Next
            'feldeinordnung nach zusammenhang.
            Dim l_eafl = New List(Of Controls.IGeneratorEinheit)(pvGeneratorEinheiten)
            Dim ZusammenhaengendesModulFeld As List(Of Controls.IGeneratorEinheit)
            Dim liste_mofe As List(Of IModulFeld) = New List(Of IModulFeld)()
            ' Each pass takes the first remaining unit, collects everything reachable through
            ' neighbour links, and removes that whole group. Each connected group therefore
            ' becomes exactly one module field. With an empty input the result is an empty list.
            While l_eafl.Count > 0
                'den ersten relevanten ermitteln, und dessen zusammenhangende FEs
                ZusammenhaengendesModulFeld = New List(Of Controls.IGeneratorEinheit)
                ZusammenhaengendesModulFeld = erzeugeZusammenhaengendesFeld(l_eafl(0), ZusammenhaengendesModulFeld)
                Dim verbundeneEinheit = findeVerbundeneEinheit(l_eafl, ZusammenhaengendesModulFeld)
                While verbundeneEinheit IsNot Nothing
                    ZusammenhaengendesModulFeld = erzeugeZusammenhaengendesFeld(verbundeneEinheit, ZusammenhaengendesModulFeld)
                    verbundeneEinheit = findeVerbundeneEinheit(l_eafl, ZusammenhaengendesModulFeld)
                End While
                'dessen zugehörige module als liste sammeln und ein statisches modulfeld dafür bilden.

                ' The constructor is protected, so module fields of this type are built here from
                ' the module lists of each group.
                liste_mofe.Add(New StatischesModulfeldAluGrid100(getModuleAusGeneratorEinheiten(ZusammenhaengendesModulFeld), r_dach.RoofElemente1, r_dach.DatenZeichnung))

                For Each EinModulFeldItem In ZusammenhaengendesModulFeld
                    l_eafl.Remove(EinModulFeldItem)
                Next
            End While
            Return liste_mofe
        End Function

        Protected Shared Function findeVerbundeneEinheit(ByVal p_einheiten As List(Of Controls.IGeneratorEinheit), ByVal p_feld As List(Of Controls.IGeneratorEinheit)) As GeneratorEinheitAluGrid100Control
            Return p_einheiten.OfType(Of GeneratorEinheitAluGrid100Control)().FirstOrDefault(Function(e) Not p_feld.Contains(e) AndAlso (p_feld.Contains(e.LinkerNachbar) OrElse p_feld.Contains(e.RechterNachbar) OrElse p_feld.Contains(e.ObererNachbar) OrElse p_feld.Contains(e.UntererNachbar)))
        End Function

        ''' <summary>
        ''' übergibt eine PVGeneratoreinheit. mit deren nachbarn (oben, unten, links, rechts) wird geprüft, ob der nachbar in der liste steht.
        ''' falls nicht, wird ein rekursiver prozess gestartet.
        ''' liefert die ermittelte liste zurück (kann dabei mit der inputliste identisch sein).
        ''' </summary>
        Protected Shared Function erzeugeZusammenhaengendesFeld(pvGeneratoreinheit As GeneratorEinheitAluGrid100Control, p_ZusamemnHaengendeeinheiten As List(Of Controls.IGeneratorEinheit)) As List(Of Controls.IGeneratorEinheit)
            'test ob pvGeneratorEinheit in feld enthalten ist:
            If Not p_ZusamemnHaengendeeinheiten.Contains(pvGeneratoreinheit) Then
                p_ZusamemnHaengendeeinheiten.Add(pvGeneratoreinheit)
            End If


            'test welcher seite ich einen nachbarn habe. überprüfen ob ich ihn kenne. wenn nicht, diesen hier in die liste übernehmen


            If pvGeneratoreinheit.hatLinkenNachbar Then
                Dim nb = pvGeneratoreinheit.LinkerNachbar
                ' Checking membership before recursing stops the search from bouncing back and
                ' forth between mutual neighbours.
                If Not p_ZusamemnHaengendeeinheiten.Contains(nb) Then
                    p_ZusamemnHaengendeeinheiten.Add(nb)
                    p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(nb, p_ZusamemnHaengendeeinheiten)
                End If
            End If
            If pvGeneratoreinheit.hatRechtenNachbar Then
                Dim nb = pvGeneratoreinheit.RechterNachbar
                If Not p_ZusamemnHaengendeeinheiten.Contains(nb) Then
                    p_ZusamemnHaengendeeinheiten.Add(nb)
                    p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(nb, p_ZusamemnHaengendeeinheiten)
                End If
            End If
            If pvGeneratoreinheit.hatOberenNachbar Then
                Dim nb = pvGeneratoreinheit.ObererNachbar
                If Not p_ZusamemnHaengendeeinheiten.Contains(nb) Then
                    p_ZusamemnHaengendeeinheiten.Add(nb)
                    p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(nb, p_ZusamemnHaengendeeinheiten)
                End If

            End If
            If pvGeneratoreinheit.hatUnterenNachbar Then
                Dim nb = pvGeneratoreinheit.UntererNachbar
                If Not p_ZusamemnHaengendeeinheiten.Contains(nb) Then
                    p_ZusamemnHaengendeeinheiten.Add(nb)
                    p_ZusamemnHaengendeeinheiten = erzeugeZusammenhaengendesFeld(nb, p_ZusamemnHaengendeeinheiten)
                End If
            End If
            Return p_ZusamemnHaengendeeinheiten

        End Function

        Private Function setzeBodenschienen(ByVal ModulSpaltenVonLinks As SortedDictionary(Of Double, List(Of Controls.ModulSpalte)), ByVal SchienenbreiteEindimensional_m As Single,
                                  ByVal HorizontalAbstand_m As Single, ByVal RoofElemente As RoofElemente, ByVal p_Skalierungsfaktor As Single) As List(Of Controls.Rail)
            Dim schienen_Liste = New List(Of Controls.Rail)

            ' This gives half of rail width plus gap, in millimetres. Example: 0.04 m and 0.02 m
            ' give 30 mm.
            Dim schienenbreite_m = (SchienenbreiteEindimensional_m + HorizontalAbstand_m) * 500

            'dazu diese konz:
            'in einer map mit key die anbindungsstelle und value die strecken alle relevanten punkte suchen
            'und dann die einzelnen stellen verbinden.
            Dim Vertrieblung_Strecken As New SortedDictionary(Of Double, List(Of Galnelio.Dachzeichnung.Strecke))

            Dim unterXBalkennummer As Double
            Dim obereXBalkennummer As Double

            For Each modulSpaltenListe In ModulSpaltenVonLinks.Values
                'key bildung: links und rechts der modulspalte je eine schiene
                unterXBalkennummer = modulSpaltenListe(0).X_Links_mm - schienenbreite_m
                obereXBalkennummer = modulSpaltenListe(0).X_Rechts_mm - schienenbreite_m

                'für jede anzubindende stelle wird eine bereits vorhandene stelle innerhalb der toleranz gesucht
                For Each modulSpalte In modulSpaltenListe
                    ' Left rail keys are snapped with a 2 mm tolerance, and right rail keys are
                    ' used exactly as computed.
                    unterXBalkennummer = findeKey(New List(Of Double)(Vertrieblung_Strecken.Keys), modulSpalte.X_Links_mm - schienenbreite_m, 2)
                    obereXBalkennummer = modulSpalte.X_Rechts_mm - schienenbreite_m

                    If Not Vertrieblung_Strecken.ContainsKey(unterXBalkennummer) Then
                        Vertrieblung_Strecken.Add(unterXBalkennummer, New List(Of Galnelio.Dachzeichnung.Strecke))
                    End If
                    If Not Vertrieblung_Strecken.ContainsKey(obereXBalkennummer) Then
                        Vertrieblung_Strecken.Add(obereXBalkennummer, New List(Of Galnelio.Dachzeichnung.Strecke))
                    End If
                    Vertrieblung_Strecken(unterXBalkennummer).Add(New Galnelio.Dachzeichnung.Strecke(modulSpalte.Y_Oben_mm, modulSpalte.Y_Unten_mm))
                    Vertrieblung_Strecken(obereXBalkennummer).Add(New Galnelio.Dachzeichnung.Strecke(modulSpalte.Y_Oben_mm, modulSpalte.Y_Unten_mm))
                Next

            Next

            'jetzt für jede X position die strecken zusammenfassen
            For Each kvpair In Vertrieblung_Strecken
                Dim strecken = Galnelio.Dachzeichnung.Strecke.bildeStrecken(kvpair.Value)
                For Each abschnitt In strecken
                    ' These rails run vertically: the key is the X position, and each section
                    ' supplies Y start and length, both converted from mm to cm.
                    Dim startpunkt = New System.Drawing.PointF(CSng(kvpair.Key / 10), CSng(abschnitt.Start / 10))
                    Dim schienenDimension = New System.Drawing.SizeF(SchienenbreiteEindimensional_m * 100, CSng(abschnitt.Laenge / 10))
                    Dim neueSchine = New Controls.Rail(startpunkt, p_Skalierungsfaktor, RoofElemente, schienenDimension, New List(Of Integer), enumArtDerSchiene.Bodenschiene)
                    neueSchine.Selected = True
                    schienen_Liste.Add(neueSchine)
                Next
            Next

            Return schienen_Liste
        End Function

        Private Function findeKey(ByVal p_Keys As List(Of Double), ByVal p_ref As Double, ByVal p_tol As Double) As Double
            ' Double.MinValue marks "nothing found". The keys come from a SortedDictionary, so the
            ' smallest key within tolerance wins. Example: keys 100 and 108, reference 105,
            ' tolerance 10 give 100. If no key is within tolerance, the reference itself is
            ' returned.
            Dim erg As Double = Double.MinValue
            For Each d_elem In p_Keys
                If Math.Abs(d_elem - p_ref) <= p_tol Then
                    erg = d_elem
                    Exit For
                End If
            Next
            If erg = Double.MinValue Then
                erg = p_ref
            End If
            Return erg
        End Function


    End Class
End Namespace
