' Swaps PV modules within the string wiring and keeps the bookkeeping in step, and rebuilds the
' connection box of one module. MakierteModuleSotierenUndSpeichern fills the pending list from the
' current selection, and tauscheEinModulVonMehrereModule then consumes that list one swap per call
' until it is empty. Each swap records the affected inverter and string keys through
' setzteNeuenWRStrangInlisteWRundStrangNummerGetauschteModuleStrangverschaltung. That call also
' clears sortDicVerteilungStrangverschaltung, so the next
' sortDicVerteilungStrangverschaltungNeuSetzen call rebuilds the distribution.
' erzeugeEinzelneAnschlussDose replaces an existing box in listeAnschlussDosenPVModul with a new
' one that keeps the old inverter and string values.
Option Strict On
Option Explicit On
Imports Galnelio.Verschattung


Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Galnelio.Sprache.IControlMultiLanguage

#Region "Strangverschaltung"

    ''' <summary>
    ''' tauscht die makierten Module mit dem Zielmodul in der Strangverschaltung
    ''' </summary>
    Public Sub tauscheEinModulVonMehrereModule(ByVal p_zielPVM As Controls.PVModul)
        Dim momModulSender As Controls.PVModul
        Dim momModulEmpfaenger As Controls.PVModul

        Dim p_sender As Controls.PVModul

        Dim momModulSenderMatrix0_0 As Controls.PVModul
        Dim momModulSenderMatrix0_1 As Controls.PVModul
        Dim momModulEmpfaengerMatrix0_0 As Controls.PVModul
        Dim momModulEmpfaengerMatrix0_1 As Controls.PVModul

        ' A missing or empty pending list means no swap was prepared, so the call does nothing.
        If Me.listeModuleFuerMehrfachTauschVonModulenInStrangverschaltung Is Nothing Then Exit Sub
        If Me.listeModuleFuerMehrfachTauschVonModulenInStrangverschaltung.Count <= 0 Then Exit Sub

        ' The two-module path is chosen when the target's generator unit holds at least two
        ' modules; otherwise the first pending module is swapped with the target alone.
        If p_zielPVM.parentRect IsNot Nothing AndAlso CType(p_zielPVM.parentRect, Controls.IGeneratorEinheit).PV_Module IsNot Nothing AndAlso CType(p_zielPVM.parentRect, Controls.IGeneratorEinheit).PV_Module.Count >= 2 Then
            'mehrere Module in der Generatoreinheit
            momModulEmpfaenger = p_zielPVM
            p_sender = Nothing
            momModulSenderMatrix0_0 = Nothing
            momModulSenderMatrix0_1 = Nothing
            momModulEmpfaengerMatrix0_0 = Nothing
            momModulEmpfaengerMatrix0_1 = Nothing

            ' The sender is the first selected module on a different inverter number. When both
            ' modules belong to generator units, it must also lie in a unit at another Left_cm or
            ' Top_cm position, so the target's own unit is never picked.
            For Each pc As Controls.PVModul In Me.ListePVModule
                If pc.fi_internNumberWR <> momModulEmpfaenger.fi_internNumberWR Then
                    If pc.parentRect IsNot Nothing AndAlso CType(pc.parentRect, Controls.IGeneratorEinheit).PV_Module IsNot Nothing AndAlso momModulEmpfaenger.parentRect IsNot Nothing AndAlso CType(momModulEmpfaenger.parentRect, Controls.IGeneratorEinheit).PV_Module IsNot Nothing Then
                        If pc.isSelected Then
                            If pc.parentRect.Left_cm <> momModulEmpfaenger.parentRect.Left_cm OrElse pc.parentRect.Top_cm <> momModulEmpfaenger.parentRect.Top_cm Then
                                p_sender = pc
                                Exit For
                            End If
                        End If
                    Else
                        If pc.isSelected Then
                            p_sender = pc
                            Exit For
                        End If
                    End If
                End If
            Next

            ' No selected module on another inverter means there is nothing to swap with.
            If p_sender Is Nothing Then Exit Sub
            If momModulEmpfaenger Is Nothing Then Exit Sub

            ' Both units need more than one module; if not, the matrix variables stay Nothing and
            ' the check further down ends the call.
            If p_sender.parentRect IsNot Nothing AndAlso CType(p_sender.parentRect, Controls.IGeneratorEinheit).PV_Module IsNot Nothing AndAlso CType(p_sender.parentRect, Controls.IGeneratorEinheit).PV_Module.Count > 1 AndAlso CType(momModulEmpfaenger.parentRect, Controls.IGeneratorEinheit).PV_Module.Count > 1 Then
                ' Matrix0_0 takes the module with the smaller or equal Spalte. For example, if
                ' Item(0) has Spalte 3 and Item(1) has Spalte 2, Item(1) becomes 0_0 and Item(0)
                ' becomes 0_1. The same rule is applied to the receiver unit below.
                If CType(p_sender.parentRect, Controls.IGeneratorEinheit).PV_Module(1).Spalte <= CType(p_sender.parentRect, Controls.IGeneratorEinheit).PV_Module(0).Spalte Then
                    momModulSenderMatrix0_0 = CType(p_sender.parentRect, Controls.IGeneratorEinheit).PV_Module.Item(1)
                    momModulSenderMatrix0_1 = CType(p_sender.parentRect, Controls.IGeneratorEinheit).PV_Module.Item(0)
                Else
                    momModulSenderMatrix0_0 = CType(p_sender.parentRect, Controls.IGeneratorEinheit).PV_Module.Item(0)
                    momModulSenderMatrix0_1 = CType(p_sender.parentRect, Controls.IGeneratorEinheit).PV_Module.Item(1)
                End If

                If CType(momModulEmpfaenger.parentRect, Controls.IGeneratorEinheit).PV_Module(1).Spalte <= CType(momModulEmpfaenger.parentRect, Controls.IGeneratorEinheit).PV_Module(0).Spalte Then
                    momModulEmpfaengerMatrix0_0 = CType(momModulEmpfaenger.parentRect, Controls.IGeneratorEinheit).PV_Module.Item(1)
                    momModulEmpfaengerMatrix0_1 = CType(momModulEmpfaenger.parentRect, Controls.IGeneratorEinheit).PV_Module.Item(0)
                Else
                    momModulEmpfaengerMatrix0_0 = CType(momModulEmpfaenger.parentRect, Controls.IGeneratorEinheit).PV_Module.Item(0)
                    momModulEmpfaengerMatrix0_1 = CType(momModulEmpfaenger.parentRect, Controls.IGeneratorEinheit).PV_Module.Item(1)
                End If
            End If

            If momModulSenderMatrix0_0 Is Nothing OrElse momModulEmpfaengerMatrix0_0 Is Nothing Then Exit Sub

            ' Swapping 0_0 with 0_0 and 0_1 with 0_1 keeps the column order of both units intact.
            Me.TauscheModule(momModulSenderMatrix0_0, momModulEmpfaengerMatrix0_0, True)
            Me.TauscheModule(momModulSenderMatrix0_1, momModulEmpfaengerMatrix0_1, True)

            ' The keys are read from the modules after the two swaps.
            Me.setzteNeuenWRStrangInlisteWRundStrangNummerGetauschteModuleStrangverschaltung(CStr(momModulSenderMatrix0_0.WRNummer), CStr(momModulSenderMatrix0_0.StrangNummer))
            Me.setzteNeuenWRStrangInlisteWRundStrangNummerGetauschteModuleStrangverschaltung(CStr(momModulSenderMatrix0_1.WRNummer), CStr(momModulSenderMatrix0_1.StrangNummer))
            Me.setzteNeuenWRStrangInlisteWRundStrangNummerGetauschteModuleStrangverschaltung(CStr(momModulEmpfaengerMatrix0_0.WRNummer), CStr(momModulEmpfaengerMatrix0_0.StrangNummer))
            Me.setzteNeuenWRStrangInlisteWRundStrangNummerGetauschteModuleStrangverschaltung(CStr(momModulEmpfaengerMatrix0_1.WRNummer), CStr(momModulEmpfaengerMatrix0_1.StrangNummer))

            ' Only the sender unit's modules are taken off the pending list, because they came
            ' from the selection.
            Me.listeModuleFuerMehrfachTauschVonModulenInStrangverschaltung.Remove(momModulSenderMatrix0_0)
            Me.listeModuleFuerMehrfachTauschVonModulenInStrangverschaltung.Remove(momModulSenderMatrix0_1)

            ' A count of -1 marks that no multi-swap is pending any longer.
            If Me.listeModuleFuerMehrfachTauschVonModulenInStrangverschaltung.Count = 0 Then
                Me.anzahlUrspruenglichMakierterModule = -1
            End If
        Else
            'nur einen Modul
            momModulSender = Me.listeModuleFuerMehrfachTauschVonModulenInStrangverschaltung.Item(0)
            Me.TauscheModule(momModulSender, p_zielPVM, True)

            Me.setzteNeuenWRStrangInlisteWRundStrangNummerGetauschteModuleStrangverschaltung(CStr(momModulSender.WRNummer), CStr(momModulSender.StrangNummer))
            Me.setzteNeuenWRStrangInlisteWRundStrangNummerGetauschteModuleStrangverschaltung(CStr(p_zielPVM.WRNummer), CStr(p_zielPVM.StrangNummer))

            Me.listeModuleFuerMehrfachTauschVonModulenInStrangverschaltung.Remove(momModulSender)

            If Me.listeModuleFuerMehrfachTauschVonModulenInStrangverschaltung.Count = 0 Then
                Me.anzahlUrspruenglichMakierterModule = -1
            End If
        End If

    End Sub

    'aufgrund der aktuell makierten PVModule wird alle makierten Module sortiert, um mehrmaliges Übertragen in löschen zu vermeiden
    Public Sub MakierteModuleSotierenUndSpeichern()

        ' A fresh list replaces any earlier pending swaps, so an unfinished sequence is discarded.
        Me.listeModuleFuerMehrfachTauschVonModulenInStrangverschaltung = New List(Of Controls.PVModul)

        Dim listeIntNummernPVModule As List(Of Integer)
        listeIntNummernPVModule = New List(Of Integer)

        Dim momModulSender As Controls.PVModul

        'eine Liste mit allen Wechselrichter aufhäufen
        For Each momModul As Controls.PVModul In Me.getSelectedPVModule()
            If Not listeIntNummernPVModule.Contains(momModul.fi_internNumberWR) Then
                listeIntNummernPVModule.Add(momModul.fi_internNumberWR)
            End If
        Next
        listeIntNummernPVModule.Sort()

        ' Groups the selection by ascending inverter number and keeps the selection order inside
        ' each group. For example, selected modules with numbers 3, 1, 3 are stored as the one
        ' with 1 followed by both with 3.
        For i As Integer = 0 To listeIntNummernPVModule.Count - 1
            For Each momModulSender In Me.getSelectedPVModule()
                If CInt(CType(momModulSender, Controls.PVModul).fi_internNumberWR) = listeIntNummernPVModule.Item(i) Then
                    Me.listeModuleFuerMehrfachTauschVonModulenInStrangverschaltung.Add(momModulSender)
                End If
            Next
        Next

        'setze die anzahl der makierten Module
        Me.anzahlUrspruenglichMakierterModule = Me.listeModuleFuerMehrfachTauschVonModulenInStrangverschaltung.Count

        'am Ende erst sortieren
        Call Me.MakierteModuleSortieren()
    End Sub

    ''' <summary>
    ''' Speichert in einer Liste alle Strang Schlüssel von mehrfach makierten Modulen um die Strangverschaltung wieder herzustellen
    ''' </summary>
    ''' <param name="p_WRNummer"></param>
    ''' <param name="p_StrangNummerWR"></param>
    Public Sub setzteNeuenWRStrangInlisteWRundStrangNummerGetauschteModuleStrangverschaltung(ByVal p_WRNummer As String, ByVal p_StrangNummerWR As String)
        Dim schlüssel As String

        ' The key list is created on first use.
        If Me.listeWRundStrangNummerGetauschteModuleStrangverschaltung Is Nothing Then
            Me.listeWRundStrangNummerGetauschteModuleStrangverschaltung = New List(Of String)
        End If

        ' The key has the form "WR.Strang", for example "2" and "1" give "2.1".
        schlüssel = CStr(p_WRNummer & "."c & p_StrangNummerWR)

        ' Each key is stored only once, even when several swaps touch the same string.
        If Not Me.listeWRundStrangNummerGetauschteModuleStrangverschaltung.Contains(schlüssel) Then
            Me.listeWRundStrangNummerGetauschteModuleStrangverschaltung.Add(schlüssel)
        End If

        ' Dropping the cached distribution makes sortDicVerteilungStrangverschaltungNeuSetzen
        ' rebuild it on its next call.
        Me.sortDicVerteilungStrangverschaltung = Nothing

    End Sub

    ''' <summary>
    ''' erstellt eine sortierte verteilungsliste abhängig von der liste aller Module nach Wechselrichter-Strang
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub sortDicVerteilungStrangverschaltungNeuSetzen()
        If Me.ListePVModule Is Nothing Then Exit Sub
        If Me.ListePVModule.Count = 0 Then Exit Sub
        ' A filled dictionary counts as current and is left as it is. An empty one is rebuilt,
        ' which happens every time string wiring was inactive during the last build.
        If Me.sortDicVerteilungStrangverschaltung IsNot Nothing AndAlso Me.sortDicVerteilungStrangverschaltung.Count > 0 Then
            Exit Sub 'es ist schon sortiert
        End If

        ' The keys are strings, so SortedDictionary orders them as text, not as numbers.
        Me.sortDicVerteilungStrangverschaltung = New SortedDictionary(Of String, List(Of Controls.PVModul))

        Dim k As String
        Dim list_pvm As List(Of Controls.PVModul)

        'es Wurde noch nicht sortiert
        For Each pvm As Controls.PVModul In Me.ListePVModule
            ' Only visible modules are distributed, and only while string wiring is active.
            If Me.istStrangverschaltungAktiv Then
                If pvm.Visible Then
                    k = CStr(Me.checkWrStrang_Key(pvm.WRNummer, pvm.StrangNummer))
                    ' The first module of a key creates its list, and later modules with the same
                    ' key are appended.
                    If Not Me.sortDicVerteilungStrangverschaltung.ContainsKey(k) Then
                        list_pvm = New List(Of Controls.PVModul)
                        list_pvm.Add(pvm)
                        Me.sortDicVerteilungStrangverschaltung.Add(k, list_pvm)
                    Else
                        Me.sortDicVerteilungStrangverschaltung.Item(k).Add(pvm)
                    End If
                End If
            End If
        Next

    End Sub

