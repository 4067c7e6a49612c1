' Keeps an undo/redo history for the roof drawing, answers geometry queries raised by the Roof1
' drawing control, passes its other events on to this control's listeners, and handles the buttons
' that add a module row. The history lives in two lists of Verlauf entries.
' listDatenDachzeichnungZurueck holds undo steps and listDatenDachzeichnungVor holds redo steps,
' and each entry stores CurrentRoofID, the work step and the drawing data. Undo and redo always
' work in the same order: copy the current drawing, load the taken step, push the copy onto the
' opposite list, remove the taken entry, then raise eventUserDachzeichnungVerlaufHatSichGeaendert
' with flags for whether each list still has entries.
Imports Galnelio.Arbeitsstatus
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung.Typ
Imports Galnelio.Forms.GUI
Imports Galnelio.Practices
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Auslegung
Imports Galnelio.Statik
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Lastberechnung
Imports Galnelio.Navigation
Imports PVscout.AnalyseService.Data
Imports System.Windows.Forms
Imports PVscout.BaseGestellsystem
Imports Galnelio.My.Resources
Imports PVscout.Dachzeichnung
Imports System.Drawing
Imports Galnelio.Controls
Imports Galnelio.Controls.StatusMonitor
Imports Galnelio.Centron.Data
Imports Calnovia.Montagesysteme
Imports PVscout.BaseGestellsystem.Laenderabhaengig

Namespace GUI.PVGenerator
Partial Public Class UserDachZeichnung
    Inherits Galnelio.UserControl
    Implements IControlUserMainFrame, IReloadable

#Region "Variablen"



#End Region '"Variablen"

#Region "Properties"



#End Region 'Properties

#Region "Event"

#End Region 'Event

