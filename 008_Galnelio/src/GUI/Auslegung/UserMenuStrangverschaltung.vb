' Designer-side partial of a user control that derives from Galnelio.UserControl and implements
' IControlUserMainFrame. It declares the menu item fields, the public events the control offers to
' listeners, and four private Boolean flags. Its Dispose override releases the designer component
' container before the base class tears down.
Imports Galnelio
Imports Galnelio.Auslegung
Imports Galnelio.Navigation
Imports Galnelio.Typ


Namespace GUI.Auslegung
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserMenuStrangverschaltung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure MyBase.Dispose still runs if disposing the container throws.
        Try
            ' The container is released only on an explicit Dispose, when disposing is True, and
            ' only if the designer created one; otherwise the field stays Nothing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets any method with a Handles clause on these fields attach automatically
    ''' whenever the field is assigned.
    ''' </summary>
    Friend WithEvents mitVerschattungMonatsschattenSeptember As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mitVerschattungMonatsschattenOktober As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mitVerschattungMonatsschattenNovember As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents mitVerschattungMonatsschattenDezember As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    ''' <summary>
    ''' The separator has no handlers of its own and only groups the items next to it.
    ''' </summary>
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiSchattenEntfernen As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemStrangansicht As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents menuItemKabelansicht As Galnelio.Controls.Menue.ToolStripMenuItemLanguage

#Region "Events"
    ''' <summary>
    ''' Each event is raised through RaiseEvent with its own delegate type; if no listener is
    ''' attached, raising it does nothing.
    ''' </summary>
    Public Event eventMenuStrangverschaltungAuslegungLinks As eventMenuStrangverschaltungAuslegungLinksEventHandler
    Public Event eventMenuStrangverschaltungAuslegungRechts As eventMenuStrangverschaltungAuslegungRechtsEventHandler
    Public Event eventMenuStrangverschaltungAuslegungOben As eventMenuStrangverschaltungAuslegungObenEventHandler
    Public Event eventMenuStrangverschaltungZurueck As eventMenuStrangverschaltungZurueckEventHandler
    Public Event eventMenuStrangverschaltungVorwaerts As eventMenuStrangverschaltungVorwaertsEventHandler
    Public Event eventMenuStrangverschaltungAuslegungUnten As eventMenuStrangverschaltungAuslegungUntenEventHandler
    Public Event eventMenuStrangverschaltungAuslegungLoeschen As eventMenuStrangverschaltungAuslegungLoeschenEventHandler
    Public Event eventMenuStrangverschaltungZoomIn As eventMenuStrangverschaltungZoomInEventHandler
    Public Event eventMenuStrangverschaltungZoomOut As eventMenuStrangverschaltungZoomOutEventHandler
    Public Event eventMenuStrangverschaltungStrangZuruecksetzen As eventMenuStrangverschaltungStrangZuruecksetzenEventHandler
    Public Event eventMenuStrangverschaltungStrangManuellAktiv As eventMenuStrangverschaltungStrangManuellAktivEventHandler
    Public Event eventMenuStrangverschaltungStrangManuellDeaktiv As eventMenuStrangverschaltungStrangManuellDeaktivEventHandler
    Public Event eventWaitingStatusChanged As eventWaitingStatusChangedEventHandler
    ''' <summary>
    ''' Shadows hides any member of the same name inherited from Galnelio.UserControl, so code
    ''' holding a reference of this type binds to this event.
    ''' </summary>
    Public Shadows Event eventMenuStrangverschaltungStringansicht As eventMenuStrangverschaltungStringansichtEventHandler
    Public Shadows Event eventMenuStrangverschaltungKabelansicht As eventMenuStrangverschaltungKabelansichtEventHandler
    Public Event eventLoescheSchatten As eventLoescheSchattenEventHandler
    Public Event eventMenuDachzeichnungJahresschatten As eventMenuDachzeichnungJahresschattenEventHandler
    Public Event eventMenuDachzeichnungMonatsschatten As eventMenuDachzeichnungMonatsschattenEventHandler

#End Region

#Region "Membervariablen"
    ''' <summary>
    ''' These flags are private and start as False until the control's code sets them.
    ''' </summary>
    Private m_warHistoryBackAktiv As Boolean
    Private m_warHistoryPreAktiv As Boolean
    Private m_verschaltungLoeschenAktiv As Boolean
    Private m_SchattenAktiv As Boolean
#End Region

End Class
End Namespace
