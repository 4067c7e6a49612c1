' Wires the mouse handlers for the Wechselrichter, PV generator, DC Freischalter and MV1 parts of
' one UserAuslegungItem row. Each click handler filters the click and then toggles a non-modal
' info form for that part. Each click handler then raises scrolleNachOben. The MouseEnter handlers
' highlight the part through its zeichneStufe method. For a PictureBox sender they also rebuild
' the tooltip; for any other sender they focus the parent and store a resetRegion in the shared
' m_reset field, with the matching MouseLeave as its callback. All info forms receive the same
' m_Verschaltung, m_KombinationNummer, m_verschaltungsNummer and the top-level form.
Imports Galnelio.Controls
Imports Galnelio.Artikel
Imports Galnelio.Auslegung

Namespace GUI.Auslegung
Partial Public Class UserAuslegungItem
    Inherits System.Windows.Forms.UserControl

#Region "Events"
#End Region

#Region "Fields"

#End Region

#Region "ToolTips"

#End Region

#Region "Öffnet den Verkabelungsdialog am Wechselrichter"

    ''' <summary>
    ''' Öffnet den Verkabelungsdialog am Wechselrichter
    ''' </summary>
    Private Sub openVerkabelungWR_click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' A PictureBox sender opens the dialog only on the left mouse button, while any other
        ' sender opens it on every click regardless of button.
        If TypeOf sender Is PictureBox Then
            If TryCast(e, MouseEventArgs).Button = Windows.Forms.MouseButtons.Left Then
                showDialogWr(sender, e)
            End If
        Else
            showDialogWr(sender, e)
        End If
        ' Raised after every click, even when a right click on the PictureBox opened nothing.
        RaiseEvent scrolleNachOben(sender)
    End Sub

    ''' <summary>
    ''' Works as a toggle kept in m_frmDialogWr: with no form it creates and shows one; an open form
    ''' is closed instead. Closing a form shown with Show disposes it, so the next click takes the
    ''' IsDisposed branch and builds a new instance. Example: click 1 shows, click 2 closes, click 3
    ''' shows a fresh form.
    ''' </summary>
    Private Sub showDialogWr(ByVal sender As Object, ByVal e As System.EventArgs)
        If m_frmDialogWr Is Nothing Then
            m_frmDialogWr = New FrmWechselrichterInfo(m_Verschaltung, m_KombinationNummer, m_verschaltungsNummer, CType(Me.TopLevelControl, Windows.Forms.Form))
            m_frmDialogWr.Show()
        ElseIf m_frmDialogWr.IsDisposed Then
            m_frmDialogWr = New FrmWechselrichterInfo(m_Verschaltung, m_KombinationNummer, m_verschaltungsNummer, CType(Me.TopLevelControl, Windows.Forms.Form))
            m_frmDialogWr.Show()
        Else
            m_frmDialogWr.Close()
        End If
    End Sub


    ''' <summary>
    ''' Ändert die Hintergrundfarbe beim darankommen mit der Maus oder zeigt Tooltippinformationen
    ''' </summary>
    Private Sub openVerkabelungWR_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Removing the old tooltip before setting it again makes the text reflect the current
        ' m_Verschaltung each time the mouse enters.
        If TypeOf sender Is PictureBox Then
            Me.Cursor = Cursors.Hand
            zeichneStufe0(m_ColorHighlighting)
            CreateBorderFromControl(lblBezeichnungWR.Parent)
            RemoveToolTip(m_tt0)
            setToolTip(m_tt0, lblBezeichnungWR, getWRToolTippText(CType(m_Verschaltung.Wechselrichter, PVscout.Artikel.Wechselrichter)))
        Else
            Try
                zeichneStufe0(m_ColorHighlighting)
                CreateBorderFromControl(lblBezeichnungWR.Parent)
                ' For non-PictureBox senders the parent is given focus, and the highlight is
                ' undone later through resetRegion rather than a direct MouseLeave.
                If Not Me.Parent.Focused Then
                    Me.Parent.Focus()
                End If
                ' A resetRegion still stored from an earlier element is triggered through now()
                ' before it is replaced, and the new one receives this element's MouseLeave as its
                ' callback.
                If Not m_reset Is Nothing Then
                    m_reset.now()
                End If
                m_reset = New resetRegion(sender, e, AddressOf openVerkabelungWR_MouseLeave)
            Catch ex As Exception
                ' Any exception in this path is shown to the user with message and stack trace
                ' instead of propagating to the caller.
                MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Setzt die Hintergrundfarbe auf Standard zurück
    ''' </summary>
    Private Sub openVerkabelungWR_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Reached either from the normal MouseLeave or as the callback handed to resetRegion; it
        ' restores the cursor and redraws stage 0 in m_Color.
        Me.Cursor = Cursors.Default
        zeichneStufe0(m_Color)
    End Sub

#End Region

#Region "Öffnet den Verkabelungsdialog am PVGenerator"

    ''' <summary>
    ''' Öffnet den Verkabelungsdialog am PVGenerator
    ''' </summary>
    Private Sub openVerkabelungPV_click(ByVal sender As Object, ByVal e As System.EventArgs)
        If TypeOf sender Is PictureBox Then
            If TryCast(e, MouseEventArgs).Button = Windows.Forms.MouseButtons.Left Then
                showDialogPV(sender, e)
            End If

        Else
            showDialogPV(sender, e)
        End If

        RaiseEvent scrolleNachOben(sender)
    End Sub

    ''' <summary>
    ''' Same toggle as showDialogWr, but with its own field, so the PV and Wechselrichter forms can
    ''' be open at the same time.
    ''' </summary>
    Private Sub showDialogPV(ByVal sender As Object, ByVal e As System.EventArgs)
        If m_frmDialogPV Is Nothing Then
            m_frmDialogPV = New FrmPVGeneratorInfo(m_Verschaltung, m_KombinationNummer, m_verschaltungsNummer, CType(Me.TopLevelControl, Windows.Forms.Form))
            m_frmDialogPV.Show()
        ElseIf m_frmDialogPV.IsDisposed Then
            m_frmDialogPV = New FrmPVGeneratorInfo(m_Verschaltung, m_KombinationNummer, m_verschaltungsNummer, CType(Me.TopLevelControl, Windows.Forms.Form))
            m_frmDialogPV.Show()
        Else
            m_frmDialogPV.Close()
        End If
    End Sub

    ''' <summary>
    ''' Ändert die Hintergrundfarbe beim darankommen mit der Maus erfolgt
    ''' </summary>
    Private Sub openVerkabelungPV_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        If TypeOf sender Is PictureBox Then
            Me.Cursor = Cursors.Hand
            zeichneStufe5(m_ColorHighlighting)
            CreateBorderFromControl(lblModulanzahl.Parent)
            RemoveToolTip(m_tt5)

            'Toolliste zusammenstellen
            Dim htIDs As New List(Of PVModul)
            Dim toolListe As New List(Of String)
            ' Iterates a Clone of the PVGeneratorData array, which is a shallow copy: the loop
            ' uses its own array, but the Data objects are the same ones.
            Dim ht As Anschlussklemme.Data() = CType(m_Verschaltung.PVGeneratorData.Clone, Anschlussklemme.Data())
            Dim klemmenData As Anschlussklemme.Data

            ' Skips empty slots and slots without an Element. Each PVModul is collected once by
            ' List.Contains equality, so only the first terminal that points to a module
            ' contributes its text. Example: (mod1,"a"), (mod1,"b"), (mod2,"") gives htIDs [mod1,
            ' mod2] and toolListe ["a"].
            For Each klemmenData In ht
                If Not klemmenData Is Nothing AndAlso Not klemmenData.Element Is Nothing Then
                    If Not htIDs.Contains(DirectCast(klemmenData.Element, PVModul)) Then
                        htIDs.Add(DirectCast(klemmenData.Element, PVModul))

                        Dim tooltippText As String = DirectCast(klemmenData.ToolTippText.Clone, String)
                        ' A module with an empty text still stays in htIDs, so the two lists
                        ' passed on can differ in length.
                        If Not String.IsNullOrEmpty(tooltippText) Then
                            toolListe.Add(tooltippText)
                        End If
                    End If
                End If
            Next

            setToolTip(m_tt5, lblModulanzahl, getPVToolTippText(htIDs, toolListe))
        Else
            Try
                zeichneStufe5(m_ColorHighlighting)
                CreateBorderFromControl(lblModulanzahl.Parent)
                If Not Me.Parent.Focused Then
                    Me.Parent.Focus()
                End If
                If Not m_reset Is Nothing Then
                    m_reset.now()
                End If
                m_reset = New resetRegion(sender, e, AddressOf openVerkabelungPV_MouseLeave)
            Catch ex As Exception
                MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Setzt die Hintergrundfarbe auf Standard zurück
    ''' </summary>
    Private Sub openVerkabelungPV_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Cursor = Cursors.Default
        zeichneStufe5(m_Color)
    End Sub
