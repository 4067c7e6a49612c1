' Builds and handles the context-menu items that extend rails from a module field to the next or
' last Sparren or Pfette. setContextMenuSchienenVerlaengerungItems decides which items are
' visible, and it relies on istVerlaengernMoeglich. That function collects the modules on the same
' edge as m_ModulUnterMaus in one direction. The click handlers gather the same two lists, may
' raise SchienenZwangsweiseVerlaengern, and then raise one extension event per module. All of
' these share m_ModulUnterMaus, m_ModulfeldID and ListeDachkonstruktion.
Imports Galnelio.Sprache
Imports Galnelio.Typ
Imports Galnelio.Zeichnung.Controls.Menue

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage
#Region "Properties"
#End Region


#Region "ContextMenu"

    ''' <summary>
    ''' setContextMenuSchienenVerlaengerungItems only touches the items for the orientation and
    ''' edges it is asked about. The other items keep whatever visibility they had, so this method
    ''' hides all four at once.
    ''' </summary>
    Private Sub resetContextMenuSchienenVerlaengerungItems()
        setzeSichtbarkeitContextMenuItem(schienenVonModulfeldZumNaechstenSparrenVerlaengernItem, False)
        setzeSichtbarkeitContextMenuItem(schienenVonModulfeldZumLastenSparrenVerlaengernItem, False)
        setzeSichtbarkeitContextMenuItem(schienenVonModulfeldZumNaechstenPfettenVerlaengernItem, False)
        setzeSichtbarkeitContextMenuItem(schienenVonModulfeldZumLastenPfettenVerlaengernItem, False)
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Decides from the two edge lists whether an extension in p_richtung makes sense. With one
    ''' module on the edge and none construction-occupied, the result is False. With one module that
    ''' is occupied, the result is True. With no modules it is False, and with two or more it is
    ''' always True.
    ''' </summary>
    Private Function istVerlaengernMoeglich(ByVal p_richtung As Richtung) As Boolean
        ' Without any roof construction there is nothing a rail could reach, so no lists are
        ' built.
        If Me.ListeDachkonstruktion Is Nothing OrElse Me.ListeDachkonstruktion.Count = 0 Then Return False

        Dim listeModuleGleicherKante As New List(Of Controls.PVModul)
        Dim listeModuleGleicherkanteKonstruktionsbelegt As New List(Of Controls.PVModul)

        ' The module under the mouse is the reference for the edge, so without it there is nothing
        ' to compare.
        If m_ModulUnterMaus Is Nothing Then Return False
        ' Both lists are filled in place by the called method; they start empty here on every
        ' call.
        setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(m_ModulUnterMaus, p_richtung, listeModuleGleicherKante, listeModuleGleicherkanteKonstruktionsbelegt)

        If listeModuleGleicherKante.Count = 1 Then
            If listeModuleGleicherkanteKonstruktionsbelegt.Count = 0 Then
                Return False
            End If
        End If

        If listeModuleGleicherKante.Count = 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Testet ob das übergebene Modul unter einer Schiene liegt. Im Regelfall ist dies nur der Fall, wenn das Modulfeld aus Schienen besteht
    ''' </summary>
    ''' <param name="idDk"></param>
    ''' <param name="p_refPvm"></param>
    ''' <returns></returns>
    ''' <remarks>Für Problem siehe Bug #16145</remarks>
    Private Function istDkInBereichPvModulBelegt(ByVal idDk As Integer, ByVal p_refPvm As Controls.PVModul) As Boolean
        ' A negative idDk leaves refDk as Nothing and the function returns False. An index at or
        ' above the list count is not guarded.
        Dim refDk As Controls.Dachkonstruktion = Nothing
        If idDk >= 0 Then
            refDk = Me.ListeDachkonstruktion(idDk)
        End If

        If refDk IsNot Nothing Then
            ' For a Pfette a RafterPoint counts only if it lies inside the element's left/right
            ' span and also between its bottom and top. A match therefore needs Bottom_cm to be at
            ' most top_cm.
            If refDk.isPfette Then
                For Each rP As Controls.RafterPoint In RafterPoints
                    If refDk.left_mm <= rP.positionInCM.X And refDk.right_mm >= rP.positionInCM.X Then
                        If refDk.Bottom_cm(False) <= rP.positionInCM.Y AndAlso refDk.top_cm(False) >= rP.positionInCM.Y Then
                            Return True
                        End If
                    End If
                Next
            Else
                ' For any other element only the point's Y is tested against the element's height.
                ' Horizontally, the whole module p_refPvm must fit inside the element's left/right
                ' span, so p_refPvm must not be Nothing here.
                For Each rP As Controls.RafterPoint In RafterPoints
                    If refDk.Bottom_cm(False) <= rP.positionInCM.Y AndAlso refDk.top_cm(False) >= rP.positionInCM.Y Then
                        If refDk.left_mm <= p_refPvm.Left AndAlso refDk.right_mm >= p_refPvm.Right Then
                            'Berührungspunkte in Project sind für Untersicht Pfetten erzeugt worden mit X-Value = Position der Dachkonstruktion, daher Abfrage auf die ganze Höhe, nicht bestimmten X-Wert()
                            Return True
                        End If
                    End If
                Next
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' When p_DachkonstruktionHochkant is True, the Sparren items are used with LINKS and RECHTS;
    ''' otherwise the Pfetten items are used with OBEN and UNTEN. p_LeftOrTop selects the "Lasten"
    ''' item and p_RightOrBottom the "Naechsten" item. An item is shown only if the extension is
    ''' possible and the field extent check passes. Because AndAlso short-circuits,
    ''' ListeModulFelder(m_ModulfeldID) is read only after istVerlaengernMoeglich returns True.
    ''' </summary>
    Private Sub setContextMenuSchienenVerlaengerungItems(ByVal p_DachkonstruktionHochkant As Boolean, ByVal p_LeftOrTop As Boolean, ByVal p_RightOrBottom As Boolean)

        If p_DachkonstruktionHochkant Then
            If p_LeftOrTop Then
                If istVerlaengernMoeglich(Richtung.LINKS) AndAlso ListeModulFelder(m_ModulfeldID).Right_mm >= ListeModulFelder(m_ModulfeldID).Left_mm Then
                    setzeSichtbarkeitContextMenuItem(schienenVonModulfeldZumLastenSparrenVerlaengernItem, True)
                    schienenVonModulfeldZumLastenSparrenVerlaengernItem.Text = getMsg("")
                Else
                    setzeSichtbarkeitContextMenuItem(schienenVonModulfeldZumLastenSparrenVerlaengernItem, False)
                End If
            End If

            If p_RightOrBottom Then
                If istVerlaengernMoeglich(Richtung.RECHTS) AndAlso ListeModulFelder(m_ModulfeldID).Left_mm <= ListeModulFelder(m_ModulfeldID).Right_mm Then
                    setzeSichtbarkeitContextMenuItem(schienenVonModulfeldZumNaechstenSparrenVerlaengernItem, True)
                    schienenVonModulfeldZumNaechstenSparrenVerlaengernItem.Text = getMsg("")
                Else
                    setzeSichtbarkeitContextMenuItem(schienenVonModulfeldZumNaechstenSparrenVerlaengernItem, False)
                End If
            End If
        Else
            'Dachkonstruktionen quer
            If p_LeftOrTop Then
                If istVerlaengernMoeglich(Richtung.OBEN) AndAlso ListeModulFelder(m_ModulfeldID).Bottom_mm >= ListeModulFelder(m_ModulfeldID).Top_mm Then
                    setzeSichtbarkeitContextMenuItem(schienenVonModulfeldZumLastenPfettenVerlaengernItem, True)
                    schienenVonModulfeldZumLastenPfettenVerlaengernItem.Text = getMsg(3279)
                Else
                    setzeSichtbarkeitContextMenuItem(schienenVonModulfeldZumLastenPfettenVerlaengernItem, False)
                End If
            End If

            If p_RightOrBottom Then
                If istVerlaengernMoeglich(Richtung.UNTEN) AndAlso ListeModulFelder(m_ModulfeldID).Top_mm <= ListeModulFelder(m_ModulfeldID).Bottom_mm Then
                    setzeSichtbarkeitContextMenuItem(schienenVonModulfeldZumNaechstenPfettenVerlaengernItem, True)
                    schienenVonModulfeldZumNaechstenPfettenVerlaengernItem.Text = getMsg("")
                Else
                    setzeSichtbarkeitContextMenuItem(schienenVonModulfeldZumNaechstenPfettenVerlaengernItem, False)
                End If
            End If
        End If

        ' Repaints once after all visibility changes instead of after each item.
        Me.Invalidate()
    End Sub
#End Region

#Region "Ereignisse"

    ''' <summary>
    ''' Extends rails to the right for the edge of the module under the mouse, showing a waiting
    ''' state while it runs. If some modules on the edge are not construction-occupied,
    ''' SchienenZwangsweiseVerlaengern is raised first. Example: three modules on the edge with one
    ''' occupied raises the event. If obAbgebrochen comes back True, all three are extended;
    ''' otherwise only the occupied one.
    ''' </summary>
    Private Sub SchienenVonModulfeldZumNaechstenSparrenVerlaengernItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        If m_ModulUnterMaus Is Nothing Then
            Return
        End If
        RaiseEvent WaitingStatusChanged(True)

        Dim p_listeModuleGleicherKante As New List(Of Controls.PVModul)
        Dim p_listeModuleGleicherkanteKonstruktionsbelegt As New List(Of Controls.PVModul)
        setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(m_ModulUnterMaus, Richtung.RECHTS, p_listeModuleGleicherKante, p_listeModuleGleicherkanteKonstruktionsbelegt)

        ' When both counts match, every module on the edge is already occupied, so no question is
        ' raised.
        If p_listeModuleGleicherKante.Count <> p_listeModuleGleicherkanteKonstruktionsbelegt.Count Then
            Dim obAbgebrochen As Boolean = False
            RaiseEvent SchienenZwangsweiseVerlaengern(Me, Nothing, obAbgebrochen)
            If obAbgebrochen Then
                p_listeModuleGleicherkanteKonstruktionsbelegt.Clear()
                p_listeModuleGleicherkanteKonstruktionsbelegt.AddRange(p_listeModuleGleicherKante)
            End If
        End If

        ' One extension event is raised per module, in the list's order.
        For Each pvm As Controls.PVModul In p_listeModuleGleicherkanteKonstruktionsbelegt
            RaiseEvent eventGestellsystemSchienenVerlaengern(Me, Richtung.RECHTS, pvm)
        Next
        Me.Invalidate(False)
        ' zoomen receives the reciprocal of the current ScaleFactor, for example 0.5 when
        ' ScaleFactor is 2.
        Me.zoomen(1.0F / Me.ScaleFactor)

        ' Pairs with the WaitingStatusChanged(True) above and is reached only when no earlier step
        ' throws.
        RaiseEvent WaitingStatusChanged(False)
    End Sub

    ''' <summary>
    ''' Mirrors the right-hand handler for Richtung.LINKS. It uses the same list gathering, the same
    ''' optional forced-extension question and the same per-module extension event, then repaints
    ''' and zooms.
    ''' </summary>
    Private Sub schienenVonModulfeldZumLastenSparrenVerlaengernItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Me.m_ModulUnterMaus Is Nothing Then
            Return
        End If
        RaiseEvent WaitingStatusChanged(True)

        Dim p_listeModuleGleicherKante As New List(Of Controls.PVModul)
        Dim p_listeModuleGleicherkanteKonstrukionsbelegt As New List(Of Controls.PVModul)
        setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(m_ModulUnterMaus, Richtung.LINKS, p_listeModuleGleicherKante, p_listeModuleGleicherkanteKonstrukionsbelegt)

        If p_listeModuleGleicherKante.Count <> p_listeModuleGleicherkanteKonstrukionsbelegt.Count Then
            Dim obAbgebrochen As Boolean = False
            ' As in the right-hand handler, a True obAbgebrochen widens the set to every module on
            ' the left edge.
            RaiseEvent SchienenZwangsweiseVerlaengern(Me, Nothing, obAbgebrochen)
            If obAbgebrochen Then
                p_listeModuleGleicherkanteKonstrukionsbelegt.Clear()
                p_listeModuleGleicherkanteKonstrukionsbelegt.AddRange(p_listeModuleGleicherKante)
            End If
        End If

        For Each pvm As Controls.PVModul In p_listeModuleGleicherkanteKonstrukionsbelegt
            RaiseEvent eventGestellsystemSchienenVerlaengern(Me, Richtung.LINKS, pvm)
        Next
        Me.Invalidate(False)
        Me.zoomen(1.0F / Me.ScaleFactor)

        RaiseEvent WaitingStatusChanged(False)
    End Sub

#End Region
End Class
