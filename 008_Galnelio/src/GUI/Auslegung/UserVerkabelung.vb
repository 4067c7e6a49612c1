' Shows one cabling item per circuit configuration (Verschaltung) of the current combination and
' relays the items' cable requests to the host. Activation or reload raises
' schreibeProjektWerteAufDieGui with schreibeWerteAufGui as callback; the host answers through it,
' which stores m_Kombination and redraws the item list. Each item's events are re-raised outward
' through this control's own events. After a cable section is set, the whole list is redrawn from
' m_Kombination. Errors in drawing or callbacks are written to the console and the method returns.
Imports Galnelio.Auslegung
Imports Galnelio.Controls
Imports Galnelio.Controls.StatusMonitor.EventHandling
Imports Galnelio.Helper
Imports Galnelio.Typ

Namespace GUI.Auslegung
Public Class UserVerkabelung
    Inherits UserAuslegung

    ''' <summary>
    ''' Combination currently shown; set or cleared only through schreibeWerteAufGui and read by
    ''' every redraw and by the item handlers.
    ''' </summary>
    Public m_Kombination As Kombination.Data


    ''' <summary>
    ''' Raised during drawing for a position whose cabling or cable section list is Nothing, so the
    ''' host can fill in default cabling before the item is built.
    ''' </summary>
    Public Delegate Sub setzeDefaultVerkabelungEventHandler(ByVal sender As Object, ByVal p_VerschaltungsIndex As Integer)
    Public Event setzeDefaultVerkabelung As setzeDefaultVerkabelungEventHandler

    ''' <summary>
    ''' Hides the base delegate of the same name so this control's callback takes the combination
    ''' ByRef; berechneKominationen still uses the base type.
    ''' </summary>
    Public Shadows Delegate Sub schreibeWerte(ByRef obj As Kombination.Data)



    ''' <summary>
    ''' Reports the description message only while at least one UserAuslegungItem is on the inner
    ''' panel, otherwise the error message.
    ''' </summary>
    Public Overrides Function getDescription() As Galnelio.Controls.StatusMonitor.Message
        ' Eventuell sollte man hier testen, ob schon alle Objekte geshaded sind
        If (checkItemsExist()) Then
            Return Galnelio.Controls.StatusMonitor.Message.DESCAUSLEGUNGVERKABELUNG
        Else
            Return Galnelio.Controls.StatusMonitor.Message.FEHLERGEHEZUWECHSELRICHTERFILTER

        End If

    End Function

  
    Public Overrides Sub setAktiv()

        ' The host is expected to call schreibeWerteAufGui back with the project's combination,
        ' which triggers the redraw before the control is shown.
        RaiseEvent schreibeProjektWerteAufDieGui(Me, AddressOf schreibeWerteAufGui)

        Me.Visible = True

        ' Sonst kommt er mit dem scrollen nicht zurecht
        pScrollerForItems.Focus()


    End Sub

    ''' <summary>
    ''' Same round trip as setAktiv, without changing visibility or focus.
    ''' </summary>
    Public Overrides Sub ReloadMe()

        RaiseEvent schreibeProjektWerteAufDieGui(Me, AddressOf schreibeWerteAufGui)


    End Sub

    Public Event berechneKominationen(ByVal sender As Object, func As UserAuslegung.schreibeWerte)

    Public Event startWaitCursor(ByVal sender As Object)
    Public Event stopWaitCursor(ByVal sender As Object)
    Public Event schreibeKombinationInProjekt(ByVal sender As Object, ByVal p_obj As Kombination.Data, ByVal p_DachID As Integer)

    Public Event schreibeProjektWerteAufDieGui(ByVal sender As Object, ByVal func As UserVerkabelung.schreibeWerte)

    ' Handling Kabel Space

    Public Event userVerkabelung_holeGueltigeKabelAusDatenbank(ByVal sender As Object, ByVal func As UserVerkabelungitem.schreibeGueltigeKabel, ByVal p_GruppenId As Integer, ByVal p_startId As PerepherieIndex, ByVal p_endId As PerepherieIndex)
    Public Event userVerkabelung_SetzeKabelStreckeUndBerechneWerte(ByVal sender As Object, ByVal func As UserVerkabelungitem.schreibeberechneteWerte, ByVal p_kabelstreckenliste As Galnelio.Auslegung.Verkabelung.StreckeList, ByVal p_gruppenId As Integer, ByVal p_startId As PerepherieIndex, ByVal p_endId As PerepherieIndex)

    ' Die Module, die elektrisch geschaltet werden sollen mit allen Informationen

    ' funktion kann man durch eine generische Funktion ersetzen 

    Private Function checkItemsExist() As Boolean
        ' Scans only the direct children of the inner scrolling panel.
        For Each Item As Control In Me.pDummyScrollingInner.Controls
            If TypeOf (Item) Is UserAuslegungItem Then
                Return True
            End If
        Next
        Return False
    End Function


    ''' <summary>
    ''' Nothing clears the stored combination and removes all items; anything else is stored and
    ''' redrawn.
    ''' </summary>
    Public Overloads Sub schreibeWerteAufGui(ByRef p_kombination As Kombination.Data)
        Try
            If (Not IsNothing(p_kombination)) Then
                m_Kombination = p_kombination
                Me.zeichneDieGeschriebenenWerte()

            Else
                m_Kombination = Nothing
                Me.RemoveItems()
            End If


        Catch ex As Exception
            ' Exceptions are only logged; the caller gets no signal that the GUI was not updated.
            Console.WriteLine("" & ex.StackTrace & "" & ex.Message)
            Exit Sub
        End Try


    End Sub

    ''' <summary>
    ''' After removing and disposing one item it calls itself, so a fresh enumeration starts over
    ''' the changed collection; this repeats until no UserVerkabelungitem remains.
    ''' </summary>
    Protected Overrides Sub RemoveItems()
        For Each item As Control In Me.pDummyScrollingInner.Controls

            If TypeOf (item) Is UserVerkabelungitem Then
                pDummyScrollingInner.Controls.Remove(item)
                item.Dispose()
                Me.RemoveItems()
            End If
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds the item list from m_Kombination, one item per entry of m_listVerschaltungenWieOft,
    ''' each paired with getVerschaltungen(False) at the same index.
    ''' </summary>
    Protected Overrides Sub zeichneDieGeschriebenenWerte()
        '' Das ist vom Prinzip her identisch, kann aber von der Herangehensweise ähnlich sein
        '' Was wir brauchen, ist die Liste der ausgelegten Elektrischen Solarmodulverschaltung, also Die Liste der Möglichen Verschaltung der Solarmodule, die wir auslegen
        '' Es dürfen grundsätzlich nur Kombinationen ausgezeichtnet werden, die elektrisch ausgelegt sind. 
        '' Die Frage ist, ob wir überhaupt grafisch auslegen sollen.
        '' Überlegen dürer eventuell eine verborgene Komponente zu machen
        Try
            If (Not m_Kombination Is Nothing) Then
                ' Only the inner scroller should scroll; outer scrolling is switched off so two
                ' scrollbars do not compete.
                Me.AutoScroll = False
                Me.grpVerkabelung.AutoScroll = False
                Me.pScrollerForItems.AutoScroll = True


            End If

            Dim itemNumber As Integer = 1

            Dim x As Integer = 0
            Dim y As Integer = 5
            ' Items stack vertically from y = 5 with a 23 px gap, e.g. with m_item_sizeY = 100,
            ' three items land at y = 5, 128 and 251.
            Dim yOffset As Integer = 23

            Me.SuspendLayout()
            Me.grpVerkabelung.SuspendLayout()

            ' Old items are cleared even when there is nothing new to draw, so a Nothing
            ' combination leaves an empty panel.
            Me.grpVerkabelung.VerticalScroll.Value = 0
            Me.RemoveItems()

            If (Me.m_Kombination Is Nothing) Then
                Exit Sub
            End If

            Dim wirddefault As Boolean = False
            Dim speicher As Galnelio.Artikel.PvSpeicher = Nothing

            With m_Kombination
                For pos As Integer = 0 To .m_listVerschaltungenWieOft.Count - 1

                    ' Beschreibe die Kabelstrecke auf Defaultwert, damit wir die Default werte einzeichnen können
                    ' Zum anderen müssen wir die Kabelstrecke beschreiben
                    If (.getVerschaltungen(False)(pos).Verkabelung Is Nothing) OrElse .getVerschaltungen(False)(pos).Verkabelung.KabelStreckeListeArr Is Nothing Then
                        RaiseEvent setzeDefaultVerkabelung(Me, pos)
                    End If


                    ' A storage unit is handed to the items only when it carries an article
                    ' number; speicher stays Nothing otherwise.
                    If (Not .PVSpeicher Is Nothing) Then
                        If (.PVSpeicher.Artikelnummer <> "") Then
                            If (Not wirddefault) Then

                                speicher = CType(.PVSpeicher, Galnelio.Artikel.PvSpeicher)
                            End If

                        End If
                    End If

                    ' Checked again after the default event, because the host may not have
                    ' supplied cabling.
                    If (.getVerschaltungen(False)(pos).Verkabelung Is Nothing) Then
                        ' Das ist ein Fehler, denn es dürfte keine Verschaltung geben die unbekannt ist

                        Dim status As New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.VERKABELUNG_NOTFOUND, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)

                        ' Stops drawing at this position; items added earlier stay, and Finally
                        ' still resumes layout.
                        setStatusMonitorSub(Me, status)

                        Return
                    Else
                        resetStatusMonitorSub(Me, CStr(2))
                    End If


                    ' Kann man hieraus auch einfach ein Struktur generieren, die wir an die entsprechenden
                    Dim item As New UserVerkabelungitem()

                    ' Kept hidden until configured and added to the panel, then shown.
                    item.Visible = False

                    item.Size = New Size(Me.m_item_sizeX, Me.m_item_sizeY)
                    item.Location = New Point(0 + x, 0 + y)



                    ' y is advanced before the next item, so after the loop it equals the total
                    ' stacked height.
                    y += (Me.m_item_sizeY + yOffset)


                    ' Numbering shown to the user is one-based, while pos stays zero-based for
                    ' setVerschaltung.
                    item.setTitle("objektBezeichnung" & CStr(itemNumber), .m_listVerschaltungenWieOft(pos), Me.m_Kombination.getVerschaltungen(False)(pos), pos + 1)
                    item.setVerschaltung(.getVerschaltungen(False)(pos), pos, m_Kombination, speicher)
                    Me.doPaintVerschaltung(.getVerschaltungen(False)(pos), item)



                    ' Item events are forwarded outward, so the host handles database lookups and
                    ' calculations.
                    AddHandler item.holeGueltigeKabelAusDatenbank, AddressOf Me.userVerkabelung_holeGueltigeKabelAusDatenbank_click

                    AddHandler item.setzeKabelstreckeundBerechneWerte, AddressOf Me.userVerkabelung_SetzeKabelStreckeUndBerechneWerte_change
                    AddHandler item.oeffneDieAuslegung_Verkabelung, AddressOf oeffneDieVerkabelungAuslegung

                    AddHandler item.auslegungsItemGruppieren, AddressOf gruppiereAuslegungItem_Click
                    Me.pDummyScrollingInner.Controls.Add(item)
                    item.Visible = True
                    itemNumber += 1
                    item.setGruppierungsVisible(.istGruppierbar())

                Next
            End With

            Me.grpVerkabelung.ResumeLayout(False)
            Me.ResumeLayout(False)

            ' With y from the example above, three items give an inner panel 374 px high, which
            ' sets the scroll range.
            Me.pDummyScrollingInner.Height = y
            Me.pDummyScrollingInner.Width = Me.m_item_sizeX

            Me.pScrollerForItems.AutoScrollPosition = New Drawing.Point(0, 0)
            Me.pScrollerForItems.AutoScrollMargin = New Drawing.Size(0, 0)
            Me.pScrollerForItems.AutoScroll = True

            Me.grpVerkabelung.Refresh()
            Me.Refresh()

            Me.grpVerkabelung.Focus()

            ' Grouping keys are set only after all items exist, all with the combination's single
            ' isgruppiert value.
            For Each c As Control In Me.pDummyScrollingInner.Controls

                If (TypeOf (c) Is UserVerkabelungitem) Then

                    TryCast(c, UserVerkabelungitem).setGruppierungsKey(m_Kombination.isgruppiert())


                End If
            Next
        Catch ex As Exception
            Console.WriteLine("" & ex.StackTrace & "" & ex.Message)
            Exit Sub

        Finally
            ' Runs on every exit path, including the early returns, so layout is never left
            ' suspended.
            Me.grpVerkabelung.ResumeLayout(False)
            Me.ResumeLayout(False)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the original item as sender, so the host's callback reaches that item.
    ''' </summary>
    Private Sub userVerkabelung_holeGueltigeKabelAusDatenbank_click(ByVal sender As Object, ByVal func As UserVerkabelungitem.schreibeGueltigeKabel, ByVal p_GruppenId As Integer, ByVal p_startId As PerepherieIndex, ByVal p_endId As PerepherieIndex)


        RaiseEvent userVerkabelung_holeGueltigeKabelAusDatenbank(sender, func, p_GruppenId, p_startId, p_endId)


    End Sub


    '--- Handler wird gesetzt, wenn wir eine Verkabelung setzen. Ist sie ok, wird damit gerechnet.

    Private Sub userVerkabelung_SetzeKabelStreckeUndBerechneWerte_change(ByVal sender As Object, ByVal func As UserVerkabelungitem.schreibeberechneteWerte, ByVal p_kabelstreckenliste As Galnelio.Auslegung.Verkabelung.StreckeList, ByVal p_gruppenId As Integer, ByVal p_startId As PerepherieIndex, ByVal p_endId As PerepherieIndex)

        ' The host writes the section and computes values first, then the list is redrawn from the
        ' updated combination.
        RaiseEvent userVerkabelung_SetzeKabelStreckeUndBerechneWerte(sender, func, p_kabelstreckenliste, p_gruppenId, p_startId, p_endId)
        ' The redraw disposes all items, including the one that raised this event, and builds new
        ' ones.
        Me.zeichneDieGeschriebenenWerte()

    End Sub


    ''' <summary>
    ''' Opens the layout editor for the chosen circuit configuration together with the current
    ''' combination.
    ''' </summary>
    Protected Sub oeffneDieVerkabelungAuslegung(ByVal sender As Object, ByVal p_verschaltung As Verschaltung)

        Try
            ' Wir haben oben links eine Verschaltung von X mal Y


            oeffneDieAuslegung_Sub(p_verschaltung, m_Kombination)


        Catch ex As Exception
            Console.WriteLine("" & ex.StackTrace & "" & ex.Message)
            Exit Sub
        End Try
    End Sub

  
    Private Sub UserVerkabelung_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize


        Me.grpVerkabelung.Size = New Size(Me.Width, Me.Height)
        ' The scroller is kept 20 px smaller in each direction than the control, inside the
        ' full-size group box.
        Me.pScrollerForItems.Size = New Size(Me.Width - 20, Me.Height - 20)
    End Sub

End Class
End Namespace
