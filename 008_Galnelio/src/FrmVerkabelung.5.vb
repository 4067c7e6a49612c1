' Event handlers for the cable-route list view, in which each row carries embedded combo boxes and
' text boxes for length, cable type and cross-section. Changing a length combo writes the
' selection into its cell. Unless the form is in Meterware mode, it also refills that row's
' cross-section and type combos. It then recomputes the row's voltage drop and energy loss from
' the per-metre tables m_arrSpannungsabfaelle and m_arrEnergieverluste, which are indexed first by
' DachID and then by position in m_arrKabelstrecken. Two buttons copy a value chosen in a header
' control into the matching embedded control of every row.
Imports Galnelio.Auslegung
Imports Galnelio.Artikel
Imports Galnelio.Dachzeichnung
Imports Galnelio.Statik
Imports Galnelio.Helper


Partial Public Class FrmVerkabelung
    Inherits FrmBase

#Region " Membervariablen "

#End Region

    ''' <summary>
    ''' The sender's selection is mirrored into its cell first. The cross-section combo is then
    ''' refilled for the new length, and the type combo is refilled for the current route's
    ''' cross-section and single length before a type is selected. Any exception raised here,
    ''' including in the recalculation, is caught and ignored by the empty Catch.
    ''' </summary>
    Private Sub comboKabellaenge_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            Dim emCtrl As Galnelio.Controls.ListView.EmbeddedControl = Nothing

            setEmCtrlName(sender, emCtrl)

            If Not m_isMeterware Then

                Dim emKabeltyp As Galnelio.Controls.ListView.EmbeddedControl = _
                    Me.lvKabelstrecken.EmbeddedControlByName(CStr(Me.getEmCtrlNameKabeltyp(CType(sender, Galnelio.Controls.ComboBox))))

                Dim emKabelquerschnitt As Galnelio.Controls.ListView.EmbeddedControl = _
                    Me.lvKabelstrecken.EmbeddedControlByName(CStr(Me.getEmCtrlNameKabelquerschnitt(CType(sender, Galnelio.Controls.ComboBox))))

                Dim cbKabeltyp As Galnelio.Controls.ComboBox = CType(emKabeltyp.Control, Galnelio.Controls.ComboBox)

                Dim kabelstrecke As PVscout.Artikel.KabelStrecke = _
                     CType(cbKabeltyp.SelectedItem, PVscout.Artikel.KabelStrecke)

                ' A type combo with no selected route skips the refill but still runs the
                ' recalculation below.
                If Not kabelstrecke Is Nothing Then

                    Me.fillComboKabelquerschnittByKabellaenge(emKabelquerschnitt.Control, kabelstrecke.Nennquerschnitt_mm2, CDec(CType(sender, Galnelio.Controls.ComboBox).SelectedItem))

                    Me.fillComboKabeltypenByKabelquerschnitt(emKabeltyp.Control, kabelstrecke.Nennquerschnitt_mm2, CDec(kabelstrecke.EinfacheLaenge_m))

                    Me.selectKabeltyp(CType(emKabeltyp.Control, Galnelio.Controls.ComboBox))

                End If

            End If

            ' The DachID comes from the Strecke stored in the Tag of the row whose index is taken
            ' from the sender's name.
            Me.setSpannungsabfallUndEnergieverluste(emCtrl, CType(Me.lvKabelstrecken.Items(CInt(Split(CType(sender, Galnelio.Controls.ComboBox).Name, "")(1))).Tag, Galnelio.Auslegung.Verkabelung.Strecke).DachID)

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' This only mirrors the selected type into its cell and triggers no recalculation. Unlike the
    ''' length handler it has no Try, so an exception from setEmCtrlName propagates.
    ''' </summary>
    Private Sub comboKabeltyp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim emCtrl As Galnelio.Controls.ListView.EmbeddedControl = Nothing

        setEmCtrlName(sender, emCtrl)

    End Sub

    ''' <summary>
    ''' The embedded control is looked up by the sender's name and handed back through the ByRef
    ''' parameter. A combo with no selected item throws on ToString.
    ''' </summary>
    Private Sub setEmCtrlName(ByVal sender As Object, ByRef r_emCtrl As Galnelio.Controls.ListView.EmbeddedControl)

        r_emCtrl = Me.lvKabelstrecken.EmbeddedControlByName(CType(sender, Galnelio.Controls.ComboBox).Name)

        r_emCtrl.ItemToWriteText.Text = CType(sender, Galnelio.Controls.ComboBox).SelectedItem.ToString() & [String].Empty

    End Sub

    ''' <summary>
    ''' The row is found by comparing each row's top edge with the top edge of the cell the embedded
    ''' control writes into, so the result depends on the rows' current on-screen layout.
    ''' </summary>
    Public Sub setSpannungsabfallUndEnergieverluste(ByVal p_emCtrl As Galnelio.Controls.ListView.EmbeddedControl, ByVal p_DachID As Integer)

        Dim streckenNummer As Decimal = 0
        Dim kabellaenge As Decimal = 0
        Dim itemSpannung As ListViewItem.ListViewSubItem = Nothing
        Dim itemEnergie As ListViewItem.ListViewSubItem = Nothing
        ' currentRowNumber is incremented before the match test, so currentRowNumber - 1 equals
        ' the index of the matched row.
        Dim currentRowNumber As Integer = 0

        For index As Integer = 0 To Me.lvKabelstrecken.Items.Count - 1

            'zeile zum schreiben
            currentRowNumber += 1

            '****************************************
            'Prüfen, ob richtige Zeile erwischt
            '****************************************
            If Not Me.lvKabelstrecken.Items(index).Bounds.Top = p_emCtrl.ItemToWriteText.Bounds.Top _
                Then Continue For

            ' Columns: 1 is length, 2 the cross-section, 4 is voltage drop, 5 is energy loss;
            ' non-numeric text makes CDec throw.
            streckenNummer = CDec(Me.lvKabelstrecken.Items(index).SubItems(2).Text)
            kabellaenge = CDec(Me.lvKabelstrecken.Items(index).SubItems(1).Text)

            itemSpannung = CType(Me.lvKabelstrecken.Items(index).SubItems(4), ListViewItem.ListViewSubItem)

            itemEnergie = CType(Me.lvKabelstrecken.Items(index).SubItems(5), ListViewItem.ListViewSubItem)

            Exit For

        Next

        ' If no row lines up with the control, nothing is written.
        If itemSpannung Is Nothing OrElse itemEnergie Is Nothing Then Exit Sub

        For streckenIndex As Integer = 0 To m_arrKabelstrecken.Count - 1

            ' Routes are matched by the cross-section in column 2 (the losses per metre depend on it
            ' alone), not by row position. A DachID missing from the maps throws.
            If Not m_arrKabelstrecken(streckenIndex).getQuerschnitt() = streckenNummer Then Continue For

            'Spannung pro Kabelstrecke
            If m_arrSpannungsabfaelle(p_DachID)(streckenIndex) * kabellaenge * 100 > 1 Then
                Me.lvKabelstrecken.Items(currentRowNumber - 1).ForeColor = Color.Red
            Else
                Me.lvKabelstrecken.Items(currentRowNumber - 1).ForeColor = Color.Black
            End If

            ' The displayed percentage is capped at 100, but the colour test above uses the
            ' uncapped value. The number format follows the current culture's separators.
            itemSpannung.Text = Math.Min(m_arrSpannungsabfaelle(p_DachID)(streckenIndex) * kabellaenge * 100, 100).ToString("#,##0.00") & ""

            'Energie pro Kabelstrecke
            itemEnergie.Text = (m_arrEnergieverluste(p_DachID)(streckenIndex) * kabellaenge).ToString("#,##0.00") & ""

        Next

    End Sub

    ''' <summary>
    ''' In Meterware mode the text box's value is written into every row whose control named
    ''' "comboKabeltyp" plus the row index is a masked text box. Otherwise the header length is
    ''' selected in each row's "comboKabelLaenge" combo.
    ''' </summary>
    Private Sub buKabelLaengeUebernehmen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim rowIndex As Integer
        Dim colIndex As Integer
        Dim targetColumn As Galnelio.Controls.ComboBox
        Dim indexTargetColumn As Integer
        Dim comboItem As String

        Dim emCtrlColKabeltyp As Galnelio.Controls.ListView.EmbeddedControl
        Dim emCtrlKabellaenge As Galnelio.Controls.ListView.EmbeddedControl

        'Meterware
        If m_isMeterware Then

            '*****************************************************
            'Kabellaenge --> hinzufügen bei Meterware 
            '*****************************************************
            If String.IsNullOrEmpty(Me.txtKabellaenge.Text) Then Exit Sub

            For rowIndex = 0 To Me.lvKabelstrecken.Items.Count - 1

                emCtrlColKabeltyp = Me.lvKabelstrecken.EmbeddedControlByName("comboKabeltyp" & rowIndex)

                If TypeOf (emCtrlColKabeltyp.Control) Is Galnelio.Controls.TextBoxMaskedLanguage Then

                    emCtrlKabellaenge = Me.lvKabelstrecken.EmbeddedControlByName("comboKabeltyp" & rowIndex)

                    TryCast(emCtrlKabellaenge.Control, Galnelio.Controls.TextBoxMaskedLanguage).Text = Me.txtKabellaenge.Text

                End If

            Next

        Else

            If String.IsNullOrEmpty(CStr(Me.comboKabellaenge.SelectedItem)) Then Exit Sub

            For colIndex = 0 To Me.lvKabelstrecken.Items.Count - 1

                emCtrlKabellaenge = Me.lvKabelstrecken.EmbeddedControlByName("comboKabelLaenge" & colIndex)

                If TypeOf (emCtrlKabellaenge.Control) Is Galnelio.Controls.ComboBox Then

                    emCtrlColKabeltyp = Me.lvKabelstrecken.EmbeddedControlByName("comboKabelLaenge" & colIndex)

                    targetColumn = TryCast(emCtrlColKabeltyp.Control, Galnelio.Controls.ComboBox)

                    indexTargetColumn = 0

                    ' Items are compared with Equals against the header selection. If an item
                    ' occurs twice, the last index wins, and a row without a matching item keeps
                    ' its current selection.
                    For Each comboItem In targetColumn.Items

                        If comboItem.Equals(Me.comboKabellaenge.SelectedItem) Then

                            'Item selektieren
                            targetColumn.SelectedIndex = indexTargetColumn

                        End If

                        indexTargetColumn = indexTargetColumn + 1

                    Next

                End If

            Next

        End If

    End Sub

    ''' <summary>
    ''' This follows the same matching scheme as the length branch above, using the header
    ''' cross-section combo and each row's combo found by the row index as its name. An empty header
    ''' selection exits without touching any row.
    ''' </summary>
    Private Sub buKabelQuerschnittUebernehmen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim rowIndex As Integer
        Dim targetColumn As Galnelio.Controls.ComboBox
        Dim indexTargetColumn As Integer
        Dim comboItem As String
        Dim emCtrlColKabelquerschnitt As Galnelio.Controls.ListView.EmbeddedControl
        Dim emKabelquerschnitt As Galnelio.Controls.ListView.EmbeddedControl

        If String.IsNullOrEmpty(CStr(Me.comboKabelQuerschnitt.SelectedItem)) Then Exit Sub

        For rowIndex = 0 To Me.lvKabelstrecken.Items.Count - 1

            emCtrlColKabelquerschnitt = Me.lvKabelstrecken.EmbeddedControlByName("" & rowIndex)

            If TypeOf (emCtrlColKabelquerschnitt.Control) Is Galnelio.Controls.ComboBox Then

                emKabelquerschnitt = Me.lvKabelstrecken.EmbeddedControlByName("" & rowIndex)

                targetColumn = TryCast(emKabelquerschnitt.Control, Galnelio.Controls.ComboBox)

                indexTargetColumn = 0

                For Each comboItem In targetColumn.Items

                    If comboItem.Equals(Me.comboKabelQuerschnitt.SelectedItem) Then

                        'Item selektieren
                        targetColumn.SelectedIndex = indexTargetColumn

                    End If

                    indexTargetColumn = indexTargetColumn + 1

                Next

            End If

        Next

    End Sub

    ''' <summary>
    ''' Each resize of the list view recomputes its column headers.
    ''' </summary>
    Private Sub lvKabelstrecken_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        resizeKabelstreckenHeader()
    End Sub
End Class
