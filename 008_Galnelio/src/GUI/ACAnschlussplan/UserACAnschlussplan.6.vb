' Fills and refreshes the inverter list and phase-power fields of the AC connection plan control
' from a plan object. createListeWechselrichterColumns sets the column order that the later fixed
' subitem indexes depend on: 5 is the cable length from the inverter and 7 is the voltage drop.
' When a cable-length textbox embedded in a row changes, its text is copied into the row and
' reported through Kabellaenge_AbWR_Changed. The row's voltage drop is then refreshed from the
' plan obtained by raising GetAnschlussPlan. The bulk refresh methods assume that list row i shows
' plan item i.
Imports Galnelio.Controls

Namespace GUI.ACAnschlussplan

    Partial Public Class UserACAnschlussplan
        Inherits Galnelio.UserControl


        ''' <summary>
        ''' Dividing by 1000 and multiplying back leaves the watt value unchanged, and "G29" prints
        ''' it without trailing zeros. For example, L1 2000, L2 3000 and L3 1500 show the total
        ''' "6500".
        ''' </summary>
        Private Sub SchreibeLeistungenAufPhase(p_Anschlussplan As Galnelio.ACAnschlussPlan.ACAnschlussPlan)

            Me.tbL1.Text = ((p_Anschlussplan.LeistungL1_W / 1000D) * 1000).ToString("G29")
            Me.tbL2.Text = ((p_Anschlussplan.LeistungL2_W / 1000D) * 1000).ToString("G29")
            Me.tbL3.Text = ((p_Anschlussplan.LeistungL3_W / 1000D) * 1000).ToString("G29")
            Me.tbSchieflast.Text = ((p_Anschlussplan.Schieflast_VA / 1000D) * 1000).ToString("G29")
            Me.tbLGesamt.Text = (((p_Anschlussplan.LeistungL1_W / 1000D) +
                                 (p_Anschlussplan.LeistungL2_W / 1000D) +
                                 (p_Anschlussplan.LeistungL3_W / 1000D)) * 1000).ToString("G29")

        End Sub

#Region "Wechselrichter"

        ''' <summary>
        ''' Clear removes items as well as columns, so rows must be refilled afterwards. The ten
        ''' fixed columns take indexes 0 to 9, with KABEL_ABWR_Meter at 5 and Spannungsabfall at 7.
        ''' </summary>
        Public Sub createListeWechselrichterColumns()

            lvWechselrichter.CheckBoxes = False
            lvWechselrichter.Clear()

            lvWechselrichter.Columns.Add(New Galnelio.Controls.ColumnHeader("#", 50, HorizontalAlignment.Left))
            lvWechselrichter.Columns.Add(New Galnelio.Controls.ColumnHeader(My.Resources.ACAnschlussplan_UserACAnschlussplan_Bezeichnung, 150, HorizontalAlignment.Left))
            lvWechselrichter.Columns.Add(New Galnelio.Controls.ColumnHeader(My.Resources.ACAnschlussplan_UserACAnschlussplan_KA_Typ, 30, HorizontalAlignment.Center))
            lvWechselrichter.Columns.Add(New Galnelio.Controls.ColumnHeader(My.Resources.ACAnschlussplan_UserACAnschlussplan_Cos, 30, HorizontalAlignment.Center))
            lvWechselrichter.Columns.Add(New Galnelio.Controls.ColumnHeader(My.Resources.ACAnschlussplan_UserACAnschlussplan_Spannungen, 30, HorizontalAlignment.Center))
            lvWechselrichter.Columns.Add(New Galnelio.Controls.ColumnHeader(My.Resources.ACAnschlussplan_UserACAnschlussplan_KABEL_ABWR_Meter, 100, HorizontalAlignment.Center))
            lvWechselrichter.Columns.Add(New Galnelio.Controls.ColumnHeader(My.Resources.ACAnschlussplan_UserACAnschlussplan_KABELIDS, 100, HorizontalAlignment.Center))
            lvWechselrichter.Columns.Add(New Galnelio.Controls.ColumnHeader(My.Resources.ACAnschlussplan_UserACAnschlussplan_Spannungsabfall, 100, HorizontalAlignment.Center))
            lvWechselrichter.Columns.Add(New Galnelio.Controls.ColumnHeader(My.Resources.ACAnschlussplan_UserACAnschlussplan_KABELLAENGEN, 100, HorizontalAlignment.Center))
            lvWechselrichter.Columns.Add(New Galnelio.Controls.ColumnHeader(My.Resources.ACAnschlussplan_UserACAnschlussplan_SchutzIds, 100, HorizontalAlignment.Center))
            ' Column 10 holds each row's sub-distribution choice, made where the plan has sub-distributions;
            ' it is shown third, in view beside the inverter's name.
            If CDbl(nudAnzahlUnterverteilungen.Text) >= 1 Then
                lvWechselrichter.Columns.Add(New Galnelio.Controls.ColumnHeader("Unterverteilung", 100, HorizontalAlignment.Center))
                lvWechselrichter.Columns(10).DisplayIndex = 2
            End If

            ' The serial-number column is added only when a plan exists and its Netzstand is above
            ' 0. It sits at index 11 when the sub-distribution column is present, otherwise at 10.
            If Not IsNothing(m_objPlanungsvariante.ACAnschlussplan) Then
                If m_objPlanungsvariante.ACAnschlussplan.Netzstand > 0 Then
                    lvWechselrichter.Columns.Add(New Galnelio.Controls.ColumnHeader(My.Resources.ACAnschlussplan_UserACAnschlussplan_Seriennummer, 100, HorizontalAlignment.Center))
                End If
            End If

        End Sub

        ''' <summary>
        ''' A placeholder list with one 680-pixel column whose header carries the no-results text.
        ''' </summary>
        Public Sub createEmptyListView()

            lvWechselrichter.CheckBoxes = False
            lvWechselrichter.Clear()

            lvWechselrichter.Columns.Add(New Galnelio.Controls.ColumnHeader(My.Resources.ACAnschlussplan_UserACAnschlussplan_keineRechenergebnisse, 680, HorizontalAlignment.Left))
        End Sub
