' Provides the setup for a cable routing dialog. The constructor maps the designer's controls onto
' the dialog's own field names and stores the voltage drops, energy losses and valid routes it is
' given. It then builds the list columns, paints the settings panel, loads the values and prepares
' the default row. That default row depends on m_isMeterware, which is read from the first route
' of the current list. When that flag is set, the length is typed into a numeric box; otherwise it
' is chosen from a list of fixed lengths.
Imports Galnelio.Auslegung.Verkabelung
Imports Galnelio.Berechnung
Imports Galnelio.Interface
Imports PVscout.Sprache
Imports Galnelio.Helper


Partial Public Class FrmVerkabelung
    Inherits FrmBase

#Region "Member"
    ''' <summary>
    ''' Shared by every instance of the dialog.
    ''' </summary>
    Private Shared m_defaultkabellaenge As [Decimal] = 20D

    ''' <summary>
    ''' Ten cross-section values kept in ascending order, from 2.5 up to 95.
    ''' </summary>
    Private Shared m_arrQuerschnitte As [Decimal]() = {2.5D, 4D, 6D, 10D, 16D, 25D, 35D, 50D, 70D, 95D}
    ''' <summary>
    ''' Five fixed cable lengths in steps of 5, from 5 up to 25.
    ''' </summary>
    Private Shared m_arrKabellaengen As [Decimal]() = {5D, 10D, 15D, 20D, 25D}
    '15.02.13 Unterstuetzung fuer eine unbegrenzte Kabelanzahl
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Der Konstruktor
    ''' </summary>
    ''' <param name="p_parentForm"></param>
    Public Sub New(p_parentForm As Form, p_ueberschirft As String, p_arrGueltigeKabelStrecken As List(Of Strecke), p_momentaneKabelstreckeliste As StreckeList, p_arrSpannungsabfaelle As Dictionary(Of Integer, List(Of Double)), p_arrEnergieverluste As Dictionary(Of Integer, List(Of Double)), p_ver As Galnelio.Auslegung.Verschaltung)
        MyBase.New(p_parentForm, p_ueberschirft)

        'no waitcursorneeded func
        Cursor = Cursors.Default

        'The Designer 
        InitializeComponent()
        ' Die Felder der Maske sind die Steuerelemente des Designers (gleiche Lage: Liste, Standardzeile, Verluste).
        lvKabelstrecken = lvStrings : panStandardVerkabelung = pnlSettings : lbSpannungsabfall = lblInfo : lbEnergieverluste = lblHint
        ' The designer controls keep names from another mask, so the dialog's field names are
        ' bound to them here before anything uses those fields.
        tbKabellaengeStandard = tbmInverterCount : comboKabelLaengeStandard = cbInverters : comboQuerschnittStandard = cbMaxCombinerboxes
        buKabelLaengeUebernehmen = buInverters : buKabelQuerschnittUebernehmen = buMaxCombinerboxes
        ' Only the first route decides the mode, so the current list must hold at least one route,
        ' or the index 0 access fails.
        m_isMeterware = p_momentaneKabelstreckeliste.getStrecken()(0).StreckenTyp = Galnelio.Typ.Strecke.METERWARE

        m_arrSpannungsabfaelle = p_arrSpannungsabfaelle
        m_arrKabelstrecken = p_arrGueltigeKabelStrecken
        m_arrEnergieverluste = p_arrEnergieverluste
        ' Both apply buttons get the same tooltip text.
        Dim tip As New ToolTip()
        tip.SetToolTip(buKabelLaengeUebernehmen, Sprache.getText(69916))
        tip.SetToolTip(buKabelQuerschnittUebernehmen, Sprache.getText(69916))

        'Spalten erstellen
        initColumns()

        'Panels initialisieren
        initPanels()

        ' Runs after the columns and the panel exist, because the rows are filled into that list.
        initWerte(p_momentaneKabelstreckeliste)

        initVerkabelungStandard(p_momentaneKabelstreckeliste)
    End Sub

    ''' <summary>
    ''' Fuellt den Hintergrund des Panels und zieht oben und unten eine Rahmenlinie.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub initPanels()
        With Me
            .panStandardVerkabelung.BackColor = colorHintergrund
            'Panel 
            Dim bm As New Bitmap(panStandardVerkabelung.Width, panStandardVerkabelung.Height)
            ' The background is painted once at the panel's current size, so a later resize does
            ' not redraw it.
            Dim grap As Graphics = Graphics.FromImage(bm)
            Using brushHintergrund As New SolidBrush(colorHintergrund), penRahmen As New Pen(colorRahmen)
            grap.FillRectangle(brushHintergrund, 0, 0, panStandardVerkabelung.Width, panStandardVerkabelung.Height)
            grap.DrawLine(penRahmen, 0, 0, panStandardVerkabelung.Width, 0)
            ' Using Height - 1 keeps the bottom border inside the bitmap; drawing at Height would
            ' fall outside it.
            grap.DrawLine(penRahmen, 0, panStandardVerkabelung.Height - 1, panStandardVerkabelung.Width, panStandardVerkabelung.Height - 1)
            End Using
            grap.Dispose()
            ' The bitmap stays in use as the background, so only the Graphics object is disposed.
            panStandardVerkabelung.BackgroundImage = bm
        End With
    End Sub

    Private Sub initVerkabelungStandard(p_arrKabelStreckenliste As StreckeList)
        ' In metered mode the length combo is disabled and the numeric box is used, limited to
        ' whole numbers up to 200.
        If m_isMeterware Then
            comboKabelLaengeStandard.Enabled = False
            'NumericMaske
            tbKabellaengeStandard.TextAlign = HorizontalAlignment.Right
            tbKabellaengeStandard.DezimalStellen = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
            tbKabellaengeStandard.MaxLength = 6
            tbKabellaengeStandard.Maxvalue = 200
            tbKabellaengeStandard.Value = 0
            tbKabellaengeStandard.Visible = True
            ' Shows the length of route 0 as the default.
            tbKabellaengeStandard.Text = getKabelLaenge_m(p_arrKabelStreckenliste.getKabelstrecke(0)).ToString("")
        Else
            ' In the other mode the text box is disabled and the combo offers the lengths from
            ' getListeKabelLaengen_m.
            tbKabellaengeStandard.Enabled = False
            For Each Wert As Decimal In getListeKabelLaengen_m()
                comboKabelLaengeStandard.Items.Add(Wert.ToString(""))
            Next

            If comboKabelLaengeStandard.Items IsNot Nothing Then
                If comboKabelLaengeStandard.Items.Count > 0 Then
                    ' Preselects the first length only when the combo has at least one entry.
                    comboKabelLaengeStandard.SelectedIndex = 0
                End If
            End If
        End If
        ' Fills the default cross-section combo with 0 and 0 as its arguments.
        fillComboKabelquerschnittByKabellaenge(comboQuerschnittStandard, 0, 0)

    End Sub

    ''' <summary>
    ''' Initialisiert die Spalten der Liste und legt deren Namen, Startpositionen und breiten fest.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub initColumns()
        ' Items are cleared before the columns, so no rows remain that refer to old columns.
        lvKabelstrecken.clearListView()
        lvKabelstrecken.ShowCheckboxes = False
        lvKabelstrecken.clearColumns()
        ' The six fixed columns add up to 30+70+60+260+80+80 = 580 pixels.
        lvKabelstrecken.Columns.Add(New Galnelio.Controls.ColumnHeader("", 30, HorizontalAlignment.Center))
        lvKabelstrecken.Columns.Add(New Galnelio.Controls.ColumnHeader("", 70, HorizontalAlignment.Center))
        lvKabelstrecken.Columns.Add(New Galnelio.Controls.ColumnHeader("T", 60, HorizontalAlignment.Center))
        lvKabelstrecken.Columns.Add(New Galnelio.Controls.ColumnHeader("", 260, HorizontalAlignment.Center))
        lvKabelstrecken.Columns.Add(New Galnelio.Controls.ColumnHeader("L", 80, HorizontalAlignment.Center))
        lvKabelstrecken.Columns.Add(New Galnelio.Controls.ColumnHeader("Imax", 80, HorizontalAlignment.Center))
        ' When load profile calculation is active, a seventh column of 70 pixels is added, giving
        ' 650 pixels.
        If ModPVscout.istLastgangBerechnungAktiv() Then
            lvKabelstrecken.Columns.Add(New Galnelio.Controls.ColumnHeader("", 70, HorizontalAlignment.Center))
        End If

    End Sub
#End Region

End Class