#End Region

#Region "Anschlussdose"


    ''' <summary>
    ''' erzeugt eine Anschlussdose
    ''' </summary>
    ''' <param name="p_Modul"></param>
    ''' <remarks></remarks>
    Public Sub erzeugeEinzelneAnschlussDose(ByVal p_Modul As Controls.PVModul)

        Dim outerRahmenAbstand As Decimal
        Dim alteAnschlussDose As Controls.AnschlussDosePVModul
        Dim anschlussDosePVModul As Controls.AnschlussDosePVModul
        Dim scale As Single
        Dim sizeAnschlussDose As SizeF
        Dim anschlussDosenPunkt As PointF
        Dim rechteckMittelpunkt As PointF

        ' Missing or invisible modules get no box.
        If p_Modul Is Nothing Then Exit Sub
        If Not p_Modul.Visible Then Exit Sub

        If Me.listeAnschlussDosenPVModul Is Nothing Then
            Me.listeAnschlussDosenPVModul = New List(Of Controls.AnschlussDosePVModul)
        End If

        ' Ratio of this panel's scale to the roof's scale; it is used for the frame offset and
        ' passed to the new box.
        scale = Me.m_ScaleFactor / Me.parentRoof.ScaleFactor

        sizeAnschlussDose = Nothing
        rechteckMittelpunkt = Nothing
        ' A vertical box is 100 by 200 and sits horizontally centred in the top sixth. For
        ' example, a 1000 by 1700 module gives an offset of 450 and about 283.3. A horizontal box
        ' is 200 by 100 with an offset of two thirds of the width plus 100 and half the height
        ' plus 50. For example, 1700 by 1000 gives about 1233.3 and 550.
        If Me.IsanschlussdoseVertikalSetzen(p_Modul) Then
            sizeAnschlussDose = New SizeF(100, 200)
            rechteckMittelpunkt = New PointF(CSng(p_Modul.sizeInMM.Width / 2 - sizeAnschlussDose.Width / 2), CSng(p_Modul.sizeInMM.Height / 3 / 2))
        Else
            sizeAnschlussDose = New SizeF(200, 100)
            rechteckMittelpunkt = New PointF(CSng(p_Modul.sizeInMM.Width / 3 * 2 + (sizeAnschlussDose.Width) / 2), CSng(p_Modul.sizeInMM.Height / 2 + (sizeAnschlussDose.Height) / 2))
        End If

        ' An existing box has to be found for the module's name, because its inverter and string
        ' fields are read below.
        alteAnschlussDose = CType(Me.getAnschlussDoseFuerModul(p_Modul.Name), Controls.AnschlussDosePVModul)

        ' Half the outer frame offset times ten, scaled. For example, an offset of 2 at scale 1
        ' gives 10.
        outerRahmenAbstand = CDec((Me.getOuterRectOffset * 10) / 2 * CSng(scale))

        anschlussDosenPunkt = Nothing
        ' The box height is subtracted from the module's unscaled Y before the frame offset and
        ' the in-module offset are added.
        anschlussDosenPunkt = New PointF(CSng(CDec(p_Modul.coordUnscaled.X) + outerRahmenAbstand) + rechteckMittelpunkt.X, p_Modul.coordUnscaled.Y - sizeAnschlussDose.Height + CSng(outerRahmenAbstand) + rechteckMittelpunkt.Y)

        anschlussDosePVModul = New Controls.AnschlussDosePVModul(anschlussDosenPunkt, Me.m_ScaleFactor / Me.parentRoof.ScaleFactor, Me, sizeAnschlussDose, Me.IsanschlussdoseVertikalSetzen(p_Modul))

        ' The new box keeps the inverter and string assignment of the box it replaces.
        anschlussDosePVModul.fi_internNumberWR = alteAnschlussDose.fi_internNumberWR
        anschlussDosePVModul.WRNummer = alteAnschlussDose.WRNummer
        anschlussDosePVModul.StrangNummer = alteAnschlussDose.StrangNummer

        ' The replacement is appended at the end of the list instead of taking the old box's
        ' position.
        Me.listeAnschlussDosenPVModul.Remove(alteAnschlussDose)
        Me.listeAnschlussDosenPVModul.Add(anschlussDosePVModul)

    End Sub

#End Region

End Class
