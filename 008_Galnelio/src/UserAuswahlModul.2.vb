' Shows the catalogue data of a selectable PV module in a themed panel and lets the user narrow
' the module list with an overlay filter. The parent form supplies the module list through the
' write callback, which stores it in PVModulList. It then supplies the module to select through
' the select callback, which fills the manufacturer and type combo boxes from that list. Choosing
' a type writes its details into the read-only fields. Applying a filter repeats the same
' write-then-select sequence through the parent form.
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Helper
Imports Galnelio.Forms
Imports Galnelio.Artikel
Imports Galnelio.PVGenerator

Partial Public Class UserAuswahlModul
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame

#Region " Globale Variable"

    'Deklarierung: Liste der PVModule
    Private PVModulList As List(Of PVModul)
    ''' <summary>
    ''' Inset in pixels applied at both ends of the separator line drawn across the top of the
    ''' background bitmap in init.
    ''' </summary>
    Private m_offset As Integer 'offset als Grafikabstand zur Groupbox

#End Region


#Region "GUI"

    'IControlUserMainFrame
    Private Sub init(ByVal parentForm As Form)

        Dim bild As Bitmap
        Dim grafik As Graphics

        'Farben initialisieren
        GroupBoxModul.BackColor = Farbschema.HintergrundTitel
        GroupBoxModul.ForeColor = Farbschema.Schrift
        Me.BackColor = Farbschema.HintergrundFormular
        TBModulhersteller.BackColor = Farbschema.Hintergrund
        TBModulhersteller.ForeColor = Farbschema.Schrift
        TBModulbezeichnung.BackColor = Farbschema.Hintergrund
        TBModulbezeichnung.ForeColor = Farbschema.Schrift
        TBModuldimension.BackColor = Farbschema.Hintergrund
        TBModuldimension.ForeColor = Farbschema.Schrift
        TBModuldicke.BackColor = Farbschema.Hintergrund
        TBModuldicke.ForeColor = Farbschema.Schrift
        TbModulgewicht.BackColor = Farbschema.Hintergrund
        TbModulgewicht.ForeColor = Farbschema.Schrift
        TbModulgewichtFlaech.BackColor = Farbschema.Hintergrund
        TbModulgewichtFlaech.ForeColor = Farbschema.Schrift
        TBModulleistung.BackColor = Farbschema.Hintergrund
        TBModulleistung.ForeColor = Farbschema.Schrift
        TBModulwirkungsgrad.BackColor = Farbschema.Hintergrund
        TBModulwirkungsgrad.ForeColor = Farbschema.Schrift
        TBModulzellen.BackColor = Farbschema.Hintergrund
        TBModulzellen.ForeColor = Farbschema.Schrift
        LabelModulArt.BackColor = Farbschema.Hintergrund
        LabelModulArt.ForeColor = Farbschema.Schrift
        GroupBoxAbmessung.BackColor = Farbschema.Hintergrund
        GroupBoxAbmessung.ForeColor = Farbschema.Schrift
        GroupBoxLeistung.BackColor = Farbschema.Hintergrund
        GroupBoxLeistung.ForeColor = Farbschema.Schrift
        comboModulhersteller.BackColor = Farbschema.Hintergrund
        comboModulhersteller.ForeColor = Farbschema.Schrift
        comboModultyp.BackColor = Farbschema.Hintergrund
        comboModultyp.ForeColor = Farbschema.Schrift

        Try
            ' The write call must come first: it is passed schreibeWerteHerstellerAufGui, which
            ' stores PVModulList, and the following select callback reads that list.
            DirectCast(parentForm, FrmMain).schreibeWerteVorfiltern(Me, Nothing, AddressOf schreibeWerteHerstellerAufGui)
            DirectCast(parentForm, FrmMain).selektiereWerteVorfiltern(Me, AddressOf selektiereWerteHerstellerAufGui)

            Me.SuspendLayout()

            ' The bitmap matches the current control size, so the top line spans from m_offset to
            ' Width - m_offset as the control is sized at this moment.
            bild = New Bitmap(Width, Height)
            grafik = Graphics.FromImage(bild)
            Using linie As New Pen(Farbschema.Linie)
                grafik.DrawLine(linie, m_offset, 0, Width - m_offset, 0)
            End Using
            grafik.Dispose()
            Me.BackgroundImage = bild
            Me.Refresh()

            UserFilterPVModule1.Visible = False
            TBModulbezeichnung.BringToFront()

            DirectCast(ButtonNavLanguage1, Galnelio.Controls.ButtonLanguage).DoPaint(False)
            ' The language button is placed 23 pixels below the top of the thickness box, keeping
            ' its own X position.
            ButtonNavLanguage1.Location = New Point(ButtonNavLanguage1.Location.X, TBModuldicke.Location.Y + 23)
            ButtonNavLanguage1.Size = New Size(158, 19)

            ' The filter button sits directly under the language button, overlapping it by one
            ' pixel; with the button at Y = 100 and height 19, buFilter lands at Y = 118.
            buFilter.Location = New Point(ButtonNavLanguage1.Location.X, ButtonNavLanguage1.Location.Y + ButtonNavLanguage1.Height - 1)
            buFilter.Size = New Size(158, 19)

            Me.ResumeLayout(False)
            Me.PerformLayout()
        Catch ex As Exception
            ' Layout is resumed here as well, so a failure in the setup above does not leave the
            ' control with layout suspended.
            Me.ResumeLayout(False)
            Me.PerformLayout()
        End Try

    End Sub

