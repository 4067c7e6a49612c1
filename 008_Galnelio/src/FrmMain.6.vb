' Connects the roof-drawing menu control to the main form. addHandlers subscribes form methods to
' the menu's events, and removeHandlers unsubscribes exactly the same set. Three menu queries are
' not handled here. They are re-raised as form events with identical arguments, including ByRef
' flags and a callback delegate, so a subscriber of the form supplies the answers. The two view
' commands forward to the roof drawing only when that drawing is the element selected in the main
' frame container. Call addHandlers once per menu instance, and call removeHandlers with that same
' instance before the menu is replaced or discarded.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Typ
Imports Galnelio.Berechnung
Imports Galnelio.Lizenz
Imports Calnovia.Montagesysteme
Imports Galnelio.CAD
Imports Galnelio.Interface

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "menuDachzeichnung"

#Region "handlers"
    ''' <summary>
    ''' Each menu event is wired to the form method of matching name. The shading events are the
    ''' exception: they go to calcVerschattungJahresschatten, calcVerschattungMonatsschatten and
    ''' LoescheSchatten. Calling this twice on the same menu attaches every handler twice, so each
    ''' menu action would then run twice per click.
    ''' </summary>
    Public Sub addHandlers(ByRef p_receiver As GUI.PVGenerator.UserMenuDachzeichnung)
        AddHandler p_receiver.eventMenuDachzeichnungAnsichtGestellsystem, AddressOf menuDachzeichnungAnsichtGestellsystem
        AddHandler p_receiver.eventMenuDachzeichnungAnsichtModul, AddressOf menuDachzeichnungAnsichtModul
        AddHandler p_receiver.eventMenuDachzeichnungAnsichtSeite, AddressOf menuDachzeichnungAnsichtSeite
        AddHandler p_receiver.eventMenuDachzeichnungCut, AddressOf menuDachzeichnungCut
        AddHandler p_receiver.eventMenuDachzeichnungPaste, AddressOf menuDachzeichnungPaste
        AddHandler p_receiver.eventMenuDachzeichnungCopy, AddressOf menuDachzeichnungCopy
        AddHandler p_receiver.eventMenuDachzeichnungModulAddLaengs, AddressOf menuDachzeichnungModulAddLaengs
        AddHandler p_receiver.eventMenuDachzeichnungModulAddQuer, AddressOf menuDachzeichnungModulAddQuer
        AddHandler p_receiver.eventMenuDachzeichnungHistoryBack, AddressOf menuDachzeichnungHistoryBack
        AddHandler p_receiver.eventMenuDachzeichnungHistoryPre, AddressOf menuDachzeichnungHistoryPre
        AddHandler p_receiver.eventMenuDachzeichnungZoomIn, AddressOf menuDachzeichnungZoomIn
        AddHandler p_receiver.eventMenuDachzeichnungZoomOut, AddressOf menuDachzeichnungZoomOut
        ' Annual and monthly shading requests go straight to the shading calculation rather than
        ' to a menu-prefixed wrapper, so these two entries must be kept in step with those
        ' methods' signatures.
        AddHandler p_receiver.eventMenuDachzeichnungJahresschatten, AddressOf calcVerschattungJahresschatten
        AddHandler p_receiver.eventMenuDachzeichnungMonatsschatten, AddressOf calcVerschattungMonatsschatten
        AddHandler p_receiver.eventLoescheSchatten, AddressOf LoescheSchatten
        AddHandler p_receiver.eventMenuDachzeichnungModulAnbauenLinks, AddressOf menuDachzeichnungModulAnbauenLinks
        AddHandler p_receiver.eventMenuDachzeichnungModulAnbauenRechts, AddressOf menuDachzeichnungModulAnbauenRechts
        AddHandler p_receiver.eventMenuDachzeichnungModulAnbauenOben, AddressOf menuDachzeichnungModulAnbauenOben
        AddHandler p_receiver.eventMenuDachzeichnungModulAnbauenUnten, AddressOf menuDachzeichnungModulAnbauenUnten
        AddHandler p_receiver.eventMenuDachzeichnungModulVerschiebenLinks, AddressOf menuDachzeichnungModulVerschiebenLinks
        AddHandler p_receiver.eventMenuDachzeichnungModulVerschiebenRechts, AddressOf menuDachzeichnungModulVerschiebenRechts
        AddHandler p_receiver.eventMenuDachzeichnungModulVerschiebenOben, AddressOf menuDachzeichnungModulVerschiebenOben
        AddHandler p_receiver.eventMenuDachzeichnungModulVerschiebenUnten, AddressOf menuDachzeichnungModulVerschiebenUnten
        AddHandler p_receiver.eventMenuDachzeichnungModulDelete, AddressOf menuDachzeichnungModulDelete
        AddHandler p_receiver.eventMenuDachzeichnungModulSelect, AddressOf menuDachzeichnungModulSelect
        AddHandler p_receiver.eventMenuDachzeichnungRasterEinblenden, AddressOf menuDachzeichnungRasterEinblenden
        AddHandler p_receiver.eventMenuDachzeichnungRasterAusblenden, AddressOf menuDachzeichnungRasterAusblenden
        AddHandler p_receiver.eventMenuDachzeichnungStatik, AddressOf menuDachzeichnungStatik
        AddHandler p_receiver.eventMenuDachzeichnungProperties, AddressOf menuDachzeichnungProperties
        AddHandler p_receiver.eventMenuDachzeichnungZiegelRaster, AddressOf menuDachzeichnungZiegelRaster
        AddHandler p_receiver.eventMenuDachzeichnungIstStarfixIV, AddressOf menuDachzeichnungIstStarfixIV
        AddHandler p_receiver.eventMenuDachzeichnungHoleGeneratorMontage, AddressOf menuDachzeichnungHoleGeneratorMontage
        AddHandler p_receiver.eventMenuDachzeichnungSindModuleVorhandenUndStatikUngueltigOderDeaktiviert, AddressOf menuDachzeichnungSindModuleVorhandenUndStatikUngueltigOderDeaktiviert
    End Sub

    ''' <summary>
    ''' Must mirror addHandlers entry for entry. An event added there but not removed here stays
    ''' attached after removal, and the menu keeps a reference to this form. Removing a handler that
    ''' was never added does nothing.
    ''' </summary>
    Public Sub removeHandlers(ByRef p_receiver As GUI.PVGenerator.UserMenuDachzeichnung)
        RemoveHandler p_receiver.eventMenuDachzeichnungAnsichtGestellsystem, AddressOf menuDachzeichnungAnsichtGestellsystem
        RemoveHandler p_receiver.eventMenuDachzeichnungAnsichtModul, AddressOf menuDachzeichnungAnsichtModul
        RemoveHandler p_receiver.eventMenuDachzeichnungAnsichtSeite, AddressOf menuDachzeichnungAnsichtSeite
        RemoveHandler p_receiver.eventMenuDachzeichnungCut, AddressOf menuDachzeichnungCut
        RemoveHandler p_receiver.eventMenuDachzeichnungPaste, AddressOf menuDachzeichnungPaste
        RemoveHandler p_receiver.eventMenuDachzeichnungCopy, AddressOf menuDachzeichnungCopy
        RemoveHandler p_receiver.eventMenuDachzeichnungModulAddLaengs, AddressOf menuDachzeichnungModulAddLaengs
        RemoveHandler p_receiver.eventMenuDachzeichnungModulAddQuer, AddressOf menuDachzeichnungModulAddQuer
        RemoveHandler p_receiver.eventMenuDachzeichnungHistoryBack, AddressOf menuDachzeichnungHistoryBack
        RemoveHandler p_receiver.eventMenuDachzeichnungHistoryPre, AddressOf menuDachzeichnungHistoryPre
        RemoveHandler p_receiver.eventMenuDachzeichnungZoomIn, AddressOf menuDachzeichnungZoomIn
        RemoveHandler p_receiver.eventMenuDachzeichnungZoomOut, AddressOf menuDachzeichnungZoomOut
        RemoveHandler p_receiver.eventMenuDachzeichnungJahresschatten, AddressOf calcVerschattungJahresschatten
        RemoveHandler p_receiver.eventMenuDachzeichnungMonatsschatten, AddressOf calcVerschattungMonatsschatten
        RemoveHandler p_receiver.eventLoescheSchatten, AddressOf LoescheSchatten
        RemoveHandler p_receiver.eventMenuDachzeichnungModulAnbauenLinks, AddressOf menuDachzeichnungModulAnbauenLinks
        RemoveHandler p_receiver.eventMenuDachzeichnungModulAnbauenRechts, AddressOf menuDachzeichnungModulAnbauenRechts
        RemoveHandler p_receiver.eventMenuDachzeichnungModulAnbauenOben, AddressOf menuDachzeichnungModulAnbauenOben
        RemoveHandler p_receiver.eventMenuDachzeichnungModulAnbauenUnten, AddressOf menuDachzeichnungModulAnbauenUnten
        RemoveHandler p_receiver.eventMenuDachzeichnungModulVerschiebenLinks, AddressOf menuDachzeichnungModulVerschiebenLinks
        RemoveHandler p_receiver.eventMenuDachzeichnungModulVerschiebenRechts, AddressOf menuDachzeichnungModulVerschiebenRechts
        RemoveHandler p_receiver.eventMenuDachzeichnungModulVerschiebenOben, AddressOf menuDachzeichnungModulVerschiebenOben
        RemoveHandler p_receiver.eventMenuDachzeichnungModulVerschiebenUnten, AddressOf menuDachzeichnungModulVerschiebenUnten
        RemoveHandler p_receiver.eventMenuDachzeichnungModulDelete, AddressOf menuDachzeichnungModulDelete
        RemoveHandler p_receiver.eventMenuDachzeichnungModulSelect, AddressOf menuDachzeichnungModulSelect
        RemoveHandler p_receiver.eventMenuDachzeichnungRasterEinblenden, AddressOf menuDachzeichnungRasterEinblenden
        RemoveHandler p_receiver.eventMenuDachzeichnungRasterAusblenden, AddressOf menuDachzeichnungRasterAusblenden
        RemoveHandler p_receiver.eventMenuDachzeichnungStatik, AddressOf menuDachzeichnungStatik
        RemoveHandler p_receiver.eventMenuDachzeichnungProperties, AddressOf menuDachzeichnungProperties
        RemoveHandler p_receiver.eventMenuDachzeichnungZiegelRaster, AddressOf menuDachzeichnungZiegelRaster
        RemoveHandler p_receiver.eventMenuDachzeichnungIstStarfixIV, AddressOf menuDachzeichnungIstStarfixIV
        RemoveHandler p_receiver.eventMenuDachzeichnungHoleGeneratorMontage, AddressOf menuDachzeichnungHoleGeneratorMontage
        RemoveHandler p_receiver.eventMenuDachzeichnungSindModuleVorhandenUndStatikUngueltigOderDeaktiviert, AddressOf menuDachzeichnungSindModuleVorhandenUndStatikUngueltigOderDeaktiviert
    End Sub
#End Region

#Region "events"
    ''' <summary>
    ''' These events let the form pass menu queries on to its own subscribers. The delegate types
    ''' carry the same parameters as the menu's events, so arguments travel through unchanged and
    ''' ByRef values written by a subscriber reach the menu.
    ''' </summary>
    Public Event eventMenuDachzeichnungIstStarfixIV As eventMenuDachzeichnungIstStarfixIVEventHandler
    Public Event eventMenuDachzeichnungHoleGeneratorMontage As eventMenuDachzeichnungHoleGeneratorMontageEventHandler
    Public Event eventMenuDachzeichnungSindModuleVorhandenUndStatikUngueltigOderDeaktiviert As eventMenuDachzeichnungSindModuleVorhandenUndStatikUngueltigOderDeaktiviertEventHandler
