' Shows a stored or default Renvotro mounting system in this control and in the parent
' FrmGestellsystem. The single method resolves which system object to show, from the argument or
' else the project default. It then fills the article lists and selects the stored hook, clamp,
' rail, cross-rail and fastening in them. Next it sets the sun angle on the parent form. Last, it
' switches between the flat-roof panel and the pitched-roof list controls and loads rail pictures
' from the project resources. The lists must be filled before any selection is made, because every
' selection step searches the list items present at that moment.
Imports Galnelio.Typ
Imports PVscout.Dachzeichnung

Namespace Renvotro.GUI
Partial Public Class UserGestellsystem
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    ''' <summary>
    ''' Entry point through IUserGestellsystemTyp; p_Gestellsystem may be Nothing or a non-Renvotro
    ''' system, in which case a new Renvotro object is built. p_SonnenEinfallwinkelGrad is applied
    ''' only to objects this method creates or loads itself, not to a passed-in Renvotro object.
    ''' p_VorGewaehlteDacheineckung is not read here; the roof covering comes from the drawing data
    ''' instead.
    ''' </summary>
    Public Sub GestellsystemAufGUISchreiben(ByVal p_Gestellsystem As BaseGestellsystem, ByVal p_SonnenEinfallwinkelGrad As Integer, ByVal p_VorGewaehlteDacheineckung As Galnelio.Typ.Dacheindeckung) Implements Galnelio.IUserGestellsystemTyp.GestellsystemAufGUISchreiben
        Dim datenDachzeichnung As DatenDachzeichnung
        Dim currentGestellsystem As PVscout.BaseGestellsystem.Renvotro
        Dim blnGestellsystemEingabeTemp As Boolean
        Dim aktuelleDacheindeckung As Galnelio.Typ.Dacheindeckung

        ' CType throws InvalidCastException if the global drawing holds another type; if it is
        ' Nothing, datenDachzeichnung is Nothing and the first member access below throws
        ' NullReferenceException.
        datenDachzeichnung = CType(Dachzeichnung.PVscoutDachzeichnung, DatenDachzeichnung)

        ' Prüfe ob ein Gestellsystem vorgegeben wurde
        currentGestellsystem = TryCast(p_Gestellsystem, PVscout.BaseGestellsystem.Renvotro)
        If currentGestellsystem Is Nothing Then
            currentGestellsystem = New PVscout.BaseGestellsystem.Renvotro()
            currentGestellsystem.setSonnenEinfallswinkel(p_SonnenEinfallwinkelGrad)
        End If

        ' Zwinge die Variable GestellsystemEingabe auf FALSE
        blnGestellsystemEingabeTemp = False
        ' The control must sit on a FrmGestellsystem: another parent form type throws
        ' InvalidCastException, and no parent form gives Nothing and a NullReferenceException.
        ' Only FLACHDACH switches to flat-roof input mode.
        If CType(ParentForm, FrmGestellsystem).Dachart.Equals(Galnelio.Typ.Dachart.FLACHDACH) Then
            blnGestellsystemEingabeTemp = True
        End If

        ' In flat-roof mode these three controls are disabled here and hidden further below; on
        ' other roof types they are re-enabled, so repeated calls reset their state.
        LabelQuerschienen.Enabled = Not blnGestellsystemEingabeTemp
        ListeHaken.Enabled = Not blnGestellsystemEingabeTemp
        ListeMittelklemme.Enabled = Not blnGestellsystemEingabeTemp
        ' The hint panel is hidden at the start of every call; nothing else in this method shows
        ' it again.
        PanelHinweis.Visible = False

        ' Lists are filled from the roof type and covering before the grid is initialised and
        ' before any selection is made.
        ListenFuellen(CType(ParentForm, FrmGestellsystem).Dachart, datenDachzeichnung.Dacheindeckung)
        ' The grid is initialised first with the argument or new object; the check below decides
        ' whether that result is kept.
        InitAutoGridBase_Renvotro(currentGestellsystem, blnGestellsystemEingabeTemp)

        ' Falls keine Auswahl: Lade das im Projekt abgelegte Gestellsystem
        If ListeGestellsystem.SelectedItem Is Nothing Then
            ' Used when initialising left ListeGestellsystem without a selection: the project's
            ' default system replaces currentGestellsystem and the grid is initialised a second
            ' time. CType throws if the default is not a Renvotro system.
            currentGestellsystem = CType(PVscout.Gestellsystem.GestellsystemManager.getDefaultGestellsystem(datenDachzeichnung), PVscout.BaseGestellsystem.Renvotro)
            currentGestellsystem.setSonnenEinfallswinkel(p_SonnenEinfallwinkelGrad)
            InitAutoGridBase_Renvotro(currentGestellsystem, blnGestellsystemEingabeTemp)
        End If

        ' Article lists depend on the covering and on the chosen system's Systemtyp, so this runs
        ' only after currentGestellsystem is final; the loops below then search these fresh items.
        ArtikelListenFuellen(datenDachzeichnung.Dacheindeckung, currentGestellsystem.Systemtyp)
        ListenAktualisieren()

        ' ### Haken ###
        If currentGestellsystem.Haken IsNot Nothing AndAlso ListeHaken.Items.Count > 0 Then
            ' Linear search for the stored hook; the first item that compares equal wins and the
            ' search stops there.
            For counter As Integer = 0 To ListeHaken.Items.Count - 1
                If currentGestellsystem.Haken.Equals(CType(ListeHaken.Items(counter), Renvotro.Artikel.Haken)) Then
                    ListeHaken.SelectedIndex = counter
                    Exit For
                End If
            Next
        End If

        ' With no match, or no stored hook, the first entry becomes the default; an empty list
        ' stays at -1.
        If ListeHaken.SelectedIndex = -1 AndAlso ListeHaken.Items.Count > 0 Then
            ListeHaken.SelectedIndex = 0
        End If

        '### Mittelklemme ###
        If currentGestellsystem.Mittelklemme IsNot Nothing AndAlso ListeMittelklemme.Items.Count > 0 Then
            For counter As Integer = 0 To ListeMittelklemme.Items.Count - 1
                ' Same search for the middle clamp, with Equals called on the list item and the
                ' stored clamp as argument.
                If CType(ListeMittelklemme.Items(counter), Renvotro.Artikel.Klemme).Equals(currentGestellsystem.Mittelklemme) Then
                    ListeMittelklemme.SelectedIndex = counter
                    Exit For
                End If
            Next
        End If

        ' Unlike the hook, the fallback here is the second entry and needs at least two items;
        ' with exactly one item the selection stays at -1.
        If ListeMittelklemme.SelectedIndex = -1 AndAlso ListeMittelklemme.Items.Count > 1 Then
            ListeMittelklemme.SelectedIndex = 1
        End If

        ' ### Querschienen ###
        If currentGestellsystem.Querschienen IsNot Nothing AndAlso ListeQuerschienen.Items.Count > 0 Then
            For counter As Integer = 0 To ListeQuerschienen.Items.Count - 1
                If CType(ListeQuerschienen.Items(counter), Renvotro.Typ.Schienentyp).Equals(currentGestellsystem.Querschienen) Then
                    ListeQuerschienen.SelectedIndex = counter
                    Exit For
                End If
            Next
        End If

        ' Cross-rail fallback is the first entry, as for hooks.
        If ListeQuerschienen.SelectedIndex = -1 AndAlso ListeQuerschienen.Items.Count > 0 Then
            ListeQuerschienen.SelectedIndex = 0
        End If

        ' ### Schienen ###
        If currentGestellsystem.Schienen IsNot Nothing AndAlso ListeSchienen.Items.Count > 0 Then
            For counter As Integer = 0 To ListeSchienen.Items.Count - 1
                If CType(ListeSchienen.Items(counter), Renvotro.Typ.Schienentyp).Equals(currentGestellsystem.Schienen) Then
                    ListeSchienen.SelectedIndex = counter
                    Exit For
                End If
            Next
        End If

        ' Rail fallback is index 1 and needs two or more items, like the middle clamp; a
        ' single-item list remains unselected.
        If ListeSchienen.SelectedIndex = -1 AndAlso ListeSchienen.Items.Count > 1 Then
            ListeSchienen.SelectedIndex = 1
        End If

        ' ### Bedeckungsart ###
        aktuelleDacheindeckung = CType(datenDachzeichnung.Dacheindeckung, Galnelio.Typ.Dacheindeckung)
        ' For trapezoidal sheet roofs the stored cross-bracing flag and fastening are not
        ' restored; the fastening then gets only the default selection after AuswahlAktualisieren.
        If Not aktuelleDacheindeckung.Equals(Galnelio.Typ.Dacheindeckung.TRAPEZBLECH) Then
            CheckBoxKreuzverbund.Checked = currentGestellsystem.Kreuzverbund

            ' ### Befestigung ###
            If currentGestellsystem.Befestigung IsNot Nothing AndAlso ListeBefestigung.Items.Count > 0 Then
                For counter As Integer = 0 To ListeBefestigung.Items.Count - 1
                    If CType(ListeBefestigung.Items(counter), Renvotro.Artikel.Artikel).Equals(currentGestellsystem.Befestigung) Then
                        ListeBefestigung.SelectedIndex = counter
                        Exit For
                    End If
                Next
            End If
        End If

        ' AuswahlAktualisieren runs after the stored selections are applied and before the
        ' fastening default, so that default sees whatever state AuswahlAktualisieren leaves in
        ' ListeBefestigung.
        AuswahlAktualisieren()

        ' Fallback to the first fastening, also reached for trapezoidal sheet roofs where no
        ' stored fastening is searched.
        If ListeBefestigung.SelectedIndex = -1 AndAlso ListeBefestigung.Items.Count > 0 Then
            ListeBefestigung.SelectedIndex = 0
        End If

        ' ### Sonnenwinkel ###
        If currentGestellsystem.getSonnenEinfallswinkel() < 1 Or currentGestellsystem.getSonnenEinfallswinkel() > 90 Then
            Try
                If Dachzeichnung.PVscoutDachzeichnung IsNot Nothing AndAlso Dachzeichnung.PVscoutDachzeichnung.Gestellsystem IsNot Nothing AndAlso Dachzeichnung.PVscoutDachzeichnung.Gestellsystem.getSonnenEinfallswinkel() > 1 Then
                    CType(ParentForm, FrmGestellsystem).NumericNeigung.Value = CDec(Dachzeichnung.PVscoutDachzeichnung.Gestellsystem.getSonnenEinfallswinkel())
                Else
                    CType(ParentForm, FrmGestellsystem).NumericNeigung.Value = CDec(StandardSonnenEinfallswinkel())
                End If
            Catch ex As Exception
                ' NumericUpDown.Value throws when set outside Minimum..Maximum; here the standard
                ' angle is clamped into that range, so a standard value above Maximum is written
                ' as Maximum.
                CType(ParentForm, FrmGestellsystem).NumericNeigung.Value = Math.Min(Math.Max(CDec(StandardSonnenEinfallswinkel()), CType(ParentForm, FrmGestellsystem).NumericNeigung.Minimum), CType(ParentForm, FrmGestellsystem).NumericNeigung.Maximum)
            End Try
        Else
            CType(ParentForm, FrmGestellsystem).NumericNeigung.Value = CDec(currentGestellsystem.getSonnenEinfallswinkel())
        End If

        ' Flat-roof mode hides every rail, hook, clamp and fastening control and shows
        ' PanelFlachdach in their place.
        If blnGestellsystemEingabeTemp Then
            ListeSchienen.Visible = False
            LabelSchienen.Visible = False
            ListeBefestigung.Visible = False
            CheckBoxKreuzverbund.Visible = False
            LabelBefestigung.Visible = False
            ListeQuerschienen.Visible = False
            LabelQuerschienen.Visible = False
            ListeHaken.Visible = False
            ListeMittelklemme.Visible = False
            LabelMittelklemme.Visible = False
            PanelFlachdach.Visible = True
            PanelFlachdach.Refresh()

            ' Row spacing and south tilt stay editable. Module count, racking height, safety
            ' factor and ballast factor start inactive; only the manufacturer and product check
            ' below can turn some of them on again.
            EingabeReihenabstand.Aktiv = True
            CheckBoxWindleitblech.Visible = True
            EingabeNeigungSued.Aktiv = True
            EingabeModulanzahl.Aktiv = False
            EingabeAufstaenderungshoehe.Aktiv = False
            EingabeSicherheitsfaktor.Aktiv = False
            EingabeBallastfaktor.Aktiv = False
            LabelHersteller.Visible = False

            If g_projekt.Montagesystem.Hersteller = "" Then
                If g_projekt.Montagesystem.Produkt = "" Then
                    EingabeModulanzahl.Aktiv = True
                    EingabeModulanzahl.Refresh()
                ElseIf g_projekt.Montagesystem.Produkt = "" Then
                ElseIf g_projekt.Montagesystem.Produkt = "" Then
                    EingabeBallastfaktor.Aktiv = True
                    EingabeBallastfaktor.Refresh()
                ElseIf g_projekt.Montagesystem.Produkt = "" Then
                    EingabeModulanzahl.Aktiv = True
                    EingabeModulanzahl.Refresh()
                ElseIf g_projekt.Montagesystem.Produkt = "" Then
                    EingabeModulanzahl.Aktiv = True
                    EingabeModulanzahl.Refresh()
                    EingabeAufstaenderungshoehe.Aktiv = True
                    EingabeAufstaenderungshoehe.Refresh()
                ElseIf g_projekt.Montagesystem.Produkt = "" Then
                    LabelHersteller.Visible = True
                    LabelHersteller.Refresh()
                    EingabeModulanzahl.Bezeichnung = ""
                    EingabeModulanzahl.Text = ""
                    EingabeModulanzahl.Aktiv = True
                    EingabeModulanzahl.Refresh()
                End If
            End If

            ' Active states changed above are repainted here whether or not the manufacturer check
            ' changed anything.
            EingabeReihenabstand.Refresh()
            EingabeModulanzahl.Refresh()
            EingabeNeigungSued.Refresh()
            CheckBoxWindleitblech.Refresh()

            ' ### Aufstaenderung ###
            If TypeOf currentGestellsystem.Aufstaenderung Is Renvotro.Gestellsystem.TritonSuedAufstaenderung Then
                EingabeReihenabstand.Eingabe.Value = CDec(CType(currentGestellsystem.Aufstaenderung, Renvotro.Gestellsystem.TritonSuedAufstaenderung).Reihenabstand)
                EingabeModulanzahl.Eingabe.Value = CDec(CType(currentGestellsystem.Aufstaenderung, Renvotro.Gestellsystem.TritonSuedAufstaenderung).Modulanzahl)
                EingabeNeigungSued.Eingabe.Value = CDec(CType(currentGestellsystem.Aufstaenderung, Renvotro.Gestellsystem.TritonSuedAufstaenderung).NeigungSued)
                CheckBoxWindleitblech.Checked = CType(currentGestellsystem.Aufstaenderung, Renvotro.Gestellsystem.TritonSuedAufstaenderung).Windleitblech
                EingabeReihenanzahl.Eingabe.Value = CDec(CType(currentGestellsystem.Aufstaenderung, Renvotro.Gestellsystem.TritonSuedAufstaenderung).Reihenanzahl)
                EingabeSpaltenanzahl.Eingabe.Value = CDec(CType(currentGestellsystem.Aufstaenderung, Renvotro.Gestellsystem.TritonSuedAufstaenderung).Spaltenanzahl)
                EingabeNeigungNord.Eingabe.Value = CDec(CType(currentGestellsystem.Aufstaenderung, Renvotro.Gestellsystem.TritonSuedAufstaenderung).NeigungNord)
                CheckBoxRueckblech.Checked = CType(currentGestellsystem.Aufstaenderung, Renvotro.Gestellsystem.TritonSuedAufstaenderung).Rueckblech
                EingabeAufstaenderungshoehe.Eingabe.Value = CDec(CType(currentGestellsystem.Aufstaenderung, Renvotro.Gestellsystem.TritonSuedAufstaenderung).Aufstaenderungshoehe)
                EingabeBallastfaktor.Eingabe.Value = CDec(CType(currentGestellsystem.Aufstaenderung, Renvotro.Gestellsystem.TritonSuedAufstaenderung).Ballastfaktor)
                EingabeSicherheitsfaktor.Eingabe.Value = 1
            ElseIf TypeOf currentGestellsystem.Aufstaenderung Is Renvotro.Gestellsystem.TritonOstWestAufstaenderung Then
                EingabeReihenabstand.Eingabe.Value = CDec(CType(currentGestellsystem.Aufstaenderung, Renvotro.Gestellsystem.TritonOstWestAufstaenderung).Reihenabstand)
                EingabeModulanzahl.Eingabe.Value = CDec(CType(currentGestellsystem.Aufstaenderung, Renvotro.Gestellsystem.TritonOstWestAufstaenderung).Modulanzahl)
                EingabeNeigungSued.Eingabe.Value = CDec(CType(currentGestellsystem.Aufstaenderung, Renvotro.Gestellsystem.TritonOstWestAufstaenderung).NeigungSued)
                CheckBoxWindleitblech.Checked = CType(currentGestellsystem.Aufstaenderung, Renvotro.Gestellsystem.TritonOstWestAufstaenderung).Windleitblech
                EingabeReihenanzahl.Eingabe.Value = CDec(CType(currentGestellsystem.Aufstaenderung, Renvotro.Gestellsystem.TritonOstWestAufstaenderung).Reihenanzahl)
                EingabeSpaltenanzahl.Eingabe.Value = CDec(CType(currentGestellsystem.Aufstaenderung, Renvotro.Gestellsystem.TritonOstWestAufstaenderung).Spaltenanzahl)
                EingabeNeigungNord.Eingabe.Value = CDec(CType(currentGestellsystem.Aufstaenderung, Renvotro.Gestellsystem.TritonOstWestAufstaenderung).NeigungNord)
                CheckBoxRueckblech.Checked = CType(currentGestellsystem.Aufstaenderung, Renvotro.Gestellsystem.TritonOstWestAufstaenderung).Rueckblech
                EingabeAufstaenderungshoehe.Eingabe.Value = CDec(CType(currentGestellsystem.Aufstaenderung, Renvotro.Gestellsystem.TritonOstWestAufstaenderung).Aufstaenderungshoehe)
                EingabeBallastfaktor.Eingabe.Value = CDec(CType(currentGestellsystem.Aufstaenderung, Renvotro.Gestellsystem.TritonOstWestAufstaenderung).Ballastfaktor)
                EingabeSicherheitsfaktor.Eingabe.Value = 1
            Else
                ' Racking of neither type, including Nothing, gets fixed starting values instead
                ' of stored ones.
                EingabeReihenabstand.Eingabe.Value = New Decimal(0.75)
                EingabeModulanzahl.Eingabe.Value = 1
                EingabeNeigungSued.Eingabe.Value = 25
                CheckBoxWindleitblech.Checked = True
                EingabeReihenanzahl.Eingabe.Value = 1
                EingabeSpaltenanzahl.Eingabe.Value = 1
                EingabeNeigungNord.Eingabe.Value = 25
                CheckBoxRueckblech.Checked = False
                EingabeAufstaenderungshoehe.Eingabe.Value = 26
                EingabeSicherheitsfaktor.Eingabe.Value = 1
                EingabeBallastfaktor.Eingabe.Value = New Decimal(0.9)
            End If
        Else
            ' Pitched-roof mode hides the flat-roof panel; which list controls appear depends on
            ' the racking type.
            PanelFlachdach.Visible = False

            ' Single-layer trapezoid racking hides the same rail, hook, clamp and fastening
            ' controls as flat-roof mode, but without showing PanelFlachdach.
            If TypeOf currentGestellsystem.Aufstaenderung Is Renvotro.Gestellsystem.EinlagigTrapez Then
                ListeSchienen.Visible = False
                LabelSchienen.Visible = False
                ListeBefestigung.Visible = False
                CheckBoxKreuzverbund.Visible = False
                LabelBefestigung.Visible = False
                ListeQuerschienen.Visible = False
                LabelQuerschienen.Visible = False
                ListeHaken.Visible = False
                ListeMittelklemme.Visible = False
                LabelMittelklemme.Visible = False
            Else
                ' This branch shows and refreshes the rail, hook and clamp controls, so controls
                ' hidden by an earlier flat-roof or EinlagigTrapez call appear again.
                ListeSchienen.Visible = True
                LabelSchienen.Visible = True
                ListeBefestigung.Visible = True
                CheckBoxKreuzverbund.Visible = True
                LabelBefestigung.Visible = True
                ListeQuerschienen.Visible = True
                LabelQuerschienen.Visible = True
                ListeHaken.Visible = True
                ListeMittelklemme.Visible = True
                LabelMittelklemme.Visible = True
                ListeSchienen.Refresh()
                LabelSchienen.Refresh()
                ListeBefestigung.Refresh()
                CheckBoxKreuzverbund.Refresh()
                LabelBefestigung.Refresh()
                ListeQuerschienen.Refresh()
                LabelQuerschienen.Refresh()
                ListeHaken.Refresh()
                ListeMittelklemme.Refresh()
                LabelMittelklemme.Refresh()
            End If
        End If

        ' ### Schienenbilder ###
        If ListeSchienen.Visible AndAlso ListeSchienen.SelectedItem IsNot Nothing Then
            BildSchienen.Visible = True
            BildSchienen.BackgroundImageLayout = ImageLayout.None
            BildSchienen.BackgroundImage = CType(My.Resources.ResourceManager.GetObject(CType(ListeSchienen.SelectedItem, Renvotro.Typ.Schienentyp).Bildname), Image)
        End If

        ' Same lookup for the selected cross-rail type; both steps depend on the visibility set
        ' just above, so they are skipped in flat-roof and single-layer trapezoid mode.
        If ListeQuerschienen.Visible AndAlso ListeQuerschienen.SelectedItem IsNot Nothing Then
            BildQuerschienen.Visible = True
            BildQuerschienen.BackgroundImageLayout = ImageLayout.None
            BildQuerschienen.BackgroundImage = CType(My.Resources.ResourceManager.GetObject(CType(ListeQuerschienen.SelectedItem, Renvotro.Typ.Schienentyp).Bildname), Image)
        End If
    End Sub


End Class
End Namespace
