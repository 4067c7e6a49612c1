' Handles hover and click on the cable segments of a wiring diagram by recolouring chains of Linie
' and picStufe elements and asking for valid cables. Each MouseEnter handler paints one chain with
' m_ColorHighlighting, and its paired MouseLeave handler repaints that same chain with m_Color, so
' the two element lists must stay identical. Picture-box senders also get a hand cursor and a
' shared tooltip on every element. Other senders get a resetRegion that is handed the matching
' MouseLeave handler. Click handlers raise holeGueltigeKabelAusDatenbank with setzeGueltigeKabel
' as the callback and the segment's two PerepherieIndex endpoints.
Imports Galnelio.Auslegung
Imports System.Drawing.Drawing2D
Imports Galnelio.Berechnung
Imports Galnelio.Typ

Namespace GUI.Auslegung
    Partial Public Class UserVerkabelungitem
        Inherits UserAuslegungItem

        ''' <summary>
        ''' Highlights the chain Linie12, picStufe2, Linie23, picStufe3, Linie34, picStufe4 and
        ''' Linie45, passing Linie45 and Linie23 to drawBorder.
        ''' </summary>
        Private Sub openVerkabelungDCTrennschalterbisPV_MouseEnter(sender As Object, e As System.EventArgs)
            Dim tooltipInhalt As String
            If TypeOf (sender) Is Galnelio.Controls.PictureBox Then
                Me.Cursor = Cursors.Hand
                ' The text is fetched once for PerepherieIndex.DCF, so every element in the chain
                ' shows the same tooltip.
                tooltipInhalt = gettooltiptext(PerepherieIndex.DCF)
                drawBorder(Linie45.Name, Linie23.Name)

                setzeFarbeLinie12(m_ColorHighlighting)
                ' Each tooltip goes through RemoveToolTip before SetToolTip; the same pattern
                ' repeats for every element below.
                RemoveToolTip(m_tt12)
                m_tt12.SetToolTip(Linie12, tooltipInhalt)

                setzeFarbeBild2(False, m_ColorHighlighting)
                RemoveToolTip(m_tt2)
                m_tt2.SetToolTip(picStufe2, tooltipInhalt)

                setzeFarbeLinie23(m_ColorHighlighting)
                RemoveToolTip(m_tt23)
                m_tt23.SetToolTip(Linie23, tooltipInhalt)

                setzeFarbeBild3(False, m_ColorHighlighting)
                RemoveToolTip(m_tt3)
                m_tt3.SetToolTip(picStufe3, tooltipInhalt)

                setzeFarbeLinie34(m_ColorHighlighting)
                RemoveToolTip(m_tt34)
                m_tt34.SetToolTip(Linie34, tooltipInhalt)

                setzeFarbeBild4(False, m_ColorHighlighting)
                RemoveToolTip(m_tt4)
                m_tt4.SetToolTip(picStufe4, tooltipInhalt)

                setzeFarbeLinie45(False, m_ColorHighlighting)
                RemoveToolTip(m_tt45)
                m_tt45.SetToolTip(Linie45, tooltipInhalt)
            Else
                ' Senders that are not picture boxes get the same colouring but no tooltips or
                ' cursor change.
                Try
                    setzeFarbeLinie12(m_ColorHighlighting)
                    drawBorder(Linie45.Name, Linie23.Name)
                    setzeFarbeBild2(False, m_ColorHighlighting)
                    setzeFarbeLinie23(m_ColorHighlighting)
                    setzeFarbeBild3(False, m_ColorHighlighting)
                    setzeFarbeLinie34(m_ColorHighlighting)
                    setzeFarbeBild4(False, m_ColorHighlighting)
                    setzeFarbeLinie45(False, m_ColorHighlighting)
                    If Not Me.Parent.Focused Then Me.Parent.Focus()
                    ' Any earlier resetRegion has now() called on it before the field is replaced,
                    ' so at most one is held at a time.
                    If m_reset IsNot Nothing Then m_reset.now()
                    ' The new resetRegion keeps the sender, the event arguments and this section's
                    ' MouseLeave handler.
                    m_reset = New resetRegion(sender, e, AddressOf openVerkabelungDCTrennschalterbisPV_MouseLeave)
                Catch ex As Exception
                    ' The log text starts with the handler name. Exit Sub leaves whatever steps
                    ' had not run yet when the exception occurred.
                    Log("modul.openVerkabelungDCTrennschalterbisPV_MouseEnter" & ex.Message & vbNewLine & ex.StackTrace)
                    Exit Sub
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Repaints exactly the seven elements the matching MouseEnter highlighted, using m_Color,
        ''' and restores the default cursor.
        ''' </summary>
        Private Sub openVerkabelungDCTrennschalterbisPV_MouseLeave(sender As Object, e As System.EventArgs)
            Me.Cursor = Cursors.Default
            setzeFarbeLinie12(m_Color)
            setzeFarbeBild2(False, m_Color)
            setzeFarbeLinie23(m_Color)
            setzeFarbeBild3(False, m_Color)
            setzeFarbeLinie34(m_Color)
            setzeFarbeBild4(False, m_Color)
            setzeFarbeLinie45(False, m_Color)
        End Sub

        ''' <summary>
        ''' Requests valid cables for the section between PerepherieIndex.WR and PerepherieIndex.YST
        ''' for the current m_VerschaltungsIndex.
        ''' </summary>
        Private Sub openVerkabelungWRbisYStecker_click(sender As Object, e As System.EventArgs)
            If TypeOf (sender) Is Galnelio.Controls.PictureBox Then
                ' For picture boxes, only a left-button click sets the wait cursor and raises the
                ' event.
                If TryCast(e, System.Windows.Forms.MouseEventArgs).Button = System.Windows.Forms.MouseButtons.Left Then
                    Me.Cursor = Cursors.WaitCursor
                    RaiseEvent holeGueltigeKabelAusDatenbank(Me, AddressOf setzeGueltigeKabel, Me.m_VerschaltungsIndex, PerepherieIndex.WR, PerepherieIndex.YST)
                End If
            Else
                ' For any other sender, the event is raised with no button check and no cursor
                ' change.
                RaiseEvent holeGueltigeKabelAusDatenbank(Me, AddressOf setzeGueltigeKabel, Me.m_VerschaltungsIndex, PerepherieIndex.WR, PerepherieIndex.YST)
            End If
        End Sub

        ''' <summary>
        ''' Highlights the chain Linie01, picStufe1, Linie12, picStufe2, Linie23, picStufe3 and
        ''' Linie34, using the PerepherieIndex.WR tooltip text.
        ''' </summary>
        Private Sub openVerkabelungWRbisYStecker_MouseEnter(sender As Object, e As System.EventArgs)
            Dim tooltipInhalt As String
            If TypeOf (sender) Is Galnelio.Controls.PictureBox Then
                Me.Cursor = Cursors.Hand
                tooltipInhalt = gettooltiptext(PerepherieIndex.WR)

                setzeFarbeLinie01(m_ColorHighlighting)
                RemoveToolTip(m_tt01)
                m_tt01.SetToolTip(Linie01, tooltipInhalt)

                ' setzeFarbeBild1 takes only a colour, while the later picture setters also take a
                ' False first argument.
                setzeFarbeBild1(m_ColorHighlighting)
                RemoveToolTip(m_tt1)
                m_tt1.SetToolTip(picStufe1, tooltipInhalt)

                setzeFarbeLinie12(m_ColorHighlighting)
                RemoveToolTip(m_tt12)
                m_tt12.SetToolTip(Linie12, tooltipInhalt)

                setzeFarbeBild2(False, m_ColorHighlighting)
                RemoveToolTip(m_tt2)
                m_tt2.SetToolTip(picStufe2, tooltipInhalt)

                setzeFarbeLinie23(m_ColorHighlighting)
                RemoveToolTip(m_tt23)
                m_tt23.SetToolTip(Linie23, tooltipInhalt)

                setzeFarbeBild3(False, m_ColorHighlighting)
                RemoveToolTip(m_tt3)
                m_tt3.SetToolTip(picStufe3, tooltipInhalt)

                ' Linie34 is painted with setzeFarbeLinie34ZumYStecker here, not setzeFarbeLinie34
                ' as in the DCF chain.
                setzeFarbeLinie34ZumYStecker(m_ColorHighlighting)
                RemoveToolTip(m_tt34)
                m_tt34.SetToolTip(Linie34, tooltipInhalt)

                ' drawBorder receives Linie34 and Linie01 after the colouring, whereas the DCF
                ' handler calls it before.
                drawBorder(Linie34.Name, Linie01.Name)
            Else
                Try
                    setzeFarbeLinie01(m_ColorHighlighting)
                    setzeFarbeBild1(m_ColorHighlighting)
                    setzeFarbeLinie12(m_ColorHighlighting)
                    setzeFarbeBild2(False, m_ColorHighlighting)
                    setzeFarbeLinie23(m_ColorHighlighting)
                    setzeFarbeBild3(False, m_ColorHighlighting)
                    setzeFarbeLinie34ZumYStecker(m_ColorHighlighting)
                    drawBorder(Linie34.Name, Linie01.Name)
                    If Not Me.Parent.Focused Then Me.Parent.Focus()
                    If m_reset IsNot Nothing Then m_reset.now()
                    m_reset = New resetRegion(sender, e, AddressOf openVerkabelungWRbisYStecker_MouseLeave)
                Catch ex As Exception
                    Log("modul.openVerkabelungWRbisYStecker_MouseEnter" & ex.Message & vbNewLine & ex.StackTrace)
                    Exit Sub
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Undoes the WR colouring on the same seven elements, including the ZumYStecker variant
        ''' for Linie34.
        ''' </summary>
        Private Sub openVerkabelungWRbisYStecker_MouseLeave(sender As Object, e As System.EventArgs)
            Me.Cursor = Cursors.Default
            setzeFarbeLinie01(m_Color)
            setzeFarbeBild1(m_Color)
            setzeFarbeLinie12(m_Color)
            setzeFarbeBild2(False, m_Color)
            setzeFarbeLinie23(m_Color)
            setzeFarbeBild3(False, m_Color)
            setzeFarbeLinie34ZumYStecker(m_Color)
        End Sub

        ''' <summary>
        ''' Same click pattern as the WR handler, but for the section from PerepherieIndex.YST to
        ''' PerepherieIndex.PV.
        ''' </summary>
        Private Sub openVerkabelungYSteckerbisPV_click(sender As Object, e As System.EventArgs)
            If TypeOf (sender) Is Galnelio.Controls.PictureBox Then
                If TryCast(e, System.Windows.Forms.MouseEventArgs).Button = System.Windows.Forms.MouseButtons.Left Then
                    Me.Cursor = Cursors.WaitCursor
                    RaiseEvent holeGueltigeKabelAusDatenbank(Me, AddressOf setzeGueltigeKabel, Me.m_VerschaltungsIndex, PerepherieIndex.YST, PerepherieIndex.PV)
                End If
            Else
                RaiseEvent holeGueltigeKabelAusDatenbank(Me, AddressOf setzeGueltigeKabel, Me.m_VerschaltungsIndex, PerepherieIndex.YST, PerepherieIndex.PV)
            End If
        End Sub

    End Class
End Namespace
