' Applies a photovoltaic module picked in the GUI to the roof drawing that is currently active in
' the main window. For one mounting system the module first takes its dimensions from that system.
' The module is then handed to the mounting system of the selected roof element. The code decides
' whether the existing layout must be redone, either because the module type changed or because
' the system no longer allows an orientation that placed modules use. If the module differs from
' the one held in g_dlgMain, it is stored there, the element is copied into g_projekt, the drawing
' is updated, and the status bar and navigation menu are refreshed.
Option Strict Off

Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Drawing
Imports System.Windows.Forms
Imports Galnelio
Imports Galnelio.Typ

Partial Public Module ModPVscout


#Region "Projekt Module"


    ''' <summary>
    ''' sender is not read. p_PVModul is a local reference that may be replaced further down by a
    ''' mounting system's product suggestion, so every step after that works on the suggestion.
    ''' </summary>
    Public Sub g_dlgMain_UserAuswahlModultyp_holeWerteVonGui(ByVal sender As Object, ByVal p_PVModul As Galnelio.Artikel.PVModul)
        Dim neuBelegen As Boolean
        Dim user_DachZeichnung As GUI.PVGenerator.UserDachZeichnung
        Dim zeichnungDachelement As PVscout.Dachzeichnung.DatenDachzeichnung
        Dim hochkantmontierteModulevorhanden As Boolean
        Dim hochkantNichtErlaubt As Boolean
        Dim quermontierteModulvorhanden As Boolean
        Dim querNichtErlaubt As Boolean
        Dim anzahlReihen As Integer
        Dim anzahlModule As Integer
        Dim moduleVorhanden As Boolean
        Dim zeichnungDatenNeu As PVscout.Dachzeichnung.DatenDachzeichnung
        Dim vorherigesPVModul As Galnelio.Artikel.PVModul = Nothing
        ' A failure after g_dlgMain.PVModul was replaced restores the previous module and reports
        ' the error to the user, so the same module can be chosen again. A failure before that
        ' leaves the module in place and is swallowed.
        Try
            ' Both guards leave before anything is changed when no drawing is active or it is not
            ' a UserDachZeichnung, so the later cast cannot fail.
            If g_dlgMain.MainFrame.getActiveUserDachZeichnung() Is Nothing Then
                Exit Sub
            End If
            If Not TypeOf g_dlgMain.MainFrame.getActiveUserDachZeichnung() Is GUI.PVGenerator.UserDachZeichnung Then
                Exit Sub
            End If
            ' Gives the manufacturer/designation test and the Equals test below an object to read
            ' when no module has been set yet.
            If g_dlgMain.PVModul Is Nothing Then
                g_dlgMain.PVModul = New Galnelio.Artikel.PVModul()
            End If
            user_DachZeichnung = CType(g_dlgMain.MainFrame.getActiveUserDachZeichnung(), GUI.PVGenerator.UserDachZeichnung)

            With user_DachZeichnung.Zeichnung
                If .selectedDachelement IsNot Nothing AndAlso .selectedDachelement.Gestell IsNot Nothing AndAlso TypeOf .selectedDachelement.Gestell Is PVscout.Gestellsystem.Welvotia.Garleren Then
                    ' For Garleren without an article number, the dimensions come from the mounting
                    ' system. Both must be positive; otherwise the picked module keeps its own
                    ' length and width.
                    If p_PVModul.Datenblatt.Artikelnummer Is Nothing Then
                        ' Both dimensions are tested together, so a system with only one positive
                        ' value leaves both module dimensions unchanged.
                        If CType(.selectedDachelement.Gestell, PVscout.Gestellsystem.Welvotia.Garleren).ModulLaenge > 0 AndAlso CType(.selectedDachelement.Gestell, PVscout.Gestellsystem.Welvotia.Garleren).ModulBreite > 0 Then
                            p_PVModul.Laenge = CDec(CType(.selectedDachelement.Gestell, PVscout.Gestellsystem.Welvotia.Garleren).ModulLaenge)
                            p_PVModul.Breite = CDec(CType(.selectedDachelement.Gestell, PVscout.Gestellsystem.Welvotia.Garleren).ModulBreite)
                        End If
                    End If
                End If
            End With

            ' neuBelegen starts True when the manufacturer or the designation differs. For
            ' example, the same manufacturer with a new designation gives True. The plain And
            ' evaluates both comparisons, and the value can only be raised to True later.
            If g_dlgMain.PVModul.Hersteller = p_PVModul.Hersteller And g_dlgMain.PVModul.Bezeichnung = p_PVModul.Bezeichnung Then
                neuBelegen = False
            Else
                neuBelegen = True
            End If

            With user_DachZeichnung.Zeichnung
                ' The If/ElseIf chain runs at most one branch, the first type that matches. Each
                ' branch passes p_PVModul.Clone() rather than p_PVModul itself. If no type
                ' matches, the mounting system receives nothing, but the rest of the method still
                ' runs.
                If .selectedDachelement IsNot Nothing AndAlso .selectedDachelement.Gestell IsNot Nothing Then
                    If TypeOf .selectedDachelement.Gestell Is PVscout.Gestellsystem.BasisGestellsystem Then
                        CType(.selectedDachelement.Gestell, PVscout.Gestellsystem.BasisGestellsystem).setzePVModulNamen(p_PVModul.Clone())
                    ElseIf TypeOf .selectedDachelement.Gestell Is PVscout.Gestellsystem.Calnovia.BasisGestellsystem Then
                        ' Calnovia replaces the picked module with its own product suggestion.
                        ' That suggestion, not the user's choice, is what gets compared and
                        ' applied below.
                        CType(.selectedDachelement.Gestell, PVscout.Gestellsystem.Calnovia.BasisGestellsystem).setzePVModulNamen(p_PVModul.Clone())
                        'Hybrid:
                        p_PVModul = CType(.selectedDachelement.Gestell, PVscout.Gestellsystem.Calnovia.BasisGestellsystem).getProduktVorschlag_CALNOVIA().Clone()
                    ElseIf TypeOf .selectedDachelement.Gestell Is PVscout.Gestellsystem.RALLATIX.BasisGestellRallaTix Then
                        CType(.selectedDachelement.Gestell, PVscout.Gestellsystem.RALLATIX.BasisGestellRallaTix).setzePVModulNamen(p_PVModul.Clone())
                    ElseIf TypeOf .selectedDachelement.Gestell Is PVscout.Gestellsystem.Welvotia.Garleren Then
                        CType(.selectedDachelement.Gestell, PVscout.Gestellsystem.Welvotia.Garleren).setzePVModulNamen(p_PVModul.Clone())
                    ElseIf TypeOf .selectedDachelement.Gestell Is PVscout.Gestellsystem.Lanvotra.BasisGestellLanvotra Then
                        CType(.selectedDachelement.Gestell, PVscout.Gestellsystem.Lanvotra.BasisGestellLanvotra).setzePVModulNamen(p_PVModul.Clone())
                    ElseIf TypeOf .selectedDachelement.Gestell Is PVscout.Gestellsystem.MiveTro.BasisGestellMiveTro Then
                        CType(.selectedDachelement.Gestell, PVscout.Gestellsystem.MiveTro.BasisGestellMiveTro).setzePVModulNamen(p_PVModul.Clone())
                    ElseIf TypeOf .selectedDachelement.Gestell Is PVscout.Gestellsystem.IXRATEC.BasisGestellIXRATEC Then
                        CType(.selectedDachelement.Gestell, PVscout.Gestellsystem.IXRATEC.BasisGestellIXRATEC).setzePVModulNamen(p_PVModul.Clone())
                    ElseIf TypeOf .selectedDachelement.Gestell Is PVscout.Gestellsystem.welvinex.BasisGestellWelvinex Then
                        CType(.selectedDachelement.Gestell, PVscout.Gestellsystem.welvinex.BasisGestellWelvinex).setzePVModulNamen(p_PVModul.Clone())
                    ElseIf TypeOf .selectedDachelement.Gestell Is PVscout.Gestellsystem.SelraRio.BasisGestellSelraRio Then
                        CType(.selectedDachelement.Gestell, PVscout.Gestellsystem.SelraRio.BasisGestellSelraRio).setzePVModulNamen(p_PVModul.Clone())
                        ' Same replacement for SelraRio, here taking the suggestion without
                        ' Clone().
                        p_PVModul = CType(CType(.selectedDachelement.Gestell, PVscout.Gestellsystem.SelraRio.BasisGestellSelraRio).getProduktVorschlag(), Galnelio.Artikel.PVModul)
                    ElseIf TypeOf .selectedDachelement.Gestell Is PVscout.Gestellsystem.Obrotor.BasisGestellObrotor Then
                        CType(.selectedDachelement.Gestell, PVscout.Gestellsystem.Obrotor.BasisGestellObrotor).setzePVModulNamen(p_PVModul.Clone())
                    ElseIf TypeOf .selectedDachelement.Gestell Is PVscout.Gestellsystem.Minovio.BasisGestellMinovio Then
                        CType(.selectedDachelement.Gestell, PVscout.Gestellsystem.Minovio.BasisGestellMinovio).setzePVModulNamen(p_PVModul.Clone())
                    ElseIf TypeOf .selectedDachelement.Gestell Is Renvotro.Gestellsystem.Basis Then
                        CType(.selectedDachelement.Gestell, Renvotro.Gestellsystem.Basis).setzePVModulNamen(p_PVModul.Clone())
                    ElseIf TypeOf .selectedDachelement.Gestell Is LANDANEX.Gestellsystem.Basis Then
                        ' The roof's default system (GestellsystemManager.getDefaultGestellsystem, built with the roof before a module is chosen).
                        CType(.selectedDachelement.Gestell, LANDANEX.Gestellsystem.Basis).Modul = p_PVModul.Clone()
                    ElseIf TypeOf .selectedDachelement.Gestell Is PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio Then
                        CType(.selectedDachelement.Gestell, PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio).setzePVModulNamen(p_PVModul.Clone())
                    ElseIf TypeOf .selectedDachelement.Gestell Is PVscout.Gestellsystem.elmenia.BasisGestellelmenia Then
                        CType(.selectedDachelement.Gestell, PVscout.Gestellsystem.elmenia.BasisGestellelmenia).setzePVModulNamen(p_PVModul.Clone())
                    End If

                    ' Frame height is passed on only for single-layer and two-layer Calnovia
                    ' clamp systems. Both are cast to BasisGestellCalnovia.
                    If TypeOf .selectedDachelement.Gestell Is PVscout.Gestellsystem.Calnovia.KlemmsystemEinlagig OrElse TypeOf .selectedDachelement.Gestell Is PVscout.Gestellsystem.Calnovia.ZweilaigigesKlemmsystem Then
                        CType(.selectedDachelement.Gestell, PVscout.Gestellsystem.Calnovia.BasisGestellCalnovia).setzeRahmenhoehe(p_PVModul.Rahmenhoehe)
                    End If
                End If

                ' The orientation check runs only when the roof element already holds placed
                ' modules. With an empty or missing list, neuBelegen stays as set by the name
                ' comparison.
                If CType(.Dachelement, Galnelio.Dachzeichnung.RoofElemente).ListePVModule IsNot Nothing AndAlso CType(.Dachelement, Galnelio.Dachzeichnung.RoofElemente).ListePVModule.Count > 0 Then
                    ' TryCast yields the selected element as DatenDachzeichnung so that its
                    ' BaseGestell can be inspected.
                    zeichnungDachelement = TryCast(.selectedDachelement, PVscout.Dachzeichnung.DatenDachzeichnung)
                    querNichtErlaubt = False
                    hochkantNichtErlaubt = False
                    ' Velterex always blocks exactly one orientation: landscape when nurHochformat
                    ' is set, portrait otherwise.
                    If TypeOf zeichnungDachelement.BaseGestell Is PVscout.BaseGestellsystem.Velterex Then
                        If CType(zeichnungDachelement.BaseGestell, PVscout.BaseGestellsystem.Velterex).nurHochformat Then
                            querNichtErlaubt = True
                            hochkantNichtErlaubt = False
                        Else
                            querNichtErlaubt = False
                            hochkantNichtErlaubt = True
                        End If
                    Else
                        ' For every other system, each orientation is asked separately of the
                        ' mounting system, given the roof construction of the selected element.
                        querNichtErlaubt = Not .selectedDachelement.Gestell.QuermontageMoeglich(.selectedDachelement.DachKonstruktion)
                        hochkantNichtErlaubt = Not .selectedDachelement.Gestell.HochkantmontageMoeglich(.selectedDachelement.DachKonstruktion)
                    End If

                    ' Both helpers scan the placed modules of the roof element, one for
                    ' landscape-mounted and one for portrait-mounted modules.
                    quermontierteModulvorhanden = Quermontierte_Module_Vorhanden(CType(.Dachelement, Galnelio.Dachzeichnung.RoofElemente).ListePVModule)
                    hochkantmontierteModulevorhanden = Hochkantmontierte_Module_Vorhanden(CType(.Dachelement, Galnelio.Dachzeichnung.RoofElemente).ListePVModule)

                    ' A relayout is forced when a forbidden orientation is already in use. For
                    ' example, landscape modules are placed and Velterex has nurHochformat set, so
                    ' querNichtErlaubt is True and neuBelegen becomes True. Nothing here resets
                    ' neuBelegen to False.
                    If querNichtErlaubt AndAlso quermontierteModulvorhanden Then
                        neuBelegen = True
                    ElseIf hochkantNichtErlaubt AndAlso hochkantmontierteModulevorhanden Then
                        neuBelegen = True
                    End If
                End If
            End With

            ' When the stored module equals the new one, all of the following is skipped, even if
            ' neuBelegen was set to True above.
            If Not g_dlgMain.PVModul.Equals(p_PVModul) Then
                ' Keeps the current module so the Catch block can put it back if a later step
                ' throws.
                vorherigesPVModul = g_dlgMain.PVModul
                ' g_dlgMain keeps a clone, while the drawing below receives a separate clone.
                g_dlgMain.PVModul = p_PVModul.Clone()

                ' Without drawing data, the project receives fresh empty data with Index 0, and
                ' the row display is reset to 0.
                If user_DachZeichnung.Zeichnung Is Nothing Then
                    zeichnungDatenNeu = New PVscout.Dachzeichnung.DatenDachzeichnung()
                    zeichnungDatenNeu.Index = 0
                    g_projekt.Auslegung.cls_Dachzeichnung = zeichnungDatenNeu
                    aktualisiereReihenanzeige(0)
                Else
                    ' The project receives a copy of the selected element, made with the flags
                    ' False and True, together with the drawing's current row count. This copy is
                    ' taken before setzePVModul, so it reflects the layout as it was before the
                    ' new module.
                    g_projekt.Auslegung.cls_Dachzeichnung = user_DachZeichnung.Zeichnung.kopiereDachelement(user_DachZeichnung.Zeichnung.selectedDachelement, False, True)
                    aktualisiereReihenanzeige(user_DachZeichnung.Zeichnung.AnzahlReihen)
                End If

                With user_DachZeichnung.Zeichnung
                    ' neuBelegen tells the drawing whether the existing layout is to be redone for
                    ' the new module.
                    .setzePVModul(p_PVModul.Clone(), neuBelegen)

                    ' Minovio is a façade system. It is reinitialised as FASSADE, and its margins are
                    ' copied with a factor of 100, e.g. 0.25 becomes 25. This happens before
                    ' aktualisiere and berechneBelegung so the layout uses the new margins.
                    If TypeOf .selectedDachelement.Gestell Is PVscout.Gestellsystem.Minovio.BasisGestellMinovio Then
                        CType(.selectedDachelement, PVscout.Dachzeichnung.DatenDachzeichnung).initialisiereGestell(Galnelio.Typ.Dachart.FASSADE, CType(.selectedDachelement, PVscout.Dachzeichnung.DatenDachzeichnung).BaseGestell)
                        .Dachelement.RandOben = CSng(.selectedDachelement.RandOben * 100)
                        .Dachelement.RandUnten = CSng(.selectedDachelement.RandUnten * 100)
                        .Dachelement.RandLinks = CSng(.selectedDachelement.RandLinks * 100)
                        .Dachelement.RandRechts = CSng(.selectedDachelement.RandRechts * 100)
                        .aktualisiere()
                        .Dachelement.berechneBelegung()
                    End If

                    'anzeige anzahl reihen und module nachführen
                    moduleVorhanden = CType(.Dachelement, Galnelio.Dachzeichnung.RoofElemente).ListePVModule.Count > 0
                    ' With no modules, both counts are sent as -1. For example, 12 modules in 3
                    ' rows give (12, 3, True), and an empty roof gives (-1, -1, False).
                    anzahlModule = CInt(IIf(moduleVorhanden, CType(.Dachelement, Galnelio.Dachzeichnung.RoofElemente).ListePVModule.Count, -1))
                    anzahlReihen = CInt(IIf(moduleVorhanden, .AnzahlReihen, -1))
                    CType(g_dlgMain, FrmMain).setzeStatusLeiste_PVGeneratorinfos(anzahlModule, anzahlReihen, moduleVorhanden)

                    ' Brings the navigation menu in line with the selected element's mounting
                    ' system, roof type and base system, which for Minovio were reinitialised
                    ' above.
                    GUI.Navigation_Raumauswahl_DachZeichnung.selectGestell(CType(g_dlgMain.MainFrame, Galnelio.Controls.Navigation.UserMainFrame).menuUserDachzeichnung, .selectedDachelement.Gestell, .selectedDachelement.Dachart, CType(.selectedDachelement, PVscout.Dachzeichnung.DatenDachzeichnung).BaseGestell)
                End With
            End If
        Catch ex As Exception
            If vorherigesPVModul IsNot Nothing Then
                g_dlgMain.PVModul = vorherigesPVModul
                MessageBox.Show(ex.Message, String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try
    End Sub

#End Region

#Region "Dachdefinition"

#End Region

End Module