#End Region

#Region "eventFunctions"
    ''' <summary>
    ''' The three ByRef flags are handed to RaiseEvent, so whatever a subscriber assigns lands in
    ''' the menu's variables. With several subscribers, the last one to write a flag wins. With no
    ''' subscriber, RaiseEvent does nothing and the flags keep the values the menu set before
    ''' raising.
    ''' </summary>
    Private Sub menuDachzeichnungSindModuleVorhandenUndStatikUngueltigOderDeaktiviert(ByVal sender As Object, ByVal e As System.EventArgs, ByRef r_ModuleVorhanden As Boolean, ByRef r_statikUngueltig As Boolean, ByRef r_statikDeaktiviert As Boolean)
        RaiseEvent eventMenuDachzeichnungSindModuleVorhandenUndStatikUngueltigOderDeaktiviert(sender, e, r_ModuleVorhanden, r_statikUngueltig, r_statikDeaktiviert)
    End Sub

    ''' <summary>
    ''' The same pass-through pattern with a single ByRef flag. The menu's own sender and e are
    ''' forwarded, not Me, so subscribers see the original sender.
    ''' </summary>
    Private Sub menuDachzeichnungIstStarfixIV(ByVal sender As Object, ByVal e As System.EventArgs, ByRef p_istStarfixIV As Boolean)
        RaiseEvent eventMenuDachzeichnungIstStarfixIV(sender, _
                                               e, p_istStarfixIV)
    End Sub

    ''' <summary>
    ''' The callback delegate is only forwarded by value; the form never invokes it. A subscriber of
    ''' the form receives it and decides whether and when to call it.
    ''' </summary>
    Private Sub menuDachzeichnungHoleGeneratorMontage(ByVal sender As Object, ByVal e As System.EventArgs, ByVal p_func As GUI.PVGenerator.UserMenuDachzeichnung.delegateMenuDachzeichnungHoleGeneratorMontage)
        RaiseEvent eventMenuDachzeichnungHoleGeneratorMontage(sender, _
                                                   e, p_func)
    End Sub
    ''' <summary>
    ''' Runs only when the selected element is a UserDachZeichnung. With nothing selected, or
    ''' another element type selected, the command is silently ignored and no error reaches the
    ''' menu.
    ''' </summary>
    Private Sub menuDachzeichnungAnsichtGestellsystem(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The TypeOf test has just succeeded, so the TryCast result cannot be Nothing. The drawing
        ' receives Me and EventArgs.Empty rather than the menu's sender and e, so it sees the form
        ' as the sender.
        If Me.navUserMainFrameUserContainer.SelectedElement IsNot Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is GUI.PVGenerator.UserDachZeichnung Then
            TryCast(Me.navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung).AktiviereAnsichtGestellsystemEbene(Me, EventArgs.Empty)
        End If

    End Sub
    ''' <summary>
    ''' Same guard and forwarding as for the rack-system view, but this activates the module layer
    ''' of the selected roof drawing. Non-drawing selections are ignored.
    ''' </summary>
    Private Sub menuDachzeichnungAnsichtModul(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.navUserMainFrameUserContainer.SelectedElement IsNot Nothing AndAlso TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is GUI.PVGenerator.UserDachZeichnung Then
            TryCast(Me.navUserMainFrameUserContainer.SelectedElement, GUI.PVGenerator.UserDachZeichnung).AktiviereAnsichtModulEbene(Me, EventArgs.Empty)
        End If

    End Sub
#End Region

#End Region

End Class
