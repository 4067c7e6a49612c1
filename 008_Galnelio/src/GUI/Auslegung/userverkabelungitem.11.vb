' Mouse handlers for one cabling diagram, where each cable section (component pictures and the
' cables between them) is highlighted on hover and opens cable selection on click. MouseEnter
' paints the section's pieces in m_ColorHighlighting, and MouseLeave repaints the same pieces in
' m_Color. Hovering a picture also puts the section's tooltip text on each highlighted picture.
' Hovering a label instead goes through m_reset: the previous label highlight is undone first, the
' background worker is started, and a new resetRegion is kept so the highlight can be undone
' later. A click raises holeGueltigeKabelAusDatenbank with setzeGueltigeKabel as the callback and
' the section's two end points.
Imports Galnelio.Interface
Imports System.Drawing.Drawing2D

Imports Galnelio.Typ
Imports Galnelio.Auslegung
Imports Galnelio.Berechnung
Imports Galnelio.Verschattung
Imports Galnelio.Dachzeichnung
Imports Galnelio.Statik
Imports Galnelio.WetterdatenSynthese
Imports Galnelio.Artikel

Imports Galnelio.Lizenz

Namespace GUI.Auslegung
Partial Public Class UserVerkabelungitem
    Inherits GUI.Auslegung.UserAuslegungItem


    ''' <summary>
    ''' Highlights the single cable picture picKabel45, tagged with the YST tooltip text.
    ''' </summary>
    Private Sub openVerkabelungYSteckerbisPV_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Any sender that is not a Galnelio PictureBox falls to the label branch, which manages
        ' m_reset instead of tooltips and the cursor.
        If TypeOf sender Is Galnelio.Controls.PictureBox Then

            'sender ist das eigentliche Bild
            Dim text As String

            Me.Cursor = Cursors.Hand

            text = gettooltiptext(PerepherieIndex.YST)

            zeichneKabel45(m_ColorHighlighting)

            drawBorder(picKabel45.Name, "")

            ' The old tooltip on m_tt45 is removed before the text is set again, so each hover
            ' reassigns it.
            RemoveToolTip(m_tt45)
            m_tt45.SetToolTip(picKabel45, text)

        Else
            'sender ist label

            Try

                ' m_reset is Nothing before any label has been hovered, so there is nothing to
                ' undo then.
                If m_reset IsNot Nothing Then
                    m_reset.now()
                End If

                zeichneKabel45(m_ColorHighlighting)

                drawBorder(picKabel45.Name, "")

                ' RunWorkerAsync throws on a BackgroundWorker that is still running, so a hover
                ' while it is busy starts no second run.
                If Not m_backgroundWorker.IsBusy Then
                    m_backgroundWorker.RunWorkerAsync()
                End If

                ' The previous region was reset before drawing, so only one section stays highlighted.
                ' The new region keeps this section's MouseLeave handler so it can redraw it in
                ' normal colours later.
                m_reset = New resetRegion(sender, e, New zeichneNormalFuerResetRegion(AddressOf openVerkabelungYSteckerbisPV_MouseLeave))

            Catch ex As Exception

                ' Any exception while drawing or starting the worker is shown in a message box
                ' with its stack trace instead of propagating out of the event handler.
                MsgBox("" & ex.Message & "" & ex.StackTrace)

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Undoes the MouseEnter highlight; it is also the delegate that m_reset calls when another
    ''' label is hovered.
    ''' </summary>
    Private Sub openVerkabelungYSteckerbisPV_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)

        Me.Cursor = Cursors.Default
        zeichneKabel45(m_Color)

    End Sub

#Region "Wechselrichter"

    ''' <summary>
    ''' Only a left click on the picture starts the query, while a label reacts to any click; both
    ''' ask for cables between WR and MV1 in the current m_VerschaltungsIndex.
    ''' </summary>
    Private Sub openVerkabelungWRbisMV1_click(ByVal sender As Object, ByVal e As System.EventArgs)

        If TypeOf sender Is Galnelio.Controls.PictureBox Then

            'sender ist das eigentliche Bild
            If TryCast(e, MouseEventArgs).Button = MouseButtons.Left Then

                Me.Cursor = Cursors.WaitCursor

                ' The results come back through setzeGueltigeKabel, so the wait cursor set above
                ' stays until something else changes it.
                RaiseEvent holeGueltigeKabelAusDatenbank(Me, New schreibeGueltigeKabel(AddressOf setzeGueltigeKabel), m_VerschaltungsIndex, PerepherieIndex.WR, PerepherieIndex.MV1)

            End If

        Else
            'sender ist label

            RaiseEvent holeGueltigeKabelAusDatenbank(Me, New schreibeGueltigeKabel(AddressOf setzeGueltigeKabel), m_VerschaltungsIndex, PerepherieIndex.WR, PerepherieIndex.MV1)

        End If

    End Sub

    ''' <summary>
    ''' The WR section spans three pieces, picKabel01, picKomponente1 and picKabel12, and each gets
    ''' its own tooltip with the same WR text.
    ''' </summary>
    Private Sub openVerkabelungWRbisMV1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)

        If TypeOf sender Is Galnelio.Controls.PictureBox Then

            'sender ist das eigentliche Bild
            Dim text As String

            Me.Cursor = Cursors.Hand

            zeichneKabel01(m_ColorHighlighting)

            text = gettooltiptext(PerepherieIndex.WR)

            RemoveToolTip(m_tt01)
            m_tt01.SetToolTip(picKabel01, text)

            zeichneKomponente1(m_ColorHighlighting)

            RemoveToolTip(m_tt1)
            m_tt1.SetToolTip(picKomponente1, text)

            zeichneKabel12(m_ColorHighlighting)

            RemoveToolTip(m_tt12)
            m_tt12.SetToolTip(picKabel12, text)

            ' The border is given the names of the section's last and first cable pictures.
            drawBorder(picKabel12.Name, picKabel01.Name)

        Else
            'sender ist label

            Try

                ' Same undo, highlight, worker and reset sequence as the Y-connector label path,
                ' applied to all three WR pieces.
                If m_reset IsNot Nothing Then
                    m_reset.now()
                End If

                zeichneKabel01(m_ColorHighlighting)
                zeichneKomponente1(m_ColorHighlighting)
                zeichneKabel12(m_ColorHighlighting)

                drawBorder(picKabel12.Name, picKabel01.Name)

                If Not m_backgroundWorker.IsBusy Then
                    m_backgroundWorker.RunWorkerAsync()
                End If

                ' The MouseLeave stored here must repaint exactly the pieces highlighted above, or
                ' a stale highlight remains after the next label hover.
                m_reset = New resetRegion(sender, e, New zeichneNormalFuerResetRegion(AddressOf openVerkabelungWRbisMV1_MouseLeave))

            Catch ex As Exception

                MsgBox("" & ex.Message & "" & ex.StackTrace)

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Must mirror the piece list of openVerkabelungWRbisMV1_MouseEnter so that no piece keeps the
    ''' highlight colour.
    ''' </summary>
    Private Sub openVerkabelungWRbisMV1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)

        Me.Cursor = Cursors.Default

        zeichneKabel01(m_Color)
        zeichneKomponente1(m_Color)
        zeichneKabel12(m_Color)

    End Sub

#End Region

#Region "DC Trennschalter bis Y-Stecker"

    ''' <summary>
    ''' Requests cables between DCF and YST; unlike the WR click, no wait cursor is set here.
    ''' </summary>
    Private Sub openVerkabelungDCTrennschalterbisYStecker_click(ByVal sender As Object, ByVal e As System.EventArgs)

        If TypeOf sender Is Galnelio.Controls.PictureBox Then

            'sender ist das eigentliche Bild
            If TryCast(e, MouseEventArgs).Button = MouseButtons.Left Then

                RaiseEvent holeGueltigeKabelAusDatenbank(Me, New schreibeGueltigeKabel(AddressOf setzeGueltigeKabel), m_VerschaltungsIndex, PerepherieIndex.DCF, PerepherieIndex.YST)

            End If

        Else
            'sender ist label

            RaiseEvent holeGueltigeKabelAusDatenbank(Me, New schreibeGueltigeKabel(AddressOf setzeGueltigeKabel), m_VerschaltungsIndex, PerepherieIndex.DCF, PerepherieIndex.YST)

        End If

    End Sub

    ''' <summary>
    ''' The DCF section covers five pieces, from picKabel12 through picKabel34; picKabel12 is shared
    ''' with the WR section, and its tooltip m_tt12 is overwritten with the DCF text.
    ''' </summary>
    Private Sub openVerkabelungDCTrennschalterbisYStecker_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)

        If TypeOf sender Is Galnelio.Controls.PictureBox Then

            'sender ist das eigentliche Bild
            Dim text As String

            Me.Cursor = Cursors.Hand

            ' The False argument to zeichneKomponente2 and zeichneKomponente3 is the same in the
            ' enter and leave handlers, so only the colour changes between them.
            zeichneKabel12(m_ColorHighlighting)

            text = gettooltiptext(PerepherieIndex.DCF)

            RemoveToolTip(m_tt12)
            m_tt12.SetToolTip(picKabel12, text)

            zeichneKomponente2(False, m_ColorHighlighting)

            RemoveToolTip(m_tt2)
            m_tt2.SetToolTip(picKomponente2, text)

            zeichneKabel23(m_ColorHighlighting)

            RemoveToolTip(m_tt23)
            m_tt23.SetToolTip(picKabel23, text)

            zeichneKomponente3(False, m_ColorHighlighting)

            RemoveToolTip(m_tt3)
            m_tt3.SetToolTip(picKomponente3, text)

            zeichneKabel34(m_ColorHighlighting)

            RemoveToolTip(m_tt34)
            m_tt34.SetToolTip(picKabel34, text)

            ' The end names here are picKabel34 and picKabel12, the outer cables of the five-piece
            ' section.
            drawBorder(picKabel34.Name, picKabel12.Name)

        Else
            'sender ist label

            Try

                If m_reset IsNot Nothing Then
                    m_reset.now()
                End If

                zeichneKabel12(m_ColorHighlighting)
                zeichneKomponente2(False, m_ColorHighlighting)
                zeichneKabel23(m_ColorHighlighting)
                zeichneKomponente3(False, m_ColorHighlighting)
                zeichneKabel34(m_ColorHighlighting)

                drawBorder(picKabel34.Name, picKabel12.Name)

                If Not m_backgroundWorker.IsBusy Then
                    m_backgroundWorker.RunWorkerAsync()
                End If

                m_reset = New resetRegion(sender, e, New zeichneNormalFuerResetRegion(AddressOf openVerkabelungDCTrennschalterbisYStecker_MouseLeave))

            Catch ex As Exception

                MsgBox("" & ex.Message & "" & ex.StackTrace)

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Repaints the same five pieces in m_Color, in the same order as the highlight.
    ''' </summary>
    Private Sub openVerkabelungDCTrennschalterbisYStecker_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)

        Me.Cursor = Cursors.Default

        zeichneKabel12(m_Color)
        zeichneKomponente2(False, m_Color)
        zeichneKabel23(m_Color)
        zeichneKomponente3(False, m_Color)
        zeichneKabel34(m_Color)

    End Sub

#End Region

#Region "DC Trennschalter bis MV1"

    ''' <summary>
    ''' Only a left click on a PictureBox sender raises the DCF to MV1 cable query; any other sender
    ''' does nothing.
    ''' </summary>
    Private Sub openVerkabelungDCTrennschalterbisMV1_click(ByVal sender As Object, ByVal e As System.EventArgs)

        If TypeOf sender Is Galnelio.Controls.PictureBox Then

            'sender ist das eigentliche Bild
            If TryCast(e, MouseEventArgs).Button = MouseButtons.Left Then

                RaiseEvent holeGueltigeKabelAusDatenbank(Me, New schreibeGueltigeKabel(AddressOf setzeGueltigeKabel), m_VerschaltungsIndex, PerepherieIndex.DCF, PerepherieIndex.MV1)

            End If

        End If

    End Sub

#End Region


End Class
End Namespace
