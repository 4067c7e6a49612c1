' Builds the toolbar of the string-wiring view and turns its button clicks into events for the
' hosting frame. The setup routine loads each button icon from embedded resources, attaches the
' click handlers, sets which view buttons start visible and, when gradients are enabled, paints
' the panel background. Each handler raises its action event between two waiting-status events,
' first True and then False, so listeners can show a busy state while the action runs. Field
' m_SchattenAktiv decides whether the shadow button is shown.
Imports Galnelio.Forms

Namespace GUI.Auslegung
Partial Public Class UserMenuStrangverschaltung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame

#Region "Attributes"
#End Region 'Attributes

#Region "Event Declarations"

#End Region 'Event Declarations

#Region "Methods"

    ''' <summary>
    ''' Must run before the menu is used, because the click handlers are attached here; calling it a
    ''' second time would attach each handler again, so one click would then raise its events twice.
    ''' </summary>
    Private Sub init_menuLeiste()
        Dim Bild As Bitmap
        Dim LinBrush As System.Drawing.Drawing2D.LinearGradientBrush
        Dim Graph As Graphics
        Dim Rec As Rectangle
        Try
            ' Makes the panel as wide as the control while keeping its height, so the gradient
            ' bitmap created below matches that width.
            Me.Panel1.Size = New System.Drawing.Size(Me.Width, Me.Panel1.Height)
            ' Icons are read from manifest resources by full name; if a stream is missing, the
            ' Bitmap constructor throws, the empty Catch swallows it, and every button after that
            ' point in the block keeps no icon, handler or visibility setting.
            Me.menuItemStrangansicht.Image = New System.Drawing.Bitmap(Me.GetType().Assembly.GetManifestResourceStream("GUI.Symbole.Color.table-name-column.png"))
            AddHandler Me.menuItemStrangansicht.Click, AddressOf Me.menuItemStrangansicht_Click
            Me.menuItemKabelansicht.Image = New System.Drawing.Bitmap(Me.GetType().Assembly.GetManifestResourceStream("GUI.Symbole.Color.Package.png"))
            AddHandler Me.menuItemKabelansicht.Click, AddressOf Me.menuItemKabelansicht_Click
            Me.menuItemAuslegungLinks.Image = New System.Drawing.Bitmap(Me.GetType().Assembly.GetManifestResourceStream("GUI.Symbole.Color.table-row-previous.png"))
            AddHandler Me.menuItemAuslegungLinks.Click, AddressOf Me.menuItemAuslegungLinks_Click
            Me.menuItemAuslegungRechts.Image = New System.Drawing.Bitmap(Me.GetType().Assembly.GetManifestResourceStream("GUI.Symbole.Schiebe_rechts.png"))
            AddHandler Me.menuItemAuslegungRechts.Click, AddressOf Me.menuItemAuslegungRechts_Click
            Me.menuItemAuslegungOben.Image = New System.Drawing.Bitmap(Me.GetType().Assembly.GetManifestResourceStream("GUI.Symbole.Schiebe_oben.png"))
            AddHandler Me.menuItemAuslegungOben.Click, AddressOf Me.menuItemAuslegungOben_Click
            Me.menuItemAuslegungUnten.Image = New System.Drawing.Bitmap(Me.GetType().Assembly.GetManifestResourceStream("GUI.Symbole.Color.table-row-next.png"))
            AddHandler Me.menuItemAuslegungUnten.Click, AddressOf Me.menuItemAuslegungUnten_Click
            Me.menuItemZoomPlus.Image = New System.Drawing.Bitmap(Me.GetType().Assembly.GetManifestResourceStream("GUI.Symbole.Color.magnifier-zoom-in.png"))
            AddHandler Me.menuItemZoomPlus.Click, AddressOf Me.menuItemZoomPlus_Click
            Me.menuItemZoomMinus.Image = New System.Drawing.Bitmap(Me.GetType().Assembly.GetManifestResourceStream("GUI.Symbole.Color.magnifier-zoom-out.png"))
            AddHandler Me.menuItemZoomMinus.Click, AddressOf Me.menuItemZoomMinus_Click
            Me.menuItemZurueck.Image = New System.Drawing.Bitmap(Me.GetType().Assembly.GetManifestResourceStream("GUI.Symbole.Color.table-row-insert.png"))
            AddHandler Me.menuItemZurueck.Click, AddressOf Me.menuItemZurueck_Click
            ' Punkt für Vorwärts-Button
            Me.menuItemVorwaerts.Image = New System.Drawing.Bitmap(Me.GetType().Assembly.GetManifestResourceStream("GUI.Symbole.Color.table-row-insert.png"))
            AddHandler Me.menuItemVorwaerts.Click, AddressOf Me.menuItemVorwaerts_Click
            ' The cable-view button starts hidden and the string-view button visible.
            Me.menuItemKabelansicht.Visible = False
            Me.menuItemStrangansicht.Visible = True
            Me.menuItemSchatten.Image = New Bitmap(My.Resources.Jahresschatten)
            If Me.m_SchattenAktiv Then
                Me.menuItemSchatten.Visible = True
            Else
                Me.menuItemSchatten.Visible = False
            End If
        Catch ex As Exception
        End Try
        ' This check sits outside the Try, so the background is still painted when icon setup
        ' failed; with gradients disabled the panel keeps its default background.
        If Not Darstellung.FarbverlaufAktiv() Then Exit Sub
        Bild = New Bitmap(Me.Panel1.Width, Me.Panel1.Height)
        Graph = Graphics.FromImage(Bild)
        Rec = New Rectangle(Me.Panel1.Location, Me.Panel1.Size)
        ' The brush spans the same rectangle that is filled and runs vertically from the top
        ' colour to the bottom colour; brush and Graphics are disposed right after drawing, while
        ' the bitmap lives on as the panel background.
        LinBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Rec, Darstellung.FarbeVerlaufOben(), Darstellung.FarbeVerlaufUnten(), System.Drawing.Drawing2D.LinearGradientMode.Vertical)
        Graph.FillRectangle(LinBrush, New Rectangle(Me.Panel1.Location, Me.Panel1.Size))
        LinBrush.Dispose()
        Graph.Dispose()
        ' Stretch rescales the bitmap when the panel is later resized instead of tiling it.
        Me.Panel1.BackgroundImageLayout = ImageLayout.Stretch
        Me.Panel1.BackgroundImage = Bild
    End Sub

    ''' <summary>
    ''' Events are raised synchronously, so every listener of the move event finishes before the
    ''' waiting status goes back to False; the other handlers follow the same three steps.
    ''' </summary>
    Private Sub menuItemAuslegungLinks_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent eventWaitingStatusChanged(True)
        RaiseEvent eventMenuStrangverschaltungAuslegungLinks(Me, e)
        RaiseEvent eventWaitingStatusChanged(False)
    End Sub

    Private Sub menuItemAuslegungRechts_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent eventWaitingStatusChanged(True)
        RaiseEvent eventMenuStrangverschaltungAuslegungRechts(Me, e)
        RaiseEvent eventWaitingStatusChanged(False)
    End Sub

    Private Sub menuItemAuslegungOben_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent eventWaitingStatusChanged(True)
        RaiseEvent eventMenuStrangverschaltungAuslegungOben(Me, e)
        RaiseEvent eventWaitingStatusChanged(False)
    End Sub

    Private Sub menuItemAuslegungUnten_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent eventWaitingStatusChanged(True)
        RaiseEvent eventMenuStrangverschaltungAuslegungUnten(Me, e)
        RaiseEvent eventWaitingStatusChanged(False)
    End Sub

    Private Sub menuItemAuslegungLoeschen_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent eventWaitingStatusChanged(True)
        RaiseEvent eventMenuStrangverschaltungAuslegungLoeschen(Me, e)
        RaiseEvent eventWaitingStatusChanged(False)
    End Sub

    ''' <summary>
    ''' The zoom event passes this control as sender rather than the clicked menu item, so listeners
    ''' see which menu asked.
    ''' </summary>
    Private Sub menuItemZoomPlus_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent eventWaitingStatusChanged(True)
        RaiseEvent eventMenuStrangverschaltungZoomIn(Me, e)
        RaiseEvent eventWaitingStatusChanged(False)
    End Sub

#End Region 'Methods

End Class 'UserMenuStrangverschaltung
End Namespace
