' Handles the roof drawing control's flat-roof statics check and its editing commands. The status
' method looks for a PV module in the roof elements with HasError set and sends a cantilever
' status object to the status monitor. The other public methods pass each command on to
' intelliDachEinheit or its RoofElements. Commands that change the layout call speicherSnapShot
' first, so the undo step holds the state from before the change. Copy, select, raster display and
' import take no snapshot.
Namespace GUI.PVGenerator
Partial Public Class UserDachZeichnung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

    Public Sub StatikBerechnungErgebnisFuerStatusMonitor()
        Dim objStatus As Galnelio.Controls.StatusMonitor.Objekt
        Dim fehlerKragarm As Boolean
        ' While inWork is set, the method returns before setting any label or status.
        If Me.inWork Then
            Exit Sub
        End If
        Me.setLabelText(Galnelio.Controls.StatusMonitor.getMessageText(Galnelio.Controls.StatusMonitor.Message.KRAGARM_OK))
        Me.setLabelText(Galnelio.Controls.StatusMonitor.getMessageText(Galnelio.Controls.StatusMonitor.Message.KRAGARM_ZU_GROSS))
        ' Only flat roofs report a status. For any other roof type, setStatusMonitorSub is not
        ' called at all.
        If Me.intelliDachEinheit.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
            objStatus = Nothing
            ' For example, with two modules where the second has HasError set,
            ' StatikBerechnungErfolgreich returns False. The Else branch then finds the second
            ' module and reports KRAGARM_ZU_GROSS with colour NOTOK.
            If Me.StatikBerechnungErfolgreich() AndAlso Me.IsKragarmOK(Me.intelliDachEinheit.RoofElements) Then
                objStatus = New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.KRAGARM_OK, Galnelio.Controls.StatusMonitor.Farbe.OK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
            Else
                ' If no module has an error but IsKragarmOK fails, fehlerKragarm stays False.
                ' objStatus is then still Nothing when it is passed to the monitor.
                fehlerKragarm = False
                If Me.intelliDachEinheit.RoofElements.ListePVModule IsNot Nothing Then
                    For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In Me.intelliDachEinheit.RoofElements.ListePVModule
                        If modul IsNot Nothing AndAlso modul.HasError Then
                            fehlerKragarm = True
                            Exit For
                        End If
                    Next
                End If
                If fehlerKragarm Then
                    objStatus = New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.KRAGARM_ZU_GROSS, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
                End If
            End If
            Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(Me, objStatus)
        End If

    End Sub

    ''' <summary>
    ''' Returns False at the first module with HasError set and skips Nothing entries. A list that
    ''' is Nothing or empty returns True.
    ''' </summary>
    Public Function StatikBerechnungErfolgreich() As Boolean
        ' Only ListePVModule is checked for Nothing, so RoofElements itself must already exist.
        If Not Me.intelliDachEinheit.RoofElements.ListePVModule Is Nothing Then
            If Me.intelliDachEinheit.RoofElements.ListePVModule.Count > 0 Then
                For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In Me.intelliDachEinheit.RoofElements.ListePVModule
                    If Not modul Is Nothing Then
                        If modul.HasError Then
                            Return False
                        End If
                    End If
                Next
            Else
                Return True
            End If
        Else
            Return True
        End If
        Return True
    End Function

    Public Sub zeigeEigenschaftenAn()
        Me.intelliDachEinheit.RoofElements.zeigeEigenschaftenAn()
    End Sub

