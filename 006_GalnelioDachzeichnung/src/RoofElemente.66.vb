' Holds the roof drawing panel's checks and edits for PV module fields and the mounting system,
' all working on the shared lists ListeModulFelder, ListeSchienen and RafterPoints. The spacing
' check compares every pair of module fields and reports the result by event, and a rail
' assignment links module fields to rails by their midpoint X value. The menu handlers first take
' a snapshot of the drawing with toDatenDachzeichnung and raise
' DatenDachzeichungVorNeuemArbeitsschrittSpeichern, and only then add or delete modules, so each
' step can be stored before it changes anything.
Imports Galnelio.Dachzeichnung.Typ
Imports Galnelio.Sprache
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung.Controls

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    'Events
    ''' <summary>
    ''' Führt eine Distanzkontrolle zwischen Elementen durch. Aus DIeser Funktion werden die events
    ''' AbstandZwischenDenPVModulenBerechnen aufgerufen
    ''' </summary>
    Private Sub PruefenObModulfelderZuNaheBeieinander()
        ' abstand starts as an empty Size, so if the event below leaves it at zero, no distance
        ' can be both above 2 and below 0, and no violation is ever found.
        Dim abstand As Size
        Dim AbstandsverletzungGefunden As Boolean = False
        'Überprüfung ob Modulfelder zu nahe beieinander
        For Each QF1 In ListeModulFelder
            ' Raised once for each outer field with its orientation, so the required gap can
            ' differ between portrait and landscape fields.
            RaiseEvent AbstandZwischenDenPVModulenBerechnen(Me, QF1.IstHochformat, abstand, 0)

            For Each QF2 In ListeModulFelder
                ' Each ordered pair is checked, so every pair is seen twice; a field is skipped
                ' against itself by ID.
                If QF1.ID <> QF2.ID Then
                    Dim distanceX As Double = Math.Abs(QF1.Left_mm - QF2.Left_mm)
                    Dim distanceX2 As Double = Math.Abs(QF1.Right_mm - QF2.Right_mm)
                    Dim distanceY As Double = Math.Abs(QF1.Top_mm - QF2.Top_mm)
                    Dim distanceY2 As Double = Math.Abs(QF1.Bottom_mm - QF2.Bottom_mm)
                    ' Like edges are compared, for example left 100 and left 140 with
                    ' abstand.Width 50 give 40, which is above 2 and below 50, so this counts as a
                    ' violation; gaps of 2 mm or less count as aligned.
                    If distanceX > 2 AndAlso distanceX < abstand.Width Then
                        ' 2 ist überlappung
                        AbstandsverletzungGefunden = True
                    End If
                    If distanceX2 > 2 AndAlso distanceX2 < abstand.Width Then
                        ' 2 ist überlappung
                        AbstandsverletzungGefunden = True
                    End If
                    If distanceY > 2 AndAlso distanceY < abstand.Height Then
                        ' 2 ist überlappung
                        AbstandsverletzungGefunden = True
                    End If
                    If distanceY2 > 2 AndAlso distanceY2 < abstand.Height Then
                        ' 2 ist überlappung
                        AbstandsverletzungGefunden = True
                    End If
                End If
                ' The flag is never reset, so the first violation ends both loops.
                If AbstandsverletzungGefunden Then Exit For
            Next
            If AbstandsverletzungGefunden Then Exit For
        Next

        ' Raised in every case, also with False, so listeners can clear an old warning; an empty
        ' field list gives False.
        RaiseEvent eventWarnungAbstandsverletzung(Me, Nothing, AbstandsverletzungGefunden)
    End Sub

    Public Sub ordneModulfeldReihenBodenschienenZu()
        If ListeSchienen Is Nothing Then Exit Sub
        If ListeModulFelder Is Nothing Then Exit Sub
        For Each QF1 In ListeModulFelder
            ' Contains needs an exact Double match, so a rail is only linked when its XWerte hold
            ' exactly the field's midpoint X.
            Dim filterCriteria = New Predicate(Of Controls.Rail)(Function(p) p.XWerte.Contains(QF1.Getmiddlepoint_mm.X))
            Dim listeSchienenMitZusammenhaengen As List(Of Controls.Rail) = New List(Of Controls.Rail)
            ' FindAll returns a new list, so the empty list created above is thrown away.
            listeSchienenMitZusammenhaengen = ListeSchienen.FindAll(filterCriteria)
            For Each _rail In listeSchienenMitZusammenhaengen
                ' IDs are appended without clearing or a duplicate check, so a second call adds
                ' the same IDs again.
                _rail.modulfeldIDList.Add(QF1.ID)
            Next
        Next

    End Sub

    Public Function GestellstystemAufstaenderungBerechnen() As Boolean
        'Wird automatisch IMMER aufgerufen
        GestellstystemAufstaenderungBerechnen = False

        ' AndAlso stops at the first Nothing, so the chain of getPrimaerSystem and Total is never
        ' read on a missing object; only a Total above 0 gives True.
        If parentRoof IsNot Nothing AndAlso parentRoof.getPrimaerSystem IsNot Nothing AndAlso parentRoof.getPrimaerSystem.Total IsNot Nothing AndAlso parentRoof.getPrimaerSystem.Total.Value > 0 Then
            GestellstystemAufstaenderungBerechnen = True
        Else
            ' The event is raised only when the check fails, and then always with False.
            RaiseEvent istGestellsystemAufstaenderung(Me, Nothing, GestellstystemAufstaenderungBerechnen)
        End If
    End Function

    Public Sub deleteGestellSystem()
        ' The lists are replaced by new empty ones, not cleared, so any other holder of the old
        ' lists keeps their contents.
        ListeModulFelder = New List(Of Controls.ModulField)
        ListeSchienen = New List(Of Controls.Rail)
        RafterPoints = New List(Of Controls.RafterPoint)
        listeQuerlattung = New List(Of Controls.Dachkonstruktion)
        ListeBuegel = New List(Of Controls.Buegel)
        ListeVerblechungen = New List(Of Controls.Verblechung)
        If ListePVModule IsNot Nothing Then
            For Each pvmodul As Controls.PVModul In ListePVModule
                pvmodul.AddQuerlattung(Nothing)
            Next
        End If
    End Sub


    Public Sub StatikAnpassen(sender As Object, e As EventArgs)
        Dim aufstaenderungVorher As Boolean
        ' The previous flag is put back only when the calculation succeeds; otherwise the roof
        ' stays with the flag set to True.
        aufstaenderungVorher = getAufstaenderung(Me.parentRoof)
        setzeAufstaenderung(Me.parentRoof, True)

        If GestellstystemAufstaenderungBerechnen() Then
            UpdateProjektMonitor12(False, False, False)
            setzeAufstaenderung(Me.parentRoof, aufstaenderungVorher)
        End If
    End Sub

    Public Function getAnzahlSelectederGestellsystemObjekten() As Integer
        getAnzahlSelectederGestellsystemObjekten = 0
        ' Is Nothing = False means the list exists; the count adds up selected rails and rafter
        ' points only.
        If ListeSchienen Is Nothing = False Then
            For Each _Rail In ListeSchienen
                If _Rail.IstAusgewaehlt Then getAnzahlSelectederGestellsystemObjekten += 1
            Next
        End If
        If RafterPoints Is Nothing = False Then
            For Each _RafterPoint In RafterPoints
                If _RafterPoint.IstAusgewaehlt Then getAnzahlSelectederGestellsystemObjekten += 1
            Next
        End If
    End Function

    Private Sub SelectModuleItem_Click(sender As System.Object, e As System.EventArgs)
        selectAllModulFields(Me)
    End Sub

    Private Sub DeleteAllSelectedModuleItem_Click(sender As System.Object, e As System.EventArgs)
        Dim vorher As Data.Dachzeichnung = New Data.Dachzeichnung
        ' The snapshot must be taken and sent before the deletion, so the stored step holds the
        ' state from before the change.
        vorher = CType(toDatenDachzeichnung(vorher, True, False), Data.Dachzeichnung)
        RaiseEvent DatenDachzeichungVorNeuemArbeitsschrittSpeichern(Me, ArbeitsSchritte.MODUL_LOESCHEN, vorher)
        Me.deleteSelectetModulField()
    End Sub

    Private Sub DeleteAllModuleItem_Click(sender As System.Object, e As System.EventArgs)
        Dim vorher As Data.Dachzeichnung = New Data.Dachzeichnung
        vorher = CType(toDatenDachzeichnung(vorher, True, False), Data.Dachzeichnung)
        RaiseEvent DatenDachzeichungVorNeuemArbeitsschrittSpeichern(Me, ArbeitsSchritte.MODUL_LOESCHEN, vorher)
        Me.deleteAllModulFields()
    End Sub

    Private Sub DeselectModuleItem_Click(sender As System.Object, e As System.EventArgs)
        deselectAllModulFields(Me)
    End Sub

    Public Sub AddModulQuerOderLaenge(p_hochkant As Boolean)
        Dim rechteckWohinHinzu As RectangleF
        ' A non-empty rectangle leads to a single AddModul call with fixed arguments; an empty one
        ' fills the area with AddModulVoll.
        rechteckWohinHinzu = Me.EntstehtEinFehlerBeimHinzufügenNeuenModulfeldes
        If Not rechteckWohinHinzu.IsEmpty Then

            Me.AddModul(p_hochkant, False, Integer.MaxValue, Nothing, 20, -1, True, False)
        Else
            Me.AddModulVoll(p_hochkant, Nothing, -1)
        End If
    End Sub
    Private Sub AddModulItem_Click(sender As System.Object, e As System.EventArgs)
        Dim vorher As Data.Dachzeichnung = New Data.Dachzeichnung
        vorher = CType(toDatenDachzeichnung(vorher, True, False), Data.Dachzeichnung)
        RaiseEvent DatenDachzeichungVorNeuemArbeitsschrittSpeichern(Me, ArbeitsSchritte.MODUL_PLATZIEREN, vorher)
        ' True here means portrait (hochkant); the Querformat handler below passes False.
        Me.AddModulQuerOderLaenge(True)
    End Sub
    Private Sub AddModulQuerformatItem_Click(sender As System.Object, e As System.EventArgs)
        Dim vorher As Data.Dachzeichnung = New Data.Dachzeichnung
        vorher = CType(toDatenDachzeichnung(vorher, True, False), Data.Dachzeichnung)
        RaiseEvent DatenDachzeichungVorNeuemArbeitsschrittSpeichern(Me, ArbeitsSchritte.MODUL_PLATZIEREN, vorher)
        Me.AddModulQuerOderLaenge(False)
    End Sub
    Private Sub AddModulVollItem_Click(sender As System.Object, e As System.EventArgs)
        Dim vorher As Data.Dachzeichnung = New Data.Dachzeichnung
        vorher = CType(toDatenDachzeichnung(vorher, True, False), Data.Dachzeichnung)
        RaiseEvent DatenDachzeichungVorNeuemArbeitsschrittSpeichern(Me, ArbeitsSchritte.MODUL_PLATZIEREN, vorher)
        ' The full fill always uses True for the orientation, whichever orientation was used
        ' before.
        Me.AddModulVoll(True, Nothing, -1)
    End Sub
End Class
