' Wraps RoofElemente1 and RoofFrame in one roof control that outside code drives and listens to.
' Module add requests pass straight to RoofElemente1, and most of RoofElemente1's events are
' re-raised unchanged through this control's own events, so callers never touch the inner control.
' Key presses reach a shared key table from either this control or RoofFrame, and GotFocus hands
' focus on to RoofFrame. Each size change re-lays out the frame, updates scaling and background,
' and redraws the elements while input is switched off.
#Region "Imports"

Imports Galnelio.Dachzeichnung.Typ
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung.Helper
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Sprache
Imports Galnelio.Interface

#End Region

#Region "Namespace"
#End Region

''' <summary>
''' Usercontrol for the complete roof
''' </summary>
Partial Public Class UserRoofComplete
    Inherits System.Windows.Forms.UserControl
    Implements IControlMultiLanguage

#Region "Events"

#End Region

#Region "methods"

    ''' <summary>
    ''' The flag only picks the side; the module count goes on to RoofElemente1 unchanged, so any
    ''' checks on it happen there.
    ''' </summary>
    Public Sub AddModulBaueModulAnLinksOderRechts(ByVal p_links As Boolean, ByVal p_anZahlAnzubauenderModule As Integer)
        If p_links Then
            RoofElemente1.AddModulLinks(p_anZahlAnzubauenderModule)
        Else
            RoofElemente1.AddModulRechts(p_anZahlAnzubauenderModule)
        End If
    End Sub

    ''' <summary>
    ''' Same as the left/right variant: True adds the modules on top, False at the bottom, with the
    ''' count passed through as given.
    ''' </summary>
    Public Sub AddModulBaueModulAnObenOderUnten(ByVal p_oben As Boolean, ByVal p_anZahlAnzubauenderModule As Integer)
        If p_oben Then
            RoofElemente1.AddModulOben(p_anZahlAnzubauenderModule)
        Else
            RoofElemente1.AddModulUnten(p_anZahlAnzubauenderModule)
        End If
    End Sub

#End Region

#Region "RoofElement Events"

    Private Sub RoofElemente1_AllShadowsDeleted(ByVal p_sender As Object) Handles RoofElemente1.AllShadowsDeleted
        RaiseEvent AllShadowsDeleted(p_sender)
    End Sub

    Private Sub RoofElemente1_eventGestellsystemSchienenVerlaengern(ByVal p_sender As Object, ByVal p_Richtung As Galnelio.Typ.Richtung, ByVal p_ModulUnterMaus As Controls.PVModul) Handles RoofElemente1.eventGestellsystemSchienenVerlaengern
        RaiseEvent eventGestellsystemSchienenVerlaengern(p_sender, p_Richtung, p_ModulUnterMaus)
    End Sub

    ''' <summary>
    ''' Unlike the other forwarders, this one replaces the sender with this control and the event
    ''' arguments with EventArgs.Empty, so listeners never see the inner control; only the ID and
    ''' selection flag come through from RoofElemente1.
    ''' </summary>
    Private Sub RoofElemente1_eventSelectedStoerobjectChanged(ByVal p_sender As Object, ByVal e As System.EventArgs, ByVal p_ID As Integer, ByVal p_selected As Boolean) Handles RoofElemente1.eventSelectedStoerobjectChanged
        RaiseEvent eventSelectedStoerobjectChanged(Me, System.EventArgs.Empty, p_ID, p_selected)
    End Sub

    Private Sub setzeDachzeichnungMenueStatikAktiv(ByVal sender As Object, ByVal e As System.EventArgs, ByVal value As Boolean) Handles RoofElemente1.setStatikBerechnenMoeglichAktiv
        RaiseEvent setzeDachzeichnungMenueStatik(sender, e, value)
    End Sub

    Private Sub RoofElemente1_eventGestellsystemBerechnen(ByVal p_sender As Object) Handles RoofElemente1.eventGestellsystemBerechnen
        RaiseEvent eventGestellsystemBerechnen(p_sender)
    End Sub

    ''' <summary>
    ''' Acts only when the control has just become invisible: it clears the current selection in
    ''' RoofElemente1 and invalidates it, so no stale selection is drawn when it is shown again.
    ''' </summary>
    Private Sub UserRoofComplete_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.Visible = False Then
            Me.RoofElemente1.AuswahlAufheben()
            Me.RoofElemente1.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Passes focus to RoofFrame so later key presses raise RoofFrame_KeyDown, which holds the same
    ''' key table as UserRoofComplete_KeyDown.
    ''' </summary>
    Private Sub UserRoofComplete_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        Me.RoofFrame.Focus()
    End Sub

    ''' <summary>
    ''' Shadows the inherited Dock; it only passes through to the base property.
    ''' </summary>
    Public Shadows Property Dock As Windows.Forms.DockStyle
        Get
            Return MyBase.Dock
        End Get
        Set(ByVal value As Windows.Forms.DockStyle)
            MyBase.Dock = value
        End Set
    End Property

    Private Sub Roof_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' A height of zero or less, for example while the form is minimized, would give RoofFrame
        ' a negative height, so layout is skipped.
        If Me.Height <= 0 Then
            Exit Sub
        End If

        ' This control and both inner controls stay disabled for the whole re-layout, so no input
        ' reaches half-updated scaling; all three are turned back on at the end.
        Me.Enabled = False
        If Me.RoofFrame IsNot Nothing Then
            Me.RoofFrame.Enabled = False
        End If
        If Me.RoofElemente1 IsNot Nothing Then
            Me.RoofElemente1.Enabled = False
        End If

        ' The frame fills the control beside the rulers (50 pixels left and below, DrawCoordinate).
        Me.RoofFrame.Size = Me.ClientSize - New Size(50, 50)
        ' Called only after RoofFrame has its new size. For a client area of 800 by 600 the frame
        ' becomes 750 by 550, and the scaling, background and redraw of RoofElemente1 then follow
        ' in that order.
        Me.UpdateFactor(True)
        Me.UpdateBackground()
        Me.RoofElemente1.Refresh()

        Me.Enabled = True
        If Me.RoofFrame IsNot Nothing Then
            Me.RoofFrame.Enabled = True
        End If
        If Me.RoofElemente1 IsNot Nothing Then
            Me.RoofElemente1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Maps keys to drawing commands: Delete and Back delete, Tab selects the next module, the arrow and
    ''' number pad keys move (tasteSenden); A, C, V, X and M act only while Ctrl is held, by the names passed to InnerFocus. RoofFrame_KeyDown holds
    ''' the same table, so change both together.
    ''' </summary>
    Private Sub UserRoofComplete_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' In Strangverschaltung mode every key is ignored here, including Delete and the arrow
        ' keys.
        If Me.RoofElemente1.DachModus = enumDachModus.Strangverschaltung Then
            Exit Sub
        End If

        Select Case e.KeyCode
            Case Keys.Delete, Keys.Back
                Me.tasteSenden("Delete")
            Case Keys.Tab, Keys.Left, Keys.Right, Keys.Up, Keys.Down, Keys.NumPad4, Keys.NumPad6, Keys.NumPad8, Keys.NumPad2
                ' The key name is sent as text, so Keys.NumPad4 arrives at tasteSenden as
                ' "NumPad4" and Keys.Tab as "Tab"; tasteSenden must match these exact enum names.
                Me.tasteSenden(e.KeyCode.ToString())
            Case Keys.A
                ' Ctrl is read from the live keyboard state through My.Computer.Keyboard, not from
                ' e.Control. Without Ctrl these letters do nothing.
                If My.Computer.Keyboard.CtrlKeyDown Then
                    Me.InnerFocus("sfParallelSchaltungAKTIV")
                End If
            Case Keys.C
                If My.Computer.Keyboard.CtrlKeyDown Then
                    Me.InnerFocus("sfSelectedModuleKopieren")
                End If
            Case Keys.V
                If My.Computer.Keyboard.CtrlKeyDown Then
                    Me.InnerFocus("sfMPPDEL")
                End If
            Case Keys.X
                If My.Computer.Keyboard.CtrlKeyDown Then
                    Me.InnerFocus("sfParallelSchaltungSETDEL")
                End If
            Case Keys.M
                If My.Computer.Keyboard.CtrlKeyDown Then
                    Me.InnerFocus("sfMPP")
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Handles the same keys when RoofFrame has focus; any change to the table must be made here
    ''' and in UserRoofComplete_KeyDown.
    ''' </summary>
    Private Sub RoofFrame_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RoofFrame.KeyDown

        If Me.RoofElemente1.DachModus = enumDachModus.Strangverschaltung Then
            Exit Sub
        End If

        Select Case e.KeyCode
            Case Keys.Delete, Keys.Back
                Me.tasteSenden("Delete")
            Case Keys.Tab, Keys.Left, Keys.Right, Keys.Up, Keys.Down, Keys.NumPad4, Keys.NumPad6, Keys.NumPad8, Keys.NumPad2
                Me.tasteSenden(e.KeyCode.ToString())
            Case Keys.A
                If My.Computer.Keyboard.CtrlKeyDown Then
                    Me.InnerFocus("sfParallelSchaltungAKTIV")
                End If
            Case Keys.C
                If My.Computer.Keyboard.CtrlKeyDown Then
                    Me.InnerFocus("sfSelectedModuleKopieren")
                End If
            Case Keys.V
                If My.Computer.Keyboard.CtrlKeyDown Then
                    Me.InnerFocus("sfMPPDEL")
                End If
            Case Keys.X
                If My.Computer.Keyboard.CtrlKeyDown Then
                    Me.InnerFocus("sfParallelSchaltungSETDEL")
                End If
            Case Keys.M
                If My.Computer.Keyboard.CtrlKeyDown Then
                    Me.InnerFocus("sfMPP")
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Forwards the work step and the drawing data unchanged, so listeners receive them before the
    ''' new work step starts.
    ''' </summary>
    Private Sub RoofElemente1_DatenDachzeichungVorNeuemArbeitsschrittSpeichern(ByVal p_sender As Object, ByVal p_Arbeitsschritt As ArbeitsSchritte, ByVal p_DatenDachzeichnung As Data.Dachzeichnung) Handles RoofElemente1.DatenDachzeichungVorNeuemArbeitsschrittSpeichern
        RaiseEvent DatenDachzeichungVorNeuemArbeitsschrittSpeichern(p_sender, p_Arbeitsschritt, p_DatenDachzeichnung)
    End Sub
#End Region

#Region "Verlauf Events"

    ''' <summary>
    ''' Passes the original sender and arguments on unchanged for a step forward in the history; the
    ''' handler below does the same for a step back.
    ''' </summary>
    Public Sub RoofElemente1_eventVerlaufEinSchrittVor(ByVal sender As Object, ByVal e As System.EventArgs) Handles RoofElemente1.eventVerlaufEinSchrittVor
        RaiseEvent eventVerlaufEinSchrittVor(sender, e)
    End Sub

    Private Sub RoofElemente1_verlaufZurueckItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RoofElemente1.eventVerlaufEinSchrittZurueck
        RaiseEvent eventVerlaufEinSchrittZurueck(sender, e)
    End Sub
#End Region

End Class

#Region "Namespace"
#End Region
