' Shows a list of storage alternatives inside the main frame and switches between an active and an
' inactive state when the navigation calls it. setAktiv prepares the controls, runs the base
' activation, and raises an event so that project values can be written back through
' schreibeWerteAufGui. It then rebuilds the list columns with initListView and fills the rows with
' erstelleLvListe, in that order. setDeaktiv removes the items and disables the view. Navigation
' away is never blocked, and the multiple-roof menu item is never offered here.
Namespace GUI.PVSpeicher
Partial Public Class UserPVSpeicherAlternativen
    Inherits UserPVSpeicherErgebnis
    Implements Galnelio.Navigation.IControlUserMainFrame

#Region " Vom Komponenten-Designer generierter Code "

#End Region

    ''' <summary>
    ''' Alle Elemente in der Liste initialisieren.
    ''' </summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes")> _
    Private Sub initListView()
        ' The width unit is the list width divided by 37, and each column width is a multiple of
        ' it. For example, a width of 740 gives faktor 20, so the battery column is 60 wide and
        ' the inverter column is 70. A width of 750 gives 20.27, which CInt rounds to 20.
        Dim faktor As Integer
        With Me.lvListe
            ' The list is cleared first so that repeated activations rebuild the column set
            ' instead of appending to the columns from an earlier call.
            .Clear()
            faktor = CInt(Me.lvListe.Width / 37)
            .addColumn(New Galnelio.Controls.ColumnHeader(My.Resources.StringTabellenKopf.NummerGridColumn, 1 * faktor, HorizontalAlignment.Right))
            .addColumn(New Galnelio.Controls.ColumnHeader(My.Resources.StringTabellenKopf.Akku, 3 * faktor, HorizontalAlignment.Left))
            .addColumn(New Galnelio.Controls.ColumnHeader(My.Resources.StringTabellenKopf.Wechselrichter, CInt(3.5 * faktor), HorizontalAlignment.Left))
            .addColumn(New Galnelio.Controls.ColumnHeader(My.Resources.StringTabellenKopf.Leistung, 2 * faktor, HorizontalAlignment.Right))
            .addColumn(New Galnelio.Controls.ColumnHeader(My.Resources.StringTabellenKopf.Modul1, CInt(1.5 * faktor), HorizontalAlignment.Right))
            .addColumn(New Galnelio.Controls.ColumnHeader(My.Resources.StringTabellenKopf.Modul2, CInt(1.5 * faktor), HorizontalAlignment.Right))
            .addColumn(New Galnelio.Controls.ColumnHeader(My.Resources.StringTabellenKopf.CO2Einsparung, 1 * faktor, HorizontalAlignment.Right))
            .addColumn(New Galnelio.Controls.ColumnHeader(My.Resources.StringTabellenKopf.Modul3, CInt(1.5 * faktor), HorizontalAlignment.Right))
            .addColumn(New Galnelio.Controls.ColumnHeader(My.Resources.StringTabellenKopf.Komponenten, 4 * faktor, HorizontalAlignment.Left))
            .addColumn(New Galnelio.Controls.ColumnHeader(My.Resources.StringTabellenKopf.Kosten, 2 * faktor, HorizontalAlignment.Right))
            .addColumn(New Galnelio.Controls.ColumnHeader(My.Resources.StringTabellenKopf.Betriebskosten, 2 * faktor, HorizontalAlignment.Right))
            .addColumn(New Galnelio.Controls.ColumnHeader(My.Resources.StringTabellenKopf.Wartungskosten, 2 * faktor, HorizontalAlignment.Right))
            ' This column is added only when the setting is on, so every column after it moves one
            ' index to the right in that case.
            If ModPVscout.g_SettingsApplication.zeigeSpezifischenErtrag Then
                .addColumn(New Galnelio.Controls.ColumnHeader(My.Resources.StringTabellenKopf.Eigenverbrauchsquote, 2 * faktor, HorizontalAlignment.Right))
            End If
            .addColumn(New Galnelio.Controls.ColumnHeader(My.Resources.StringTabellenKopf.Gesamtertrag, CInt(2.5 * faktor), HorizontalAlignment.Right))
            .addColumn(New Galnelio.Controls.ColumnHeader(My.Resources.StringTabellenKopf.PR, 1 * faktor, HorizontalAlignment.Right))
            .addColumn(New Galnelio.Controls.ColumnHeader(My.Resources.StringTabellenKopf.Entfernungstufe, 2 * faktor, HorizontalAlignment.Center))
            .addColumn(New Galnelio.Controls.ColumnHeader(My.Resources.StringTabellenKopf.Autarkie, 2 * faktor, HorizontalAlignment.Center))
            .addColumn(New Galnelio.Controls.ColumnHeader(My.Resources.StringTabellenKopf.ModuleProWR, CInt(1.5 * faktor), HorizontalAlignment.Center))
        End With
    End Sub

    ''' <summary>
    ''' Die Ansicht deaktivieren.
    ''' </summary>
    Protected Sub setDeaktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setDeaktiv
        ' Items are removed before the control is disabled, so an inactive view keeps no rows from
        ' the previous project state.
        Me.RemoveItems()
        Me.Enabled = False
    End Sub

    ''' <summary>
    ''' Die Speicheransicht und deren Inhalt aktivieren damit man in der Liste die Alternativen anklicken kann.
    ''' </summary>
    Public Overridable Shadows Sub setAktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setAktiv
        ' While this view is active, the item scroller is disabled and the list takes user input
        ' instead.
        Me.pScrollerForItems.Enabled = False
        lvListe.Enabled = True

        'den Button für die Übersicht sperren.
        Me.btnDiagramm_Ertrag.Enabled = False
        ' The view is hidden before the base activation and shown again after it, so it ends up
        ' visible whatever the base call changes.
        Me.Visible = False
        MyBase.setAktiv()
        Me.Visible = True
        Me.pScrollerForItems.Visible = False
        Me.butUebersichtAnzeigen.Visible = True
        ' The handler receives schreibeWerteAufGui as a callback. It runs before the list is
        ' built, so the rows are created after the project values are on the GUI.
        RaiseEvent schreibeProjektWerteAufDieGui(Me, AddressOf schreibeWerteAufGui)
        ' Columns must exist before erstelleLvListe adds rows, so initListView has to be called
        ' first.
        Me.initListView()
        Me.erstelleLvListe()
        ' The view is enabled only at the end, after the list is filled.
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Always returns True, so this view never holds back navigation.
    ''' </summary>
    Public Function allowToNavigate() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.allowToNavigate
        Return True
    End Function

    ''' <summary>
    ''' Die Beschreibung dieser Ansicht bekommen.
    ''' </summary>
    Public Overridable Shadows Function getDescription() As Galnelio.Controls.StatusMonitor.Message Implements Galnelio.Navigation.IControlUserMainFrame.getDescription
        ' Always returns the same fixed status message, whatever the list contains.
        Return Galnelio.Controls.StatusMonitor.Message.DESCPVSPEICHERALTERNATIVEN
    End Function


    ''' <summary>
    ''' Ob das Menüitem Mehrere Dächer zur Verfügung stehen soll. Bei Listen wird der Editor aufgerufen. Das Eintragen soll 
    ''' hier verhindert werden.
    ''' </summary>
    Public Function showMenuItemMehrereDaecher() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.showMenuItemMehrereDaecher
        ' Returning False keeps the multiple-roof entry out of the menu while this list view is
        ' shown.
        Return False
    End Function


End Class
End Namespace
