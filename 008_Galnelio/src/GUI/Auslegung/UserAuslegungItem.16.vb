' Handles clicks and hovering on the images for the first module distributor (MV1), the second
' (MV2) and the Y plug, plus opening the wiring settings form. Each click handler calls a show
' method that works as a toggle: an open form stored in its field is disposed, otherwise a new one
' is created and shown. Each MouseEnter handler takes one of two paths. A PictureBox sender gets a
' hand cursor, a highlighted stage image and a fresh tooltip. Any other sender gets the highlight,
' starts tmrReset and replaces m_reset with a resetRegion bound to the matching MouseLeave
' handler, which restores the normal colour.
Imports Galnelio.Auslegung
Imports System.Windows.Forms.VisualStyles
Imports Galnelio.Controls
Imports Galnelio.Forms
Imports Galnelio.Helper
Imports Galnelio.DataExchange
Imports Galnelio.Web
Imports Galnelio.Artikel
Imports Galnelio.Typ
Imports ReportPrintingFramework.ComponentModel.Report

Namespace GUI.Auslegung
Partial Public Class UserAuslegungItem
    Inherits System.Windows.Forms.UserControl

#Region "online Leiste"

    ''' <summary>
    ''' Dispose leaves the disposed form in m_frmDialogMV1, so IsDisposed is the test that matters.
    ''' First call: the field is Nothing, so a form is shown. Second call: the form is open, so it
    ''' is disposed and the method returns. Third call: IsDisposed is true, so a new form is shown.
    ''' </summary>
    Private Sub showDialogMV1(ByVal sender As Object, ByVal e As EventArgs)
        If Not m_frmDialogMV1 Is Nothing AndAlso Not m_frmDialogMV1.IsDisposed Then
            m_frmDialogMV1.Dispose()
            Return
        End If
        ' The MV1 index tells the shared FrmModulverteilerInfo which distributor of m_Verschaltung
        ' to show; showDialogMV2 passes MV2 instead.
        m_frmDialogMV1 = New FrmModulverteilerInfo(m_Verschaltung, Galnelio.Typ.PerepherieIndex.MV1, Me.m_KombinationNummer, m_verschaltungsNummer, Me.ParentForm)
        m_frmDialogMV1.Show()
    End Sub
    Private Sub openVerkabelungMV1_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        ' Hovering a picture directly needs no timed reset, since its own MouseLeave restores the
        ' colour; other senders rely on the resetRegion path below.
        If TypeOf sender Is Galnelio.Controls.PictureBox Then
            Me.Cursor = Cursors.Hand
            setzeFarbeBild2(Me.m_Stufe2Komponente, m_ColorHighlighting)
            Me.Invalidate(Me.picStufe2.Bounds)
            ' The previous tooltip on m_tt2 is removed first, so each hover sets the text from the
            ' current MV1 article.
            RemoveToolTip(m_tt2)
            ' The DirectCast requires MV1.Artikel to be a Modulverteiler; this branch has no Try,
            ' so a mismatch throws to the caller.
            setToolTip(m_tt2, Me.picStufe2, getMVToolTippText(DirectCast(m_Verschaltung.MV1.Artikel, Modulverteiler)))
        Else
            Try
                setzeFarbeBild2(Me.m_Stufe2Komponente, m_ColorHighlighting)
                Me.Invalidate(Me.picStufe2.Bounds)
                ' The timer is started only when it is not already running; an active timer is
                ' left as it is.
                If Not Me.tmrReset.Enabled Then
                    Me.tmrReset.Start()
                End If
                ' The pending resetRegion gets now() called on it before being replaced, so only
                ' one is held in m_reset at a time.
                If Not m_reset Is Nothing Then
                    m_reset.now()
                End If
                m_reset = New resetRegion(sender, e, New zeichneNormalFuerResetRegion(AddressOf openVerkabelungMV1_MouseLeave))
            Catch ex As Exception
                ' Failures are logged with the message and stack lines, not rethrown, so a hover
                ' never ends in an exception from this block.
                Dim meldung = vbLf & _
                ONL("000009", True) & ex.Message & _
                ONL("003491", True) & CommonFunc.zeilenNachStackTrace(ex)
                Log(meldung)
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Serves both as the real leave handler and as the delegate in resetRegion; it restores the
    ''' default cursor and m_Color on the stage 2 image.
    ''' </summary>
    Private Sub openVerkabelungMV1_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        Me.Cursor = Cursors.Default
        setzeFarbeBild2(Me.m_Stufe2Komponente, m_Color)
    End Sub

    ''' <summary>
    ''' For a PictureBox, e must be a MouseEventArgs, or TryCast yields Nothing and reading Button
    ''' fails; only the left button opens the dialog. Any other sender opens it unconditionally.
    ''' </summary>
    Private Sub openVerkabelungMV2_click(ByVal sender As Object, ByVal e As EventArgs)
        If TypeOf sender Is Galnelio.Controls.PictureBox Then
            If TryCast(e, MouseEventArgs).Button = System.Windows.Forms.MouseButtons.Left Then
                showDialogMV2(sender, e)
            End If
        Else
            showDialogMV2(sender, e)
        End If
        ' scrolleNachOben is raised after every click, even a right click that opened nothing.
        RaiseEvent scrolleNachOben(sender)

    End Sub
    ''' <summary>
    ''' Same toggle as showDialogMV1, kept in its own field so the MV1 and MV2 forms can be open at
    ''' the same time.
    ''' </summary>
    Private Sub showDialogMV2(ByVal sender As Object, ByVal e As EventArgs)
        If Not m_frmDialogMV2 Is Nothing AndAlso Not m_frmDialogMV2.IsDisposed Then
            m_frmDialogMV2.Dispose()
            Return
        End If
        m_frmDialogMV2 = New FrmModulverteilerInfo(m_Verschaltung, Galnelio.Typ.PerepherieIndex.MV2, Me.m_KombinationNummer, m_verschaltungsNummer, Me.ParentForm)
        m_frmDialogMV2.Show()
    End Sub
    ''' <summary>
    ''' Mirrors the MV1 handler on the stage 3 image and tooltip m_tt3, reading MV2.Artikel.
    ''' </summary>
    Private Sub openVerkabelungMV2_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        If TypeOf sender Is Galnelio.Controls.PictureBox Then
            Me.Cursor = Cursors.Hand
            setzeFarbeBild3(Me.m_Stufe3Komponente, m_ColorHighlighting)
            Me.Invalidate(Me.picStufe3.Bounds)
            RemoveToolTip(m_tt3)
            setToolTip(m_tt3, Me.picStufe3, getMVToolTippText(DirectCast(m_Verschaltung.MV2.Artikel, Modulverteiler)))
        Else
            Try
                setzeFarbeBild3(Me.m_Stufe3Komponente, m_ColorHighlighting)
                Me.Invalidate(Me.picStufe3.Bounds)
                If Not Me.tmrReset.Enabled Then
                    Me.tmrReset.Start()
                End If
                If Not m_reset Is Nothing Then
                    m_reset.now()
                End If
                m_reset = New resetRegion(sender, e, New zeichneNormalFuerResetRegion(AddressOf openVerkabelungMV2_MouseLeave))
            Catch ex As Exception
                Dim meldung = vbLf & _
                ONL("000009", True) & ex.Message & _
                ONL("003491", True) & CommonFunc.zeilenNachStackTrace(ex)
                Log(meldung)
            End Try
        End If

    End Sub
    Private Sub openVerkabelungMV2_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        Me.Cursor = Cursors.Default
        setzeFarbeBild3(Me.m_Stufe3Komponente, m_Color)
    End Sub

    ''' <summary>
    ''' Same left-button rule and scroll event as the MV2 click handler.
    ''' </summary>
    Private Sub openVerkabelungYStecker_click(ByVal sender As Object, ByVal e As EventArgs)
        If TypeOf sender Is Galnelio.Controls.PictureBox Then
            If TryCast(e, MouseEventArgs).Button = System.Windows.Forms.MouseButtons.Left Then
                showDialogYStecker(sender, e)
            End If
        Else
            showDialogYStecker(sender, e)
        End If
        RaiseEvent scrolleNachOben(sender)

    End Sub
    Private Sub showDialogYStecker(ByVal sender As Object, ByVal e As EventArgs)
        If Not m_frmDialogYStecker Is Nothing AndAlso Not m_frmDialogYStecker.IsDisposed Then
            m_frmDialogYStecker.Dispose()
            Return
        End If
        ' The Y plug form takes no distributor index; it reads the Y plug from m_Verschaltung
        ' itself.
        m_frmDialogYStecker = New FrmYSteckerInfo(m_Verschaltung, Me.m_KombinationNummer, m_verschaltungsNummer, Me.ParentForm)
        m_frmDialogYStecker.Show()
    End Sub
    ''' <summary>
    ''' Uses the stage 4 image and m_tt4; the tooltip text comes from YStecker directly, with no
    ''' cast.
    ''' </summary>
    Private Sub openVerkabelungYStecker_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        If TypeOf sender Is Galnelio.Controls.PictureBox Then
            Me.Cursor = Cursors.Hand
            setzeFarbeBild4(Me.m_Stufe4Komponente, m_ColorHighlighting)
            Me.Invalidate(Me.picStufe4.Bounds)
            RemoveToolTip(m_tt4)
            setToolTip(m_tt4, Me.picStufe4, getYSTToolTippText(m_Verschaltung.YStecker))
        Else
            Try
                setzeFarbeBild4(Me.m_Stufe4Komponente, m_ColorHighlighting)
                Me.Invalidate(Me.picStufe4.Bounds)
                If Not Me.tmrReset.Enabled Then
                    Me.tmrReset.Start()
                End If
                If Not m_reset Is Nothing Then
                    m_reset.now()
                End If
                m_reset = New resetRegion(sender, e, New zeichneNormalFuerResetRegion(AddressOf openVerkabelungYStecker_MouseLeave))
            Catch ex As Exception
                Dim meldung = vbLf & _
                ONL("000009", True) & ex.Message & _
                ONL("003491", True) & CommonFunc.zeilenNachStackTrace(ex)
                Log(meldung)
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Counterpart to the Y plug MouseEnter, also reached through its resetRegion delegate.
    ''' </summary>
    Private Sub openVerkabelungYStecker_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        Me.Cursor = Cursors.Default
        setzeFarbeBild4(Me.m_Stufe4Komponente, m_Color)

    End Sub


    ''' <summary>
    ''' Ein Formular mit den Verschalteinstellungen wird geöffnet oder, wenn es offen ist, geschlossen
    ''' </summary>
    Protected Sub oeffneVerschaltung_Sub()
        ' Unlike the other show methods, the toggle and the form construction sit inside Try, so a
        ' failing FrmVerschaltung constructor is logged instead of thrown.
        Try
            If Not m_frmDialogVerschaltung Is Nothing Then
                If Not m_frmDialogVerschaltung.IsDisposed Then
                    m_frmDialogVerschaltung.Dispose()
                    Return
                End If
            End If
            m_frmDialogVerschaltung = New FrmVerschaltung(m_Verschaltung, m_KombinationNummer, Me.m_verschaltungsNummer, Me.ParentForm)
            m_frmDialogVerschaltung.Show()
        Catch ex As Exception
            Dim meldung = vbLf & _
            ONL("000009", True) & ex.Message & _
            ONL("003491", True) & CommonFunc.zeilenNachStackTrace(ex)
            Log(meldung)
        End Try
    End Sub
#End Region

End Class
End Namespace
