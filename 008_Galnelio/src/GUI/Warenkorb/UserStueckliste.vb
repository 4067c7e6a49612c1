' A user control that shows a bill of materials in a list view without loading any data itself. It
' raises BillOfMaterialsHolen and passes schreibeWerteAufGui as a callback. Whoever answers calls
' back with a BillOfMaterials, which is then stored, turned into columns and rows, and checked for
' a Welvotia roof in the project. Buttons and context menu items do no work of their own; they
' only raise the export, print, settings and ERP events for the host. The constructor wires
' handlers before building the menu, so each click handler is attached to the item instances the
' menu later shows.
Imports Galnelio.Controls.Menue
Namespace GUI.Warenkorb
Partial Public Class UserStueckliste
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

#Region "Events"
    'Sobald die Daten angezeigt werden sollen muss ein Event ausgelöst werden das die anzuzeigenden Ergebnisse als Parameter übergibt.
    Public Event BillOfMaterialsHolen(ByVal sender As Object, ByVal func As delegateSchreibeWerte)
    ''' <summary>
    ''' Raised by both buSettingsExport and the cmEinstellungenExportiern menu item, always with
    ''' this control as sender.
    ''' </summary>
    Public Event SetzeEinstellungenStuecklistenExport(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Unlike the other events, this one passes on the original button sender and EventArgs
    ''' unchanged.
    ''' </summary>
    Public Event eventERPExportStart(ByVal sender As Object, ByVal e As EventArgs)
    'Export der Stückliste soll enstehen, der Aufrufer kümmert sich einstferne und einstinstall der Excelliste.
    Public Event StartStuecklistenExport(ByVal sender As Object)
    'Export in Druckvorlagen übergeben.
    Public Event StartStuecklistenAusdruck(ByVal sender As Object)
#End Region
#Region "Member"
    Protected m_Stuecklistevorhanden As Boolean
    Protected m_addartikel As Boolean
    Protected m_delartikel As Boolean
    Protected WithEvents m_contextMenue As Galnelio.Controls.Menue.ContextMenu
    Protected cmEinstellungenExportiern As New Galnelio.Controls.Menue.MenuItem
    Protected cmStuecklisteExportieren As New Galnelio.Controls.Menue.MenuItem
    Protected cmStuecklisteDrucken As New Galnelio.Controls.Menue.MenuItem
    Private cmSep As New Galnelio.Controls.Menue.MenuItem
#End Region

    ''' <summary>
    ''' Callback type handed out with BillOfMaterialsHolen; the handler calls it with the bill, or
    ''' Nothing, to fill the list.
    ''' </summary>
    Public Delegate Sub delegateSchreibeWerte(ByVal billOfMaterials As Galnelio.Stueckliste.BillOfMaterials)
    Protected m_Stueckliste As Galnelio.Stueckliste.BillOfMaterials
    Protected m_fehlermeldungStuecklisteNichtSelectiert As Galnelio.Controls.StatusMonitor.Objekt
    ''' <summary>
    ''' Set while the control is visible and the list has no rows, and reset once rows exist.
    ''' </summary>
    Protected m_fehlermeldungStuecklisteLeer As Galnelio.Controls.StatusMonitor.Objekt
    Protected m_fehlermeldungStuecklisteNichtVorhanden As Galnelio.Controls.StatusMonitor.Objekt
    Protected m_fehlermeldungIxratecHinweisStueckliste As Galnelio.Controls.StatusMonitor.Objekt

    ''' <summary>
    ''' setLanguage already calls initcontextMenu, so a fresh menu is built twice during
    ''' construction; the final call leaves the last one attached to lvListe.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()
        Me.initHandles()
        Me.setLanguage()
        Me.initcontextMenu()
    End Sub

#Region "override-Functions"
    ''' <summary>
    ''' Data is only requested while visible. The columns are rebuilt again afterwards so the
    ''' headers are recreated even when no handler calls back.
    ''' </summary>
    Public Overrides Sub setLanguage()
        If Me.Visible Then
            RaiseEvent BillOfMaterialsHolen(Me, AddressOf schreibeWerteAufGui)
            Me.erstelleLvListeColumns()
        End If
        Me.initcontextMenu()
    End Sub
#End Region

    Public Function showMenuItemMehrereDaecher() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.showMenuItemMehrereDaecher
        Return False
    End Function

    ''' <summary>
    ''' Visible is set before the data request because erstelleLvListe only updates the empty-list
    ''' message while Me.Visible is True.
    ''' </summary>
    Public Overridable Sub setAktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setAktiv
        Me.Visible = True
        RaiseEvent BillOfMaterialsHolen(Me, AddressOf schreibeWerteAufGui)
    End Sub

    ''' <summary>
    ''' Only hides the control; the list and m_Stueckliste keep their last contents.
    ''' </summary>
    Protected Sub setDeaktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setDeaktiv
        Me.Visible = False
    End Sub

    Public Function allowToNavigate() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.allowToNavigate
        Return True
    End Function

    Public Overridable Function getDescription() As Galnelio.Controls.StatusMonitor.Message Implements Galnelio.Navigation.IControlUserMainFrame.getDescription
        Return Galnelio.Controls.StatusMonitor.Message.DESCSTUECKLISTE
    End Function

#Region "Functions"
    'Wird aufgerufen wenn sich etwas verändert und die Daten aktualisiert werden müssen.
    Public Sub ReloadMe() Implements Galnelio.Controls.IReloadable.ReloadMe
        ' The row count below reflects the new data only if the handler invoked the callback
        ' during the raise. erstelleLvListe also sets the same message itself.
        RaiseEvent BillOfMaterialsHolen(Me, AddressOf schreibeWerteAufGui)
        If Me.Visible Then
            If Me.lvListe.Items.Count <= 0 Then
                Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(Me, Me.m_fehlermeldungStuecklisteLeer)
            Else
                Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(Me, Me.m_fehlermeldungStuecklisteLeer)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Nothing to reset: all shown data is rebuilt on each BillOfMaterialsHolen callback.
    ''' </summary>
    Public Sub ResetMe() Implements Galnelio.Controls.IReloadable.ResetMe
    End Sub

    'Die Daten in der Stückliste werden z. Z. nicht wie das Datenobjekt abgespeichert. Die Stückliste wird live erzeugt.
    Public Sub SaveMe() Implements Galnelio.Controls.IReloadable.SaveMe
    End Sub
#End Region

#Region "initialisierungsFunctions"
    ''' <summary>
    ''' Each call replaces m_contextMenue with a new menu but reuses the same four MenuItem
    ''' instances, so the handlers from initHandles stay attached.
    ''' </summary>
    Protected Overridable Sub initcontextMenu()
        Me.m_contextMenue = New Galnelio.Controls.Menue.ContextMenu
        Me.initcontextMenu(m_contextMenue)
    End Sub
    ''' <summary>
    ''' The body works on the field m_contextMenue created by the overload above, not on the
    ''' parameter.
    ''' </summary>
    Protected Overridable Sub initcontextMenu(ByVal m_contextMenu As Galnelio.Controls.Menue.ContextMenu)
        Me.cmEinstellungenExportiern.TextKey = "WARENKORB_STUECKLISTE_BUSETTINGSEXPORT"
        Me.cmStuecklisteExportieren.TextKey = "WARENKORB_STUECKLISTE_BUEXPORT"
        Me.cmStuecklisteDrucken.TextKey = STP.KEY.WARENKORB_STUECKLISTE_BUDRUCKEN
        Me.cmSep.TextKey = STP.KEY.SEP
        Me.m_contextMenue.MenuItems.Add(Me.cmEinstellungenExportiern)
        Me.m_contextMenue.MenuItems.Add(Me.cmStuecklisteExportieren)
        Me.m_contextMenue.MenuItems.Add(Me.cmSep)
        Me.m_contextMenue.MenuItems.Add(Me.cmStuecklisteDrucken)
        ' Export items always stay visible; erstelleLvListe later toggles the print item and the
        ' separator according to whether a bill exists.
        Me.cmEinstellungenExportiern.Visible = True
        Me.cmStuecklisteExportieren.Visible = True
        Me.cmStuecklisteDrucken.Visible = True

        Me.lvListe.ContextMenu = Me.m_contextMenue
        ' Adding articles is not offered in this view, so the button is hidden on every menu
        ' build.
        Me.buArtikelHinzufuegen.Visible = False
    End Sub
    Protected Overridable Sub initHandles()
        ' Buttons and menu items share the same handlers, so both routes raise the same events.
        AddHandler Me.buExport.Click, AddressOf cmExport_Click
        AddHandler Me.buSettingsExport.Click, AddressOf cmSettingsExport_Click
        AddHandler Me.cmEinstellungenExportiern.Click, AddressOf cmSettingsExport_Click
        AddHandler Me.cmStuecklisteExportieren.Click, AddressOf cmExport_Click
        AddHandler Me.cmStuecklisteDrucken.Click, AddressOf cmPrint_Click
        AddHandler Me.lvListe.SelectedIndexChanged, AddressOf lvListe_SelectedIndexChanged
    End Sub
#End Region

    ''' <summary>
    ''' The bill is kept in m_Stueckliste before the list is rebuilt, even when it is Nothing.
    ''' </summary>
    Protected Sub schreibeWerteAufGui(ByVal p_bill As Galnelio.Stueckliste.BillOfMaterials)
        Me.m_Stueckliste = p_bill
        Me.erstelleLvListeColumns()
        Me.erstelleLvListe(p_bill)
        'Welvotia Anzahl Garleren
        Dim tempCheckForWelvotia As Boolean = False
        ' One roof with the Welvotia system is enough to show the message.
        For Each tempDach As PVscout.Dachzeichnung.DatenDachzeichnung In ModPVscout.g_projekt.Daecherliste
            ' TypeOf also matches subclasses of Welvotia. Scanning stops at the first match
            ' because one such roof decides the message.
            If TypeOf (tempDach.BaseGestellsystem) Is PVscout.BaseGestellsystem.Welvotia Then
                tempCheckForWelvotia = True
                Exit For
            End If
        Next
        ' A new message object is built on each call. It is set or reset on ModPVscout.g_dlgMain
        ' rather than on this control.
        Dim anzahlGarlerenMeldung As Galnelio.Controls.StatusMonitor.Objekt = New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.WELVOTIA_GARLEREN_ANZAHLEN_IN_STUECKLISTE, Galnelio.Controls.StatusMonitor.Farbe.OK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)

        If tempCheckForWelvotia Then
            Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(ModPVscout.g_dlgMain, anzahlGarlerenMeldung)
        Else
            Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(ModPVscout.g_dlgMain, anzahlGarlerenMeldung)
        End If
    End Sub

    Protected Sub erstelleLvListeColumns()
        With Me.lvListe
            .clearColumns()
            'Das globale Rastermaß.
            Dim maxBreite As Integer = CInt(Me.lvListe.Width / 32)
            ' Blank header: this column holds the running row number that erstelleLvListe puts in
            ' the item text.
            .addColumn(New Galnelio.Controls.ColumnHeader("", maxBreite * 2, HorizontalAlignment.Right))
            .addColumn(New Galnelio.Controls.ColumnHeader(STP.KEY.MODULNUMMER, maxBreite * 4, HorizontalAlignment.Left))
            .addColumn(New Galnelio.Controls.ColumnHeader(STP.KEY.WARENKORB_STUECKLISTE_MANUFACTURER, maxBreite * 6, HorizontalAlignment.Left))
            .addColumn(New Galnelio.Controls.ColumnHeader(STP.KEY.WARENKORB_STUECKLISTE_BILL_DESCRIPTION, maxBreite * 6, HorizontalAlignment.Left))
            .addColumn(New Galnelio.Controls.ColumnHeader(STP.KEY.ANZAHL, maxBreite * 2, HorizontalAlignment.Right))
            ' Blank header over the packaging-unit value, which erstelleLvListe adds after Anzahl.
            .addColumn(New Galnelio.Controls.ColumnHeader("", maxBreite * 2, HorizontalAlignment.Right))
            .addColumn(New Galnelio.Controls.ColumnHeader(STP.KEY.WARENKORB_STUECKLISTE_UNITTEXT, maxBreite * 2, HorizontalAlignment.Right))
            ' Must match the condition in erstelleLvListe exactly, or the price subitems would not
            ' line up with their columns.
            If ModStyleVerwaltung.zeigePreiseBeiStuecklisteAn AndAlso ModStyleVerwaltung.AngebotsdatenAktiv Then
                .addColumn(New Galnelio.Controls.ColumnHeader(STP.KEY.WARENKORB_STUECKLISTE_PRICE, maxBreite * 3, HorizontalAlignment.Right))
                .addColumn(New Galnelio.Controls.ColumnHeader(STP.KEY.WARENKORB_STUECKLISTE_EXTENDEDPRICE, maxBreite * 3, HorizontalAlignment.Right))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Rows are cleared first, so a Nothing bill or Nothing Items leaves an empty list. With Items
    ''' Nothing, m_Stuecklistevorhanden keeps its previous value and no status message is touched.
    ''' </summary>
    Protected Sub erstelleLvListe(ByVal p_bill As Galnelio.Stueckliste.BillOfMaterials)
        'Clear unsere Liste wenn schon Daten vorhanden wahren.
        Me.lvListe.Items.Clear()
        If Not (p_bill Is Nothing) Then
            If Not (p_bill.Items Is Nothing) Then
                m_Stuecklistevorhanden = True

                Dim tempItemNo As Integer = 1
                Dim tempItem As Galnelio.Stueckliste.BillOfMaterialsItem
                Dim tempLvItem As ListViewItem
                Dim columns As ListViewItem.ListViewSubItemCollection
                ' Any exception only writes its stack trace to the console, so rows added before
                ' the failure stay in the list.
                Try
                    Me.lvListe.BeginUpdate()

                    'Liste mit den Werten Füllen.
                    For Each tempItem In p_bill.Items
                        ' Items with Anzahl 0 or less are skipped without taking a number: counts
                        ' 3, 0, 5 give rows 1 and 2.
                        If tempItem.Anzahl > 0 Then
                            tempLvItem = New System.Windows.Forms.ListViewItem(CStr(tempItemNo))
                            columns = tempLvItem.SubItems
                            ' A missing unit is written back into the bill's article as STUECK, so
                            ' later readers of the same bill see it too.
                            If tempItem.Artikel.Einheit Is Nothing Then
                                tempItem.Artikel.Einheit = Galnelio.Typ.Unit.STUECK
                            End If
                            columns.Add(ModPVscout.sollArtikelNummerAnzgezeigtWerden(tempItem.Artikel.Artikelnummer))
                            ' An empty manufacturer is replaced by the text
                            ' PVscout.Sprache.Sprache.getText returns for an empty key.
                            columns.Add(IIf(tempItem.Artikel.Hersteller = "", PVscout.Sprache.Sprache.getText(""), tempItem.Artikel.Hersteller))
                            columns.Add(tempItem.Artikel.getBeschreibung1)
                            columns.Add(Galnelio.Stueckliste.BillOfMaterials.Trim0er(tempItem.Anzahl.ToString()))
                            ' Units are compared by TextKeyKurz rather than by reference. For this
                            ' unit the packaging unit is rounded to three places, so 1.23456
                            ' becomes "1.235" in the current culture's format, before Trim0er.
                            If Not (tempItem.Artikel Is Nothing) AndAlso Not (tempItem.Artikel.Einheit Is Nothing) AndAlso tempItem.Artikel.Einheit.TextKeyKurz = Galnelio.Typ.Unit.METER_ZWEI_NKST.TextKeyKurz Then
                                columns.Add(Galnelio.Stueckliste.BillOfMaterials.Trim0er(Math.Round(tempItem.VerpackungsEinheit, 3).ToString("0.000")))
                            Else
                                ' All other units take their packaging value from
                                ' ModPVscout.VerpackungseinheitUeberschreiben.
                                columns.Add(Galnelio.Stueckliste.BillOfMaterials.Trim0er(ModPVscout.VerpackungseinheitUeberschreiben(tempItem)))
                            End If
                            columns.Add(tempItem.Artikel.Einheit.ToString())
                            If ModStyleVerwaltung.zeigePreiseBeiStuecklisteAn AndAlso ModStyleVerwaltung.AngebotsdatenAktiv Then
                                If Not (tempItem.Artikel Is Nothing) AndAlso Not (tempItem.Artikel.Einheit Is Nothing) AndAlso tempItem.Artikel.Einheit.TextKeyKurz = Galnelio.Typ.Unit.METER_ZWEI_NKST.TextKeyKurz Then
                                    ' The unit price is shown with two decimals in both branches.
                                    columns.Add(tempItem.Artikel.Preis.ToString("#,##0.00") & " € / " & tempItem.Artikel.Einheit.ToString())
                                    ' For this unit the packaging unit is included in the total,
                                    ' e.g. 12 × 3 × 1.5 = "54.00 €". The other branch shows Preis
                                    ' × Anzahl with two decimals.
                                    columns.Add((tempItem.Artikel.Preis * tempItem.Anzahl * tempItem.VerpackungsEinheit).ToString("#,##0.00") & " €")
                                Else
                                    ' "#,##0.00" uses the current culture, so 1234.5 shows as
                                    ' "1,234.50" under en-US.
                                    columns.Add(tempItem.Artikel.Preis.ToString("#,##0.00") & " € / " & tempItem.Artikel.Einheit.ToString())
                                    ' For example, Preis 12.5 and Anzahl 4 give "50.00 €".
                                    columns.Add((tempItem.Artikel.Preis * tempItem.Anzahl).ToString("#,##0.00") & " €")
                                End If
                            End If
                            columns = Nothing
                            tempItemNo = tempItemNo + 1
                            ' Tag holds the raw article number, not the possibly altered display
                            ' text from column one.
                            tempLvItem.Tag = tempItem.Artikel.Artikelnummer
                            Me.lvListe.Items.Add(tempLvItem)
                        End If
                    Next
                Catch ex As Exception
                    Console.WriteLine(ex.StackTrace)
                Finally
                    ' EndUpdate is in Finally so the list view resumes drawing even after an
                    ' exception in the loop.
                    Me.lvListe.EndUpdate()
                End Try
                If Me.Visible Then
                    If Me.lvListe.Items.Count <= 0 Then
                        Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(Me, Me.m_fehlermeldungStuecklisteLeer)
                    Else
                        Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(Me, Me.m_fehlermeldungStuecklisteLeer)
                    End If
                End If
            End If
        Else
            ' No bill means the print item and the separator are hidden below.
            m_Stuecklistevorhanden = False
            If Me.Visible Then
                If Me.lvListe.Items.Count <= 0 Then
                    Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(Me, Me.m_fehlermeldungStuecklisteLeer)
                Else
                    Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(Me, Me.m_fehlermeldungStuecklisteLeer)
                End If
            End If
        End If
        ' Only printing depends on a bill being present; the export entries stay visible.
        Me.cmStuecklisteDrucken.Visible = m_Stuecklistevorhanden
        Me.cmSep.Visible = m_Stuecklistevorhanden
    End Sub

    ''' <summary>
    ''' Wired with Handles rather than in initHandles.
    ''' </summary>
    Private Sub buQuavitecBestellung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buQuavitecBestellung.Click
        RaiseEvent eventERPExportStart(sender, e)
    End Sub

    Protected Sub cmSettingsExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent SetzeEinstellungenStuecklistenExport(Me, e)
    End Sub

    'Stückliste soll enstehen, der Aufrufer kümmert sich einstferne und einstinstall der Excelliste.
    Protected Sub cmExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent StartStuecklistenExport(Me)
    End Sub

    'Stückliste direkt end drucken.
    Protected Sub cmPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent StartStuecklistenAusdruck(Me)
    End Sub

    ''' <summary>
    ''' Only a new selection clears the "not selected" message; clearing the selection does not set
    ''' it again.
    ''' </summary>
    Protected Sub lvListe_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.lvListe.SelectedItems.Count > 0 Then
            Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(Me, Me.m_fehlermeldungStuecklisteNichtSelectiert)
        End If
    End Sub

End Class

End Namespace