#End Region


#Region "Wrapper-Funktionen"

    Public Sub selektiereWerteHerstellerAufGui(ByVal p_PVModul As PVModul)

        Dim index As Integer = 0
        Dim PVModule As PVModul = Nothing

        Try
            ' Both handlers are detached while the combo boxes are cleared and refilled, so the
            ' intermediate selection changes do not call schreibeModuldetails before a type is
            ' chosen.
            RemoveHandler comboModultyp.SelectedIndexChanged, AddressOf comboModultyp_SelectedIndexChanged
            RemoveHandler comboModulhersteller.SelectedIndexChanged, AddressOf comboModulhersteller_SelectedIndexChanged

            comboModultyp.Items.Clear()
            comboModulhersteller.Items.Clear()

            ' With no module given, both combo boxes stay empty.
            If p_PVModul IsNot Nothing Then
                FuelleHerstellerListe(comboModulhersteller, PVModulList.ToArray())

                ' The manufacturer is selected only if it appears in the filled list; otherwise no
                ' manufacturer is selected.
                If comboModulhersteller.Items.Contains(p_PVModul.Hersteller) Then
                    comboModulhersteller.SelectedItem = p_PVModul.Hersteller
                End If

                FuelleModultypListe(comboModultyp, CStr(comboModulhersteller.SelectedItem), PVModulList.ToArray())

                For index = 0 To comboModultyp.Items.Count - 1
                    PVModule = CType(comboModultyp.Items(index), PVModul)
                    ' The type is chosen by matching both Hersteller and Typ against
                    ' g_SettingsApplication.g_CatalogPVModule; the loop does not stop, so when
                    ' several items match, the last one stays selected.
                    If PVModule IsNot Nothing AndAlso PVModule.Hersteller.Equals(g_SettingsApplication.g_CatalogPVModule.Hersteller) AndAlso PVModule.Typ.Equals(g_SettingsApplication.g_CatalogPVModule.Typ) Then
                        comboModultyp.SelectedIndex = index
                    End If
                Next

                schreibeModuldetails()
            End If

        Catch ex As Exception
            ZeigeStatusFehler("")
        Finally
            ' The handlers are re-attached in Finally, so they are restored even when filling the
            ' lists fails.
            AddHandler comboModulhersteller.SelectedIndexChanged, AddressOf comboModulhersteller_SelectedIndexChanged
            AddHandler comboModultyp.SelectedIndexChanged, AddressOf comboModultyp_SelectedIndexChanged
        End Try

    End Sub

    Public Sub schreibeWerteHerstellerAufGui(ByVal p_PVModuleArr As List(Of PVModul))

        ' A Nothing list leaves the previously stored PVModulList in place.
        If p_PVModuleArr Is Nothing Then
            Exit Sub
        Else
            'übernimmt die Liste
            PVModulList = p_PVModuleArr
        End If

    End Sub


    Public Sub schreibeModuldetails()

        Dim PVModule As PVModul = Nothing

        ' Uses the module currently selected in the type combo box, as set by the caller or the
        ' user.
        PVModule = CType(comboModultyp.SelectedItem, PVModul)

        TBModulhersteller.Text = CStrNull(PVModule.GetPVModulHerstellerName())
        TBModulbezeichnung.Text = CStrNull(PVModule.GetModulBezeichnung())
        TBModuldimension.Text = CStrNull(PVModule.GetModuldimension())
        TBModuldicke.Text = CStrNull(PVModule.GetModulDicke())
        TbModulgewicht.Text = CStrNull(PVModule.GetModulgewicht())
        TbModulgewichtFlaech.Text = CStrNull(PVModule.GetModulgewichtFlaechebezogen())
        TBModulleistung.Text = CStrNull(PVModule.GetModulleistung())
        TBModulwirkungsgrad.Text = CStrNull(PVModule.GetModulwirkungsgrad())
        TBModulzellen.Text = CStrNull(PVModule.GetZellenanzahl())
        ' The cell type text is assigned directly, without passing through CStrNull like the other
        ' fields.
        LabelModulArt.Text = PVModule.GetSolarZellArt()

        ' Keeps the designation box in front of controls that overlap it after its text changes.
        TBModulbezeichnung.BringToFront()

        PVModule = Nothing
    End Sub

