' Part of the main form: it keeps the recent-projects list, builds the View menu, styles the
' status bar and opens a few dialogs and links. The recent-projects list is read from a binary
' file in the user data folder, updated and written back, and then both recent-projects views
' reload from it. The View menu is built from the tab titles and the sub-navigation groups of
' trv_Basisdaten. Its items call back into the Zeige… and Aktivate handlers, which pass the
' clicked item's Text on as the area to show. The menu and status bar colours and fonts come from
' m_FirmenEinstellungen, so that field must be set before generateAnsichtMenueintraege or
' prepareStatusBar runs.
Imports Galnelio.Practices
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports Galnelio.Artikel
Imports Galnelio.Artikel.Controls
Imports Galnelio.articleEditor
Imports Galnelio.Auslegung
Imports Galnelio.Berechnung
Imports Galnelio.DachFlaechendatenGui
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Zeichenelement
Imports Obrotor.Ballastberechnung
Imports Galnelio.Forms
Imports Calnovia.Montagesysteme.Auflastberechnung
Imports Galnelio.Druck
Imports ReportPrintingFramework.DataTemplate.PlaceholderKategorie
Imports Galnelio.interfaces
Imports Galnelio.Lastberechnung
Imports Galnelio.projektbezogeneDaten
Imports Galnelio.Projektdaten
Imports Galnelio.Typ
Imports Galnelio.Typenverwaltung.DataHandlerTemplate
Imports Galnelio.wettersynthese
Imports Galnelio.Wettersynthese.Forms
Imports Galnelio.wirtschaftlichkeit
Imports Calnovia.Montagesysteme
Imports ReportPrintingFramework.DataTemplate
Imports Galnelio.Projektdaten.Projektnummer
Imports Galnelio.Web
Imports Galnelio.Typ.Statik
Imports Galnelio.Practices._Common
Imports Galnelio.Artikel.BaseClasses
Imports Galnelio.Auslegung.Forms.Layout
Imports Galnelio.CAD
Imports Galnelio.Controls.Menue
Imports Galnelio.Helper.XML

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Company-specific appearance settings, read by the menu and status bar builders below.
    ''' </summary>
    Private m_FirmenEinstellungen As FirmenEinstellungen

    Public Sub reloadProjekverlauf(ByVal p_fileName As String)
        Dim neuePvEntry As Galnelio.Projektverlauf

        ' The menu is cleared every time, before anything else. It is only refilled when
        ' isProjektverlaufAnzeigen is true, so with the display turned off the menu stays empty.
        Me.leereProjektverlaufMenue()
        Dim pv As Galnelio.ProjektverlaufListe = Nothing

        Serialisation(Of Galnelio.ProjektverlaufListe).startDeSerialize(getPfadAnwenderDatenInklDirectorySeparatorChar(True), pv, enumSerialisationType.binary, False)
        neuePvEntry = New Galnelio.Projektverlauf(p_fileName, Now, My.User.Name)
        ' A Nothing result means no stored list could be read, so a new list is started with just
        ' this entry and saved.
        If pv Is Nothing Then
            pv = New Galnelio.ProjektverlaufListe
            pv.List.Add(neuePvEntry)
            Serialisation(Of Galnelio.ProjektverlaufListe).serialize(getPfadAnwenderDatenInklDirectorySeparatorChar(True), pv, enumSerialisationType.binary, False)
        ElseIf Not pv.Contains(neuePvEntry) Then
            ' Neues Projekt an die erste Stelle
            pv.List.Insert(0, neuePvEntry)
            ' Only one entry is trimmed. For example, with a maximum of 10 and a list of 10, the
            ' insert makes 11, and the entry at the end, the oldest one, is removed to get back to
            ' 10.
            If pv.List.Count > getMaxAnzahlProjektverlauf() Then
                pv.List.RemoveAt(pv.List.Count - 1)
            End If
            Serialisation(Of Galnelio.ProjektverlaufListe).serialize(getPfadAnwenderDatenInklDirectorySeparatorChar(True), pv, enumSerialisationType.binary, False)
        End If
        If isProjektverlaufAnzeigen() Then
            Me.ProjektverlaufStartseite.ladeProjektverlauf(False)
            Me.ProjektverlaufMenue.ladeProjektverlauf(False)
        End If
    End Sub
    Private Sub zeichneIcon()

        MyBase.Icon = getApplicationIcon()

    End Sub
    ''' <summary>
    ''' Opens the dialog modally. Only OK applies its data through uebernehmen, but the form is
    ''' closed and disposed on every exit path.
    ''' </summary>
    Public Sub openErzeugungslastgang(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim frm As New FrmErzeugungslastgang(Me)
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            frm.uebernehmen()
        End If
        frm.Close()
        frm.Dispose()
    End Sub
    Public Sub ZeigeBereichVonRegisterkarteAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' The Zeige… and Aktivate handlers all take the area name from the sender's Text, so the
        ' sender must be a ToolStripMenuItemLanguage. Only the tab and activation handlers are
        ' gated by FILTERchecks. The sub-nav handler is not.
        If Not FILTERchecks(False) Then Exit Sub

        ZeigeBereichVonRegisterkarteAus(Me.trv_Basisdaten, TryCast(sender, ToolStripMenuItemLanguage).Text, False)
    End Sub
    Public Sub ZeigeBereichVonSubNavAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ZeigeBereichVonSubNavAus(Me.trv_Basisdaten, TryCast(sender, ToolStripMenuItemLanguage).Text)

    End Sub
    Public Function getUserMainFrameContainerName() As String
        getUserMainFrameContainerName = Me.UserMainFrameContainer.Name
    End Function
    Public Sub setUserMainFrameContainerName(ByVal p_str As String)
        Me.UserMainFrameContainer.Name = p_str
    End Sub
    Public Sub setUserMainFrameContainerNameAktivate(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not FILTERchecks(False) Then Exit Sub

        UserMainFrameContainerNameAktivate(Me.trv_Basisdaten, TryCast(sender, ToolStripMenuItemLanguage).Text, False)

    End Sub
    Private Sub generateAnsichtMenueintraege()
        Dim it_index As Integer = 0, mi_Trenner As ToolStripSeparator
        Dim myToolStripMenuItem As ToolStripMenuItemLanguage

        ' it_index runs parallel to this loop, so title number n goes to
        ' GetTitelVonRegisterkarteErste(n) for the displayed text. Key and Name keep the raw value
        ' from GetTitelAllerRegisterkarte.
        For Each sgy As String In Me.Registerkarte.GetTitelAllerRegisterkarte
            Dim nmn As New ToolStripMenuItemLanguage
            nmn.Text = Me.Registerkarte.GetTitelVonRegisterkarteErste(it_index)
            nmn.Size = New Drawing.Size(197, 22)
            ' The company design is used only when settings exist and AnsichtMenueBasisKuerzel is
            ' non-empty. Otherwise the item takes the main menu's font. The same test is repeated
            ' for every generated item.
            If Not m_FirmenEinstellungen Is Nothing And Not String.Equals(m_FirmenEinstellungen.AnsichtMenueBasisKuerzel, String.Empty) Then
                nmn.ForeColor = m_FirmenEinstellungen.AnsichtMenueDesign.ForeColor
                nmn.BackColor = m_FirmenEinstellungen.AnsichtMenueDesign.BackColor
                nmn.Font = m_FirmenEinstellungen.AnsichtMenueDesign.Font
            Else
                nmn.Font = Me.MenuStrip1.Font
            End If

            nmn.Key = sgy
            nmn.Name = sgy
            For Each sg As Galnelio.Controls.Navigation.UserSubNavItemGroup In DirectCast(Me.trv_Basisdaten, Galnelio.Controls.Navigation.UserSubNav).UserSubNavItemGroups
                ' Sub-navigation groups are matched to a tab by comparing the group Key with the
                ' item's displayed text. A group whose key differs from that text adds no
                ' children.
                If nmn.Text = sg.Key Then

                    For Each subnaviten As Galnelio.Controls.Navigation.UserSubNavItem In sg.ItemList
                        Dim subnavitemMN As New ToolStripMenuItemLanguage

                        subnavitemMN.Text = subnaviten.userControlName
                        subnavitemMN.Size = New Drawing.Size(197, 22)

                        If Not m_FirmenEinstellungen Is Nothing And Not String.Equals(m_FirmenEinstellungen.AnsichtMenueBasisKuerzel, String.Empty) Then
                            subnavitemMN.ForeColor = m_FirmenEinstellungen.AnsichtMenueDesign.ForeColor
                            subnavitemMN.BackColor = m_FirmenEinstellungen.AnsichtMenueDesign.BackColor
                            subnavitemMN.Font = m_FirmenEinstellungen.AnsichtMenueDesign.Font
                        Else
                            subnavitemMN.Font = Me.MenuStrip1.Font
                        End If

                        ' Key goes through getSprachschluessel while Name keeps the raw ItemKey.
                        subnavitemMN.Key = getSprachschluessel(subnaviten.ItemKey)
                        subnavitemMN.Name = subnaviten.ItemKey

                        nmn.DropDownItems.Add(subnavitemMN)
                        ' A click sends this item's Text to UserMainFrameContainerNameAktivate
                        ' through setUserMainFrameContainerNameAktivate.
                        AddHandler subnavitemMN.Click, AddressOf setUserMainFrameContainerNameAktivate

                    Next
                End If
            Next


            it_index += 1
            Me.AnsichtToolStripMenuItem.DropDownItems.Add(nmn)

        Next

        ' The separator and the load-profile entry are added only when
        ' isErzeugungslastgangFreigeschaltet returns true. They always come after all the tab
        ' entries.
        If isErzeugungslastgangFreigeschaltet() Then
            ' Menüeintrag Erzeugungslastgang
            mi_Trenner = New ToolStripSeparator
            mi_Trenner.BackColor = m_FirmenEinstellungen.AnsichtMenueDesign.BackColor

            myToolStripMenuItem = New ToolStripMenuItemLanguage
            If Not m_FirmenEinstellungen Is Nothing And Not String.Equals(m_FirmenEinstellungen.AnsichtMenueBasisKuerzel, String.Empty) Then
                myToolStripMenuItem.ForeColor = m_FirmenEinstellungen.AnsichtMenueDesign.ForeColor
                myToolStripMenuItem.BackColor = m_FirmenEinstellungen.AnsichtMenueDesign.BackColor
                myToolStripMenuItem.Font = m_FirmenEinstellungen.AnsichtMenueDesign.Font
            Else
                myToolStripMenuItem.Font = Me.MenuStrip1.Font
            End If
            AddHandler myToolStripMenuItem.Click, AddressOf openErzeugungslastgang
            myToolStripMenuItem.Name = StringDecoder.GetString(111222)

            Me.AnsichtToolStripMenuItem.DropDownItems.Add(mi_Trenner)
            Me.AnsichtToolStripMenuItem.DropDownItems.Add(myToolStripMenuItem)

        End If

        ' The top-level View item always takes the company design font, whichever branch the
        ' sub-items used.
        Me.AnsichtToolStripMenuItem.Font = m_FirmenEinstellungen.AnsichtMenueDesign.Font

    End Sub
    Private Sub prepareStatusBar()
        ' Every status strip part gets the same background colour, font and foreground colour from
        ' the statusleiste settings.
        Me.statusStripStatusStrip.BackColor = m_FirmenEinstellungen.statusleiste.hintergrundFarbe

        Me.lbl_BenutzerLogin.BackColor = m_FirmenEinstellungen.statusleiste.hintergrundFarbe
        Me.lbl_BenutzerLogin.Font = m_FirmenEinstellungen.statusleiste.schriftArt
        Me.lbl_BenutzerLogin.ForeColor = m_FirmenEinstellungen.statusleiste.vordergrundFarbe

        Me.ToolStripStatusLabel1.BackColor = m_FirmenEinstellungen.statusleiste.hintergrundFarbe
        Me.ToolStripStatusLabel1.Font = m_FirmenEinstellungen.statusleiste.schriftArt
        Me.ToolStripStatusLabel1.ForeColor = m_FirmenEinstellungen.statusleiste.vordergrundFarbe

        Me.sIeMailLink.Text = getMSG(StringDecoder.GetString(118538))
        ' The click handler is attached here, so each call to prepareStatusBar adds one more
        ' subscription.
        AddHandler Me.sIeMailLink.Click, AddressOf sIeMailLink_Click
        Me.sIeMailLink.BackColor = m_FirmenEinstellungen.statusleiste.hintergrundFarbe
        Me.sIeMailLink.Font = m_FirmenEinstellungen.statusleiste.schriftArt
        Me.sIeMailLink.ForeColor = m_FirmenEinstellungen.statusleiste.vordergrundFarbe
        Me.sIeMailLink.IsLink = True

        Me.IsMain.BackColor = m_FirmenEinstellungen.statusleiste.hintergrundFarbe
        Me.IsMain.Font = m_FirmenEinstellungen.statusleiste.schriftArt
        Me.IsMain.ForeColor = m_FirmenEinstellungen.statusleiste.vordergrundFarbe
    End Sub

    Private Sub sIeMailLink_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Builds one string from a decoded prefix, the company email, a decoded separator and the
        ' subject. It is handed to Process.Start, which lets the shell open it with its registered
        ' handler.
        System.Diagnostics.Process.Start(StringDecoder.GetString(118590) & getFirmenEmail() & StringDecoder.GetString(1120) & getEmailBetreff())

    End Sub

End Class