#Region "Verlauf"

    Private Sub verlaufEinschrittVor(sender As Object, e As EventArgs) Handles Roof1.eventVerlaufEinSchrittVor
        Try

            ' Redo takes the newest redo entry. If the list is empty the index is -1 and the
            ' indexer throws, so the Catch replaces the list with a new empty one and no change
            ' event is raised.
            Dim verlaufSchrittZurueck As Verlauf = listDatenDachzeichnungVor(listDatenDachzeichnungVor.Count - 1)
            ' Snapshot the current roof data before ladeVerlauf overwrites it, so the state being
            ' left can be pushed onto the undo list. Eine Kopie: ladeVerlauf schreibt den geladenen Schritt in DachDaten selbst.
            Dim dachDaten As Galnelio.Dachzeichnung.Data.Dachzeichnung = CType(Roof1.Zeichnung.toDatenDachzeichnung(Roof1.DachDaten, False, True).Copy, Galnelio.Dachzeichnung.Data.Dachzeichnung)
            ' The current drawing is copied before this load, and that copy is then pushed onto
            ' the undo list with p_zurueckVonVor True. Passing True keeps the remaining redo steps
            ' from being cleared.
            Call ladeVerlauf(verlaufSchrittZurueck)

            ' Maximal CMaxZurueckSchritte zulassen, danach den ersten Schritt löschen
            DatenDachzeichungVorNeuemArbeitsschrittSpeichernZurueck(verlaufSchrittZurueck.ArbeitsSchritt, dachDaten, True)


            ' letzten Schritt entfernen 
            For Each schritt As Verlauf In listDatenDachzeichnungVor
                ' Der genommene Schritt selbst: die ID ist die des Dachs, die alle Schritte dieser Seite tragen.
                ' Exit For is required because removing from the list inside For Each would throw on the next iteration.
                If schritt Is verlaufSchrittZurueck Then
                    ' Matching uses Is, so only the exact instance taken above is removed and
                    ' other entries with equal content stay in the list.
                    listDatenDachzeichnungVor.Remove(schritt)
                    Exit For
                End If
            Next

            ' The flags are (redo available, undo available). After redoing the last redo step the
            ' first flag is False, so listeners can disable redo.
            RaiseEvent eventUserDachzeichnungVerlaufHatSichGeaendert(Me, New EventArgs, listDatenDachzeichnungVor.Count > 0, listDatenDachzeichnungZurueck.Count > 0)
        Catch ex As Exception
            ' This runs on an empty list and also when loading or saving throws. In both cases all
            ' redo steps are discarded while the undo list is kept.
            listDatenDachzeichnungVor = New List(Of Verlauf)()
        End Try
    End Sub

    Private Sub verlaufEinschrittZurueck(sender As Object, e As EventArgs) Handles Roof1.eventVerlaufEinSchrittZurueck
        Try

            ' Undo mirrors redo. It takes the newest undo entry, and an empty list throws into the
            ' Catch, which resets the undo list.
            Dim verlaufSchrittZurueck As Verlauf = listDatenDachzeichnungZurueck(listDatenDachzeichnungZurueck.Count - 1)
            Dim dachDaten As Galnelio.Dachzeichnung.Data.Dachzeichnung = CType(Roof1.Zeichnung.toDatenDachzeichnung(Roof1.DachDaten, False, True).Copy, Galnelio.Dachzeichnung.Data.Dachzeichnung)
            Call ladeVerlauf(verlaufSchrittZurueck)
            ' The drawing as it was before the undo becomes a redo step, so redoing returns to it.
            Call DatenDachzeichungVorNeuemArbeitsschrittSpeichernVor(verlaufSchrittZurueck.ArbeitsSchritt, dachDaten)

            ' letzten Schritt entfernen 
            For Each schritt As Verlauf In listDatenDachzeichnungZurueck
                ' Reference comparison again, so that only the entry just loaded is removed.
                If schritt Is verlaufSchrittZurueck Then
                    listDatenDachzeichnungZurueck.Remove(schritt)
                    Exit For
                End If
            Next

            RaiseEvent eventUserDachzeichnungVerlaufHatSichGeaendert(Me, New EventArgs, listDatenDachzeichnungVor.Count > 0, listDatenDachzeichnungZurueck.Count > 0)
        Catch ex As Exception
            ' A failed undo clears every undo step and leaves the redo list as it was.
            listDatenDachzeichnungZurueck = New List(Of Verlauf)()
        End Try
    End Sub

    ''' <summary>
    ''' Adds one redo entry tagged with the current roof ID and tells listeners about the new
    ''' undo/redo availability.
    ''' </summary>
    Private Sub DatenDachzeichungVorNeuemArbeitsschrittSpeichernVor(p_Arbeitsschritt As Galnelio.Dachzeichnung.Typ.ArbeitsSchritte, p_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung)
        ' Maximal CMaxZurueckSchritte zulassen, danach den ersten Schritt löschen
        If listDatenDachzeichnungVor.Count > CMaxZurueckSchritte Then
            ' The cap drops one entry at IndexErsterSchritt only when the list is already larger
            ' than CMaxZurueckSchritte. Because the new entry is added right after, the count
            ' levels off at CMaxZurueckSchritte + 1 and never goes higher.
            listDatenDachzeichnungVor.RemoveAt(Me.IndexErsterSchritt)
        End If
        Dim dataVor As Verlauf = New Verlauf(Me.CurrentRoofID, p_Arbeitsschritt, p_DatenDachzeichnung)
        listDatenDachzeichnungVor.Add(dataVor)

        RaiseEvent eventUserDachzeichnungVerlaufHatSichGeaendert(Me, New EventArgs, listDatenDachzeichnungVor.Count > 0, listDatenDachzeichnungZurueck.Count > 0)
    End Sub

    ''' <summary>
    ''' Records an undo entry. Every caller except redo leaves p_zurueckVonVor False, and that
    ''' discards all redo steps, because a new edit makes them obsolete.
    ''' </summary>
    Private Sub DatenDachzeichungVorNeuemArbeitsschrittSpeichernZurueck(p_Arbeitsschritt As Galnelio.Dachzeichnung.Typ.ArbeitsSchritte, p_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung, Optional p_zurueckVonVor As Boolean = False)

        If p_zurueckVonVor = False Then
            listDatenDachzeichnungVor = New List(Of Verlauf)()
        End If


        ' Maximal CMaxZurueckSchritte zulassen, danach den ersten Schritt löschen
        If listDatenDachzeichnungZurueck.Count > CMaxZurueckSchritte Then
            ' Same capping as the redo list: at most one removal per add, so the list stays at
            ' CMaxZurueckSchritte + 1 entries or fewer.
            listDatenDachzeichnungZurueck.RemoveAt(Me.IndexErsterSchritt)
        End If

        Dim dataZurueck As Verlauf = New Verlauf(Me.CurrentRoofID, p_Arbeitsschritt, p_DatenDachzeichnung)
        listDatenDachzeichnungZurueck.Add(dataZurueck)

        RaiseEvent eventUserDachzeichnungVerlaufHatSichGeaendert(Me, New EventArgs, listDatenDachzeichnungVor.Count > 0, listDatenDachzeichnungZurueck.Count > 0)
    End Sub

    ''' <summary>Legt vor einer Aenderung der Belegung einen Rueckgaengig-Schritt mit dem jetzigen Stand des Dachs an.</summary>
    Private Sub speicherSnapShot()
        ' Records the current drawing as a MODUL_PLATZIEREN undo step and clears the redo list.
        ' Unlike the undo/redo handlers, it stores the result of toDatenDachzeichnung without
        ' calling Copy.
        DatenDachzeichungVorNeuemArbeitsschrittSpeichernZurueck(Galnelio.Dachzeichnung.Typ.ArbeitsSchritte.MODUL_PLATZIEREN, CType(Roof1.Zeichnung.toDatenDachzeichnung(Roof1.DachDaten, False, True), Galnelio.Dachzeichnung.Data.Dachzeichnung))
    End Sub

#End Region 'Verlauf

#Region "Roof1"

    ''' <summary>
    ''' Ist das Gestellsystem eine Aufständerung quer zum First?
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <param name="r_istGSysAufstaenderungQuerZumFirst"></param>
    ''' <param name="p_Gestellsystem"></param>
    ''' <remarks></remarks>
    Private Sub Roof1_istGestellsystemAufstaenderungQuerZumFirst(sender As Object, e As EventArgs, ByRef r_istGSysAufstaenderungQuerZumFirst As Boolean, p_Gestellsystem As IGestellsystem) Handles Roof1.istGestellsystemAufstaenderungQuerZumFirst
        ' Only these three system types count as tilted across the ridge. Every other type,
        ' including Nothing, gives False, because TypeOf is False for Nothing.
        If TypeOf p_Gestellsystem Is PVscout.Gestellsystem.Calnovia.AluGrid100 OrElse
            TypeOf p_Gestellsystem Is PVscout.Gestellsystem.Calnovia.AluGrid100Plus OrElse
            TypeOf p_Gestellsystem Is PVscout.Gestellsystem.MiveTro.AufstaenderungOstWest Then
            r_istGSysAufstaenderungQuerZumFirst = True

        Else
            r_istGSysAufstaenderungQuerZumFirst = False

        End If

    End Sub

    ''' <summary>
    ''' Berechnet den Abstand zwischen den PV-Modulen in Abhängigkeit des gewählten
    ''' Gestellsystems.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="p_Dachneigung_grad"></param>
    ''' <param name="r_AbstandPVModuleHorizontal_mm"></param>
    ''' <param name="r_AbstandPVModuleVertikal_mm"></param>
    ''' <param name="p_IstHochkant"></param>
    ''' <param name="p_PVModul"></param>
    ''' <remarks> </remarks>
    Private Sub Roof1_AbstandZwischenDenPVModulenBerechnen(sender As Object, p_Dachneigung_grad As Integer, ByRef r_AbstandPVModuleHorizontal_mm As Single, ByRef r_AbstandPVModuleVertikal_mm As Single, p_IstHochkant As Boolean, p_PVModul As Galnelio.Interface.Zeichnung.IPVModul) Handles Roof1.AbstandZwischenDenPVModulenBerechnen
        ' Only Velterex systems set the spacing. For any other system, both ByRef values keep
        ' whatever the caller passed in.
        If TypeOf CType(Roof1.DachDaten, PVscout.Dachzeichnung.DatenDachzeichnung).Gestellsystem Is PVscout.BaseGestellsystem.Velterex Then
            r_AbstandPVModuleHorizontal_mm = UserDachZeichnung.DatenDachzeichnungAbstandzwischenDenPVModulenBerechnen(CType(Roof1.DachDaten, PVscout.Dachzeichnung.DatenDachzeichnung).Gestellsystem, p_IstHochkant, CType(p_PVModul, Galnelio.Artikel.PVModul))
            ' On BETONDACH the module is passed for the vertical spacing; on other roof
            ' constructions Nothing is passed instead, while the horizontal spacing always gets
            ' the module.
            If Roof1.DachDaten.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.BETONDACH Then
                r_AbstandPVModuleVertikal_mm = UserDachZeichnung.DatenDachzeichnungAbstandzwischenDenPVModulenBerechnenIn_Sparrenrichtung(CType(Roof1.DachDaten, PVscout.Dachzeichnung.DatenDachzeichnung).Gestellsystem, p_IstHochkant, CType(p_PVModul, Galnelio.Artikel.PVModul))
            Else
                r_AbstandPVModuleVertikal_mm = UserDachZeichnung.DatenDachzeichnungAbstandzwischenDenPVModulenBerechnenIn_Sparrenrichtung(CType(Roof1.DachDaten, PVscout.Dachzeichnung.DatenDachzeichnung).Gestellsystem, p_IstHochkant, Nothing)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adjusts the module footprint only for Velterex systems; for every other system both ByRef
    ''' sizes come back unchanged.
    ''' </summary>
    Private Sub Roof1_eventModulGroesseAbhaenigVomGestellsystemBerechnen(p_sender As Object, p_PVModul As Galnelio.Interface.Zeichnung.IPVModul, ByRef r_PVModulBreite_mm As Decimal, ByRef r_PVModulLaenge_mm As Decimal, p_Hochkant As Boolean) Handles Roof1.eventModulGroesseAbhaenigVomGestellsystemBerechnen
        Dim PVModulLaengeOriginal_mm As Decimal
        If TypeOf CType(Roof1.DachDaten, PVscout.Dachzeichnung.DatenDachzeichnung).Gestellsystem Is PVscout.BaseGestellsystem.Velterex Then
            ' When the module is not upright, width and length are swapped through the temporary.
            ' For example, 1000 x 1700 becomes 1700 x 1000.
            If Not p_Hochkant Then
                PVModulLaengeOriginal_mm = r_PVModulBreite_mm
                r_PVModulBreite_mm = r_PVModulLaenge_mm
                r_PVModulLaenge_mm = PVModulLaengeOriginal_mm
            End If

            If Roof1.DachDaten.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.BETONDACH Then
                ' Math.Cos takes radians, so 25 degrees is converted first and the length shrinks
                ' by cos 25° ≈ 0.906. A length of 1700 mm becomes about 1540.7 mm. This applies
                ' after any swap, so it always acts on the final length.
                r_PVModulLaenge_mm = CDec(r_PVModulLaenge_mm * Math.Cos(25 * Math.PI / 180))
            End If
        End If

    End Sub

    Public Sub Roof1_verschiebenNichtMoeglich()

    End Sub

    Private Sub roof_eventSetzeWartungsgang(sender As Object, e As EventArgs, ByRef r_wartungsgang As Wartungsgang) Handles Roof1.WartungsgangChanged
        ' r_wartungsgang is passed through ByRef, so a value that a handler of this control's
        ' event sets flows back to Roof1.
        RaiseEvent WartungsgangChanged(sender, e, r_wartungsgang)
    End Sub
    ''' <summary>
    ''' Es ist keine vollständige Modulreihe mehr oder Modulreihe kein ganzes PV-Modul mehr vorhanden. 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Roof1_addModuleNichtVoll(sender As Object, e As EventArgs) Handles Roof1.addModuleNichtVoll
        ' Marks the project as changed before forwarding, so the change is recorded even if a
        ' listener throws.
        setProjektGeaendert()
        RaiseEvent addModuleNichtVoll(sender, e)
    End Sub

    ''' <summary>
    ''' Die erste Modulreihe wird in die Zeichnung eingefügt. 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Roof1_addModuleVoll(sender As Object, e As EventArgs) Handles Roof1.addModuleVoll
        setProjektGeaendert()
        RaiseEvent addModuleVoll(sender, e)
    End Sub
    ''' <summary>
    ''' Three cases. With showFehlermeldung set, a message is shown, or nothing happens if it is
    ''' Nothing. Without showFehlermeldung, Nothing clears a whole channel, while a message clears
    ''' only that message.
    ''' </summary>
    Private Sub Roof1_FehlerMeldungChanged(fehlermeldung As Galnelio.Controls.StatusMonitor.Message, chanelID As Integer, showFehlermeldung As Boolean, allways As Boolean)
        If showFehlermeldung Then
            If fehlermeldung IsNot Nothing Then
                Me.ShowFehlermeldung(fehlermeldung, showFehlermeldung, False)
            End If
        ElseIf fehlermeldung Is Nothing Then
            ' A negative chanelID together with Nothing gives nothing to reset, so the call is
            ' skipped. For example, chanelID 3 resets channel 3.
            If chanelID > -1 Then
                Me.ResetFehlermeldung(chanelID)
            End If
        Else
            ' Removes only this message and leaves the rest of its channel untouched.
            ResetFehlermeldung(fehlermeldung, False)
        End If
    End Sub

    Private Sub Roof1_RoofpointPositionChanged(roofID As Integer, position As PointF, neu As Boolean) Handles Roof1.RoofpointPositionChanged
        ' Forwards the position unchanged. The neu flag passes on from Roof1 to listeners as is.
        RaiseEvent RoofpointPositionChanged(roofID, position, neu)
    End Sub

