' Handles mouse interaction on the cabling picture boxes of a layout item. Entering a segment
' highlights it, draws borders and attaches tooltip text from getToolTip for a peripheral index.
' Leaving restores m_Color and the default cursor. A left click raises
' holeGueltigeKabelAusDatenbank with setzeGueltigeKabel as callback, the connection index and the
' two peripheral ends. The enter handlers share tooltip handles (m_tt12, m_tt23, m_tt3, m_tt34,
' m_tt45), each removed before being replaced, and m_reset, whose presence skips the tooltip text
' lookup.
Imports Galnelio.Typ

Namespace GUI.Auslegung
Partial Public Class UserVerkabelungitem
    Inherits UserAuslegungItem


#Region "Members"

#End Region


#Region "Properties"

#End Region


#Region "Event Handler"

    Private Sub openVerkabelungDCTrennschalterbisMV1_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            ' The cast throws if sender is not a Galnelio PictureBox; the Catch below reports it.
            Dim box As Galnelio.Controls.PictureBox = CType(sender, Galnelio.Controls.PictureBox)
            box.BackColor = m_ColorHighlighting

            Dim m_resetToolTip As String

            drawBorder(Me.openVerkabelungDCTrennschalterbisMV1.Name, "")


            ' When mouseIsInside is false the handler returns after colouring and bordering, so
            ' the existing tooltip stays in place.
            If mouseIsInside(sender) Then
                If Not (m_reset Is Nothing) Then
                Else

                    ' Tooltip text is looked up only while no resetRegion is stored in m_reset.
                    m_resetToolTip = getToolTip(PerepherieIndex.DCF)

                End If
            Else
                Exit Sub
            End If

            ' Removing the old m_tt12 handle before adding a new one keeps a single tooltip per
            ' handle.
            RemoveToolTip(m_tt12)

            m_tt12 = addToolTipp(Me.openVerkabelungDCTrennschalterbisMV1.Name, m_resetToolTip)


            ' The resetRegion is given this segment's leave handler; once stored, later enter
            ' handlers skip the tooltip lookup.
            m_reset = New resetRegion(sender, e, AddressOf openVerkabelungDCTrennschalterbisMV1_MouseLeave)

        Catch ex As Exception
            ' Exceptions are reported with message and stack trace instead of escaping into the UI
            ' event loop.
            ExceptionHandling.externeExceptionBehandeln("Bug: UserVerkabelungsitem_MouseEvent", ex.Message, ex.StackTrace)
        End Try
    End Sub


    ''' <summary>
    ''' Restores colour and cursor only; m_reset is left as it is.
    ''' </summary>
    Private Sub openVerkabelungDCTrennschalterbisMV1_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Cursor = Cursors.Default
        Me.openVerkabelungDCTrennschalterbisMV1.BackColor = m_Color
    End Sub

    ''' <summary>
    ''' For a PictureBox sender only the left button proceeds and the wait cursor is shown, which
    ''' the leave handlers set back to default; other senders raise the event without a button
    ''' check.
    ''' </summary>
    Private Sub openVerkabelungMV1bisPV_click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If TypeOf sender Is Galnelio.Controls.PictureBox Then
            If TryCast(e, MouseEventArgs).Button <> Windows.Forms.MouseButtons.Left Then
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor

            ' The event carries setzeGueltigeKabel as callback plus the connection index and the
            ' MV1 and PV ends, so the returned cables apply to this segment.
            RaiseEvent holeGueltigeKabelAusDatenbank(Me, AddressOf setzeGueltigeKabel, Me.m_VerschaltungsIndex, PerepherieIndex.MV1, PerepherieIndex.PV)
        Else
            RaiseEvent holeGueltigeKabelAusDatenbank(Me, AddressOf setzeGueltigeKabel, Me.m_VerschaltungsIndex, PerepherieIndex.MV1, PerepherieIndex.PV)
        End If

    End Sub

    Private Sub openVerkabelungMV1bisPV_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try

            Dim msg As String

            If mouseIsInside(sender) Then
                If Not (m_reset Is Nothing) Then
                Else

                    msg = getToolTip(PerepherieIndex.MV1)

                End If
            Else
                Exit Sub
            End If
            RemoveToolTip(m_tt12)
            m_tt12 = AddToolTipp(Me.openInverkabelungMV1zuPV.Name, msg)


            ' Entering MV1 to PV also borders the neighbouring MV1, MV2 and Y connector segments.
            drawBorder(openInverkabelungMV1zuMV1.Name, openVerkabelungMV1bisMV2.Name)

            drawBorder(openVerkabelungMV1bisYStecker.Name)

            Me.PictureBox3.BackColor = m_ColorHighlighting

        Catch ex As Exception
            ExceptionHandling.externeExceptionBehandeln("Bug: UserVerkabelungsitem_MouseEvent", ex.Message, ex.StackTrace)

        End Try

    End Sub


    ''' <summary>
    ''' Undoes every part coloured for the MV1 to PV path, including MV1, the PV modules and the Y
    ''' connector through the faerbe helpers.
    ''' </summary>
    Private Sub openVerkabelungMV1bisPV_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Cursor = Cursors.Default
        PictureBox3.BackColor = m_Color
        faerbeMV1(False, m_Color)
        Me.openVerkabelungMV1bisPV.BackColor = m_Color
        faerbePVModule(m_Color)
        faerbeYStecker(False, m_Color)
    End Sub

    Private Sub openVerkabelungMV1bisYStecker_click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If TypeOf sender Is Galnelio.Controls.PictureBox Then
            If TryCast(e, MouseEventArgs).Button <> Windows.Forms.MouseButtons.Left Then
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor

            RaiseEvent holeGueltigeKabelAusDatenbank(Me, AddressOf setzeGueltigeKabel, Me.m_VerschaltungsIndex, PerepherieIndex.MV1, PerepherieIndex.YST)

        Else
            RaiseEvent holeGueltigeKabelAusDatenbank(Me, AddressOf setzeGueltigeKabel, Me.m_VerschaltungsIndex, PerepherieIndex.MV1, PerepherieIndex.YST)
        End If

    End Sub

    Private Sub openVerkabelungMV1bisYStecker_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim msg As String

        Me.PictureBox3.BackColor = m_ColorHighlighting

        RemoveToolTip(m_tt23)
        m_tt23 = AddToolTipp(Me.openVerkabelungMV1bisYStecker.Name, msg)

        ' An existing resetRegion ends the handler here, so the tooltips below are set only on
        ' first entry.
        If mouseIsInside(sender) Then
            If Not (m_reset Is Nothing) Then
                Exit Sub
            Else
                msg = getToolTip(PerepherieIndex.MV1)
            End If


        Else
            Exit Sub
        End If


        ' The same text is attached through several handles, each removed first so no tooltip is
        ' duplicated.
        RemoveToolTip(m_tt3)

        m_tt3 = addToolTipp(Me.openInverkabelungMV1zuYStecker.Name, msg)
        RemoveToolTip(m_tt23)
        m_tt23 = addToolTipp(Me.openVerkabelungMV1bisYStecker.Name, msg)

        drawBorder(openInverkabelungMV1zuMV1.Name, openVerkabelungMV1bisYStecker.Name)
        RemoveToolTip(m_tt34)
        m_tt34 = addToolTipp(Me.openInverkabelungMV1zuYStecker.Name, msg)
        RemoveToolTip(m_tt12)

        m_tt12 = addToolTipp(Me.openInverkabelungMV1zuYStecker.Name, msg)
        RemoveToolTip(m_tt45)

        m_tt45 = addToolTipp(Me.openInverkabelungMV1zuYStecker.Name, msg)

        ' Storing the region links this segment to its leave handler for the later reset.
        m_reset = New resetRegion(sender, e, AddressOf openVerkabelungMV1bisYStecker_MouseLeave)

    End Sub
    ''' <summary>
    ''' Restores both Y connector segments and PictureBox3 to m_Color.
    ''' </summary>
    Private Sub openVerkabelungMV1bisYStecker_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.Cursor = Cursors.Default
        PictureBox3.BackColor = m_Color
        Me.openVerkabelungMV1bisYStecker.BackColor = m_Color
        Me.openInverkabelungMV1zuYStecker.BackColor = m_Color
    End Sub

    Private Sub openVerkabelungMV1bisMV2_click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If TypeOf sender Is Galnelio.Controls.PictureBox Then
            If TryCast(e, MouseEventArgs).Button <> Windows.Forms.MouseButtons.Left Then
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor

            ' Same request as the other click handlers, with MV1 and MV2 as the ends.
            RaiseEvent holeGueltigeKabelAusDatenbank(Me, AddressOf setzeGueltigeKabel, Me.m_VerschaltungsIndex, PerepherieIndex.MV1, PerepherieIndex.MV2)
        Else

            RaiseEvent holeGueltigeKabelAusDatenbank(Me, AddressOf setzeGueltigeKabel, Me.m_VerschaltungsIndex, PerepherieIndex.MV1, PerepherieIndex.MV2)
        End If


    End Sub

#End Region


End Class

End Namespace
