' Shows financial tables, diagrams and an overview on three panels, and switches between them from
' a context menu shared by those panels or from the comboAnsicht combo box. When the page is
' activated or its language is set, it raises wirtschaftlichkeitsDatenHolen with
' SchreibeWerteAufGUI as the callback. The subscriber hands a Projekt back, and from it the code
' builds one menu item per credit, rebuilds the combo and the context menu, and fills the panels.
' Each view switch sets the visibility of the three panels and panScroller, brings one panel to
' the front and sets its table or diagram type. Credit diagrams are addressed by position in
' m_ContextDiagramCreditDiagramList, and each data load replaces that list.
Imports Galnelio.Wirtschaftlichkeit

Namespace GUI.Service
''' <summary>
''' The navigation frame drives the page through IControlUserMainFrame: setAktiv loads data and
''' shows the page, setDeaktiv hides it, and allowToNavigate and getDescription answer the frame's
''' queries.
''' </summary>
Public Class UserWirtschaftlichkeitsAnalyse
	Implements Galnelio.Navigation.IControlUserMainFrame

	''' <summary>
	''' True between setAktiv and setDeaktiv, which are the only members that write it.
	''' </summary>
	Private m_Actived As Boolean

    ''' <summary>
    ''' Callback shape handed out with wirtschaftlichkeitsDatenHolen. The subscriber calls it with
    ''' the Projekt to display, so the data comes back by callback rather than as an event result.
    ''' </summary>
    Public Delegate Sub schreibeWerte(ByVal sender As Object, ByVal obj As Projekt)
    ''' <summary>
    ''' Raised by setAktiv and setLanguage. If no handler is attached, RaiseEvent does nothing,
    ''' SchreibeWerteAufGUI never runs, and menus, combo and panels keep their previous content.
    ''' </summary>
    Public Event wirtschaftlichkeitsDatenHolen(ByVal sender As Object, ByVal func As schreibeWerte)

    '========================================================================
    ' Constructor
    '========================================================================
    ''' <summary>
    ''' Initialisierungen 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
    End Sub

    '========================================================================
    ' setLanguage
    '========================================================================
    ''' <summary>
    ''' Mehrsprachigkeit für Dynamische Reiter.
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' [05.01.2010] erstellt
    ''' </history>
    Public Overrides Sub setLanguage()
        ' A language change goes through a full reload: menus and combo items are rebuilt, so
        ' their language-keyed texts are created anew, and the combo falls back to its first
        ' entry.
        RaiseEvent wirtschaftlichkeitsDatenHolen(Me, AddressOf SchreibeWerteAufGUI)
    End Sub

#Region "Zeichnungswerkzeuge schließen"
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' [20.02.2009] erstellt
    ''' </history>
    Public Function showMenuItemMehrereDaecher() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.showMenuItemMehrereDaecher
        ' Nothing converted to Boolean is False, so the frame is told False.
        Return Nothing
    End Function
#End Region