#End Region 'Roof1

#Region "view"

    ''' <summary>
    ''' Adds a module row with AddModulQuerOderLaengs(False). The Laengs button below differs only
    ''' by passing True.
    ''' </summary>
    Private Sub buModuleAddQuerr_Click(sender As Object, e As EventArgs)
        Try
            ' The waiting status is set before the row is added and cleared only after AddModulQuerOderLaengs
            ' returns.
            RaiseEvent eventWaitingStatusChanged(True)
            setProjektGeaendert()

            Roof1.AddModulQuerOderLaengs(False)


            RaiseEvent eventWaitingStatusChanged(False)

        Catch ex As Exception
            ' The exception is swallowed. Clearing the waiting status here keeps the UI from
            ' staying in the waiting state when adding a row fails.
            RaiseEvent eventWaitingStatusChanged(False)
        End Try
    End Sub

    Private Sub buModuleAddLaengs_Click(sender As Object, e As EventArgs)
        Try
            RaiseEvent eventWaitingStatusChanged(True)
            setProjektGeaendert()
            ' The project is marked as changed before the add, so it stays marked even if
            ' AddModulQuerOderLaengs throws.
            Roof1.AddModulQuerOderLaengs(True)

            RaiseEvent eventWaitingStatusChanged(False)
        Catch ex As Exception
            RaiseEvent eventWaitingStatusChanged(False)
        End Try
    End Sub

#End Region 'view

End Class
End Namespace