#End Region

        ''' <summary>
        ''' Handles the cable-length textboxes embedded in the rows, whose names are
        ''' "tbKabellaengeAbWR" followed by the inverter ID.
        ''' </summary>
        Private Sub tbKabellaengeAbWR_TextChanged(sender As Object, e As EventArgs)

            ' While this flag is set, text written by code neither raises the event nor refreshes
            ' the voltage drop.
            If m_lookSchreibeWerte = True Then Exit Sub

            ' The embedded control is looked up by the textbox name, and appending "" turns a
            ' Nothing text into an empty string.
            Dim emCtrl As Galnelio.Controls.ListView.EmbeddedControl = lvWechselrichter.GetEmbeddedControl(CType(sender, TextBoxMaskedLanguage).Name)
            emCtrl.ItemToWriteText.Text = CType(sender, TextBoxMaskedLanguage).Text & ""

            Dim subitem As System.Windows.Forms.ListViewItem.ListViewSubItem = Nothing

            ' The row is found by comparing its top pixel with that of the control's target. The
            ' last match is kept, and subitem stays Nothing when no row matches.
            For index = 0 To lvWechselrichter.Items.Count - 1
                If lvWechselrichter.Items(index).Bounds.Top = emCtrl.ItemToWriteText.Bounds.Top Then
                    subitem = lvWechselrichter.Items(index).SubItems(5)
                End If
            Next

            ' For example, "tbKabellaengeAbWR12" yields inverter ID 12.
            Dim intWechselrichterID As Integer = CInt(Replace(CType(sender, TextBoxMaskedLanguage).Name, "tbKabellaengeAbWR", ""))

            Dim decLaengeNeu As Decimal = 0

            ' Empty or unparsable text is passed on as a length of 0.
            If Not Decimal.TryParse(CType(sender, TextBoxMaskedLanguage).Text, decLaengeNeu) Then
                decLaengeNeu = 0
            End If

            ' The event is raised before the refresh, so the voltage drop is read after listeners
            ' have handled the new length.
            RaiseEvent Kabellaenge_AbWR_Changed(Me, intWechselrichterID, decLaengeNeu, subitem)

            setSpannungsabfallLVWR(sender, emCtrl, intWechselrichterID, subitem)
        End Sub

        ''' <summary>
        ''' The plan item is chosen by p_WechselrichterID, while the target row is found by screen
        ''' position. That row's index is what setSpannungsfall receives.
        ''' </summary>
        Public Sub setSpannungsabfallLVWR(sender As Object, p_emCtrl As Galnelio.Controls.ListView.EmbeddedControl, p_WechselrichterID As Integer, p_ListViewSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem)

            Dim oap As Galnelio.ACAnschlussPlan.ACAnschlussPlan = Nothing
            Dim intWRID As Integer = 0
            Dim decSpannungsabfall As Decimal
            Dim subitem As System.Windows.Forms.ListViewItem.ListViewSubItem

            ' If no plan comes back through this event, the row is left unchanged.
            RaiseEvent GetAnschlussPlan(sender, oap, p_ListViewSubItem)

            If oap Is Nothing Then
                Exit Sub
            End If

            subitem = Nothing

            For index = 0 To lvWechselrichter.Items.Count - 1
                If lvWechselrichter.Items(index).Bounds.Top = p_emCtrl.ItemToWriteText.Bounds.Top Then
                    intWRID = index
                    subitem = lvWechselrichter.Items(index).SubItems(7)
                End If
            Next

            ' This is indexed by the ID taken from the textbox name, not by the row index found
            ' above.
            decSpannungsabfall = oap.m_arrACAnschlussplanWechselrichterItem(p_WechselrichterID).Spannungsabfall

            ' Der Spannungsabfall kann so hoch sein, dass er nicht sinnvoll darstellbar ist.
            ' Der Maximalwert wird hier gesetzt.
            If decSpannungsabfall > 100 Then
                decSpannungsabfall = 100
            End If

            ' A value of 2.50 shows as "2.5 %", and 137 shows as "100 %".
            subitem.Text = decSpannungsabfall.ToString("G29") & " %"

            ' The capped value is handed on together with the row position.
            setSpannungsfall(decSpannungsabfall, intWRID)

        End Sub

        ''' <summary>
        ''' Rewrites the voltage-drop column of every inverter row, reading plan item i for row i.
        ''' </summary>
        Public Sub setSpannungsabfallFuerAlleFelder_WR(sender As Object)
            Dim i As Integer

            Dim decSpannungsabfall As Decimal

            Dim oap As Galnelio.ACAnschlussPlan.ACAnschlussPlan = Nothing

            RaiseEvent GetAnschlussPlan(sender, oap, Nothing)

            If oap Is Nothing Then
                Exit Sub
            End If

            Dim subitem As System.Windows.Forms.ListViewItem.ListViewSubItem = Nothing

            For i = 0 To lvWechselrichter.Items.Count - 1
                decSpannungsabfall = oap.m_arrACAnschlussplanWechselrichterItem(i).Spannungsabfall

                ' Der Spannungsabfall kann so hoch sein, dass er nicht sinnvoll darstellbar ist.
                ' Der Maximalwert wird hier gesetzt.
                If decSpannungsabfall > 100 Then
                    decSpannungsabfall = 100
                End If

                lvWechselrichter.Items(i).SubItems(7).Text = decSpannungsabfall.ToString("G29") & " %"
            Next

        End Sub


        ''' <summary>
        ''' Does the same for column 3 of the sub-distribution list. It returns early when the plan
        ''' has no sub-distribution array.
        ''' </summary>
        Public Sub setSpannungsabfallFuerAlleFelder_UV(sender As Object)

            Dim decSpannungsabfall As Decimal

            Dim oap As Galnelio.ACAnschlussPlan.ACAnschlussPlan = Nothing

            RaiseEvent GetAnschlussPlan(sender, oap, Nothing)

            If oap Is Nothing Then
                Exit Sub
            End If

            If oap.m_arrACAnschlussplanUnterverteilungItem Is Nothing Then
                Exit Sub
            End If

            Dim subitem As System.Windows.Forms.ListViewItem.ListViewSubItem = Nothing

            For idx = 0 To lvUnterverteilung.Items.Count - 1
                decSpannungsabfall = oap.m_arrACAnschlussplanUnterverteilungItem(idx).Spannungsabfall

                ' Der Spannungsabfall kann so hoch sein, dass er nicht sinnvoll darstellbar ist.
                ' Der Maximalwert wird hier gesetzt.
                If decSpannungsabfall > 100 Then
                    decSpannungsabfall = 100
                End If

                lvUnterverteilung.Items(idx).SubItems(3).Text = decSpannungsabfall.ToString("G29") & " %"
            Next

        End Sub
    End Class


End Namespace