#Region "EVENTHANDLER"
    ''' <summary>
    ''' Moves go through the same path as the number pad keys: 6 right, 4 left, 8 up, 2 down.
    ''' Each takes the undo step first (speicherSnapShot), as the delete below does.
    ''' </summary>
    Public Sub ShiftRightSelectedModul()
        Me.speicherSnapShot()
        Me.intelliDachEinheit.tasteSenden("NumPad6")
    End Sub
    Public Sub ShiftLeftSelectedModul()
        Me.speicherSnapShot()
        Me.intelliDachEinheit.tasteSenden("NumPad4")
    End Sub
    Public Sub ShiftUpSelectedModul()
        Me.speicherSnapShot()
        Me.intelliDachEinheit.tasteSenden("NumPad8")
    End Sub
    Public Sub ShiftDownSelectedModul()
        Me.speicherSnapShot()
        Me.intelliDachEinheit.tasteSenden("NumPad2")
    End Sub
    ''' <summary>
    ''' Takes the snapshot first, like the shift methods above.
    ''' </summary>
    Public Sub DeleteSelectedModulOrAllModul()
        ' wie buModuleEntfernen_Click: der Rückgängig-Schritt vor dem Löschen
        Me.speicherSnapShot()
        Me.intelliDachEinheit.RoofElements.deleteSelectedModulOrAllModul()
    End Sub
#End Region
    ''' <summary>
    ''' Calls RoofElements directly without a snapshot. selectiereAllePVModule below goes through
    ''' intelliDachEinheit instead.
    ''' </summary>
    Public Sub selectiereOderDeselektierAlleModule()
        Me.intelliDachEinheit.RoofElements.selectiereAllePVModules()
    End Sub
    ''' <summary>
    ''' True selects the top side and False the bottom. The count is passed on without a check.
    ''' </summary>
    Public Sub baueModulAnOben(ByVal p_anZahlAnzubauenderModule As Integer)
        Me.speicherSnapShot()
        Me.intelliDachEinheit.AddModulBaueModulAnObenOderUnten(True, p_anZahlAnzubauenderModule)
    End Sub
    Public Sub baueModulAnUnten(ByVal p_anZahlAnzubauenderModule As Integer)
        Me.speicherSnapShot()
        Me.intelliDachEinheit.AddModulBaueModulAnObenOderUnten(False, p_anZahlAnzubauenderModule)
    End Sub
    ''' <summary>
    ''' True selects the left side and False the right. The count is passed on without a check.
    ''' </summary>
    Public Sub baueModulAnLinks(ByVal p_anZahlAnzubauenderModule As Integer)
        Me.speicherSnapShot()
        Me.intelliDachEinheit.AddModulBaueModulAnLinksOderRechts(True, p_anZahlAnzubauenderModule)
    End Sub
    Public Sub baueModulAnRechts(ByVal p_anZahlAnzubauenderModule As Integer)
        Me.speicherSnapShot()
        Me.intelliDachEinheit.AddModulBaueModulAnLinksOderRechts(False, p_anZahlAnzubauenderModule)
    End Sub
    ''' <summary>
    ''' zeigeRaster and versteckeRaster differ only in the Boolean second argument, False and True.
    ''' </summary>
    Public Sub zeigeRaster()
        Me.intelliDachEinheit.RoofElements.ModulRaster(Nothing, False, Nothing)
    End Sub
    Public Sub versteckeRaster()
        Me.intelliDachEinheit.RoofElements.ModulRaster(Nothing, True, Nothing)
    End Sub

#Region "neue Funktionen"

    ''' <summary>
    ''' addModuleLaengs and addModuleQuer differ only in the flag passed on, True and False.
    ''' </summary>
    Public Sub addModuleLaengs()
        Me.speicherSnapShot()
        Me.intelliDachEinheit.AddModulQuerOderLaengs(True)
    End Sub

    Public Sub addModuleQuer()
        Me.speicherSnapShot()
        Me.intelliDachEinheit.AddModulQuerOderLaengs(False)
    End Sub

    'Alle PV Module selektieren
    Public Sub selectiereAllePVModule()
        Me.intelliDachEinheit.selectiereAllePVModule()
    End Sub

    'Kopiert eine Selection
    Public Sub kopiereSelection()
        ' Copying takes no undo snapshot, while paste and cut below both take one.
        Me.intelliDachEinheit.kopiereSelection()
    End Sub

    Public Sub fuegeSelectionEin()
        Me.speicherSnapShot()
        Me.intelliDachEinheit.fuegeSelectionEin()
    End Sub

    Public Sub schneideSelectionAus()
        Me.speicherSnapShot()
        Me.intelliDachEinheit.schneideSelectionAus()
    End Sub

    Public Sub importDatenAusDatenDachzeichnung(ByVal p_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung)
        ' The imported drawing data goes straight to intelliDachEinheit, with no snapshot before
        ' it.
        Me.intelliDachEinheit.importDatenAusDatenDachzeichnung(p_DatenDachzeichnung)
        For Each generator As Galnelio.Dachzeichnung.Controls.IGeneratorEinheit In Me.intelliDachEinheit.RoofElements.PvGeneratorEinheiten
        Next
    End Sub
#End Region

End Class
End Namespace
