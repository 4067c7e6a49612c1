' Builds a language-selection menu item whose drop-down is rebuilt each time it opens, with one
' checked or unchecked entry per culture that the Sprache class provides. Clicking an entry calls
' back into the parent item's LanguageChange. That method loads the language file, tells every
' registered multi-language menu item to refresh, switches the thread culture and then raises
' LanguageChanged. A shared flag decides whether every entry shows native or English culture
' names.
Option Strict On
Imports System.ComponentModel
Imports Galnelio.Sprache
Namespace Galnelio.Controls.Menue
<DefaultEvent("Click")>
Partial Public Class ToolStripMenuItemLanguageEntry
    Inherits ToolStripMenuItemLanguage

    Public Delegate Sub LanguageChangedEventHandler(sender As Object)
    Public Event LanguageChanged As LanguageChangedEventHandler
    ''' <summary>
    ''' Shared, so one setting applies to the entry text of every instance at once.
    ''' </summary>
    Shared m_MenueItemLanguageShowAsNativ As Boolean = False

    <Browsable(True)> _
    <Category("Galnelio")> _
    <Description("Ausgabe der Sprach Menu Items in Muttersprache (true)")> _
    <DefaultValue(GetType(Boolean), "False")> _
    Public Shared Property MenueItemLanguageShowAsNativ() As Boolean
        Get
            Return m_MenueItemLanguageShowAsNativ
        End Get
        Set(ByVal value As Boolean)
            m_MenueItemLanguageShowAsNativ = value
        End Set
    End Property

    Private m_FirmenEinstellungen As FirmenEinstellungen

    Public Property firmeneinstellungen() As FirmenEinstellungen
        Get
            Return m_FirmenEinstellungen
        End Get
        Set(ByVal value As FirmenEinstellungen)
            m_FirmenEinstellungen = value
        End Set
    End Property

    Private Sub buildLanguageMenu()

        ' Walking backwards keeps the remaining indexes valid even if disposing an item takes it
        ' out of the collection; Clear then removes whatever is left.
        For i As Integer = DropDownItems.Count - 1 To 0 Step -1
            DropDownItems(i).Dispose()
        Next
        DropDownItems.Clear()

        For Each _CultureInfo As Global.System.Globalization.CultureInfo In Galnelio.Sprache.Sprache.getCultureInfos
            Dim menuelanguageEntry As New MenuItemLanguageEntryItems(Me, _CultureInfo)

            ' Only the entry whose culture equals Sprache.CurrentCultureInfo ends up checked.
            If Galnelio.Sprache.Sprache.CurrentCultureInfo.Equals(_CultureInfo) Then
                menuelanguageEntry.Checked = True
            Else
                menuelanguageEntry.Checked = False
            End If

            ' Item colors are taken from the company settings only when settings were assigned;
            ' otherwise the entries keep their default colors.
            If Not m_FirmenEinstellungen Is Nothing AndAlso m_FirmenEinstellungen.Equals(String.Empty) = False Then
                menuelanguageEntry.ForeColor = m_FirmenEinstellungen.menueLeiste.vordergrundFarbeItem
                menuelanguageEntry.BackColor = m_FirmenEinstellungen.menueLeiste.hintergrundFarbeItem
            End If

            DropDownItems.Add(menuelanguageEntry)
        Next _CultureInfo
    End Sub

    Public Sub LanguageChange(ByVal p_CultureInfo As System.Globalization.CultureInfo)

        ' Compares culture names, so choosing "de-DE" while "de-DE" is current does nothing and
        ' raises no event.
        If p_CultureInfo.ToString = Galnelio.Sprache.Sprache.CurrentCultureInfo.ToString Then Return

        ' Captured before anything changes, so it holds the culture that was active before the
        ' switch.
        Galnelio.Sprache.Sprache.LastCultureInfo = Threading.Thread.CurrentThread.CurrentCulture.ToString

        Try
            ' A missing language file is swallowed; the refresh, the culture switch and the event
            ' still happen.
            Galnelio.Sprache.Sprache.readLanguageFile(p_CultureInfo)
        Catch ex As Galnelio.Language.ExceptionLanguageNotFound
        End Try

        If Not ToolStripMenuItemLanguage.MenuItemsContainer Is Nothing Then
            Dim uiMultiLanguage As ToolStripMenuItemLanguage = Nothing
            For Each uiMultiLanguage In ToolStripMenuItemLanguage.MenuItemsContainer
                ' Only container items that implement IControlMultiLanguage get setLanguage;
                ' others are skipped.
                If TypeOf uiMultiLanguage Is Galnelio.Language.IControlMultiLanguage Then
                    uiMultiLanguage.setLanguage()
                End If

            Next
        End If

        ' Set after the menu items have been refreshed; the True argument lets user overrides from
        ' the system settings apply to the new culture.
        Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo(p_CultureInfo.ToString, True)

        RaiseEvent LanguageChanged(Me)

    End Sub

    Private Sub MenuItemLangLanguage_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DropDownOpening
        buildLanguageMenu()
    End Sub

    Public Class MenuItemLanguageEntryItemsImage
        Inherits ToolStripMenuItemLanguage

        Private components As System.ComponentModel.IContainer

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            ' The components container exists only after InitializeComponent has run, so it is
            ' released only when present and disposing is true.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        <Global.System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            components = New System.ComponentModel.Container()
        End Sub
    End Class

    ''' <summary>
    ''' Class for the Menuitem Entry new Language
    ''' </summary>
    Partial Private Class MenuItemLanguageEntryItems
        Inherits ToolStripMenuItemLanguage

        ''' <summary>
        ''' Both fields are stored as Object and cast back to their real types by the ParentMenu and
        ''' CultureInfo properties.
        ''' </summary>
        Private m_ParentMenu, m_CultureInfo As Object

        ''' <summary>Eintrag für p_CultureInfo im Sprachmenü p_ParentMenu; ein Klick wechselt dorthin.</summary>
        Public Sub New(ByVal p_ParentMenu As ToolStripMenuItemLanguageEntry, ByVal p_CultureInfo As Global.System.Globalization.CultureInfo)
            Me.ParentMenu = p_ParentMenu
            ' Must be set before the Text getter is read on the next line, because that getter
            ' reads CultureInfo.
            Me.CultureInfo = p_CultureInfo
            ' Mono misst die Breite am gespeicherten Text, nicht an der Text-Eigenschaft.
            MyBase.Text = Me.Text
            ' Each entry wires its own click handler, so the parent menu needs no per-item event
            ' code.
            AddHandler Me.Click, AddressOf MenuItemLanguage_Click
        End Sub

        <Browsable(False)> _
        Public Overrides Property Text() As String
            Get
                ' For "de-DE" this yields "Deutsch (Deutschland)" when native names are on, and
                ' "German (Germany)" otherwise.
                If MenueItemLanguageShowAsNativ Then
                    Return CType(CType(Me, MenuItemLanguageEntryItems).CultureInfo, System.Globalization.CultureInfo).NativeName
                Else
                    Return CType(CType(Me, MenuItemLanguageEntryItems).CultureInfo, System.Globalization.CultureInfo).EnglishName
                End If
            End Get
            Set(ByVal value As String)
                MyBase.Text = value
            End Set
        End Property

        <Browsable(False)> _
        Public Property ParentMenu() As ToolStripMenuItemLanguageEntry
            Get
                Return CType(m_ParentMenu, ToolStripMenuItemLanguageEntry)
            End Get
            Set(ByVal value As ToolStripMenuItemLanguageEntry)
                m_ParentMenu = value
            End Set
        End Property

        <Browsable(True)> _
        <Category("Galnelio")> _
        <Description("Sprachelement")> _
        Public Property CultureInfo() As Global.System.Globalization.CultureInfo
            Get
                Return CType(m_CultureInfo, System.Globalization.CultureInfo)
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                m_CultureInfo = value
            End Set
        End Property


        ''' <summary>
        ''' The culture comes from the sender, which is this entry when the click is raised by it;
        ''' the call goes to the parent menu that built the entry.
        ''' </summary>
        Public Sub MenuItemLanguage_Click(sender As Object, e As EventArgs)
            CType(CType(Me, MenuItemLanguageEntryItems).ParentMenu, ToolStripMenuItemLanguageEntry).LanguageChange( _
                CType(sender, MenuItemLanguageEntryItems).CultureInfo)
        End Sub

    End Class
End Class
End Namespace
