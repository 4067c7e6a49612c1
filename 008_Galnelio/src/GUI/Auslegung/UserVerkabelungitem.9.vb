' Mouse handlers for this item's cabling pictures: entering a region recolours the affected cables
' and components with m_ColorHighlighting, and the matching MouseLeave handler restores m_Color
' and Highlighting_Default_Color. When a handler gets a sender that is not a Galnelio PictureBox,
' it skips the tooltips. Instead it starts m_backgroundWorker if idle and calls now() on the
' previous m_reset. It then stores a new resetRegion carrying the matching MouseLeave handler.
' Click handlers raise holeGueltigeKabelAusDatenbank with setzeGueltigeKabel as callback,
' m_VerschaltungsIndex and the two PerepherieIndex values that bound the clicked cable.
Namespace GUI.Auslegung
    Partial Public Class UserVerkabelungitem
        Inherits UserAuslegungItem

        ''' <summary>
        ''' Sent with every holeGueltigeKabelAusDatenbank event raised by the click handlers below;
        ''' none of these handlers changes it.
        ''' </summary>
        Private m_VerschaltungsIndex As Integer

#Region " Eventhandler "

#Region " Events foer linke und rechte Moduse "

        ''' <summary>
        ''' Highlights the whole chain from WR to PV as one unit: the four components
        ''' DCTrennschalter, MV1, MV2 and YStecker plus the five cable pictures between them, nine
        ''' recolour calls in all.
        ''' </summary>
        Private Sub openVerkabelungWRbisPV_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)

            Me.BackColor = Color.AliceBlue
            If TypeOf sender Is Galnelio.Controls.PictureBox Then
                ' One text, looked up for the WR index, goes onto all nine pictures, so hovering
                ' any part of the chain shows the same connection text; each tooltip field is
                ' passed to RemoveToolTip before its SetToolTip call.
                Dim verbindungsText As String = gettooltiptext(Galnelio.Typ.PerepherieIndex.WR)

                faerbeVerkabelungWRbisDCTrennschalter(m_ColorHighlighting)
                RemoveToolTip(m_tt01)
                m_tt01.SetToolTip(picVerkabelungWRbisDCTrennschalter, verbindungsText)

                faerbeDCTrennschalter(False, m_ColorHighlighting)
                RemoveToolTip(m_tt1)
                m_tt1.SetToolTip(picDCTrennschalter, verbindungsText)

                faerbeVerkabelungDCTrennschalterbisMV1(m_ColorHighlighting)
                RemoveToolTip(m_tt12)
                m_tt12.SetToolTip(picVerkabelungDCTrennschalterbisMV1, verbindungsText)

                faerbeMV1(False, m_ColorHighlighting)
                RemoveToolTip(m_tt2)
                m_tt2.SetToolTip(picMV1, verbindungsText)

                faerbeVerkabelungMV1bisMV2(m_ColorHighlighting)
                RemoveToolTip(m_tt23)
                m_tt23.SetToolTip(picVerkabelungMV1bisMV2, verbindungsText)

                faerbeMV2(m_ColorHighlighting)
                RemoveToolTip(m_tt3)
                m_tt3.SetToolTip(picMV2, verbindungsText)

                faerbeVerkabelungMV2bisYStecker(m_ColorHighlighting)
                RemoveToolTip(m_tt34)
                m_tt34.SetToolTip(picVerkabelungMV2bisYStecker, verbindungsText)

                faerbeYStecker(False, m_ColorHighlighting)
                RemoveToolTip(m_tt4)
                m_tt4.SetToolTip(picYStecker, verbindungsText)

                faerbeVerkabelungYSteckerbisPV(False, m_ColorHighlighting)
                RemoveToolTip(m_tt45)
                m_tt45.SetToolTip(picVerkabelungYSteckerbisPV, verbindungsText)

                ' The border is given both ends of the chain, the YStecker-to-PV picture and the
                ' WR-to-DCTrennschalter picture, rather than a single picture as in the per-cable
                ' handlers.
                drawBorder(picVerkabelungYSteckerbisPV.Name, picVerkabelungWRbisDCTrennschalter.Name)
            Else
                ' Sender is not a picture: the same nine parts are recoloured, but no tooltips are
                ' set; the worker start and reset bookkeeping below follow.
                Try
                    faerbeVerkabelungWRbisDCTrennschalter(m_ColorHighlighting)
                    faerbeDCTrennschalter(False, m_ColorHighlighting)
                    faerbeVerkabelungDCTrennschalterbisMV1(m_ColorHighlighting)
                    faerbeMV1(False, m_ColorHighlighting)
                    faerbeVerkabelungMV1bisMV2(m_ColorHighlighting)
                    faerbeVerkabelungMV2bisYStecker(m_ColorHighlighting)
                    faerbeMV2(m_ColorHighlighting)
                    faerbeYStecker(False, m_ColorHighlighting)
                    faerbeVerkabelungYSteckerbisPV(False, m_ColorHighlighting)
                    drawBorder(picVerkabelungYSteckerbisPV.Name, picVerkabelungWRbisDCTrennschalter.Name)

                    ' BackgroundWorker.RunWorkerAsync throws InvalidOperationException while the
                    ' worker is busy, so a repeated enter during a run just skips the start
                    ' instead of failing.
                    If Not m_backgroundWorker.IsBusy Then
                        m_backgroundWorker.RunWorkerAsync()
                    End If
                    ' Before a new resetRegion is stored, the previous one gets now() called.
                    ' Within these handlers, m_reset therefore holds only the object from the
                    ' latest non-picture enter.
                    If m_reset IsNot Nothing Then
                        m_reset.now()
                    End If
                    ' The new reset keeps this call's sender and event args together with the
                    ' MouseLeave handler that undoes exactly this highlighting.
                    m_reset = New resetRegion(sender, e, AddressOf openVerkabelungWRbisPV_MouseLeave)
                Catch ex As Exception

#If ProjektStatus = "Alpha" Then
                    ' In Alpha builds the exception propagates to the caller and the Log call
                    ' below is never reached; in other builds it is only logged and the handler
                    ' returns normally.
                    Throw
#End If

                    Call Log(ex.Message & " " & ex.StackTrace)
                End Try
            End If

        End Sub

        ''' <summary>
        ''' Hebt den Rahmen wieder auf
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub openVerkabelungWRbisPV_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Undoes the colouring from both branches of the enter handler by setting each of the
            ' nine parts back to m_Color; tooltips set on enter are left in place.
            Me.BackColor = Highlighting_Default_Color
            faerbeVerkabelungWRbisDCTrennschalter(m_Color)
            faerbeDCTrennschalter(False, m_Color)
            faerbeVerkabelungDCTrennschalterbisMV1(m_Color)
            faerbeMV1(False, m_Color)
            faerbeVerkabelungMV1bisMV2(m_Color)
            faerbeMV2(m_Color)
            faerbeVerkabelungMV2bisYStecker(m_Color)
            faerbeYStecker(False, m_Color)
            faerbeVerkabelungYSteckerbisPV(False, m_Color)
        End Sub

        ''' <summary>
        ''' Bei Klick wird das Menue zum Auswaehlen eines guelitgen Kabels mit dem VerschaltungsObjekt von links erstellt falls vorhanden
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub openVerkabelungMV2bisYStecker_click(ByVal sender As Object, ByVal e As System.EventArgs)
            ' From a picture, only a left-button click sends the request; any other sender raises
            ' the event directly with no button check.
            If TypeOf sender Is Galnelio.Controls.PictureBox Then
                If TryCast(e, System.Windows.Forms.MouseEventArgs).Button = MouseButtons.Left Then
                    ' Nothing in this handler sets the cursor back after the event is raised.
                    Me.Cursor = Cursors.WaitCursor
                    'Hole gueltige Kabel aus Datenbank in abhaengig von Kabelverschaltung.
                    RaiseEvent holeGueltigeKabelAusDatenbank(Me, AddressOf setzeGueltigeKabel, m_VerschaltungsIndex, Galnelio.Typ.PerepherieIndex.MV2, Galnelio.Typ.PerepherieIndex.YST)
                End If
            Else
                ' Same request for the MV2-to-YST cable as in the picture path, but the cursor is
                ' not changed.
                RaiseEvent holeGueltigeKabelAusDatenbank(Me, AddressOf setzeGueltigeKabel, m_VerschaltungsIndex, Galnelio.Typ.PerepherieIndex.MV2, Galnelio.Typ.PerepherieIndex.YST)
            End If
        End Sub

        Private Sub openVerkabelungMV2bisYStecker_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)

            ' Only the single MV2-to-YStecker cable is marked, through the markiere helper rather
            ' than the faerbe helpers the whole-chain handler uses.
            If TypeOf sender Is Galnelio.Controls.PictureBox Then
                Me.BackColor = Color.AliceBlue
                markiereVerkabelungMV2bisYStecker(m_ColorHighlighting)
                drawBorder(picVerkabelungMV2bisYStecker.Name, "")

                RemoveToolTip(m_tt34)
                ' The tooltip text is looked up for MV2, the starting end of this cable.
                m_tt34.SetToolTip(picVerkabelungMV2bisYStecker, gettooltiptext(Galnelio.Typ.PerepherieIndex.MV2))
            Else
                ' Non-picture sender: this cable is marked and bordered, then the same
                ' worker-start and reset steps as in the whole-chain handler follow.
                Try
                    markiereVerkabelungMV2bisYStecker(m_ColorHighlighting)
                    drawBorder(picVerkabelungMV2bisYStecker.Name, "")

                    If Not m_backgroundWorker.IsBusy Then
                        m_backgroundWorker.RunWorkerAsync()
                    End If
                    If m_reset IsNot Nothing Then
                        m_reset.now()
                    End If
                    ' The stored reset points at the MV2-to-YStecker leave handler, so only this
                    ' one cable is restored.
                    m_reset = New resetRegion(sender, e, AddressOf openVerkabelungMV2bisYStecker_MouseLeave)
                Catch ex As Exception

#If ProjektStatus = "Alpha" Then
                    Throw
#End If

                    Call Log(ex.Message & " " & ex.StackTrace)
                End Try
            End If

        End Sub

        ''' <summary>
        ''' Hebt den Rahmen wieder auf
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub openVerkabelungMV2bisYStecker_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Restores just the one cable marked on enter, plus the item's background colour.
            Me.BackColor = Highlighting_Default_Color
            markiereVerkabelungMV2bisYStecker(m_Color)
        End Sub


        ''' <summary>
        ''' Bei Klick wird das Menue zum Auswaehlen eines guelitgen Kabels mit dem VerschaltungsObjekt von links erstellt falls vorhanden
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub openVerkabelungWRbisDCTrennschalter_click(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Requests valid cables for the WR-to-DCF cable; the button check and wait cursor
            ' follow the MV2-to-YStecker click handler.
            If TypeOf sender Is Galnelio.Controls.PictureBox Then
                If TryCast(e, System.Windows.Forms.MouseEventArgs).Button = MouseButtons.Left Then
                    Me.Cursor = Cursors.WaitCursor
                    'Hole gueltige Kabel aus Datenbank in abhaengig von Kabelverschaltung.
                    RaiseEvent holeGueltigeKabelAusDatenbank(Me, AddressOf setzeGueltigeKabel, m_VerschaltungsIndex, Galnelio.Typ.PerepherieIndex.WR, Galnelio.Typ.PerepherieIndex.DCF)
                End If
            Else
                ' Non-picture sender: the request goes out without a button check or cursor
                ' change.
                RaiseEvent holeGueltigeKabelAusDatenbank(Me, AddressOf setzeGueltigeKabel, m_VerschaltungsIndex, Galnelio.Typ.PerepherieIndex.WR, Galnelio.Typ.PerepherieIndex.DCF)
            End If
        End Sub

        Private Sub openVerkabelungWRbisDCTrennschalter_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)

            ' For a picture sender, the tooltip is set here before the cable is marked, whereas
            ' the MV2-to-YStecker handler marks first.
            If TypeOf sender Is Galnelio.Controls.PictureBox Then
                Me.BackColor = Color.AliceBlue

                RemoveToolTip(m_tt01)
                m_tt01.SetToolTip(picVerkabelungWRbisDCTrennschalter, gettooltiptext(Galnelio.Typ.PerepherieIndex.WR))

                markiereVerkabelungWRbisDCTrennschalter(m_ColorHighlighting)
                drawBorder(picVerkabelungWRbisDCTrennschalter.Name, "")
            Else
                ' Non-picture sender: marking, border, worker start and reset replacement follow
                ' the same order as the other enter handlers.
                Try
                    markiereVerkabelungWRbisDCTrennschalter(m_ColorHighlighting)
                    drawBorder(picVerkabelungWRbisDCTrennschalter.Name, "")

                    If Not m_backgroundWorker.IsBusy Then
                        m_backgroundWorker.RunWorkerAsync()
                    End If
                    If m_reset IsNot Nothing Then
                        m_reset.now()
                    End If
                    ' This reset carries the WR-to-DCTrennschalter leave handler, so only that
                    ' cable is restored.
                    m_reset = New resetRegion(sender, e, AddressOf openVerkabelungWRbisDCTrennschalter_MouseLeave)
                Catch ex As Exception

#If ProjektStatus = "Alpha" Then
                    Throw
#End If

                    Call Log(ex.Message & " " & ex.StackTrace)
                End Try
            End If

        End Sub

        ''' <summary>
        ''' Hebt den Rahmen wieder auf
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub openVerkabelungWRbisDCTrennschalter_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Restores only the WR-to-DCTrennschalter cable and the item's background colour.
            Me.BackColor = Highlighting_Default_Color
            markiereVerkabelungWRbisDCTrennschalter(m_Color)
        End Sub


        ''' <summary>
        ''' Bei Klick wird das Menue zum Auswaehlen eines guelitgen Kabels mit dem VerschaltungsObjekt von links erstellt falls vorhanden
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub openVerkabelungDCTrennschalterbisPV_click(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Requests valid cables between DCF and PV. Unlike the two other click handlers, this
            ' picture path does not switch to the wait cursor before raising the event.
            If TypeOf sender Is Galnelio.Controls.PictureBox Then
                If TryCast(e, System.Windows.Forms.MouseEventArgs).Button = MouseButtons.Left Then
                    'Hole gueltige Kabel aus Datenbank in abhaengig von Kabelverschaltung.
                    RaiseEvent holeGueltigeKabelAusDatenbank(Me, AddressOf setzeGueltigeKabel, m_VerschaltungsIndex, Galnelio.Typ.PerepherieIndex.DCF, Galnelio.Typ.PerepherieIndex.PV)
                End If
            Else
                ' Non-picture sender: raised for DCF to PV without any button check.
                RaiseEvent holeGueltigeKabelAusDatenbank(Me, AddressOf setzeGueltigeKabel, m_VerschaltungsIndex, Galnelio.Typ.PerepherieIndex.DCF, Galnelio.Typ.PerepherieIndex.PV)
            End If
        End Sub


#End Region 'Events foer linke und rechte Moduse 

#End Region 'Eventhandler

    End Class
End Namespace
