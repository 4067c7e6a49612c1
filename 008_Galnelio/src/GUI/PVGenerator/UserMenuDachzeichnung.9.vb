' Declares the delegate types behind the events of the roof-drawing menu control. Most follow the
' sender-plus-EventArgs pattern and only signal that a menu action happened. A few carry a
' payload: a module count, a month number, or a callback. Others use ByRef Booleans that the
' subscribed handler writes, so raising the event works as a query whose answer the raiser reads
' back afterwards. The last one reports a waiting state with a single Boolean and no sender.
Option Explicit On
Option Strict On

Imports Galnelio.Navigation

'!!!!!!!!!! SIEHE AUCH: UserMenuDachzeichnung2.vb

Namespace GUI.PVGenerator
Partial Public Class UserMenuDachzeichnung
    Inherits Galnelio.UserControl
    Implements IControlUserMainFrame

#Region "Delegates"

    'um Statikberechnung zu starten (Statik muss dafür aktiviert sein)
    Public Delegate Sub delegateMenuDachzeichnungHoleGeneratorMontage(ByVal p_istQuerMontageZulaessig As Boolean)

    ''' <summary>
    ''' Carries no payload, so a handler must read whatever state it needs from its own side rather
    ''' than from the arguments.
    ''' </summary>
    Public Delegate Sub eventLoescheSchattenEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
    Public Delegate Sub eventMenuDachzeichnungAnsichtGestellsystemEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
    Public Delegate Sub eventMenuDachzeichnungAnsichtModulEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
    Public Delegate Sub eventMenuDachzeichnungAnsichtSeiteEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
    Public Delegate Sub eventMenuDachzeichnungCopyEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
    Public Delegate Sub eventMenuDachzeichnungCutEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
    Public Delegate Sub eventMenuDachzeichnungHistoryBackEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
    Public Delegate Sub eventMenuDachzeichnungHistoryPreEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
    ''' <summary>
    ''' The handler gets a callback instead of returning a value, so it can answer by invoking
    ''' p_func with the Boolean, possibly later than the event call itself.
    ''' </summary>
    Public Delegate Sub eventMenuDachzeichnungHoleGeneratorMontageEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs, ByVal p_func As delegateMenuDachzeichnungHoleGeneratorMontage)
    ''' <summary>
    ''' r_istStarfixIV is an out-style result; with several subscribers they share the same variable
    ''' and the last one to write it wins, so the raiser should set a default before raising.
    ''' </summary>
    Public Delegate Sub eventMenuDachzeichnungIstStarfixIVEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs, ByRef r_istStarfixIV As Boolean)
    Public Delegate Sub eventMenuDachzeichnungJahresschattenEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
    Public Delegate Sub eventMenuDachzeichnungModulAddLaengsEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
    Public Delegate Sub eventMenuDachzeichnungModulAddQuerEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
    ''' <summary>
    ''' The count is a plain Integer; the signature sets no range, so any check for zero or negative
    ''' values has to happen in the handler.
    ''' </summary>
    Public Delegate Sub eventMenuDachzeichnungModulAnbauenLinksEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs, ByVal p_anZahlAnzubauenderModule As Integer)
    Public Delegate Sub eventMenuDachzeichnungModulAnbauenObenEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs, ByVal p_anZahlAnzubauenderModule As Integer)
    Public Delegate Sub eventMenuDachzeichnungModulAnbauenRechtsEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs, ByVal p_anZahlAnzubauenderModule As Integer)
    Public Delegate Sub eventMenuDachzeichnungModulAnbauenUntenEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs, ByVal p_anZahlAnzubauenderModule As Integer)
    Public Delegate Sub eventMenuDachzeichnungModulDeleteEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
    Public Delegate Sub eventMenuDachzeichnungModulSelectEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
    ''' <summary>
    ''' The four move delegates carry no step size; the direction is encoded only by which delegate
    ''' type is raised.
    ''' </summary>
    Public Delegate Sub eventMenuDachzeichnungModulVerschiebenLinksEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
    Public Delegate Sub eventMenuDachzeichnungModulVerschiebenObenEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
    Public Delegate Sub eventMenuDachzeichnungModulVerschiebenRechtsEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
    Public Delegate Sub eventMenuDachzeichnungModulVerschiebenUntenEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
    ''' <summary>
    ''' p_Monat selects the month; the signature does not fix whether months are numbered from zero
    ''' or one, so raiser and handler must agree.
    ''' </summary>
    Public Delegate Sub eventMenuDachzeichnungMonatsschattenEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs, ByVal p_Monat As Integer)
    Public Delegate Sub eventMenuDachzeichnungPasteEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
    Public Delegate Sub eventMenuDachzeichnungPropertiesEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
    ''' <summary>
    ''' Hiding and showing the raster are separate event types rather than one with a Boolean flag.
    ''' </summary>
    Public Delegate Sub eventMenuDachzeichnungRasterAusblendenEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
    Public Delegate Sub eventMenuDachzeichnungRasterEinblendenEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
    ''' <summary>
    ''' All three flags come back from one raise, so the menu learns module presence and the statics
    ''' state together; each should be initialised before raising in case no handler writes it.
    ''' </summary>
    Public Delegate Sub eventMenuDachzeichnungSindModuleVorhandenUndStatikUngueltigOderDeaktiviertEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs, ByRef r_ModuleVorhanden As Boolean, ByRef r_statikUngueltig As Boolean, ByRef r_statikDeaktiviert As Boolean)
    Public Delegate Sub eventMenuDachzeichnungStatikEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
    ''' <summary>
    ''' Unlike the show and hide events, this one returns the raster's display state through
    ''' r_RasterWirdAngezeigt for the raiser to read after the call.
    ''' </summary>
    Public Delegate Sub eventMenuDachzeichnungZiegelRasterEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs, ByRef r_RasterWirdAngezeigt As Boolean)
    Public Delegate Sub eventMenuDachzeichnungZoomInEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
    Public Delegate Sub eventMenuDachzeichnungZoomOutEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
    ''' <summary>
    ''' Only this delegate has neither sender nor EventArgs; p_waiting alone tells subscribers
    ''' whether the waiting state began or ended.
    ''' </summary>
    Public Delegate Sub eventWaitingStatusChangedEventHandler(ByVal p_waiting As Boolean)

#End Region

End Class
End Namespace