#End Region


#Region "Filter - Ereignisse"

    Private Sub UserFilterPVModule1_FilterPVModuleVorsotieren(ByVal sender As Object, ByVal p_FilterPVModule As FilterPVModule)

        ' The sequence is tried against FrmMain first; any exception, including a failed cast when
        ' the host form is different, makes the catch repeat the same write-then-select sequence
        ' against FrmProgrammSetting.
        Try

            'Initialisierung der Herstellerliste
            DirectCast(ParentForm, FrmMain).schreibeWerteVorfiltern(Me, p_FilterPVModule, AddressOf schreibeWerteHerstellerAufGui)
            'Initialisierung der Herstellerliste
            DirectCast(ParentForm, FrmMain).selektiereWerteVorfiltern(Me, AddressOf selektiereWerteHerstellerAufGui)

        Catch ex As Exception
            DirectCast(ParentForm, FrmProgrammSetting).schreibeWerteVorfiltern(Me, p_FilterPVModule, AddressOf schreibeWerteHerstellerAufGui)
            DirectCast(ParentForm, FrmProgrammSetting).selektiereWerteVorfiltern(Me, AddressOf selektiereWerteHerstellerAufGui)
        End Try
    End Sub

#End Region


    Private Sub buFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' The button toggles the filter overlay: if it is open, the filter is applied and the
        ' overlay hidden; if it is closed, the overlay is opened.
        If UserFilterPVModule1.Visible Then
            ' uebernehmeFilter is called before hiding the overlay, so the current filter choices
            ' are applied when the overlay closes.
            UserFilterPVModule1.uebernehmeFilter()
            UserFilterPVModule1.SendToBack()
            UserFilterPVModule1.Visible = False
            TBModulbezeichnung.Visible = True
            buFilter.Text = ""
        Else
            UserFilterPVModule1.SuspendLayout()
            ' The filter receives a new list built by ToList, so changes to that list do not
            ' affect PVModulList itself.
            UserFilterPVModule1.initFilter(PVModulList.ToList())
            UserFilterPVModule1.Size = New Size(178, 285)
            UserFilterPVModule1.ResumeLayout()
            ' The overlay is anchored at the top-left corner of this control with a fixed 178 by
            ' 285 size, and the designation box is hidden while it is shown.
            UserFilterPVModule1.Location = CType(New Size(0, 0), Point)
            UserFilterPVModule1.BringToFront()
            UserFilterPVModule1.Visible = True
            TBModulbezeichnung.Visible = False
            buFilter.Text = ""
        End If

    End Sub


    Private Sub comboModultyp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The guard skips the detail update whenever the selection is cleared, since
        ' schreibeModuldetails reads the selected module's values.
        If CType(comboModultyp.SelectedItem, PVModul) IsNot Nothing Then
            schreibeModuldetails()
        End If
    End Sub

    Private Sub ButtonNavLanguage1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' TryCast yields Nothing when no type is selected, and that value is passed on to the data
        ' sheet call unchanged.
        DirectCast(ParentForm, FrmMain).zeigePVModulDatenblatt(Me, TryCast(comboModultyp.SelectedItem, PVModul))
    End Sub

End Class
