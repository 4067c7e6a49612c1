' Prints the economic-efficiency part of a report as a page range driven by the surrounding print
' engine: a long input overview, three year tables (finance, liquidity and result plan) and a set
' of diagrams, all in landscape. The constructor stores which sections the caller wants. reset()
' fills the shared table and diagram panels from the project and turns each wanted section on only
' if the project holds the data it needs. The engine then calls hasMorePages() and print() in
' turn, and each print() call draws one page for the first section still on. A section's flag is
' cleared once its printer reports it finished, so tables and the credit diagram can span several
' pages, with m_year and m_CreditCounter carrying the position between calls.
Imports Galnelio.Wirtschaftlichkeit.Overview
Imports Galnelio.Wirtschaftlichkeit.Table
Imports Galnelio.Wirtschaftlichkeit.Konverter
Imports Galnelio.Wirtschaftlichkeit.Diagram
Imports Galnelio.Wirtschaftlichkeit.Data
Imports System.Drawing

Partial Public Class PrintRangeWirtschaftlichkeit

    Inherits Galnelio.PVscout.PrintRange

#Region "Private Variablen"

    ''' <summary>Teil der Textschlüssel dieses Ausdrucks: Nummer, _, dann dieser Abschnitt.</summary>
    Private Const wtp_section_separator As String = "wtp"

    ''' <summary>
    ''' One counter per section. When multiple printing is active it is handed to
    ''' PrintEngine.setMultiSeitenAnzahl before each page and to setMultiSeitenDrucken after the
    ''' last one; reset() does not touch these counters.
    ''' </summary>
    Private SeitenAnzahl_OverviewLong As Integer
    Private SeitenAnzahl_PlanFinance As Integer
    Private SeitenAnzahl_PlanLiquidit As Integer
    Private SeitenAnzahl_PlanResult As Integer
    Private SeitenAnzahl_DiagramLiquidity As Integer
    Private SeitenAnzahl_DiagramFixedCapital As Integer
    Private SeitenAnzahl_DiagramCashFlow As Integer
    Private SeitenAnzahl_DiagramCredit As Integer
    Private SeitenAnzahl_DiagramTax As Integer
    Private SeitenAnzahl_DiagramDepreciation As Integer
    Private SeitenAnzahl_DiagramCashFlowDetail As Integer
    Private SeitenAnzahl_DiagramDirektverbrauch As Integer
    Private SeitenAnzahl_ErloeseUndEinsparungen As Integer

#End Region

#Region "Datafields"


    ''' <summary>
    ''' Each section has a pair of flags. The ...Vorgabe field keeps the caller's choice from the
    ''' constructor. The plain field is the live flag that reset() derives from it and that print()
    ''' clears when the section is done. hasMorePages() and Landscape() read only the live flags.
    ''' </summary>
    Private m_OverviewLong As Boolean
    Private m_OverviewLongVorgabe As Boolean

    Private m_PlanFinance As Boolean
    Private m_PlanFinanceVorgabe As Boolean

    Private m_PlanLiquidit As Boolean
    Private m_PlanLiquiditVorgabe As Boolean

    Private m_PlanResult As Boolean
    Private m_PlanResultVorgabe As Boolean

    Private m_DiagramLiquidity As Boolean
    Private m_DiagramLiquidityVorgabe As Boolean

    Private m_DiagramFixedCapital As Boolean
    Private m_DiagramFixedCapitalVorgabe As Boolean

    Private m_DiagramCashFlow As Boolean
    Private m_DiagramCashFlowVorgabe As Boolean

    Private m_DiagramCredit As Boolean
    Private m_DiagramCreditVorgabe As Boolean

    Private m_DiagramTax As Boolean
    Private m_DiagramTaxVorgabe As Boolean

    Private m_DiagramDepreciation As Boolean
    Private m_DiagramDepreciationVorgabe As Boolean

    Private m_DiagramCashFlowDetail As Boolean
    Private m_DiagramCashFlowDetailVorgabe As Boolean

    Private m_DiagramErloeseUndEinsparungen As Boolean
    Private m_DiagramErloeseUndEinsparungenVorgabe As Boolean

    Private m_DiagramDirektverbrauch As Boolean
    Private m_DiagramDirektverbrauchVorgabe As Boolean

    ''' <summary>
    ''' When set, tables are created in gray and diagrams come from the plain print factory instead
    ''' of the coloured one.
    ''' </summary>
    Private m_schwarzWeiss As Boolean

    ''' <summary>
    ''' Source for every section. When it is Nothing, reset() skips filling the panels and every
    ''' availability check returns False, so no section is printed.
    ''' </summary>
    Private m_WirtProjekt As Galnelio.Wirtschaftlichkeit.Konverter.Projekt

    Private m_gesamtseitenAnzahlPlanResult As Integer
    Private m_gesamtseitenAnzahlPlanFinanze As Integer
    Private m_gesamtseitenAnzahlPlanLiquidity As Integer
    Private m_gesamtseitenAnzahlOverwiewLong As Integer


    ''' <summary>
    ''' Zeroed by reset() together with the year and credit cursors.
    ''' </summary>
    Private m_PageCountPlanResult As Integer
    Private m_PageCountPlanFinance As Integer
    Private m_PageCountPlanLiquidity As Integer

    Private m_PageCountOverwiewLong As Integer

    ''' <summary>
    ''' Index of the next credit to chart. The credit diagram prints one page per credit and
    ''' advances this after each page; reset() puts it back to 0.
    ''' </summary>
    Private m_CreditCounter As Integer

    ''' <summary>
    ''' Set by getStartPunkt from the current printing area just before each table, diagram or
    ''' overview is painted, and passed on as the paint origin.
    ''' </summary>
    Private m_Wirtschaftlichkeit_StartPunkt As Drawing.Point
    Private m_Wirtschaftlichkeit_GroesseDiagramm As Drawing.Rectangle
    Private m_Wirtschaftlichkeit_GroesseDiagrammLegende As Rectangle
    Private m_Wirtschaftlichkeit_GroesseOverview As Drawing.Rectangle

    ''' <summary>
    ''' Start year of the next table page. DruckeTabelle advances it on every page and sets it back
    ''' to 0 when a table is finished, so the three tables, printed one after another, each begin at
    ''' year 0.
    ''' </summary>
    Private m_year As Integer
    ''' <summary>
    ''' Year step handed to the table plan; the values 0 and 1 take the same single-step path in
    ''' DruckeTabelle.
    ''' </summary>
    Private m_PrintStep As Integer

    ''' <summary>
    ''' Recreated on every table page with the colour for that plan, then painted by DruckeTabelle.
    ''' </summary>
    Private m_table As Galnelio.Wirtschaftlichkeit.Table.Table
    ''' <summary>
    ''' Recreated on every diagram page by the gray or the coloured factory before DruckeDiagramm
    ''' paints it.
    ''' </summary>
    Private m_diagramm As Galnelio.Wirtschaftlichkeit.Diagram.Diagram