#Region "Menueinstellungen"

    ''' <summary>
    ''' Backing field of WirtProjekt. The load path in SchreibeWerteAufGUI passes the project as a
    ''' parameter and does not read or write this field.
    ''' </summary>
    Private m_WirtProjekt As Konverter.Projekt

    Public Property WirtProjekt() As Konverter.Projekt
        Get
            Return m_WirtProjekt
        End Get
        Set(ByVal value As Konverter.Projekt)
            m_WirtProjekt = value
        End Set
    End Property

    ''' <summary>
    ''' One ContextMenu instance assigned to pnlTabelle, pnlDiagram and pnlUebersucht, so a right
    ''' click on any panel offers every view.
    ''' </summary>
    Private m_Context As ContextMenu
    Private m_ContextTabelle As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private m_ContextTabelleLiquidityPlan As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private m_ContextTabelleResultPlan As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private m_ContextTabelleFinancePlan As Galnelio.Zeichnung.Controls.Menue.MenuItem

    Private m_ContextDiagramCashFlowDiagram As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private m_ContextDiagramFixedCapitalDiagram As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private m_ContextDiagramLiquidityDiagram As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private m_ContextDiagramDirektverbrauchsDiagram As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private m_ContextDiagramErloeseUndeinsparungDiagram As Galnelio.Zeichnung.Controls.Menue.MenuItem
    ''' <summary>
    ''' One plain MenuItem per credit, in KreditListe order. SchreibeWerteAufGUI replaces the list
    ''' on each load; initContext, InitComboAnsicht and both credit handlers read it.
    ''' </summary>
    Private m_ContextDiagramCreditDiagramList As List(Of MenuItem)
    Private m_ContextUebersichtLong As Galnelio.Zeichnung.Controls.Menue.MenuItem
    Private m_ContextDiagramm As Galnelio.Zeichnung.Controls.Menue.MenuItem

    ''' <summary>
    ''' Initialisieren des Kontextmenü
    ''' </summary>
    ''' <param name="p_WirtProjekt">WirtProkjekt</param>
    ''' <remarks></remarks>
    Private Sub initContext(ByVal p_WirtProjekt As Konverter.Projekt)
        ' A new menu is built on every load, because the credit entries depend on the project just
        ' received. The panels are re-pointed to it below.
        m_Context = New ContextMenu

        m_ContextTabelle = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        ' The TextKey strings match the keys of the combo items and the cases in SetzeAnsicht, so
        ' a menu item and a combo entry with the same key name the same view.
        m_ContextTabelle.TextKey = "m_ContextTabelle"

        m_ContextDiagramm = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        m_ContextDiagramm.TextKey = "m_ContextDiagramm"

        m_ContextTabelleLiquidityPlan = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        m_ContextTabelleLiquidityPlan.TextKey = "m_ContextTabelleLiquidityPlan"
        AddHandler m_ContextTabelleLiquidityPlan.Click, AddressOf setzeTableLiquidePlanEvent

        m_ContextTabelleResultPlan = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        m_ContextTabelleResultPlan.TextKey = "m_ContextTabelleResultPlan"
        AddHandler m_ContextTabelleResultPlan.Click, AddressOf setzteTableResultPlanEvent

        m_ContextTabelleFinancePlan = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        m_ContextTabelleFinancePlan.TextKey = "m_ContextTabelleFinancePlan"
        AddHandler m_ContextTabelleFinancePlan.Click, AddressOf setzteTableFinancPlanEvent

        m_ContextDiagramCashFlowDiagram = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        m_ContextDiagramCashFlowDiagram.TextKey = "m_ContextDiagramCashFlowDiagram"
        AddHandler m_ContextDiagramCashFlowDiagram.Click, AddressOf setzteDiagramCashFlowDiagramEvent

        m_ContextDiagramFixedCapitalDiagram = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        m_ContextDiagramFixedCapitalDiagram.TextKey = "m_ContextDiagramFixedCapitalDiagram"
        AddHandler m_ContextDiagramFixedCapitalDiagram.Click, AddressOf setzteDiagramFixedCapitalDiagramEvent

        m_ContextDiagramDirektverbrauchsDiagram = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        m_ContextDiagramDirektverbrauchsDiagram.TextKey = "m_ContextDiagramDirektverbrauchsDiagram"
        AddHandler m_ContextDiagramDirektverbrauchsDiagram.Click, AddressOf setzteDiagramDirektverbrauchDiagramEvent

        m_ContextDiagramErloeseUndeinsparungDiagram = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        m_ContextDiagramErloeseUndeinsparungDiagram.TextKey = "m_ContextDiagramErloeseUndeinsparungDiagram"
        AddHandler m_ContextDiagramErloeseUndeinsparungDiagram.Click, AddressOf setzteDiagramEinsparungDiagramEvent

        m_ContextDiagramLiquidityDiagram = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        m_ContextDiagramLiquidityDiagram.TextKey = "m_ContextDiagramLiquidityDiagram"
        AddHandler m_ContextDiagramLiquidityDiagram.Click, AddressOf setzteDiagramLiquidityDiagramEvent

        m_ContextUebersichtLong = New Galnelio.Zeichnung.Controls.Menue.MenuItem
        m_ContextUebersichtLong.TextKey = "m_ContextUebersichtLong"
        AddHandler m_ContextUebersichtLong.Click, AddressOf setzteUebersichtEvent

        'Item in Kontext hinzufügen
        m_Context.MenuItems.Add(m_ContextDiagramm)
        m_Context.MenuItems.Add(m_ContextTabelle)
        m_Context.MenuItems.Add(m_ContextUebersichtLong)

        m_ContextTabelle.MenuItems.Add(m_ContextTabelleLiquidityPlan)
        m_ContextTabelle.MenuItems.Add(m_ContextTabelleResultPlan)
        m_ContextTabelle.MenuItems.Add(m_ContextTabelleFinancePlan)

        m_ContextDiagramm.MenuItems.Add(m_ContextDiagramCashFlowDiagram)
        m_ContextDiagramm.MenuItems.Add(m_ContextDiagramFixedCapitalDiagram)
        m_ContextDiagramm.MenuItems.Add(m_ContextDiagramLiquidityDiagram)
        m_ContextDiagramm.MenuItems.Add(m_ContextDiagramDirektverbrauchsDiagram)
        m_ContextDiagramm.MenuItems.Add(m_ContextDiagramErloeseUndeinsparungDiagram)

        '(Kredit-)Diagrammkontextmenübuttons hinzufügen
        KreditDiagrammContextMenueButtonsHinzufuegen(p_WirtProjekt)

        ' All three panels share the menu object built above.
        pnlTabelle.ContextMenu = m_Context
        pnlDiagram.ContextMenu = m_Context
        pnlUebersucht.ContextMenu = m_Context

        m_ContextDiagramm.Visible = True

    End Sub

    ''' <summary>
    ''' (Kredit-)Diagrammkontextmenübuttons hinzufügen
    ''' </summary>
    ''' <param name="p_WirtProjekt">WirtProjekt</param>
    ''' <remarks>
    ''' [03.05.2016] Erstellt
    ''' </remarks>
    Protected Sub KreditDiagrammContextMenueButtonsHinzufuegen(ByVal p_WirtProjekt As Konverter.Projekt)
        ' Iterates the list that SchreibeWerteAufGUI just built. If it is Nothing, For Each
        ' throws, so this method is only safe after that list has been created.
        For Each MenuItem As MenuItem In m_ContextDiagramCreditDiagramList
            m_ContextDiagramm.MenuItems.Add(MenuItem)
        Next
    End Sub

    ''' <summary>
    ''' Nimmt aus Variante und Kredit Bezeichnung nen Key für den Kredithash
    ''' </summary>
    ''' <param name="p_listOfStr"></param>
    ''' <param name="p_kredit"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function get_Kredit_ID(p_listOfStr As List(Of String), p_kredit As Konverter.Kredit) As String

        ' Builds the menu text for a credit, widening it until it is unique among the texts
        ' already used. With Bezeichnung "Darlehen", Variante "V1", Auszahlunsbetrag 50000 and
        ' Jahr 1, the first credit gets "Darlehen, V1)". A second identical credit gets "Darlehen,
        ' V1) - 50000)", and a third gets "Darlehen, V1) - 50000) - 1)".
        If p_listOfStr.Contains((p_kredit.KreditKonditionen.Bezeichnung & ", " & p_kredit.GetVariante.Name & ")")) Then

            If p_listOfStr.Contains(p_kredit.KreditKonditionen.Bezeichnung & ", " & p_kredit.GetVariante.Name & ") - " & p_kredit.Auszahlunsbetrag & ")") Then

                If p_listOfStr.Contains(p_kredit.KreditKonditionen.Bezeichnung & ", " & p_kredit.GetVariante.Name & ") - " & p_kredit.Auszahlunsbetrag & ") - " & p_kredit.Jahr & ")") Then
                    ' All three forms are taken already, so the caller gets an empty text. Several
                    ' credits can then share that text, and text lookups in
                    ' comboAnsichtSelectedIndexChanged resolve to the first of them.
                    Return String.Empty
                End If

                Return p_kredit.KreditKonditionen.Bezeichnung & ", " & p_kredit.GetVariante.Name & ") - " & p_kredit.Auszahlunsbetrag & ") - " & p_kredit.Jahr & ")"
            End If
            Return p_kredit.KreditKonditionen.Bezeichnung & ", " & p_kredit.GetVariante.Name & ") - " & p_kredit.Auszahlunsbetrag & ")"
        End If

        Return p_kredit.KreditKonditionen.Bezeichnung & ", " & p_kredit.GetVariante.Name & ")"
    End Function

    ''' <summary>
    ''' Wert auf GUI anzeigen
    ''' </summary>
    ''' <param name="p_sender">Sender</param>
    ''' <param name="p_Projekt">Projekt</param>
    ''' <remarks>
    ''' [02.05.2016] Erstellt
    ''' </remarks>
    Protected Sub SchreibeWerteAufGUI(ByVal p_sender As Object, ByVal p_Projekt As Projekt)
        Try
            ' Rebuilt before InitComboAnsicht and initContext run, because both read it. Each load
            ' starts with fresh items, so no stale credits from an earlier project remain.
            m_ContextDiagramCreditDiagramList = New List(Of MenuItem)
            Dim listOfStringMenuItem As New List(Of String)
            ' Items are added in KreditListe order. The position of an item in
            ' m_ContextDiagramCreditDiagramList is what later becomes pnlDiagram.CreditNum.
            ' A project without credits (a new one) holds no list: KreditListe is Nothing then.
            If CType(p_Projekt.WirtProjekt.WirtFinanzierung, Konverter.Finanzierung).KreditListe IsNot Nothing Then
                For Each Kredit As Konverter.Kredit In CType(p_Projekt.WirtProjekt.WirtFinanzierung, Konverter.Finanzierung).KreditListe
                    Dim MenuItem As New MenuItem
                    ' Passes the texts assigned so far, so get_Kredit_ID can detect duplicates
                    ' among earlier credits of this same project.
                    MenuItem.Text = get_Kredit_ID(listOfStringMenuItem, Kredit)
                    listOfStringMenuItem.Add(MenuItem.Text)
                    ' All credit items share one handler, which tells them apart by their position
                    ' in the list.
                    AddHandler MenuItem.Click, AddressOf setzteDiagramCreditDiagram
                    m_ContextDiagramCreditDiagramList.Add(MenuItem)
                Next
            End If

            ' Combo first, then context menu. Both need the credit list built above, and the
            ' combo's selection of index 0 already shows the liquidity plan before the panels
            ' receive their data below.
            InitComboAnsicht(p_Projekt.WirtProjekt)
            initContext(p_Projekt.WirtProjekt)
            ' Decimal.MinValue in GesamtsummePauschal marks a project without investment costs.
            ' Only then are the panels filled from the received project.
            If CType(p_Projekt.WirtProjekt.WirtFinanzierung, Konverter.Finanzierung).Investitionskosten.GesamtsummePauschal <> Decimal.MinValue Then
                ' PanelDiagrammFuellen and PanelTabelleFuellen fill shared objects in
                ' ModWirtschaftlichkeit, and their Project is then copied onto the panels. So each
                ' fill call must come before the assignment that reads its result.
                Konverter.ModWirtschaftlichkeit.PanelDiagrammFuellen(p_Projekt.WirtProjekt, p_Projekt.MarktintegrationsmodellBeruecksichtigen)
                pnlDiagram.Project = Konverter.ModWirtschaftlichkeit.Diagramm.Project
                Konverter.ModWirtschaftlichkeit.PanelTabelleFuellen(p_Projekt.WirtProjekt, p_Projekt.MarktintegrationsmodellBeruecksichtigen)
                pnlTabelle.Project = Konverter.ModWirtschaftlichkeit.Tabelle.Project
                pnlUebersucht.Project = p_Projekt.WirtProjekt.GetDataProject(ModPVscout.g_projekt.MarktintegrationsmodellBeruecksichtigen)
            Else
                ' No investment costs: diagram, table and overview are filled from new empty
                ' Konverter.Projekt instances, so the panels show empty content instead of the
                ' previous project's data.
                Konverter.ModWirtschaftlichkeit.PanelDiagrammFuellen(New Konverter.Projekt, p_Projekt.MarktintegrationsmodellBeruecksichtigen)
                pnlDiagram.Project = Konverter.ModWirtschaftlichkeit.Diagramm.Project
                Konverter.ModWirtschaftlichkeit.PanelTabelleFuellen(New Konverter.Projekt, p_Projekt.MarktintegrationsmodellBeruecksichtigen)
                pnlTabelle.Project = Konverter.ModWirtschaftlichkeit.Tabelle.Project
                Dim leeresProjekt As New Konverter.Projekt
                pnlUebersucht.Project = leeresProjekt.GetDataProject(p_Projekt.MarktintegrationsmodellBeruecksichtigen)
            End If
        Catch ex As Exception
            ' Any failure is only written to the console. Whatever was set before the exception
            ' stays, so menus or combo can be half rebuilt while the panels keep older data.
            Console.WriteLine(ex.Message & ") - " & ex.StackTrace)
        End Try
    End Sub

#End Region


    Private Sub InitComboAnsicht(ByVal p_WirtProjekt As Konverter.Projekt)
        'Neuaufbau der Liste -> Sonst kommt es zu Problemen
        comboAnsicht.clearItems()
        ' The combo order is fixed views, then credits after the fixed-capital diagram, then the
        ' remaining diagrams and the overview. Index 0 is the liquidity plan, which SelectedIndex
        ' = 0 below relies on.
        comboAnsicht.Items.Add(New Galnelio.Controls.ComboBoxItemLanguage("m_ContextTabelleLiquidityPlan"))
        comboAnsicht.Items.Add(New Galnelio.Controls.ComboBoxItemLanguage("m_ContextTabelleResultPlan"))
        comboAnsicht.Items.Add(New Galnelio.Controls.ComboBoxItemLanguage("m_ContextTabelleFinancePlan"))
        comboAnsicht.Items.Add(New Galnelio.Controls.ComboBoxItemLanguage("m_ContextDiagramCashFlowDiagram"))
        comboAnsicht.Items.Add(New Galnelio.Controls.ComboBoxItemLanguage("m_ContextDiagramFixedCapitalDiagram"))
        ' Guarded because InitComboAnsicht reads the list, which is Nothing until the first load.
        If Not m_ContextDiagramCreditDiagramList Is Nothing Then
            For Each MenuItem As MenuItem In m_ContextDiagramCreditDiagramList
                ' Credit entries are added as plain strings, not as ComboBoxItemLanguage.
                ' comboAnsichtSelectedIndexChanged uses that type difference to route them to the
                ' credit diagram.
                comboAnsicht.Items.Add(MenuItem.Text)
            Next
        End If
        comboAnsicht.Items.Add(New Galnelio.Controls.ComboBoxItemLanguage("m_ContextDiagramDirektverbrauchsDiagram"))
        comboAnsicht.Items.Add(New Galnelio.Controls.ComboBoxItemLanguage("m_ContextDiagramErloeseUndeinsparungDiagram"))
        comboAnsicht.Items.Add(New Galnelio.Controls.ComboBoxItemLanguage("m_ContextDiagramLiquidityDiagram"))
        comboAnsicht.Items.Add(New Galnelio.Controls.ComboBoxItemLanguage("m_ContextUebersichtLong"))

        AddHandler comboAnsicht.SelectedIndexChanged, AddressOf comboAnsichtSelectedIndexChanged
        ' Selects the first entry, the liquidity plan, as the starting view after every rebuild.
        comboAnsicht.SelectedIndex = 0
    End Sub

#Region "Setzen von Menuitem"
    ''' <summary>
    ''' Diagramm - Cashflow-Kurve
    ''' </summary>
    ''' <remarks>
    ''' [06.01.2010] Menüeinstellung
    ''' </remarks>
    Private Sub setzteDiagramCashFlowDiagram()
        ' A diagram view hides the overview, the table and panScroller, then brings the diagram
        ' panel to the front before switching its type. The other diagram methods below follow the
        ' same pattern.
        pnlUebersucht.Visible = False
        panScroller.Visible = False
        pnlTabelle.Visible = False
        pnlDiagram.Visible = True
        pnlDiagram.BringToFront()
        Me.pnlDiagram.DiagramType = Galnelio.Wirtschaftlichkeit.Controls.DiagramType.CashFlow
    End Sub

    ''' <summary>
    ''' Diagramm - Kreditdiagramm 
    ''' Aktiviert!
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub setzteDiagramCreditDiagram(sender As Object, e As EventArgs)
        ' Guards clicks that arrive before any data has been loaded.
        If m_ContextDiagramCreditDiagramList Is Nothing Then Exit Sub

        panScroller.Visible = False
        pnlTabelle.Visible = False
        pnlDiagram.Visible = True
        pnlUebersucht.Visible = False
        pnlDiagram.BringToFront()

        ' Finds the clicked item by reference, not by text, so duplicate or empty credit texts
        ' still map to the right position.
        Dim CurrentCreditIndex As Integer = m_ContextDiagramCreditDiagramList.IndexOf(DirectCast(sender, MenuItem))
        ' A sender that is not in the current list (for example, an item from a menu that has
        ' since been rebuilt) leaves the diagram panel shown but unchanged.
        If CurrentCreditIndex < 0 Then Exit Sub

        ' The position in the list equals the credit's position in KreditListe, so CreditNum
        ' selects the same credit the item was built from. It is set before DiagramType.
        Me.pnlDiagram.CreditNum = CurrentCreditIndex
        Me.pnlDiagram.DiagramType = Galnelio.Wirtschaftlichkeit.Controls.DiagramType.Credit
    End Sub


    ''' <summary>
    ''' Diagramm - Abschreibung
    ''' </summary>
    ''' <remarks>
    ''' [06.01.2010] Menüeinstellung
    ''' </remarks>
    Private Sub setzteDiagramDepreciationDiagram()
        panScroller.Visible = False
        pnlTabelle.Visible = False
        pnlDiagram.Visible = True
        pnlUebersucht.Visible = False
        pnlDiagram.BringToFront()

        ' Same panel switch as the other diagram views, selecting the depreciation diagram type.
        Me.pnlDiagram.DiagramType = Galnelio.Wirtschaftlichkeit.Controls.DiagramType.Depreciation
    End Sub

    ''' <summary>
    ''' Diagramm - Invenstitioskosten
    ''' </summary>
    ''' <remarks>
    ''' [06.01.2010] Menüeinstellung
    ''' </remarks>
    Private Sub setzteDiagramFixedCapitalDiagram()
        panScroller.Visible = False
        pnlTabelle.Visible = False
        pnlDiagram.Visible = True
        pnlUebersucht.Visible = False
        pnlDiagram.BringToFront()

        Me.pnlDiagram.DiagramType = Galnelio.Wirtschaftlichkeit.Controls.DiagramType.Investitioskosten
    End Sub

    ''' <summary>
    ''' Diagramm - Liquiditaet
    ''' </summary>
    ''' <remarks>
    ''' [06.01.2010] Menüeinstellung
    ''' </remarks>
    Private Sub setzteDiagramLiquidityDiagram()
        panScroller.Visible = False
        pnlTabelle.Visible = False
        pnlDiagram.Visible = True
        pnlUebersucht.Visible = False
        pnlDiagram.BringToFront()

        Me.pnlDiagram.DiagramType = Galnelio.Wirtschaftlichkeit.Controls.DiagramType.Liquidity
    End Sub

    ''' <summary>
    ''' Diagramm - Menüeinstellung
    ''' </summary>
    ''' <remarks>
    ''' [06.01.2010] Menüeinstellung
    ''' </remarks>
    Private Sub setzteDiagramTaxDiagram()
        panScroller.Visible = False
        pnlTabelle.Visible = False
        pnlDiagram.Visible = True
        pnlUebersucht.Visible = False
        pnlDiagram.BringToFront()

        ' Same panel switch, selecting the tax diagram type.
        Me.pnlDiagram.DiagramType = Galnelio.Wirtschaftlichkeit.Controls.DiagramType.Tax
    End Sub

    ''' <summary>
    ''' Diagramm - Erloese
    ''' </summary>
    ''' <remarks>
    ''' [06.01.2010] Menüeinstellung
    ''' </remarks>
    Private Sub setzteDiagramEinsparungDiagram()
        panScroller.Visible = False
        pnlTabelle.Visible = False
        pnlDiagram.Visible = True
        pnlUebersucht.Visible = False
        pnlDiagram.BringToFront()

        Me.pnlDiagram.DiagramType = Galnelio.Wirtschaftlichkeit.Controls.DiagramType.ErloeseUndEinsparung

    End Sub

    ''' <summary>
    ''' Diagramm - Direktverbrauchsdiagram
    ''' </summary>
    ''' <remarks>
    ''' [06.01.2010] Menüeinstellung
    ''' </remarks>
    Private Sub setzteDiagramDirektverbrauchDiagram()
        panScroller.Visible = False
        pnlTabelle.Visible = False
        pnlDiagram.Visible = True
        pnlUebersucht.Visible = False
        pnlDiagram.BringToFront()

        Me.pnlDiagram.DiagramType = Galnelio.Wirtschaftlichkeit.Controls.DiagramType.Direktverbrauchsquote
    End Sub

    ''' <summary>
    ''' Tabelle - Finanzierungsplan
    ''' </summary>
    ''' <remarks>
    ''' [06.01.2010] Menüeinstellung
    ''' </remarks>
    Private Sub setzteTableFinancPlan()
        ' Table views show panScroller and diagram views hide it. Its only role is to widen the
        ' scroll area of the group box for wide tables. The diagram is hidden, as the diagram views
        ' hide the table: under Mono the page's first showing stacked the diagram's window over the table.
        panScroller.Visible = True
        pnlTabelle.Visible = True
        pnlUebersucht.Visible = False
        pnlDiagram.Visible = False
        pnlTabelle.BringToFront()
        ' The table type is set after the table is visible and in front, as in the other two table
        ' views.
        pnlTabelle.TableType = Galnelio.Wirtschaftlichkeit.Controls.TableType.financePlan
    End Sub

    ''' <summary>
    ''' Tabelle - Liquiditaetsplan
    ''' </summary>
    ''' <remarks>
    ''' [06.01.2010] Menüeinstellung
    ''' </remarks>
    Private Sub setzeTableLiquidePlan()
        panScroller.Visible = True
        pnlTabelle.Visible = True
        pnlUebersucht.Visible = False
        pnlDiagram.Visible = False
        pnlTabelle.BringToFront()
        ' The liquidity plan is also the fallback view in SetzeAnsicht and the combo's first
        ' entry.
        pnlTabelle.TableType = Galnelio.Wirtschaftlichkeit.Controls.TableType.LiquidityPlan
    End Sub

    ''' <summary>
    ''' Tabelle - Ergebnisplan
    ''' </summary>
    ''' <remarks>
    ''' [06.01.2010] Menüeinstellung
    ''' </remarks>
    Private Sub setzteTableResultPlan()
        panScroller.Visible = True
        pnlTabelle.Visible = True
        pnlUebersucht.Visible = False
        pnlDiagram.Visible = False
        pnlTabelle.BringToFront()
        pnlTabelle.TableType = Galnelio.Wirtschaftlichkeit.Controls.TableType.ResultPlan
    End Sub

    '------------------------------------------------------------------------------------------------------
    ' Uebersicht
    '------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Uebersicht
    ''' </summary>
    ''' <remarks>
    ''' [06.01.2010] Menüeinstellung
    ''' </remarks>
    Private Sub setzteUebersicht()
        ' The overview leaves panScroller as it is, so the scroll area keeps whatever width the
        ' previous view set.
        pnlTabelle.Visible = False
        pnlUebersucht.Visible = True
        pnlDiagram.Visible = False
        pnlUebersucht.BringToFront()
    End Sub

    Private Sub SetzeAnsicht(ByVal TextKey As String)

        ' Maps a language key to its view. Credit entries never reach this method, since they
        ' carry no key.
        Select Case TextKey
            Case "m_ContextTabelleLiquidityPlan"
                setzeTableLiquidePlan()
            Case "m_ContextTabelleResultPlan"
                setzteTableResultPlan()
            Case "m_ContextTabelleFinancePlan"
                setzteTableFinancPlan()
            Case "m_ContextDiagramCashFlowDiagram"
                setzteDiagramCashFlowDiagram()
            Case "m_ContextDiagramFixedCapitalDiagram"
                setzteDiagramFixedCapitalDiagram()
            Case "m_ContextDiagramDirektverbrauchsDiagram"
                setzteDiagramDirektverbrauchDiagram()
            Case "m_ContextDiagramErloeseUndeinsparungDiagram"
                setzteDiagramEinsparungDiagram()
            Case "m_ContextDiagramLiquidityDiagram"
                setzteDiagramLiquidityDiagram()
            Case "m_ContextUebersichtLong"
                setzteUebersicht()
            ' Unknown keys fall back to the liquidity plan.
            Case Else
                setzeTableLiquidePlan()
        End Select

    End Sub