#End Region

#Region "Öffnet den Verkabelungsdialog am DCTrenn"

    ''' <summary>
    ''' Öffnet den Verkabelungsdialog am DC Trennschalter
    ''' </summary>
    Private Sub openVerkabelungDCTrennschalter_click(ByVal sender As Object, ByVal e As System.EventArgs)
        If TypeOf sender Is PictureBox Then
            If TryCast(e, MouseEventArgs).Button = Windows.Forms.MouseButtons.Left Then
                showDialogDCF(sender, e)
            End If
        Else
            showDialogDCF(sender, e)
        End If

        RaiseEvent scrolleNachOben(sender)
    End Sub

    ''' <summary>
    ''' Same create, recreate-if-disposed or close toggle, held in m_frmDialogDCF.
    ''' </summary>
    Private Sub showDialogDCF(ByVal sender As Object, ByVal e As System.EventArgs)
        If m_frmDialogDCF Is Nothing Then
            m_frmDialogDCF = New FrmDCFreischalterInfo(m_Verschaltung, m_KombinationNummer, m_verschaltungsNummer, CType(Me.TopLevelControl, Windows.Forms.Form))
            m_frmDialogDCF.Show()
        ElseIf m_frmDialogDCF.IsDisposed Then
            m_frmDialogDCF = New FrmDCFreischalterInfo(m_Verschaltung, m_KombinationNummer, m_verschaltungsNummer, CType(Me.TopLevelControl, Windows.Forms.Form))
            m_frmDialogDCF.Show()
        Else
            m_frmDialogDCF.Close()
        End If
    End Sub

    ''' <summary>
    ''' Ändert die Hintergrundfarbe beim darankommen mit der Maus erfolgt
    ''' </summary>
    Private Sub openVerkabelungDCTrennschalter_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        If TypeOf sender Is PictureBox Then
            Me.Cursor = Cursors.Hand
            ' Unlike stages 0 and 5, stage 1 is drawn for m_Stufe1Komponente as well as a colour;
            ' MouseLeave passes the same component back with m_Color.
            zeichneStufe1(m_Stufe1Komponente, m_ColorHighlighting)
            CreateBorderFromControl(lblBezeichnungDC.Parent)
            RemoveToolTip(m_tt1)
            ' The tooltip is built from the Freischalter article of m_Verschaltung, cast to
            ' Freischalter.
            setToolTip(m_tt1, lblBezeichnungDC, getDCFToolTippText(CType(m_Verschaltung.Freischalter.Artikel, Freischalter)))
        Else
            Try
                zeichneStufe1(m_Stufe1Komponente, m_ColorHighlighting)
                CreateBorderFromControl(lblBezeichnungDC.Parent)
                If Not Me.Parent.Focused Then
                    Me.Parent.Focus()
                End If
                If Not m_reset Is Nothing Then
                    m_reset.now()
                End If
                ' Storing the leave handler here lets a later MouseEnter on another element reset
                ' this one through m_reset.now().
                m_reset = New resetRegion(sender, e, AddressOf openVerkabelungDCTrennschalter_MouseLeave)
            Catch ex As Exception
                MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Setzt die Hintergrundfarbe auf Standard zurück
    ''' </summary>
    Private Sub openVerkabelungDCTrennschalter_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Cursor = Cursors.Default
        ' Restores the default cursor and redraws stage 1 for the same component in m_Color.
        zeichneStufe1(m_Stufe1Komponente, m_Color)
    End Sub

#End Region

#Region "Öffnet den Verkabelungsdialog am MVA-Element"

    ''' <summary>
    ''' Öffnet den Verkabelungsdialog am MV-Element
    ''' </summary>
    Private Sub openVerkabelungMV1_click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Uses the same click filter as the other parts: left button only for a PictureBox, any
        ' click otherwise.
        If TypeOf sender Is PictureBox Then
            If TryCast(e, MouseEventArgs).Button = Windows.Forms.MouseButtons.Left Then
                showDialogMV1(sender, e)
            End If
        Else
            showDialogMV1(sender, e)
        End If

        ' As with the other parts, the scroll request follows every click.
        RaiseEvent scrolleNachOben(sender)
    End Sub

#End Region

End Class
End Namespace
