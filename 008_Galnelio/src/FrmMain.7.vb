' Routes the main window's roof-drawing menu commands to the view currently selected in
' navUserMainFrameUserContainer. Each roof handler reads SelectedElement, confirms it is a
' UserDachZeichnung, casts it and calls one method on it, or on its DachZeichnung drawing for
' zoom; if another view or nothing is selected, the command does nothing. The shading handlers
' differ: the two calculation handlers forward a month number or -1 to calcVerschattung, and
' LoescheSchatten also accepts a UserStrangverschaltung view. The form keeps no state of its own
' here; the selected view is the one shared input.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Auslegung
Imports System.Windows.Forms
Imports Galnelio.Forms
Imports Galnelio
Imports Galnelio.Sprache

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Fits the zoom to the page by calling zoomFit on the view's drawing rather than on the view
    ''' control. The type check before CType stops the cast from throwing an InvalidCastException
    ''' when a different view is selected.
    ''' </summary>
    Private Sub menuDachzeichnungAnsichtSeite(ByVal sender As Object, ByVal e As EventArgs)
        If Not Me.navUserMainFrameUserContainer.SelectedElement Is Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is GUI.PVGenerator.UserDachZeichnung Then
            CType(Me.navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung).DachZeichnung.zoomFit()
        End If
    End Sub

    ''' <summary>
    ''' Cut, copy and paste act on the view's current selection. The view's own methods decide what
    ''' that selection holds, and these handlers pass them nothing.
    ''' </summary>
    Private Sub menuDachzeichnungCut(ByVal sender As Object, ByVal e As EventArgs)
        If Not Me.navUserMainFrameUserContainer.SelectedElement Is Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is GUI.PVGenerator.UserDachZeichnung Then
            CType(Me.navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung).schneideSelectionAus()
        End If
    End Sub

    Private Sub menuDachzeichnungCopy(ByVal sender As Object, ByVal e As EventArgs)
        If Not Me.navUserMainFrameUserContainer.SelectedElement Is Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is GUI.PVGenerator.UserDachZeichnung Then
            CType(Me.navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung).kopiereSelection()
        End If
    End Sub

    Private Sub menuDachzeichnungPaste(ByVal sender As Object, ByVal e As EventArgs)
        If Not Me.navUserMainFrameUserContainer.SelectedElement Is Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is GUI.PVGenerator.UserDachZeichnung Then
            CType(Me.navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung).fuegeSelectionEin()
        End If
    End Sub

    ''' <summary>
    ''' The Laengs and Quer handlers differ only in which add method of the view they call. Both use
    ''' the same guard.
    ''' </summary>
    Private Sub menuDachzeichnungModulAddLaengs(ByVal sender As Object, ByVal e As EventArgs)
        If Not Me.navUserMainFrameUserContainer.SelectedElement Is Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is GUI.PVGenerator.UserDachZeichnung Then
            CType(Me.navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung).addModuleLaengs()
        End If
    End Sub

    Private Sub menuDachzeichnungModulAddQuer(ByVal sender As Object, ByVal e As EventArgs)
        If Not Me.navUserMainFrameUserContainer.SelectedElement Is Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is GUI.PVGenerator.UserDachZeichnung Then
            CType(Me.navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung).addModuleQuer()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other roof handlers, the two history handlers pass sender and e on to the view's
    ''' einSchrittVor and einSchrittZurueck. Those methods therefore take the event arguments too.
    ''' </summary>
    Private Sub menuDachzeichnungHistoryPre(ByVal sender As Object, ByVal e As EventArgs)
        If Not Me.navUserMainFrameUserContainer.SelectedElement Is Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is GUI.PVGenerator.UserDachZeichnung Then
            CType(Me.navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung).einSchrittVor(sender, e)
        End If
    End Sub

    Private Sub menuDachzeichnungHistoryBack(ByVal sender As Object, ByVal e As EventArgs)
        If Not Me.navUserMainFrameUserContainer.SelectedElement Is Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is GUI.PVGenerator.UserDachZeichnung Then
            CType(Me.navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung).einSchrittZurueck(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Zoom in and out, like zoomFit, go through the DachZeichnung property. For example, with a
    ''' string wiring view selected the type check fails and nothing zooms, even though that view
    ''' also holds a roof drawing.
    ''' </summary>
    Private Sub menuDachzeichnungZoomIn(ByVal sender As Object, ByVal e As EventArgs)
        If Not Me.navUserMainFrameUserContainer.SelectedElement Is Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is GUI.PVGenerator.UserDachZeichnung Then
            CType(Me.navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung).DachZeichnung.zoomIn()
        End If
    End Sub

    Private Sub menuDachzeichnungZoomOut(ByVal sender As Object, ByVal e As EventArgs)
        If Not Me.navUserMainFrameUserContainer.SelectedElement Is Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is GUI.PVGenerator.UserDachZeichnung Then
            CType(Me.navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung).DachZeichnung.zoomOut()
        End If
    End Sub

    ''' <summary>
    ''' Passes -1 in place of a month number, so a single calcVerschattung entry point serves both
    ''' the yearly and the monthly request.
    ''' </summary>
    Private Sub calcVerschattungJahresschatten(ByVal p_sender As Object, ByVal p_e As EventArgs)
        Me.calcVerschattung(-1)
    End Sub

    ''' <summary>
    ''' The extra month parameter means this method does not match the EventHandler signature. It
    ''' has to be invoked through a wrapper or lambda that supplies p_WunschMonatNr, and it does not
    ''' use the sender and event arguments.
    ''' </summary>
    Private Sub calcVerschattungMonatsschatten(ByVal p_sender As Object, ByVal p_e As EventArgs, ByVal p_WunschMonatNr As Integer)
        Me.calcVerschattung(p_WunschMonatNr)
    End Sub

    ''' <summary>
    ''' Clears shading from whichever roof is on screen. Unlike the other roof commands, it accepts
    ''' two view types and resolves each one to a UserRoofComplete before the shared steps below.
    ''' </summary>
    Private Sub LoescheSchatten(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objRoof As UserRoofComplete
        If Not Me.navUserMainFrameUserContainer.SelectedElement Is Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is GUI.PVGenerator.UserDachZeichnung Then
            objRoof = CType(Me.navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung).DachZeichnung
        ElseIf Not Me.navUserMainFrameUserContainer.SelectedElement Is Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is GUI.Auslegung.UserStrangverschaltung Then
            ' From a string wiring view, the roof is the view's own drawing (Roof1).
            objRoof = CType(Me.navUserMainFrameUserContainer.SelectedElement, GUI.Auslegung.UserStrangverschaltung).Roof1
        Else
            ' Any other selection, or no selection, leaves objRoof as Nothing, so the guard below
            ' ends the handler without touching any roof.
            objRoof = Nothing
        End If

        If objRoof Is Nothing Then
            Exit Sub
        End If

        ' The roof's stored shadows (006 RoofElemente) are cleared and the drawing redrawn.
        objRoof.RoofElemente1.clearSchatten()
        ' Redrawing after the clear, not before it, makes the displayed background match the
        ' emptied shadow data.
        objRoof.UpdateBackground()

    End Sub

    ''' <summary>
    ''' Like the monthly shading handler, the four Anbauen handlers take an extra count and so need
    ''' a wrapper that supplies it. The count is passed on unchanged, with no check here for zero or
    ''' negative values.
    ''' </summary>
    Private Sub menuDachzeichnungModulAnbauenLinks(ByVal sender As Object, ByVal e As EventArgs, ByVal p_anZahlAnzubauenderModule As Integer)
        If Not Me.navUserMainFrameUserContainer.SelectedElement Is Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is GUI.PVGenerator.UserDachZeichnung Then
            CType(Me.navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung).baueModulAnLinks(p_anZahlAnzubauenderModule)
        End If
    End Sub

    Private Sub menuDachzeichnungModulAnbauenRechts(ByVal sender As Object, ByVal e As EventArgs, ByVal p_anZahlAnzubauenderModule As Integer)
        If Not Me.navUserMainFrameUserContainer.SelectedElement Is Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is GUI.PVGenerator.UserDachZeichnung Then
            CType(Me.navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung).baueModulAnRechts(p_anZahlAnzubauenderModule)
        End If
    End Sub

    Private Sub menuDachzeichnungModulAnbauenUnten(ByVal sender As Object, ByVal e As EventArgs, ByVal p_anZahlAnzubauenderModule As Integer)
        If Not Me.navUserMainFrameUserContainer.SelectedElement Is Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is GUI.PVGenerator.UserDachZeichnung Then
            CType(Me.navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung).baueModulAnUnten(p_anZahlAnzubauenderModule)
        End If
    End Sub

    Private Sub menuDachzeichnungModulAnbauenOben(ByVal sender As Object, ByVal e As EventArgs, ByVal p_anZahlAnzubauenderModule As Integer)
        If Not Me.navUserMainFrameUserContainer.SelectedElement Is Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is GUI.PVGenerator.UserDachZeichnung Then
            CType(Me.navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung).baueModulAnOben(p_anZahlAnzubauenderModule)
        End If
    End Sub

    ''' <summary>
    ''' The four Verschieben handlers each move the selected module in one direction. No distance is
    ''' passed from here, so the view's Shift methods alone decide how far a module moves.
    ''' </summary>
    Private Sub menuDachzeichnungModulVerschiebenLinks(ByVal sender As Object, ByVal e As EventArgs)
        If Not Me.navUserMainFrameUserContainer.SelectedElement Is Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is GUI.PVGenerator.UserDachZeichnung Then
            CType(Me.navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung).ShiftLeftSelectedModul()
        End If
    End Sub

    Private Sub menuDachzeichnungModulVerschiebenRechts(ByVal sender As Object, ByVal e As EventArgs)
        If Not Me.navUserMainFrameUserContainer.SelectedElement Is Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is GUI.PVGenerator.UserDachZeichnung Then
            CType(Me.navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung).ShiftRightSelectedModul()
        End If
    End Sub

    Private Sub menuDachzeichnungModulVerschiebenUnten(ByVal sender As Object, ByVal e As EventArgs)
        If Not Me.navUserMainFrameUserContainer.SelectedElement Is Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is GUI.PVGenerator.UserDachZeichnung Then
            CType(Me.navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung).ShiftDownSelectedModul()
        End If
    End Sub

    Private Sub menuDachzeichnungModulVerschiebenOben(ByVal sender As Object, ByVal e As EventArgs)
        If Not Me.navUserMainFrameUserContainer.SelectedElement Is Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is GUI.PVGenerator.UserDachZeichnung Then
            CType(Me.navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung).ShiftUpSelectedModul()
        End If
    End Sub

    ''' <summary>
    ''' DeleteSelectedModulOrAllModul decides on its own what to remove. This handler passes it no
    ''' argument, so the menu cannot steer that choice.
    ''' </summary>
    Private Sub menuDachzeichnungModulDelete(ByVal sender As Object, ByVal e As EventArgs)
        If Not Me.navUserMainFrameUserContainer.SelectedElement Is Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is GUI.PVGenerator.UserDachZeichnung Then
            CType(Me.navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung).DeleteSelectedModulOrAllModul()
        End If
    End Sub
End Class