#End Region

#Region "Events"

    ''' <summary>
    ''' These wrappers adapt the parameterless view methods to the Click signature of the menu
    ''' items.
    ''' </summary>
    Private Sub setzteDiagramCashFlowDiagramEvent(ByVal sender As Object, ByVal e As EventArgs)
        setzteDiagramCashFlowDiagram()
    End Sub
    Private Sub setzteDiagramDepreciationDiagramEvent(ByVal sender As Object, ByVal e As EventArgs)
        setzteDiagramDepreciationDiagram()
    End Sub
    Private Sub setzteDiagramFixedCapitalDiagramEvent(ByVal sender As Object, ByVal e As EventArgs)

        setzteDiagramFixedCapitalDiagram()
    End Sub
    Private Sub setzteDiagramLiquidityDiagramEvent(ByVal sender As Object, ByVal e As EventArgs)

        setzteDiagramLiquidityDiagram()
    End Sub
    Private Sub setzteDiagramTaxDiagramEvent(ByVal sender As Object, ByVal e As EventArgs)

        setzteDiagramTaxDiagram()
    End Sub
    Private Sub setzteDiagramEinsparungDiagramEvent(ByVal sender As Object, ByVal e As EventArgs)

        setzteDiagramEinsparungDiagram()
    End Sub
    Private Sub setzteDiagramDirektverbrauchDiagramEvent(ByVal sender As Object, ByVal e As EventArgs)

        setzteDiagramDirektverbrauchDiagram()
    End Sub
    Private Sub setzteTableFinancPlanEvent(ByVal sender As Object, ByVal e As EventArgs)

        setzteTableFinancPlan()
    End Sub
    Private Sub setzeTableLiquidePlanEvent(ByVal sender As Object, ByVal e As EventArgs)

        setzeTableLiquidePlan()
    End Sub
    Private Sub setzteTableResultPlanEvent(ByVal sender As Object, ByVal e As EventArgs)
        setzteTableResultPlan()
    End Sub
    Private Sub setzteUebersichtEvent(ByVal sender As Object, ByVal e As EventArgs)
        setzteUebersicht()
    End Sub

    Private Sub comboAnsichtSelectedIndexChanged(ByVal p_Sender As Object, ByVal p_E As EventArgs)
        ' Assumes the only sender is comboAnsicht, to which InitComboAnsicht attaches this
        ' handler.
        Dim tmp As Galnelio.Controls.ComboBoxLanguage = CType(p_Sender, Galnelio.Controls.ComboBoxLanguage)

        Dim Item As Galnelio.Controls.ComboBoxItemLanguage
        ' Language items are fixed views; anything else is a credit text added by
        ' InitComboAnsicht.
        If TypeOf tmp.SelectedItem Is Galnelio.Controls.ComboBoxItemLanguage Then
            Item = CType(tmp.SelectedItem, Galnelio.Controls.ComboBoxItemLanguage)
            SetzeAnsicht(Item.TextKey)
        Else
            ' r starts at 0, so if no credit text matches, the first credit is selected.
            Dim r As Integer
            ' Looks up the selected text in the credit list to get the same index the context menu
            ' would give.
            For i As Integer = 0 To m_ContextDiagramCreditDiagramList.Count - 1
                ' Case-insensitive and first match wins: if two credits share a text, the combo
                ' always selects the earlier one.
                If tmp.SelectedItem.ToString.Equals(m_ContextDiagramCreditDiagramList(i).Text, StringComparison.InvariantCultureIgnoreCase) Then
                    r = i
                    Exit For
                End If
            Next
            If r >= 0 Then
                panScroller.Visible = False
                pnlTabelle.Visible = False
                pnlDiagram.Visible = True
                pnlUebersucht.Visible = False
                pnlDiagram.BringToFront()
                ' CreditNum is set before DiagramType, mirroring setzteDiagramCreditDiagram.
                Me.pnlDiagram.CreditNum = r
                Me.pnlDiagram.DiagramType = Galnelio.Wirtschaftlichkeit.Controls.DiagramType.Credit
            End If
        End If
    End Sub

