' Manages the cables drawn between the connection boxes of PV modules on the roof panel. It checks
' whether two picked boxes can be joined directly or need a vertical run, hands out cable IDs,
' selects, draws and looks up cables, and renumbers strings after modules are swapped. Cables live
' in listeKabel, but the cable being edited may be held in SelectedElement, so lookup and drawing
' check both. The selection helpers set flags on the Kabel objects and then repaint, and the
' renumbering step works through the queued list of swapped strings and empties it afterwards.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.UserRoofComplete
Imports Galnelio.Typ

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Sprache.IControlMultiLanguage

#Region "Kabel zeichnen & löschen"
    'Kabel zeichnen
    ''' <summary>
    ''' Only the first two selected boxes count, in the order they were picked. Fewer than two gives
    ''' False.
    ''' </summary>
    Public Function istKabelverbindungZwischenAnschlussDoseDirektMoeglich() As Boolean
        If listeSelectiereAnschlussDosen Is Nothing OrElse listeSelectiereAnschlussDosen.Count < 2 Then Return False

        ' Index 0 is the start box and index 1 the end box, and every test compares start against
        ' end, so picking the boxes in the other order can change the answer.
        Dim firstAnschlussDose As AnschlussDosePVModul = listeSelectiereAnschlussDosen(0)
        Dim lastAnschlussDose As AnschlussDosePVModul = listeSelectiereAnschlussDosen(1)
        ' Whether the start box's module allows a connection decides which of the two rule sets
        ' below applies.
        Dim verbindungMoeglich As Boolean = Me.getModulePerAnschlussDose(firstAnschlussDose.ID).esistMoeglichEineVerbindung

        If verbindungMoeglich Then
            If firstAnschlussDose.Location.Y < lastAnschlussDose.Location.Y Then
                If firstAnschlussDose.Location.X < lastAnschlussDose.Location.X Then Return True
            ElseIf firstAnschlussDose.Location.X = lastAnschlussDose.Location.X AndAlso firstAnschlussDose.IDErstesKabel > -1 AndAlso Me.getKabelUeberID(firstAnschlussDose.IDErstesKabel).FormDesKabels = enumFormDesKabels.Linie Then
                Return True
            End If
        ElseIf firstAnschlussDose.Location.Y < lastAnschlussDose.Location.Y Then
            Return True
        End If

        Return False
    End Function
    ''' <summary>
    ''' Uses the same first two picks: with a permitted connection a start left of the end needs the
    ''' vertical run, otherwise a start above the end does.
    ''' </summary>
    Public Function istKabelverbindungZwischenAnschlussDoseSenkrechtNotwendig() As Boolean
        If listeSelectiereAnschlussDosen Is Nothing OrElse listeSelectiereAnschlussDosen.Count < 2 Then Return False

        Dim firstAnschlussDose As AnschlussDosePVModul = listeSelectiereAnschlussDosen(0)
        Dim lastAnschlussDose As AnschlussDosePVModul = listeSelectiereAnschlussDosen(1)

        If Me.getModulePerAnschlussDose(firstAnschlussDose.ID).esistMoeglichEineVerbindung Then
            If firstAnschlussDose.Location.X < lastAnschlussDose.Location.X Then Return True
        ElseIf firstAnschlussDose.Location.Y < lastAnschlussDose.Location.Y Then
            Return True
        End If

        Return False
    End Function 'ListeSelectierterAnschlussdosen dient zum Schichten von 2 Anschlussdosen (für Verbindung)

    ''' <summary>
    ''' Returns one more than the highest ID in listeKabel, so gaps left by deleted cables are not
    ''' reused; an empty list yields 0 and IDs {0,3,5} yield 6.
    ''' </summary>
    Public Function getNextIDKabel() As Integer
        Dim currentKabel As Kabel
        Dim GroesteIDVerwendetInListeKabel As Integer = -1
        For Each currentKabel In listeKabel
            If currentKabel.ID > GroesteIDVerwendetInListeKabel Then GroesteIDVerwendetInListeKabel = currentKabel.ID
        Next

        Return GroesteIDVerwendetInListeKabel + 1
    End Function

    ''' <summary>
    ''' Clears the selection flag on every listed cable and repaints only this panel; a Nothing list
    ''' leaves everything as it is.
    ''' </summary>
    Public Sub deselectKabel()
        If listeKabel Is Nothing Then
        Else
            For index As Integer = 0 To listeKabel.Count - 1
                listeKabel(index).selectKabel(False)
            Next

            Me.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Walks the string's modules in sorted order and marks both cables of each connection box,
    ''' skipping modules without a box (ID -1), empty cable slots (ID -1) and cables that are
    ''' connected or special.
    ''' </summary>
    Public Sub alleKabelEinesStrangsSelectieren(ByVal p_WRindex As Integer, ByVal p_StrangIndex As Integer)
        Dim listePV As New List(Of PVModul)
        listePV = Me.getModuleEinesStrangsSortiert(p_WRindex, p_StrangIndex)

        Dim anschlussDose As AnschlussDosePVModul
        For Each currentPV As PVModul In listePV
            If currentPV.IDAnschlussDose <> -1 Then
                anschlussDose = CType(Me.getAnschlussDoseUeberID(currentPV.IDAnschlussDose), AnschlussDosePVModul)
                If anschlussDose.IDErstesKabel > -1 AndAlso Not Me.getKabelUeberID(anschlussDose.IDErstesKabel).isKabelConnectedOrSpecial Then Me.getKabelUeberID(anschlussDose.IDErstesKabel).selectKabel(True)
                If anschlussDose.IDZweitesKabel > -1 AndAlso Not Me.getKabelUeberID(anschlussDose.IDZweitesKabel).isKabelConnectedOrSpecial Then Me.getKabelUeberID(anschlussDose.IDZweitesKabel).selectKabel(True)
            End If
        Next

        ' Refreshes the parent roof rather than only this panel, so the whole drawing shows the
        ' new selection at once.
        Me.parentRoof.Refresh()
    End Sub

    Public Sub alleKabelEinesWechselrichtersSelectieren(ByVal p_WRindex As Integer)
        ' Module selection is used here to gather the inverter's modules, and they must be read
        ' before deselectAll clears them, which leaves only the cables selected.
        Me.alleModuleEinesWechselrichtersSelectieren(p_WRindex)
        Dim listePV As New List(Of PVModul)
        listePV = Me.getSelectedPVModule()
        Me.deselectAll()

        Dim anschlussDose As AnschlussDosePVModul
        For Each currentPV As PVModul In listePV
            If currentPV.IDAnschlussDose <> -1 Then
                anschlussDose = CType(Me.getAnschlussDoseUeberID(currentPV.IDAnschlussDose), AnschlussDosePVModul)
                If anschlussDose.IDErstesKabel > -1 AndAlso Not Me.getKabelUeberID(anschlussDose.IDErstesKabel).isKabelConnectedOrSpecial Then Me.getKabelUeberID(anschlussDose.IDErstesKabel).selectKabel(True)
                If anschlussDose.IDZweitesKabel > -1 AndAlso Not Me.getKabelUeberID(anschlussDose.IDZweitesKabel).isKabelConnectedOrSpecial Then Me.getKabelUeberID(anschlussDose.IDZweitesKabel).selectKabel(True)
            End If
        Next

        Me.parentRoof.Refresh()
    End Sub

    Public Sub selectAllKabel()
        Dim id As Integer

        If Not listeKabel Is Nothing Then
            For id = 0 To listeKabel.Count - 1
                Me.listeKabel(id).selectKabel(True)
            Next

            Me.Invalidate()
        End If
    End Sub

    Public Sub drawKabel(ByRef p_Graphic As Graphics, Optional p_OffsetX As Integer = 0, Optional p_OffsetY As Integer = 0)
        ' The full set of cables is drawn only in the string-wiring layer.
        If Me.ActualModus = enumDachModus.StrangverschaltungVekabelungsEbene Then
            For Each currentKabel As Kabel In listeKabel
                currentKabel.drawKabel(p_Graphic, False, p_OffsetX, p_OffsetY)
            Next
        End If

        ' The selected element is drawn last in every mode, so it lies on top; it is cast to
        ' Kabel, so any selected element reaching this line must be a cable.
        If Not Me.SelectedElement Is Nothing Then CType(Me.SelectedElement, Kabel).drawKabel(p_Graphic, False, p_OffsetX, p_OffsetY)
    End Sub

    ''' <summary>
    ''' Searches listeKabel first and then falls back to SelectedElement, so the cable being edited
    ''' can be found too; when listeKabel is Nothing the result is Nothing and the selection is not
    ''' checked.
    ''' </summary>
    Private Function getKabelUeberID(ByVal p_IDKabel As Integer) As Kabel
        If Not listeKabel Is Nothing Then
            Dim result As Kabel
            For Each currentKabel As Kabel In listeKabel
                If currentKabel.ID = p_IDKabel Then
                    result = currentKabel
                    Return result
                End If
            Next
            If Me.SelectedElement Is Nothing Then
            ElseIf Me.SelectedElement.ID = p_IDKabel Then
                Return CType(Me.SelectedElement, Kabel)
            End If

            Return Nothing
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Processes queued "inverter@string" entries, e.g. "2@1" means inverter 2, string 1, and skips
    ''' any entry that does not split into exactly two parts.
    ''' </summary>
    Public Sub FortlaufendeNummerBeiGetauschtenModulenNeuZuweisen(ByVal p_nurReihenfolgeNeuErstellen As Boolean)
        If Me.listeWRundStrangNummerGetauschteModuleStrangverschaltung Is Nothing Then Return

        Dim wrUndStrang() As String
        For Each eintrag As String In listeWRundStrangNummerGetauschteModuleStrangverschaltung
            wrUndStrang = eintrag.Split("@"c)

            If wrUndStrang.GetLength(0) = 2 Then
                ' The string's existing cables are removed before its modules are reordered.
                Me.alleKabelEinesStrangsLoeschen(Me.getModuleEinesStrangsSortiert(CInt(wrUndStrang(0)), CInt(wrUndStrang(1))), False)

                ' If either the up or the down flag is set, the forward reorder by cable count is
                ' used; any other direction uses the reverse one.
                If Me.Strangrichtung.HasFlag(Richtung.UNTEN) OrElse Me.Strangrichtung.HasFlag(Richtung.OBEN) Then
                    Me.reorderModuleEinesStrangesNachKabelanzahl(CInt(wrUndStrang(0)), CInt(wrUndStrang(1)))
                Else
                    Me.reverseReorderModuleEinesStrangesNachKabelanzahl(CInt(wrUndStrang(0)), CInt(wrUndStrang(1)))
                End If

                ' When p_nurReihenfolgeNeuErstellen is True, only the string order is rebuilt and
                ' the inverter-wide renumbering is skipped.
                If Not p_nurReihenfolgeNeuErstellen Then Me.reorderModuleEinesWechselrichters(CInt(wrUndStrang(0)), CInt(wrUndStrang(1)))
            End If
        Next

        ' When nothing is queued and no modules were swapped, the inverter reorder runs once with
        ' -1 for both indices.
        If Me.listeWRundStrangNummerGetauschteModuleStrangverschaltung.Count = 0 AndAlso Me.AnzahlGetauschterModule = 0 Then Me.reorderModuleEinesWechselrichters(-1, -1)

        ' The queue is replaced by an empty list, so the same entries are not processed twice.
        Me.listeWRundStrangNummerGetauschteModuleStrangverschaltung = New List(Of String)
    End Sub
#End Region

End Class
