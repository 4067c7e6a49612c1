' Sets up the main form's menu bar: it fills the Extras menu, applies the company menu design, and
' sets which items are shown by license. It also adds one right-aligned menu entry per language
' file and switches the interface language when one is picked. prepareMenueBar calls
' setMenuItemColors for each top-level menu and relies on it running only when
' m_FirmenEinstellungen is set. buildLanguageMenuePVscout20Design wires each language entry's
' LanguageChanged event to LanguageChangedPVscout20Design, which saves the texts, switches
' Uebersetzung.AktuelleKultur, persists it in the settings and moves the check mark.
#Region "using"

Option Strict Off
Option Explicit On

Imports System
Imports System.IO
Imports System.Runtime.CompilerServices
Imports Galnelio.Auslegung
Imports Galnelio.Berechnung
Imports Galnelio.Lizenz
Imports Galnelio.Controls.Menue
Imports System.Globalization
Imports Galnelio.Sprache
Imports Galnelio.Forms
Imports Galnelio.Verschattung.Forms
Imports Galnelio.Lastberechnung.Forms
Imports Galnelio.Terrasolar

#End Region


Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Private Members"

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' prepares the menu bar
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Private Sub prepareMenueBar()
        ' The Extras items are attached here in this order, so the separator always sits just
        ' above mnuInfo.
        Me.mnuExtras.DropDownItems.AddRange(New ToolStripItem() {Me.mnuOptionen, Me.mnuEinstellungen, Me.mnuAdministration, Me.mnuDatenbank, Me.mnuSynchronisation, Me.mnuWetterdaten, Me.mnuSeparatorExtras, Me.mnuInfo})
        Me.MainMenuStrip = Me.MenuStripMain
        Me.mnuSprache.Visible = False
        If m_FirmenEinstellungen IsNot Nothing Then
            ' The company menu design is applied only when a company name is set. With no settings
            ' object or an empty name, the menus keep their default look.
            If Not String.Equals(m_FirmenEinstellungen.Firmenname, String.Empty) Then
                setMenuItemColors(Me.mnuDatei)
                setMenuItemColors(Me.mnuBearbeiten)
                setMenuItemColors(Me.mnuAnsicht)
                setMenuItemColors(Me.mnuProjekt)
                setMenuItemColors(Me.mnuBerechnung)
                setMenuItemColors(Me.mnuFenster)
                setMenuItemColors(Me.mnuHilfe)
                Me.MenuStripMain.BackColor = m_FirmenEinstellungen.MenueDesign.MenuBackColor
                Me.MenuStripMain.ForeColor = m_FirmenEinstellungen.MenueDesign.MenuForeColor
                ' Loops over every top-level strip item, not only the seven menus above, so they
                ' all share the main colors and font. This includes any language entries already
                ' added.
                For i As Integer = 0 To Me.MenuStripMain.Items.Count - 1
                    Me.MenuStripMain.Items(i).BackColor = m_FirmenEinstellungen.MenueDesign.MenuBackColor
                    Me.MenuStripMain.Items(i).ForeColor = m_FirmenEinstellungen.MenueDesign.MenuForeColor
                    Me.MenuStripMain.Items(i).Font = m_FirmenEinstellungen.MenueDesign.MenuFont
                Next
            End If
        End If
        ' Administration is shown only for a full license. The menus below are hidden whatever the
        ' license.
        If LizenzInfo.IstVollversion() Then
            Me.mnuAdministration.Visible = True
        Else
            Me.mnuAdministration.Visible = False
        End If
        Me.mnuDatenbank.Visible = False
        Me.mnuSynchronisation.Visible = False
        Me.mnuImport.Visible = False
        Me.mnuExport.Visible = False
        Me.mnuWetterdaten.Visible = False
    End Sub

    ''' <summary>
    ''' sets the colors and fonts of a menu item and its sub items
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Private Sub setMenuItemColors(ByRef p_MenuItem As ToolStripTopMenuItemLanguage)
        Dim m_MenueItemBackGroundColor As Color
        Dim m_MenueItemTextColor As Color
        Dim m_MenueItemFont As Font
        Dim m_MenueItemSubFont As Font
        ' Menus without drop-down items are left untouched, even their own font. Callers must
        ' ensure m_FirmenEinstellungen is not Nothing, because it is read without a check.
        If p_MenuItem Is Nothing Then Return
        If p_MenuItem.DropDownItems.Count = 0 Then Return
        m_MenueItemSubFont = m_FirmenEinstellungen.MenueDesign.SubMenuFont
        m_MenueItemFont = m_FirmenEinstellungen.MenueDesign.MenuFont
        m_MenueItemTextColor = m_FirmenEinstellungen.MenueDesign.SubMenuForeColor
        m_MenueItemBackGroundColor = m_FirmenEinstellungen.MenueDesign.SubMenuBackColor
        ' The top-level item gets the main menu font, while its direct children get the sub-menu
        ' font and colors. Deeper nested items are not visited.
        p_MenuItem.Font = m_MenueItemFont
        For i As Integer = 0 To p_MenuItem.DropDownItems.Count - 1
            p_MenuItem.DropDownItems(i).Font = m_MenueItemSubFont
            p_MenuItem.DropDownItems(i).ForeColor = m_MenueItemTextColor
            p_MenuItem.DropDownItems(i).BackColor = m_MenueItemBackGroundColor
        Next
    End Sub

    ''' <summary>
    ''' builds the language menu entries
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Private Sub buildLanguageMenuePVscout20Design()
        Dim m_locales As String()
        Dim m_cultureFileInfo As FileInfo
        Dim m_Culture As String
        Dim m_position As Integer
        Dim m_MenueFirstEntryItemsMain As MenuItemLanguageEntryItemsImage
        Dim m_MenueLastEntryItemsMain As MenuItemLanguageEntryItemsImage

        m_locales = Uebersetzung.Instance.GetSprachdateien()

        ' Walks the language files from last to first. Right-aligned strip items are laid out from
        ' the right edge, so the first one added ends up rightmost.
        For m_position = m_locales.GetLength(0) - 1 To 0 Step -1
            m_cultureFileInfo = New FileInfo(m_locales(m_position))
            m_Culture = m_cultureFileInfo.Name

            If String.IsNullOrEmpty(m_Culture) Then Continue For
            If m_Culture.IndexOf("") <> -1 Then Continue For
            If m_Culture.IndexOf("") <> -1 Then Continue For

            ' Removing the translation file extension from the file name leaves the culture name
            ' that CultureInfo parses.
            m_Culture = m_Culture.Replace(Uebersetzung.Instance.Dateiendung, "")

            ' If CultureInfo rejects the name, it throws. That file is then skipped and only its
            ' name is written to the console.
            Try
                Dim m_currentCulture As CultureInfo = New CultureInfo(m_Culture)

                m_MenueFirstEntryItemsMain = New MenuItemLanguageEntryItemsImage(m_currentCulture, False)
                m_MenueLastEntryItemsMain = Nothing

                ' Every language except the one at index 0 also gets a blank, disabled, 6-pixel
                ' item added after its entry. With three files, indexes 2, 1, 0 give entry2,
                ' spacer, entry1, spacer, entry0, so spacers fall only between entries.
                If m_position <> 0 Then
                    m_MenueLastEntryItemsMain = New MenuItemLanguageEntryItemsImage(m_currentCulture, True)
                    m_MenueLastEntryItemsMain.Enabled = False
                    m_MenueLastEntryItemsMain.Width = 6
                    m_MenueLastEntryItemsMain.Text = ""
                    m_MenueLastEntryItemsMain.Alignment = ToolStripItemAlignment.Right
                    m_MenueLastEntryItemsMain.BackColor = ModPVscout.c_FirmenEinstellungen.MenueDesign.MenuBackColor
                    m_MenueLastEntryItemsMain.ForeColor = ModPVscout.c_FirmenEinstellungen.MenueDesign.SubMenuForeColor
                End If

                m_MenueFirstEntryItemsMain.Alignment = ToolStripItemAlignment.Right
                AddHandler m_MenueFirstEntryItemsMain.LanguageChanged, AddressOf LanguageChangedPVscout20Design

                ' Pre-checks the entry whose culture name matches the culture currently active in
                ' Uebersetzung.
                If String.Equals(Uebersetzung.AktuelleKultur.Name, m_currentCulture.ToString()) Then
                    m_MenueFirstEntryItemsMain.Checked = True
                Else
                    m_MenueFirstEntryItemsMain.Checked = False
                End If

                m_MenueFirstEntryItemsMain.ShowExpand = True
                Me.MenuStripMain.Items.Add(m_MenueFirstEntryItemsMain)

                If m_MenueLastEntryItemsMain IsNot Nothing Then
                    Me.MenuStripMain.Items.Add(m_MenueLastEntryItemsMain)
                End If
            Catch ex As System.Exception
                Console.WriteLine(m_Culture)
            End Try
        Next
    End Sub


    ''' <summary>
    ''' Changes the language in the main user interface
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Private Sub LanguageChangedPVscout20Design(ByVal sender As Object, ByVal e As EventArgs, ByVal p_culture As CultureInfo)
        ' Picking the language already active does nothing, so texts are not saved again and the
        ' UI is not rebuilt.
        If p_culture.Equals(Uebersetzung.AktuelleKultur) Then Return

        Me.Cursor = Cursors.WaitCursor
        ' The texts are saved under the old culture name before AktuelleKultur is replaced. Doing
        ' this afterwards would store them under the new language.
        Uebersetzung.SpeichereTexte(Uebersetzung.AktuelleKultur.Name)
        Uebersetzung.AktuelleKultur = p_culture
        Application.CurrentCulture = New CultureInfo(p_culture.Name)

        ' Creates the application settings if none exist, so the chosen culture can be saved for
        ' the next start.
        If ModPVscout.g_SettingsApplication Is Nothing Then
            ModPVscout.g_SettingsApplication = New Galnelio.Settings()
        End If
        ModPVscout.g_SettingsApplication.Kultur = Uebersetzung.AktuelleKultur
        ModPVscout.g_SettingsApplication.Save()

        ' Re-applies the translated texts to the form. The project caption is then translated
        ' separately, because it comes from project data.
        Me.setzeSprache(True)

        If Me.Projekt IsNot Nothing AndAlso Me.Projekt.Auslegung IsNot Nothing Then
            Me.StatusLabelProjekt.Text = Uebersetzung.Uebersetze(Me.Projekt.Auslegung.Bezeichnung)
        End If

        If Me.MenuStripMain IsNot Nothing Then
            ' Re-checks only the language entries whose culture name matches the new one and
            ' unchecks all others. Entries without a culture are skipped, and the spacer items
            ' share their entry's culture.
            For Each item As Object In Me.MenuStripMain.Items
                If TypeOf item Is MenuItemLanguageEntryItemsImage Then
                    If DirectCast(item, MenuItemLanguageEntryItemsImage).CultureInfo IsNot Nothing Then
                        If DirectCast(item, MenuItemLanguageEntryItemsImage).CultureInfo.Name = p_culture.Name Then
                            DirectCast(item, MenuItemLanguageEntryItemsImage).Checked = True
                        Else
                            DirectCast(item, MenuItemLanguageEntryItemsImage).Checked = False
                        End If
                    End If
                End If
            Next
        End If

        Me.Cursor = Cursors.Default
    End Sub
#End Region

End Class