#End Region

#Region "Init"

    ''' <history>
    ''' [06.01.2010] erstellt
    ''' </history>

    Public Sub setAktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setAktiv

        ' Reloads data and rebuilds menus and combo each time the page is activated, before the
        ' layout below is applied.
        RaiseEvent wirtschaftlichkeitsDatenHolen(Me, AddressOf SchreibeWerteAufGUI)
        ' panScroller is a 1×1 placeholder. Its far position gives the group box a scroll area
        ' wider than the visible page.
        panScroller.Size = New System.Drawing.Size(1, 1)
        panScroller.Location = New Point(2000, 100)
        ' The tablePanel background is set to a fixed gray, while the outer panels take the
        ' content background color from Style.
        pnlTabelle.tablePanel.BackColor = Color.FromArgb(232, 232, 232)
        pnlUebersucht.BackColor = Style.Color.Allgemein.getContentBackColor()
        pnlTabelle.BackColor = Style.Color.Allgemein.getContentBackColor()
        pnlDiagram.BackColor = Style.Color.Allgemein.getContentBackColor()
        ' The overview always shows the Long_Direktverbrauch type. No view switch in this class
        ' changes it.
        pnlUebersucht.OverviewType = Galnelio.Wirtschaftlichkeit.Controls.OverviewType.Long_Direktverbrauch
        ' Keeps whichever of diagram or table was showing in front. SetzeAnsicht below then sets
        ' the final state.
        If pnlDiagram.Visible Then
            pnlTabelle.Visible = False
            pnlDiagram.BringToFront()
        Else
            pnlTabelle.Visible = True
            pnlTabelle.BringToFront()
        End If
        If pnlTabelle.Project IsNot Nothing Then
            ' Widens the scroll area by 70 per year plus 300. For a LastYear of 20, the
            ' placeholder sits at x = 1700. Without a table project it stays at 2000.
            panScroller.Location = New Point(pnlTabelle.Project.LastYear * 70 + 300, 100)
        End If
        Me.Cursor = Cursors.WaitCursor
        m_Actived = True
        Me.Visible = True

        ' After a successful load, the selected item is a language item, because index 0 was
        ' selected. A credit string would make this cast throw.
        Dim item As Galnelio.Controls.ComboBoxItemLanguage = CType(comboAnsicht.SelectedItem, Galnelio.Controls.ComboBoxItemLanguage)
        ' Re-applies the selected view so visibility matches the combo after the panel shuffling
        ' above.
        ' Without data (the load failed) the combo holds no view: the page stays as it is.
        If item IsNot Nothing Then SetzeAnsicht(item.TextKey)
        ' Redraws after all visibility and type changes, while the wait cursor is still shown.
        Me.Refresh()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <history>
    ''' [28.04.2010] erstellt
    ''' </history>

    Public Sub setDeaktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setDeaktiv
        ' Only hides the page and clears the flag; loaded data, menus and combo stay for the next
        ' activation.
        Me.Cursor = Cursors.WaitCursor
        m_Actived = False
        Me.Visible = False
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Überprüft ob eine Benachrichtigung aktiv ist und die Navigation unterbrochen werden muss
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' [27.02.2009] erstellt
    ''' </history>

    Public Function allowToNavigate() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.allowToNavigate
        ' The page never blocks navigation away from it.
        Return True
    End Function


    ''' <summary>
    ''' Frame Description
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' [03.03.2009] erstellt
    ''' [05.01.2010] add descwirtschaftlichkeitsanalyse
    ''' </history>

    Public Function getDescription() As Galnelio.Controls.StatusMonitor.Message Implements Galnelio.Navigation.IControlUserMainFrame.getDescription
        ' Status message the frame shows for this page.
        Return Galnelio.Controls.StatusMonitor.Message.DESCWIRTSCHAFTLICHKEITSANALYSE
    End Function
#End Region

    Private Sub grpWirtschaftlichkeitsbetrachtung_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles grpWirtschaftlichkeitsbetrachtung.SizeChanged

    End Sub
End Class

End Namespace
