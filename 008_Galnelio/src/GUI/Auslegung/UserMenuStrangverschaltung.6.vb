' Declares the delegate types that fix the handler signatures for the strand-wiring menu control,
' as part of a partial class. Most follow the sender-plus-EventArgs pattern. Three add an Integer
' argument (a month or a consecutive strand number), and one takes only a Boolean. With Option
' Strict On, handlers attached through these delegates must match their parameter types without
' implicit narrowing.
Option Explicit On 
Option Strict On

Imports Galnelio.Auslegung.Forms
Imports Galnelio.Forms
Imports Galnelio.Typ.Forms
Imports Galnelio.Statik.Forms
Imports TranslationLibrary

Imports Galnelio.Practices.UnitOfWork

Namespace GUI.Auslegung
Partial Public Class UserMenuStrangverschaltung
    Inherits Galnelio.UserControl

#Region "Events"

    ''' <summary>
    ''' löscht alle eingegebenen Fortschriebpunkte für die Schattenberechnung oder alle Schattenobjekte vom Hintergrund
    ''' </summary>
    ''' <param name="p_sender"></param>
    ''' <param name="p_e"></param>
    ''' <remarks>wird nach Schattenberechnung als auch nach Löschen der Schattenobjekte ausgelöst </remarks>
    Public Delegate Sub eventLoescheSchattenEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
    ''' <summary>
    ''' The yearly-shade delegate has no month argument, unlike the monthly one below, so a handler
    ''' receives nothing beyond sender and EventArgs.
    ''' </summary>
    Public Delegate Sub eventMenuDachzeichnungJahresschattenEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
    ''' <summary>
    ''' p_Monat carries the selected month as a plain Integer, and a delegate enforces no range, so
    ''' any Integer value reaches the handler unchecked.
    ''' </summary>
    Public Delegate Sub eventMenuDachzeichnungMonatsschattenEventHandler(ByVal p_sender As Object, ByVal p_e As System.EventArgs, ByVal p_Monat As Integer)
    'MenuStrangverschaltungAuslegungLinks
    Public Delegate Sub eventMenuStrangverschaltungAuslegungLinksEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    'MenuStrangverschaltungAuslegungLoeschen
    Public Delegate Sub eventMenuStrangverschaltungAuslegungLoeschenEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    'MenuStrangverschaltungAuslegungOben
    Public Delegate Sub eventMenuStrangverschaltungAuslegungObenEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    'MenuStrangverschaltungAuslegungRechts
    Public Delegate Sub eventMenuStrangverschaltungAuslegungRechtsEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    'MenuStrangverschaltungAuslegungUnten
    Public Delegate Sub eventMenuStrangverschaltungAuslegungUntenEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    'MenuStrangverschaltungKabelansicht
    Public Delegate Sub eventMenuStrangverschaltungKabelansichtEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Activation passes p_StrangNummerFortlaufend so the handler knows which strand is meant,
    ''' using the consecutive numbering rather than a per-input index.
    ''' </summary>
    Public Delegate Sub eventMenuStrangverschaltungStrangManuellAktivEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByVal p_StrangNummerFortlaufend As Integer)
    ''' <summary>
    ''' Unlike the activation and reset delegates on either side, deactivation carries no strand
    ''' number.
    ''' </summary>
    Public Delegate Sub eventMenuStrangverschaltungStrangManuellDeaktivEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Reset uses the same extra strand-number parameter as activation, so both identify the strand
    ''' the same way.
    ''' </summary>
    Public Delegate Sub eventMenuStrangverschaltungStrangZuruecksetzenEventHandler(ByVal sender As Object, ByVal e As System.EventArgs, ByVal p_StrangNummerFortlaufend As Integer)
    'MenuStrangverschaltungStringansicht
    Public Delegate Sub eventMenuStrangverschaltungStringansichtEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    'MenuStrangverschaltungVorwaerts
    Public Delegate Sub eventMenuStrangverschaltungVorwaertsEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    'MenuStrangverschaltungZoomIn
    Public Delegate Sub eventMenuStrangverschaltungZoomInEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    'MenuStrangverschaltungZoomOut
    Public Delegate Sub eventMenuStrangverschaltungZoomOutEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    'MenuStrangverschaltungZurueck
    Public Delegate Sub eventMenuStrangverschaltungZurueckEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' This one breaks the sender-plus-EventArgs pattern and passes only the new waiting state, so
    ''' a handler cannot tell which object raised it.
    ''' </summary>
    Public Delegate Sub eventWaitingStatusChangedEventHandler(ByVal waiting As Boolean)
#End Region

End Class
End Namespace
