' Builds the cable-run table of the wiring form: each run gets one list view row with embedded
' editors for length, cross-section and cable type. initWerte walks the run list and calls filllv
' for each run that gets a row. filllv draws its length choices from getListeKabelLaengen_m, which
' reads m_arrKabelstrecken, and switches between a text box and a combo by m_isMeterware. Each
' embedded control's name ends in the row index, and the cross-section combo is filled and
' selected before the cable-type combo is filled.
Imports Galnelio
Imports Galnelio.Globals
Imports Galnelio.Auslegung
Imports Galnelio.Auslegung.Verkabelung
Imports Galnelio.Forms
Imports Galnelio.[Interface].Elektrik
Imports Galnelio.Controls

Imports System.Math
Imports Galnelio.WetterdatenSynthese
Imports Galnelio.Dachzeichnung
Imports Galnelio.CAD
Imports Galnelio.Auslegung.Ausgabe
Imports Galnelio.Berechnung.Verkauf
Imports Galnelio.Lizenz
Imports Galnelio.Lastberechnung
Imports Galnelio.InterfaceModule
Imports Galnelio.[Interface]
Imports Galnelio.Web

Imports Galnelio.Gladiator
Imports Galnelio.Data.Webservices
Imports Galnelio.Data

Partial Public Class FrmVerkabelung
    Inherits FrmBase