#End Region


    ''' <summary>
    ''' False only seeds the Or chain. The result is True while any live section flag is still set,
    ''' including m_DiagramCashFlowDetail, which print() clears in its final branch.
    ''' </summary>
    Public Overrides Function hasMorePages() As Boolean

        Return False _
        Or m_OverviewLong _
        Or m_PlanFinance _
        Or m_PlanLiquidit _
        Or m_PlanResult _
        Or m_DiagramLiquidity _
        Or m_DiagramFixedCapital _
        Or m_DiagramCashFlow _
        Or m_DiagramCredit _
        Or m_DiagramTax _
        Or m_DiagramDepreciation _
        Or m_DiagramCashFlowDetail _
        Or m_DiagramErloeseUndEinsparungen _
        Or m_DiagramDirektverbrauch

    End Function


#Region "print functions"


    ''' <summary>
    ''' Branches run in a fixed order: overview, finance plan, liquidity plan, result plan, then the
    ''' diagrams. Only the first section whose flag is set is handled per call. Each branch frames
    ''' the page with a title from a "&lt;number&gt;_wtp" text key and passes the resulting printing
    ''' area to the section printer. The flag is cleared only when that printer returns True, so a
    ''' multi-page table or the credit diagram re-enters the same branch on the next call. True
    ''' means a page was produced.
    ''' </summary>
    Public Overrides Function print() As Boolean

        If m_OverviewLong Then
            ' With multiple printing active, the section's counter is registered under its
            ' dictAnzahlen entry before the page is drawn. Once the section finishes,
            ' setMultiSeitenDrucken receives the same counter and the just-cleared flag.
            If ModStyleVerwaltung.MehrfachAusruckAktiv() Then
                PrintEngine.setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(25), SeitenAnzahl_OverviewLong)
            End If
            ' doPrintFrame's result is the area the section draws into. The title key here is
            ' built as 29 & "_" & "wtp", giving "29_wtp".
            If drucke_Wirtschaftlichkeit_OverviewLong(PrintEngine.doPrintFrame(True, False, PrintEngine.getText(29 & "_" & wtp_section_separator), False, False, Nothing)) Then
                m_OverviewLong = False
                If ModStyleVerwaltung.MehrfachAusruckAktiv() Then
                    PrintEngine.setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(25), SeitenAnzahl_OverviewLong, m_OverviewLong)
                End If
            End If
            ' True is returned even when the section is not finished, because a page was still
            ' drawn for it.
            Return True

        ElseIf m_PlanFinance Then
            If ModStyleVerwaltung.MehrfachAusruckAktiv() Then
                PrintEngine.setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(26), SeitenAnzahl_PlanFinance)
            End If
            If drucke_Wirtschaftlichkeit_PlanFinance(PrintEngine.doPrintFrame(True, False, PrintEngine.getText(24 & "_" & wtp_section_separator), False, False, Nothing)) Then
                m_PlanFinance = False
                If ModStyleVerwaltung.MehrfachAusruckAktiv() Then
                    PrintEngine.setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(26), SeitenAnzahl_PlanFinance, m_PlanFinance)
                End If
            End If
            Return True

        ElseIf m_PlanLiquidit Then
            If ModStyleVerwaltung.MehrfachAusruckAktiv() Then
                PrintEngine.setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(27), SeitenAnzahl_PlanLiquidit)
            End If
            If drucke_Wirtschaftlichkeit_PlanLiquidity(PrintEngine.doPrintFrame(True, False, PrintEngine.getText(26 & "_" & wtp_section_separator), False, False, Nothing)) Then
                m_PlanLiquidit = False
                If ModStyleVerwaltung.MehrfachAusruckAktiv() Then
                    PrintEngine.setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(27), SeitenAnzahl_PlanLiquidit, m_PlanLiquidit)
                End If
            End If
            Return True

        ElseIf m_PlanResult Then
            If ModStyleVerwaltung.MehrfachAusruckAktiv() Then
                PrintEngine.setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(28), SeitenAnzahl_PlanResult)
            End If
            If drucke_Wirtschaftlichkeit_PlanResult(PrintEngine.doPrintFrame(True, False, PrintEngine.getText(25 & "_" & wtp_section_separator), False, False, Nothing)) Then
                m_PlanResult = False
                If ModStyleVerwaltung.MehrfachAusruckAktiv() Then
                    PrintEngine.setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(28), SeitenAnzahl_PlanResult, m_PlanResult)
                End If
            End If
            Return True

        ElseIf m_DiagramLiquidity Then
            If ModStyleVerwaltung.MehrfachAusruckAktiv() Then
                PrintEngine.setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(29), SeitenAnzahl_DiagramLiquidity)
            End If
            If drucke_Wirtschaftlichkeit_DiagramLiquidity(PrintEngine.doPrintFrame(True, False, PrintEngine.getText(27 & "_" & wtp_section_separator), False, False, Nothing)) Then
                m_DiagramLiquidity = False
                If ModStyleVerwaltung.MehrfachAusruckAktiv() Then
                    PrintEngine.setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(29), SeitenAnzahl_DiagramLiquidity, m_DiagramLiquidity)
                End If
            End If
            Return True

        ElseIf m_DiagramFixedCapital Then
            ' From here on, every diagram branch passes dictAnzahlen(29) as its multi-print key,
            ' each with its own counter.
            If ModStyleVerwaltung.MehrfachAusruckAktiv() Then
                PrintEngine.setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(29), SeitenAnzahl_DiagramFixedCapital)
            End If
            If drucke_Wirtschaftlichkeit_DiagramFixedCapital(PrintEngine.doPrintFrame(True, False, PrintEngine.getText(15 & "_" & wtp_section_separator), False, False, Nothing)) Then
                m_DiagramFixedCapital = False
                If ModStyleVerwaltung.MehrfachAusruckAktiv() Then
                    PrintEngine.setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(29), SeitenAnzahl_DiagramFixedCapital, m_DiagramFixedCapital)
                End If
            End If
            Return True

        ElseIf m_DiagramCashFlow Then
            If ModStyleVerwaltung.MehrfachAusruckAktiv() Then
                PrintEngine.setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(29), SeitenAnzahl_DiagramCashFlow)
            End If
            If drucke_Wirtschaftlichkeit_DiagramCashFlow(PrintEngine.doPrintFrame(True, False, PrintEngine.getText(16 & "_" & wtp_section_separator), False, False, Nothing)) Then
                m_DiagramCashFlow = False
                If ModStyleVerwaltung.MehrfachAusruckAktiv() Then
                    PrintEngine.setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(29), SeitenAnzahl_DiagramCashFlow, m_DiagramCashFlow)
                End If
            End If
            Return True

        ElseIf m_DiagramCredit Then
            If ModStyleVerwaltung.MehrfachAusruckAktiv() Then
                PrintEngine.setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(29), SeitenAnzahl_DiagramCredit)
            End If
            If drucke_Wirtschaftlichkeit_DiagramCredit(PrintEngine.doPrintFrame(True, False, PrintEngine.getText(13 & "_" & wtp_section_separator), False, False, Nothing)) Then
                m_DiagramCredit = False
                If ModStyleVerwaltung.MehrfachAusruckAktiv() Then
                    PrintEngine.setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(29), SeitenAnzahl_DiagramCredit, m_DiagramCredit)
                End If
            End If
            Return True

        ElseIf m_DiagramTax Then
            If ModStyleVerwaltung.MehrfachAusruckAktiv() Then
                PrintEngine.setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(29), SeitenAnzahl_DiagramTax)
            End If
            If drucke_Wirtschaftlichkeit_DiagramTax(PrintEngine.doPrintFrame(True, False, PrintEngine.getText(14 & "_" & wtp_section_separator), False, False, Nothing)) Then
                m_DiagramTax = False
                If ModStyleVerwaltung.MehrfachAusruckAktiv() Then
                    PrintEngine.setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(29), SeitenAnzahl_DiagramTax, m_DiagramTax)
                End If
            End If
            Return True

        ElseIf m_DiagramDepreciation Then
            If ModStyleVerwaltung.MehrfachAusruckAktiv() Then
                PrintEngine.setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(29), SeitenAnzahl_DiagramDepreciation)
            End If
            If drucke_Wirtschaftlichkeit_DiagramDepreciation(PrintEngine.doPrintFrame(True, False, PrintEngine.getText(35 & "_" & wtp_section_separator), False, False, Nothing)) Then
                m_DiagramDepreciation = False
                If ModStyleVerwaltung.MehrfachAusruckAktiv() Then
                    PrintEngine.setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(29), SeitenAnzahl_DiagramDepreciation, m_DiagramDepreciation)
                End If
            End If
            Return True

        ElseIf m_DiagramErloeseUndEinsparungen Then
            If ModStyleVerwaltung.MehrfachAusruckAktiv() Then
                PrintEngine.setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(29), SeitenAnzahl_ErloeseUndEinsparungen)
            End If
            If drucke_Wirtschaftlichkeit_DiagramEinsparung(PrintEngine.doPrintFrame(True, False, PrintEngine.getText(33 & "_" & wtp_section_separator), False, False, Nothing)) Then
                m_DiagramErloeseUndEinsparungen = False
                If ModStyleVerwaltung.MehrfachAusruckAktiv() Then
                    PrintEngine.setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(29), SeitenAnzahl_ErloeseUndEinsparungen, m_DiagramErloeseUndEinsparungen)
                End If
            End If
            Return True

        ElseIf m_DiagramDirektverbrauch Then
            If ModStyleVerwaltung.MehrfachAusruckAktiv() Then
                PrintEngine.setMultiSeitenAnzahl(Galnelio.PrintEngine.dictAnzahlen(29), SeitenAnzahl_DiagramDirektverbrauch)
            End If
            If drucke_Wirtschaftlichkeit_DiagramDirektverbrauch(PrintEngine.doPrintFrame(True, False, PrintEngine.getText(34 & "_" & wtp_section_separator), False, False, Nothing)) Then
                m_DiagramDirektverbrauch = False
                If ModStyleVerwaltung.MehrfachAusruckAktiv() Then
                    PrintEngine.setMultiSeitenDrucken(Galnelio.PrintEngine.dictAnzahlen(29), SeitenAnzahl_DiagramDirektverbrauch, m_DiagramDirektverbrauch)
                End If
            End If
            Return True

        Else
            m_DiagramCashFlowDetail = False
            Return False
        End If

    End Function

    ''' <summary>
    ''' Every section uses the engine's default page margins in millimetres.
    ''' </summary>
    Public Overrides Sub Border(ByRef r_borderLeft_mm As Single, ByRef r_borderTop_mm As Single, ByRef r_borderRight_mm As Single, ByRef r_borderBottom_mm As Single)
        PrintEngine.DefaultBorder_mm(r_borderLeft_mm, r_borderTop_mm, r_borderRight_mm, r_borderBottom_mm)
    End Sub

    ''' <summary>
    ''' Every section prints in landscape. False comes back only once no flag is set, that is, after
    ''' the range is exhausted.
    ''' </summary>
    Public Overrides Function Landscape() As Boolean

        If m_OverviewLong Then
            Return True
        ElseIf m_PlanFinance Then
            Return True
        ElseIf m_PlanLiquidit Then
            Return True
        ElseIf m_PlanResult Then
            Return True
        ElseIf m_DiagramLiquidity Then
            Return True
        ElseIf m_DiagramFixedCapital Then
            Return True
        ElseIf m_DiagramCashFlow Then
            Return True
        ElseIf m_DiagramCredit Then
            Return True
        ElseIf m_DiagramTax Then
            Return True
        ElseIf m_DiagramDepreciation Then
            Return True
        ElseIf m_DiagramCashFlowDetail Then
            Return True
        ElseIf m_DiagramErloeseUndEinsparungen Then
            Return True
        ElseIf m_DiagramDirektverbrauch Then
            Return True
        Else
            Return False
        End If
    End Function


#End Region

#Region "Print Reset"

    ''' <summary>
    ''' The page counters and the credit counter start at 0. The table and diagram panels are filled
    ''' from the project before any page is drawn.
    ''' </summary>
    ''' <summary>
    ''' Der Bereich mit dem Wirtschaftlichkeitsprojekt und den gewählten Teilen: Eingabeprotokoll
    ''' (Übersicht), Finanz-, Liquiditäts- und Erfolgsplan und die Diagramme, für die print() eine Seite
    ''' hat (das Cashflow-Detail hat keine: gewählt, endet es ohne Seite). Die Seiten stehen
    ''' erst nach reset() fest.
    ''' </summary>
    Public Sub New(ByVal p_schwarzWeiss As Boolean, ByVal p_WirtProjekt As Galnelio.Wirtschaftlichkeit.Konverter.Projekt, ByVal p_Eingabeprotokoll As Boolean, ByVal p_Finanzplan As Boolean, ByVal p_Liquiditaetsplan As Boolean, ByVal p_Erfolgsplan As Boolean, ByVal p_Diagramme As Boolean)
        m_schwarzWeiss = p_schwarzWeiss
        m_WirtProjekt = p_WirtProjekt
        m_OverviewLongVorgabe = p_Eingabeprotokoll
        m_PlanFinanceVorgabe = p_Finanzplan
        m_PlanLiquiditVorgabe = p_Liquiditaetsplan
        m_PlanResultVorgabe = p_Erfolgsplan
        m_DiagramLiquidityVorgabe = p_Diagramme
        m_DiagramFixedCapitalVorgabe = p_Diagramme
        m_DiagramCashFlowVorgabe = p_Diagramme
        m_DiagramCreditVorgabe = p_Diagramme
        m_DiagramTaxVorgabe = p_Diagramme
        m_DiagramDepreciationVorgabe = p_Diagramme
        m_DiagramErloeseUndEinsparungenVorgabe = p_Diagramme
        m_DiagramDirektverbrauchVorgabe = p_Diagramme
    End Sub

    ''' <summary>
    ''' Must run before the first print(). It rewinds the paging cursors and recomputes all live
    ''' flags, so calling it again restarts the range from the first section.
    ''' </summary>
    Public Overrides Sub reset()

        m_PageCountPlanResult = 0
        m_PageCountPlanFinance = 0
        m_PageCountPlanLiquidity = 0
        m_PageCountOverwiewLong = 0

        m_CreditCounter = 0
        m_year = 0

        ' Fills the shared ModWirtschaftlichkeit table and diagram panels from this project,
        ' taking the global project's market-integration setting into account. The table and
        ' diagram printers below read their plans, project and LastYear from those panels.
        If m_WirtProjekt IsNot Nothing Then
            ModWirtschaftlichkeit.PanelTabelleFuellen(m_WirtProjekt, g_projekt.MarktintegrationsmodellBeruecksichtigen)
            ModWirtschaftlichkeit.PanelDiagrammFuellen(m_WirtProjekt, g_projekt.MarktintegrationsmodellBeruecksichtigen)
        End If

        ' Each live flag is the caller's choice AndAlso a data check. The credit diagram needs at
        ' least one credit, the tax diagram needs the Ertragssteuer flag of the tax settings, and
        ' all other sections need a data project. AndAlso skips the check when the section was not
        ' wanted.
        m_OverviewLong = m_OverviewLongVorgabe AndAlso allow_WirtschaftlichkeitAllgemein()
        m_PlanFinance = m_PlanFinanceVorgabe AndAlso allow_WirtschaftlichkeitAllgemein()
        m_PlanLiquidit = m_PlanLiquiditVorgabe AndAlso allow_WirtschaftlichkeitAllgemein()
        m_PlanResult = m_PlanResultVorgabe AndAlso allow_WirtschaftlichkeitAllgemein()
        m_DiagramLiquidity = m_DiagramLiquidityVorgabe AndAlso allow_WirtschaftlichkeitAllgemein()
        m_DiagramFixedCapital = m_DiagramFixedCapitalVorgabe AndAlso allow_WirtschaftlichkeitAllgemein()
        m_DiagramCashFlow = m_DiagramCashFlowVorgabe AndAlso allow_WirtschaftlichkeitAllgemein()
        m_DiagramCredit = m_DiagramCreditVorgabe AndAlso allow_WirtschaftlichkeitKredite()
        m_DiagramTax = m_DiagramTaxVorgabe AndAlso allow_WirtschaftlichkeitErtragssteuer()
        m_DiagramDepreciation = m_DiagramDepreciationVorgabe AndAlso allow_WirtschaftlichkeitAllgemein()
        m_DiagramCashFlowDetail = m_DiagramCashFlowDetailVorgabe AndAlso allow_WirtschaftlichkeitAllgemein()
        m_DiagramErloeseUndEinsparungen = m_DiagramErloeseUndEinsparungenVorgabe AndAlso allow_WirtschaftlichkeitAllgemein()
        m_DiagramDirektverbrauch = m_DiagramDirektverbrauchVorgabe AndAlso allow_WirtschaftlichkeitAllgemein()

    End Sub


    ''' <summary>
    ''' True when a project exists and GetDataProject(True) returns an object. OrElse stops before
    ''' that call when the project is Nothing.
    ''' </summary>
    Private Function allow_WirtschaftlichkeitAllgemein() As Boolean

        If m_WirtProjekt Is Nothing OrElse _
            m_WirtProjekt.GetDataProject(True) Is Nothing Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Requires financing with a credit list that holds at least one entry. A count of 0 or less
    ''' disables the credit diagram.
    ''' </summary>
    Private Function allow_WirtschaftlichkeitKredite() As Boolean

        If m_WirtProjekt Is Nothing OrElse _
            m_WirtProjekt.WirtFinanzierung Is Nothing OrElse _
            CType(m_WirtProjekt.WirtFinanzierung, Finanzierung).KreditListe Is Nothing OrElse _
            CType(m_WirtProjekt.WirtFinanzierung, Finanzierung).KreditListe.Count <= 0 Then
            Return False

        Else
            Return True

        End If

    End Function

    ''' <summary>
    ''' Returns the tax settings' Ertragssteuer flag itself, so the tax diagram is printed only when
    ''' that flag is True. Missing financing or tax data counts as False.
    ''' </summary>
    Private Function allow_WirtschaftlichkeitErtragssteuer() As Boolean

        If m_WirtProjekt Is Nothing OrElse _
             m_WirtProjekt.WirtFinanzierung Is Nothing OrElse _
             CType(m_WirtProjekt.WirtFinanzierung, Finanzierung).Steuer Is Nothing Then
            Return False
        Else
            Return CType(CType(m_WirtProjekt.WirtFinanzierung, Finanzierung).Steuer, Steuer).Ertragssteuer
        End If

    End Function

#End Region

#Region "Drucken"


    ''' <summary>
    ''' The three table printers differ only in the plan they pass and the colour: gray in
    ''' black-and-white mode, otherwise the plan's own colour from Init. DruckeTabelle returns True
    ''' once the last year window is printed, which ends the section.
    ''' </summary>
    Private Function drucke_Wirtschaftlichkeit_PlanFinance(ByVal p_printingArea As RectangleF) As Boolean

        If m_schwarzWeiss Then
            m_table = TableFactory.CreatePrintTable(TableColor.Gray)
        Else
            m_table = TableFactory.CreatePrintTable(Galnelio.Wirtschaftlichkeit.InitKlasse.Init.FarbeFinanzplan())
        End If

        Return DruckeTabelle(p_printingArea, ModWirtschaftlichkeit.Tabelle.Financeplan)
    End Function

    Private Function drucke_Wirtschaftlichkeit_PlanResult(ByVal p_printingArea As RectangleF) As Boolean

        If m_schwarzWeiss Then
            m_table = TableFactory.CreatePrintTable(TableColor.Gray)
        Else
            m_table = TableFactory.CreatePrintTable(Galnelio.Wirtschaftlichkeit.InitKlasse.Init.FarbeErfolgsrechnung())
        End If

        Return DruckeTabelle(p_printingArea, ModWirtschaftlichkeit.Tabelle.ResultPlan)
    End Function


    Private Function drucke_Wirtschaftlichkeit_PlanLiquidity(ByVal p_printingArea As RectangleF) As Boolean

        If m_schwarzWeiss Then
            m_table = TableFactory.CreatePrintTable(TableColor.Gray)
        Else
            m_table = TableFactory.CreatePrintTable(Galnelio.Wirtschaftlichkeit.InitKlasse.Init.FarbeLiquiditaetsplan())
        End If

        Return DruckeTabelle(p_printingArea, ModWirtschaftlichkeit.Tabelle.LiquidityPlan)
    End Function


    ''' <summary>
    ''' Draws the whole overview on one page and always returns True, so this section never spans
    ''' pages. The page holds a headline, two intro texts, two columns of three blocks, and then a
    ''' closing headline and text.
    ''' </summary>
    Private Function drucke_Wirtschaftlichkeit_OverviewLong(ByVal p_printingArea As RectangleF) As Boolean

        ' local vars
        Dim x_space As Single
        Dim y As Single

        Dim fnt As Font

        Dim size As SizeF
        Dim block_print As RectangleF ' printing area for left block
        Dim block_summary As RectangleF ' printing area for right block
        Dim formater As StringFormat

        Dim x_left As Single
        Dim x_right As Single
        Dim value_length As Single

        Dim overview As OverviewPVscout

        ' The area starts 1 unit lower. y collects the height each printed element used, so the
        ' area can be moved down past it.
        p_printingArea.Y = p_printingArea.Y + 1
        y = 0
        x_space = 2

        ' width of one block
        value_length = (p_printingArea.Width - 10) / 2

        x_left = p_printingArea.Left
        x_right = p_printingArea.Right - value_length

        formater = New StringFormat
        formater.Alignment = StringAlignment.Near
        formater.LineAlignment = StringAlignment.Near

        ' make font
        fnt = New Font(Style.Font.Allgemein.getDefaultFontFamily(), 8, FontStyle.Regular)

        ' print headline
        y = PrintEngine.doPrintHeadlineSub(True, p_printingArea, PrintEngine.getText(81 & "_" & wtp_section_separator))
        p_printingArea = PrintEngine.transformRectangleF(p_printingArea, 0, y)

        ' The first intro text fills its placeholders with the project's tariff preset, 13 minus
        ' the commissioning month (month 4 gives 9), and the EEG payment sum without decimals. Its
        ' measured height then moves the area down.
        size = PrintEngine.doPrintTextAndMeasure(String.Format(PrintEngine.getText(82 & "_" & wtp_section_separator), m_WirtProjekt.WirtProjektdaten.EinspeiseverguetungVoreinstellungenCombo, 13 - m_WirtProjekt.WirtProjektdaten.InbetriebnahmeMonat, Galnelio.Helper.Format.Format0Dezimal(m_WirtProjekt.GetDataProject(g_projekt.MarktintegrationsmodellBeruecksichtigen).PaymentEegSum())), fnt, p_printingArea, formater)
        y = size.Height
        p_printingArea = PrintEngine.transformRectangleF(p_printingArea, 0, y)

        size = PrintEngine.doPrintTextAndMeasure(PrintEngine.getText(83 & "_" & wtp_section_separator), fnt, p_printingArea, formater)
        y = size.Height
        p_printingArea = PrintEngine.transformRectangleF(p_printingArea, 0, y)
        p_printingArea = PrintEngine.transformRectangleF(p_printingArea, 0, x_space)

        ' print area --> 2 subareas: 1.) left block 2.) right block
        overview = New OverviewPVscout
        overview.Project = m_WirtProjekt.GetDataProject(g_projekt.MarktintegrationsmodellBeruecksichtigen)

        ' Both columns start at the same Y and get the full remaining height; they are then filled
        ' independently of each other.
        block_print = New RectangleF(x_left, p_printingArea.Y, value_length, p_printingArea.Height)
        block_summary = New RectangleF(x_right, p_printingArea.Y, value_length, p_printingArea.Height)

        ' print left blocks
        block_print = drucke_Wirtschaftlichkeit_Block_Unit(block_print, overview.CreateTechDataBlock, fnt)
        block_print = PrintEngine.transformRectangleF(block_print, 0, x_space)
        block_print = drucke_Wirtschaftlichkeit_Block_Unit(block_print, overview.CreateInvestmentBlock, fnt)
        block_print = PrintEngine.transformRectangleF(block_print, 0, x_space)
        block_print = drucke_Wirtschaftlichkeit_Block_Unit(block_print, overview.CreateKeyDataBlock, fnt)

        ' print right blocks
        block_summary = drucke_Wirtschaftlichkeit_Block_Unit(block_summary, overview.CreateRunningCostsBlock, fnt)
        block_summary = PrintEngine.transformRectangleF(block_summary, 0, x_space)
        block_summary = drucke_Wirtschaftlichkeit_Block_Unit(block_summary, overview.CreateFinancingBlock, fnt)
        block_summary = PrintEngine.transformRectangleF(block_summary, 0, x_space)
        block_summary = drucke_Wirtschaftlichkeit_Block_Unit(block_summary, overview.CreateTaxBlock, fnt)
        block_summary = PrintEngine.transformRectangleF(block_summary, 0, x_space)

        ' move below both blocks
        p_printingArea = PrintEngine.transformRectangleF(p_printingArea, 0, p_printingArea.Height - Math.Min(block_print.Height, block_summary.Height))

        y = PrintEngine.doPrintHeadlineSub(True, p_printingArea, PrintEngine.getText(84 & "_" & wtp_section_separator))
        p_printingArea = PrintEngine.transformRectangleF(p_printingArea, 0, y)

        ' Duration and the production-based value are formatted without decimals before they are
        ' inserted into the closing text.
        size = PrintEngine.doPrintTextAndMeasure(String.Format(PrintEngine.getText(85 & "_" & wtp_section_separator), Galnelio.Helper.Format.Format0Dezimal(m_WirtProjekt.GetDataProject(g_projekt.MarktintegrationsmodellBeruecksichtigen).Duration()), Galnelio.Helper.Format.Format0Dezimal(m_WirtProjekt.GetDataProject(g_projekt.MarktintegrationsmodellBeruecksichtigen).ProductionSum() * 0.0008D)), fnt, p_printingArea, formater)
        y = size.Height
        p_printingArea = PrintEngine.transformRectangleF(p_printingArea, 0, y)

        ' print footer
        PrintEngine.doPrintFooter(True)

        ' The font and the StringFormat are created for each page and released here once drawing
        ' is done.
        fnt.Dispose()
        formater.Dispose()

        Return True
    End Function


    ''' <summary>
    ''' Prints a block title, then each OverviewValue item as caption and value, with the value
    ''' column at 15% of the area width (18 for a width of 120). Items of other types are skipped.
    ''' Returns the area moved below the last line.
    ''' </summary>
    Private Function drucke_Wirtschaftlichkeit_Block(ByVal p_printingArea As RectangleF, ByVal p_block As OverviewBlock, ByVal p_fnt As Font) As RectangleF
        Dim x_i As Integer
        Dim value As OverviewValue

        ' print title
        p_printingArea = PrintEngine.transformRectangleF(p_printingArea, 0, PrintEngine.doPrintHeadlineSub(True, p_printingArea, p_block.Title))

        For x_i = 0 To p_block.ItemCount - 1

            ' get value
            value = TryCast(p_block.GetItem(x_i), OverviewValue)

            ' print block
            If value IsNot Nothing Then
                p_printingArea = PrintEngine.doPrintKeyValueUnit(p_printingArea, CStr(value.Caption), p_fnt, CStr(value.Val), CSng(p_printingArea.Width * 0.15), p_fnt, "", 0, Nothing, False, False)
            End If
        Next

        ' done
        Return p_printingArea
    End Function

    ''' <summary>
    ''' Works like the plain block printer, but prints each value together with its unit, and the
    ''' width of the value column depends on whether the item has a unit. Returns the area moved
    ''' below the block.
    ''' </summary>
    Private Function drucke_Wirtschaftlichkeit_Block_Unit(ByVal p_printingArea As RectangleF, ByVal p_block As OverviewBlock, ByVal p_fnt As Font) As RectangleF

        Dim fmt As SizeF
        Dim value As OverviewValue
        Dim value_i_width As Single
        Dim value_ii_width As Single
        Dim x_ii As Integer
        Dim x_i As Integer
        Dim cell As String

        Dim cell_width_mav As Single
        Dim cell_width_max As Single
        Dim cell_width_value As Single
        Dim cell_width As Single

        Dim value_ii As OverviewValue

        ' print title
        p_printingArea = PrintEngine.transformRectangleF(p_printingArea, 0, PrintEngine.doPrintHeadlineSub(True, p_printingArea, p_block.Title))

        ' Both value widths start at a third of the area width and can only grow. Items with a
        ' unit widen cell_width_max to their widest value; items without one widen
        ' cell_width_value. Example: a width of 120 gives 40 for both, and a unit-bearing value
        ' measuring 46 raises cell_width_max to 46, while unitless values still use 40.
        cell_width_value = p_printingArea.Width / 3
        cell_width_max = p_printingArea.Width / 3
        cell_width_mav = Single.MinValue

        ' measure values and units
        For x_i = 0 To p_block.ItemCount - 1
            value = TryCast(p_block.GetItem(x_i), OverviewValue)

            If value IsNot Nothing Then
                fmt = PrintEngine.MeasureString(value.Val, p_fnt)
                value_i_width = fmt.Width
                fmt = PrintEngine.MeasureString(value.Unit, p_fnt)
                value_ii_width = fmt.Width

                If value_i_width > cell_width_max AndAlso Not String.IsNullOrEmpty(value.Unit) Then
                    cell_width_max = value_i_width
                End If

                If value_i_width > cell_width_value AndAlso String.IsNullOrEmpty(value.Unit) Then
                    cell_width_value = value_i_width
                End If

                If value_ii_width > cell_width_mav Then
                    cell_width_mav = value_ii_width
                End If
            End If
        Next

        cell_width_mav = 0

        cell = "X"
        fmt = PrintEngine.MeasureString(cell, p_fnt)
        cell_width = fmt.Width

        Do While cell_width < cell_width_mav
            cell = "" & cell
            fmt = PrintEngine.MeasureString(cell, p_fnt)
            cell_width = fmt.Width
        Loop

        cell = cell.Replace("X", "")

        ' print values
        For x_ii = 0 To p_block.ItemCount - 1
            value_ii = TryCast(p_block.GetItem(x_ii), OverviewValue)

            If value_ii IsNot Nothing Then
                p_printingArea = PrintEngine.doPrintKeyValueUnit(p_printingArea, CStr(value_ii.Caption), p_fnt, CStr(value_ii.Val & "" & value_ii.Unit), CSng(IIf(String.IsNullOrEmpty(value_ii.Unit), cell_width_value, cell_width_max)), p_fnt, String.Empty, cell_width_mav, p_fnt, False, False)
            End If
        Next

        Return p_printingArea
    End Function

    ''' <summary>
    ''' Each diagram printer sets up its data object the same way: the panel's project, years 0 up
    ''' to the project's LastYear in steps of 1, and a diagram from the gray or the coloured
    ''' factory. DruckeDiagramm always returns True, so each of these diagrams takes exactly one
    ''' page.
    ''' </summary>
    Private Function drucke_Wirtschaftlichkeit_DiagramCashFlow(ByVal p_printingArea As RectangleF) As Boolean
        Dim data As CashFlowDiagram

        data = New CashFlowDiagram
        data.Project = ModWirtschaftlichkeit.Diagramm.Project
        data.YearBegin = 0
        data.YearStep = 1
        data.YearEnd = ModWirtschaftlichkeit.Diagramm.Project.LastYear

        If m_schwarzWeiss Then
            m_diagramm = DiagramFactory.CreatePrintDiagram()
        Else
            m_diagramm = DiagramFactory.CreateColoredPrintDiagram()
        End If

        Return DruckeDiagramm(p_printingArea, m_diagramm, data)
    End Function

    ''' <summary>
    ''' Prints one credit per call. The current index picks the credit, the counter advances, and
    ''' True comes back once the counter equals the credit count. Example: with 2 credits, the first
    ''' call prints credit 0 and returns False, and the second prints credit 1 and returns True.
    ''' </summary>
    Private Function drucke_Wirtschaftlichkeit_DiagramCredit(ByVal p_printingArea As RectangleF) As Boolean
        Dim data As CreditDiagram

        ' Handles a counter that is already past the last index. With no credits, 0 > -1 holds and
        ' 0 = 0 returns True, so the section ends on that call.
        If m_CreditCounter > ModWirtschaftlichkeit.Diagramm.Project.Financing.CreditCount - 1 Then
            Return m_CreditCounter = ModWirtschaftlichkeit.Diagramm.Project.Financing.CreditCount
        End If

        data = New CreditDiagram
        data.Project = ModWirtschaftlichkeit.Diagramm.Project
        data.YearBegin = 0
        data.YearStep = 1
        data.YearEnd = ModWirtschaftlichkeit.Diagramm.Project.LastYear
        data.CreditNum = m_CreditCounter

        If m_schwarzWeiss Then
            m_diagramm = DiagramFactory.CreatePrintDiagram()
        Else
            m_diagramm = DiagramFactory.CreateColoredPrintDiagram()
        End If

        ' The result of DruckeDiagramm is not used here; completion depends only on the credit
        ' counter.
        DruckeDiagramm(p_printingArea, m_diagramm, data)

        ' next credit
        m_CreditCounter = m_CreditCounter + 1

        Return m_CreditCounter = ModWirtschaftlichkeit.Diagramm.Project.Financing.CreditCount
    End Function

    ''' <summary>
    ''' Same set-up as the cash-flow diagram, with depreciation data.
    ''' </summary>
    Private Function drucke_Wirtschaftlichkeit_DiagramDepreciation(ByVal p_printingArea As RectangleF) As Boolean
        Dim data As DepreciationDiagram

        data = New DepreciationDiagram
        data.Project = ModWirtschaftlichkeit.Diagramm.Project
        data.YearBegin = 0
        data.YearStep = 1
        data.YearEnd = ModWirtschaftlichkeit.Diagramm.Project.LastYear

        If m_schwarzWeiss Then
            m_diagramm = DiagramFactory.CreatePrintDiagram()
        Else
            m_diagramm = DiagramFactory.CreateColoredPrintDiagram()
        End If

        Return DruckeDiagramm(p_printingArea, m_diagramm, data)
    End Function

    Private Function drucke_Wirtschaftlichkeit_DiagramFixedCapital(ByVal p_printingArea As RectangleF) As Boolean
        Dim data As FixedCapitalDiagram

        data = New FixedCapitalDiagram
        data.Project = ModWirtschaftlichkeit.Diagramm.Project
        data.YearBegin = 0
        data.YearStep = 1
        data.YearEnd = ModWirtschaftlichkeit.Diagramm.Project.LastYear

        If m_schwarzWeiss Then
            m_diagramm = DiagramFactory.CreatePrintDiagram()
        Else
            m_diagramm = DiagramFactory.CreateColoredPrintDiagram()
        End If

        Return DruckeDiagramm(p_printingArea, m_diagramm, data)
    End Function

    Private Function drucke_Wirtschaftlichkeit_DiagramDirektverbrauch(ByVal p_printingArea As RectangleF) As Boolean
        Dim data As DirektverbrauchDiagram

        data = New DirektverbrauchDiagram
        data.Project = ModWirtschaftlichkeit.Diagramm.Project
        data.YearBegin = 0
        data.YearStep = 1
        data.YearEnd = ModWirtschaftlichkeit.Diagramm.Project.LastYear

        If m_schwarzWeiss Then
            m_diagramm = DiagramFactory.CreatePrintDiagram()
        Else
            m_diagramm = DiagramFactory.CreateColoredPrintDiagram()
        End If

        Return DruckeDiagramm(p_printingArea, m_diagramm, data)
    End Function

    Private Function drucke_Wirtschaftlichkeit_DiagramEinsparung(ByVal p_printingArea As RectangleF) As Boolean
        Dim data As EinsparungDiagram

        data = New EinsparungDiagram
        data.Project = ModWirtschaftlichkeit.Diagramm.Project
        data.YearBegin = 0
        data.YearStep = 1
        data.YearEnd = ModWirtschaftlichkeit.Diagramm.Project.LastYear

        If m_schwarzWeiss Then
            m_diagramm = DiagramFactory.CreatePrintDiagram()
        Else
            m_diagramm = DiagramFactory.CreateColoredPrintDiagram()
        End If

        Return DruckeDiagramm(p_printingArea, m_diagramm, data)
    End Function

    Private Function drucke_Wirtschaftlichkeit_DiagramLiquidity(ByVal p_printingArea As RectangleF) As Boolean
        Dim data As LiquidityDiagram

        data = New LiquidityDiagram
        data.Project = ModWirtschaftlichkeit.Diagramm.Project
        data.YearBegin = 0
        data.YearStep = 1
        data.YearEnd = ModWirtschaftlichkeit.Diagramm.Project.LastYear

        If m_schwarzWeiss Then
            m_diagramm = DiagramFactory.CreatePrintDiagram()
        Else
            m_diagramm = DiagramFactory.CreateColoredPrintDiagram()
        End If

        Return DruckeDiagramm(p_printingArea, m_diagramm, data)
    End Function

    Private Function drucke_Wirtschaftlichkeit_DiagramTax(ByVal p_printingArea As RectangleF) As Boolean
        Dim data As TaxDiagram

        data = New TaxDiagram
        data.Project = ModWirtschaftlichkeit.Diagramm.Project
        data.YearBegin = 0
        data.YearStep = 1
        data.YearEnd = ModWirtschaftlichkeit.Diagramm.Project.LastYear

        If m_schwarzWeiss Then
            m_diagramm = DiagramFactory.CreatePrintDiagram()
        Else
            m_diagramm = DiagramFactory.CreateColoredPrintDiagram()
        End If

        Return DruckeDiagramm(p_printingArea, m_diagramm, data)
    End Function

    ''' <summary>
    ''' Switches the page unit to display units for the diagram painter and restores millimetres
    ''' afterwards, so later drawing on the same Graphics keeps its scale. Painting happens only
    ''' while PrintInProgess is set; the result is True either way.
    ''' </summary>
    Public Function DruckeDiagramm(ByVal p_printingArea As RectangleF, ByVal diagram As Galnelio.Wirtschaftlichkeit.Diagram.Diagram, ByVal data As IDiagramData) As Boolean

        PrintEngine.Graphics.PageUnit = GraphicsUnit.Display
        If PrintEngine.PrintInProgess Then
            m_Wirtschaftlichkeit_StartPunkt = getStartPunkt(p_printingArea)
            diagram.startYFooter = 723
            diagram.PaintDiagram(PrintEngine.Graphics, m_Wirtschaftlichkeit_StartPunkt, data)
        End If
        PrintEngine.Graphics.PageUnit = GraphicsUnit.Millimeter

        Return True
    End Function

    ''' <summary>
    ''' Prints one 14-year window of the plan per call, with m_year as the shared cursor. With a
    ''' step of 0 or 1 the window runs from m_year to m_year + 13, capped at LastYear. For LastYear
    ''' 20, the first page shows years 0 to 13 and the second 14 to 20, after which m_year is 28 and
    ''' the table is done. Returns True on the page that finishes the table.
    ''' </summary>
    Private Function DruckeTabelle(ByVal p_printingArea As RectangleF, ByVal plan As Galnelio.Wirtschaftlichkeit.Table.Plan) As Boolean

        Dim schritt As Integer
        Dim ersteSeite As Boolean

        schritt = 14
        ersteSeite = False

        PrintEngine.Graphics.PageUnit = GraphicsUnit.Display

        Try
            ' On the first page of a table, the plan's begin year is reset before the window is
            ' set.
            If m_year = 0 Then
                plan.resetYearBegin()
            End If

            plan.YearBegin = m_year
            plan.YearStep = m_PrintStep

            ' For larger steps the window covers 14 sampled years. Step 2 from year 0 ends at year
            ' 26, or at LastYear if that is smaller. The cursor then advances by 14 times the
            ' finance plan's step.
            If plan.YearStep = 1 OrElse plan.YearStep = 0 Then
                plan.YearEnd = CInt(IIf(m_year + schritt - 1 < ModWirtschaftlichkeit.Tabelle.Project.LastYear, m_year + schritt - 1, ModWirtschaftlichkeit.Tabelle.Project.LastYear))
                m_year = m_year + schritt
            Else
                plan.YearEnd = CInt(IIf(m_year + (schritt - 1) * m_PrintStep < ModWirtschaftlichkeit.Tabelle.Project.LastYear, m_year + (schritt - 1) * m_PrintStep, ModWirtschaftlichkeit.Tabelle.Project.LastYear))
                m_year = m_year + schritt * ModWirtschaftlichkeit.Tabelle.Financeplan.YearStep
            End If

            ' Without a print in progress nothing is painted, but m_year has already advanced, so
            ' the page sequence is walked the same way.
            If PrintEngine.PrintInProgess Then
                m_Wirtschaftlichkeit_StartPunkt = getStartPunkt(p_printingArea)
                m_table.startYFooter = 732
                m_table.PaintTable(PrintEngine.Graphics, m_Wirtschaftlichkeit_StartPunkt, plan)
            End If

        Catch ex As Exception
            System.Console.WriteLine(ex.Message)

        End Try
        PrintEngine.Graphics.PageUnit = GraphicsUnit.Millimeter

        ' Once the start year passes LastYear, the table is finished. m_year goes back to 0 so
        ' the next table starts at year 0, and True tells print() to clear that section's flag.
        ' While False is returned, the same section is printed again on the next page.
        If m_year > ModWirtschaftlichkeit.Tabelle.Project.LastYear Then
            ' all years printed
            ersteSeite = True
            m_year = 0
        End If

        Return ersteSeite
    End Function

    ''' <summary>
    ''' Paints a prepared overview at the area's start point with a fixed height of 350, in display
    ''' units like the other painters, and always returns True.
    ''' </summary>
    Public Function DruckeOverview(ByVal p_printingArea As System.Drawing.RectangleF, ByVal overview As Galnelio.Wirtschaftlichkeit.Overview.Overview) As Boolean

        PrintEngine.Graphics.PageUnit = GraphicsUnit.Display
        If PrintEngine.PrintInProgess Then
            m_Wirtschaftlichkeit_StartPunkt = getStartPunkt(p_printingArea)
            overview.Height = 350
            overview.Paint(PrintEngine.Graphics, m_Wirtschaftlichkeit_StartPunkt)
        End If
        PrintEngine.Graphics.PageUnit = GraphicsUnit.Millimeter

        Return True
    End Function


#End Region

End Class