#Region "/// INIT FORM ///"


    ''' <summary>
    ''' Runs sold by the metre keep their index in the full list; of the connection leads (each
    ''' followed by its counterpart with the inverse plug) only the plug side gets a row, numbered
    ''' consecutively from 0. The write-back (ModPVscout.53) adds the counterparts again.
    ''' </summary>
    Private Sub initWerte(ByVal p_arrKabelStreckenliste As StreckeList)
        ' Counts plug-side rows only, so the first plug row gets index 0 and is shown as "1".
        Dim intLvzIndex As Integer = 0

        Dim intI As Integer

        'Meterware mit ihrem Listenindex, Stecker fortlaufend eintragen
        For intI = 0 To p_arrKabelStreckenliste.Count - 1
            ' Runs that are neither metre goods nor plug side get no row at all.
            If p_arrKabelStreckenliste.ToArray()(intI).Streckentyp = Galnelio.Typ.Strecke.METERWARE Then
                filllv(intI, p_arrKabelStreckenliste(intI))
            ElseIf p_arrKabelStreckenliste.ToArray()(intI).Stecker = Galnelio.Typ.Stecker.STECKER Then
                filllv(intLvzIndex, p_arrKabelStreckenliste(intI))
                intLvzIndex += 1
            End If
        Next

        ' Redraws the list once all rows and embedded controls have been added.
        lvVerkabelung.Refresh()

    End Sub
#End Region

#Region "/// NAVIGATION ///"

    ''' <summary>
    ''' Collects the distinct single lengths of all runs in m_arrKabelstrecken in ascending order,
    ''' e.g. lengths 12, 5, 12, 8 give 5, 8, 12; with no runs the list is empty.
    ''' </summary>
    Private Function getListeKabelLaengen_m() As List(Of Decimal)
        ' The first run seeds the list without a duplicate scan; every later length is added only
        ' if no equal value is already present.
        Dim erstereslaufen As Boolean = True
        Dim retList As New List(Of Decimal)
        For Each Kabelstrecke As Galnelio.Auslegung.Verkabelung.Strecke In m_arrKabelstrecken
            If erstereslaufen Then
                retList.Add(CDec(Kabelstrecke.EinfacheLaenge_m))
                erstereslaufen = False
            Else
                Dim booHatWert As Boolean = False
                For intI As Integer = 0 To retList.Count - 1
                    If (retList(intI) = Kabelstrecke.EinfacheLaenge_m) Then
                        booHatWert = True
                        Exit For
                    End If
                Next
                If Not booHatWert Then
                    retList.Add(CDec(Kabelstrecke.EinfacheLaenge_m))
                End If
            End If
        Next
        ' Sorting after collection means the insertion order of the runs does not affect the combo
        ' order.
        retList.Sort()
        Return retList
    End Function

#End Region

#Region "/// FILL LISTVIEW ///"
    ''' <summary>
    ''' Builds one row for a run: column 0 shows p_indexcombo + 1, and columns 1 to 3 carry embedded
    ''' controls whose names end in p_indexcombo.
    ''' </summary>
    Private Sub filllv(ByVal p_indexcombo As Integer, ByVal p_KabelStrecke As IStrecke)

        Dim cbQuerschnitt As Galnelio.Controls.ComboBox
        Dim cbKabeltyp As Galnelio.Controls.ComboBox
        Dim strLaenge As String
        Dim strQuerschnitt As String
        Dim liVi As ListViewItem
        Dim TextBoxEinfacheKabelLaenge As TextBoxMaskedLanguage
        Dim cbLaenge As Galnelio.Controls.ComboBox
        Dim objCombo As Galnelio.Controls.ComboBox
        Dim decLaenge As Decimal
        Dim intI As Integer
        Dim intJ As Integer
        Dim intK As Integer
        Dim intcn As Integer
        Dim intEinfacheLaenge_m As Double
        Dim objEmbedded As Galnelio.Controls.ListView.EmbeddedControl

        intcn = p_indexcombo + 1

        liVi = New ListViewItem(intcn.ToString)
        ' The row keeps the run in its Tag, so the run can be reached from the row later.
        liVi.Tag = p_KabelStrecke

        intEinfacheLaenge_m = p_KabelStrecke.EinfacheLaenge_m
        strLaenge = intEinfacheLaenge_m.ToString("")
        strQuerschnitt = CType(p_KabelStrecke.StringstreckeCopy.Kabelquerschnitt_mm2, String)

        'Länge (1) je nach Meterware
        If m_isMeterware Then
            liVi.SubItems.Add(strLaenge)

            TextBoxEinfacheKabelLaenge = New TextBoxMaskedLanguage
            TextBoxEinfacheKabelLaenge.TextAlign = HorizontalAlignment.Right
            TextBoxEinfacheKabelLaenge.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
            TextBoxEinfacheKabelLaenge.MaxLength = 6
            ' Whole metres only, limited to 0..200, with the min/max check switched on.
            TextBoxEinfacheKabelLaenge.MaxWert = 200
            TextBoxEinfacheKabelLaenge.MinWert = 0
            TextBoxEinfacheKabelLaenge.PruefeMinMax = True
            ' The name ends with the row index after STR_SEPARATOR, which ties the control to this
            ' row; the other two combos use the same scheme.
            TextBoxEinfacheKabelLaenge.Name = STR_TEXTBOX_KABELLAENGE & STR_SEPARATOR & p_indexcombo.ToString
            TextBoxEinfacheKabelLaenge.Text = strLaenge
            AddHandler TextBoxEinfacheKabelLaenge.TextChanged, AddressOf tbKabellaenge_TextChanged
            AddHandler TextBoxEinfacheKabelLaenge.Leave, AddressOf tbKabellaenge_Leave
            ' The current item count is the position liVi will take once it is appended to the end
            ' of the list.
            lvVerkabelung.AddEmbeddedControl(CType(TextBoxEinfacheKabelLaenge, Control), liVi, liVi.SubItems(1), 1, lvVerkabelung.Items.Count)
        Else
            liVi.SubItems.Add("")

            cbLaenge = New Galnelio.Controls.ComboBox
            cbLaenge.Name = STR_COMBO_KABELLAENGE & STR_SEPARATOR & p_indexcombo.ToString
            cbLaenge.DropDownStyle = ComboBoxStyle.DropDownList
            ' Every run's length is offered, not only this run's, so a run can be set to any
            ' length already in use.
            For Each decLaenge In getListeKabelLaengen_m()
                cbLaenge.Items.Add(decLaenge.ToString(""))
            Next
            AddHandler cbLaenge.SelectedIndexChanged, AddressOf comboKabellaenge_SelectedIndexChanged
            lvVerkabelung.AddEmbeddedControl(CType(cbLaenge, Control), liVi, liVi.SubItems(1), 1, lvVerkabelung.Items.Count)

            objEmbedded = lvVerkabelung.GetEmbeddedControl(cbLaenge.Name)
            objCombo = CType(objEmbedded.Control, Galnelio.Controls.ComboBox)
            ' Preselects by text match with strLaenge; if no item text is equal, the combo stays
            ' without a selection.
            For intI = 0 To objCombo.Items.Count - 1
                If objCombo.Items(intI).ToString = strLaenge Then
                    objCombo.SelectedIndex = intI
                    Exit For
                End If
            Next

            objEmbedded = lvVerkabelung.GetEmbeddedControl(cbLaenge.Name)
            setComboDropDownBreite(CType(objEmbedded.Control, Galnelio.Controls.ComboBox))
        End If

        Dim decQuerschnitt As Decimal = 4
        ' Placeholder sub-item for column 2, which the cross-section combo covers.
        liVi.SubItems.Add(strLaenge)

        'Querschnitt (2)
        cbQuerschnitt = New Galnelio.Controls.ComboBox
        cbQuerschnitt.Name = STR_COMBO_KABELQUERSCHNITT & STR_SEPARATOR & p_indexcombo.ToString
        cbQuerschnitt.DropDownStyle = ComboBoxStyle.DropDownList

        ' The cross-section choices depend on the run's stored cross-section and its length.
        fillComboKabelquerschnittByKabellaenge(cbQuerschnitt, CDec(strQuerschnitt), CDec(strLaenge))
        AddHandler cbQuerschnitt.SelectedIndexChanged, AddressOf comboKabelQuerschnitt_SelectedIndexChanged
        lvVerkabelung.AddEmbeddedControl(CType(cbQuerschnitt, Control), liVi, liVi.SubItems(2), 2, lvVerkabelung.Items.Count)

        ' The stored cross-section is looked up by text; only when it is found is the
        ' cross-section handler run explicitly, with this combo as sender.
        For intJ = 0 To cbQuerschnitt.Items.Count - 1
            If cbQuerschnitt.Items(intJ).ToString = p_KabelStrecke.StringstreckeCopy.Kabelquerschnitt_mm2.ToString("") Then
                cbQuerschnitt.SelectedIndex = intJ
                decQuerschnitt = CDec(cbQuerschnitt.Items(intJ))
                comboKabelQuerschnitt_SelectedIndexChanged(cbQuerschnitt, New EventArgs())
                Exit For
            End If
        Next

        ' If the stored value is not offered, the first entry is taken instead; this needs the
        ' combo to hold at least one entry.
        If cbQuerschnitt.SelectedIndex = -1 Then
            cbQuerschnitt.SelectedIndex = 0
            decQuerschnitt = CDec(cbQuerschnitt.Items(0))
        End If

        liVi.SubItems.Add("")

        'Kabeltyp (3)
        cbKabeltyp = New Galnelio.Controls.ComboBox
        cbKabeltyp.Name = STR_COMBO_KABELTYP & STR_SEPARATOR & p_indexcombo.ToString
        cbKabeltyp.DropDownStyle = ComboBoxStyle.DropDownList

        ' For metre goods the type is shown but cannot be changed.
        If m_isMeterware Then
            cbKabeltyp.Enabled = False
        End If

        fillComboKabeltypenByKabelquerschnitt(cbKabeltyp, CDec(strQuerschnitt), CDec(strLaenge))
        ' If the stored cross-section yields no types, the list is refilled from the cross-section
        ' actually selected above, e.g. the fallback first entry.
        If cbKabeltyp.Items.Count = 0 Then
            fillComboKabeltypenByKabelquerschnitt(cbKabeltyp, CDec(cbQuerschnitt.SelectedItem), CDec(strLaenge))
            setComboDropDownBreite(cbKabeltyp)
        End If

        AddHandler cbKabeltyp.SelectedIndexChanged, AddressOf comboKabeltyp_SelectedIndexChanged
        lvVerkabelung.AddEmbeddedControl(CType(cbKabeltyp, Control), liVi, liVi.SubItems(3), 3, lvVerkabelung.Items.Count)

        ' The stored cable type is preselected by text; without a match no type is selected.
        For intK = 0 To cbKabeltyp.Items.Count - 1
            If cbKabeltyp.Items(intK).ToString = p_KabelStrecke.StringstreckeCopy.Kabeltyp Then
                cbKabeltyp.SelectedIndex = intK
                Exit For
            End If
        Next

        objEmbedded = lvVerkabelung.GetEmbeddedControl(cbKabeltyp.Name)
        setComboDropDownBreite(CType(objEmbedded.Control, Galnelio.Controls.ComboBox))

        ' Empty sub-items for columns 4 and 5.
        liVi.SubItems.Add("")
        liVi.SubItems.Add("")

        ' With a debugger attached an extra column shows the run number; this casts the run to
        ' Strecke.
        If Debugger.IsAttached Then
            liVi.SubItems.Add(CStr(CType(p_KabelStrecke, Galnelio.Auslegung.Verkabelung.Strecke).Nummer))
        End If

        lvVerkabelung.Items.Add(liVi)

        ' Runs after the row is added and links the cross-section combo to the run through its
        ' Nummer.
        setStreckeToEmbeddedControl(lvVerkabelung.GetEmbeddedControl(cbQuerschnitt.Name), CType(p_KabelStrecke, Galnelio.Auslegung.Verkabelung.Strecke).Nummer)

    End Sub

#End Region

End Class
