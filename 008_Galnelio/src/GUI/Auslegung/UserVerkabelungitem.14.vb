' Opens the cable-selection dialog for one connection between a start and an end peripheral, then
' turns the user's confirmed choices into a new cable-route list. The cable chosen for each row is
' read back from the dialog's list-view controls, which are looked up by a name constant plus the
' row index. The results are not computed here. They are passed on through the
' setzeKabelstreckeundBerechneWerte event with setzeBerechneteWerte as the callback, so the
' event's handler can compute values and send them back. Cancelling raises no event.
Imports Galnelio
Imports Galnelio.Auslegung


Namespace GUI.Auslegung
Partial Public Class UserVerkabelungitem
    Inherits UserAuslegungItem

#Region "Event Delegates"

#End Region

#Region "Methoden"


    ''' <summary>
    ''' öffnet den eingabedialog für die verkabelung
    ''' </summary>
    ''' <param name="p_ueberschrift">Verkabelungsname</param>
    ''' <param name="p_kabelStrecke">alle kabel, die ausgewählt werden können</param>
    ''' <param name="p_momentaneKabelstreckenliste">bereits gewählte kabelstrecke für das übergebene ende und verkabelung</param>
    ''' <param name="p_startId">kabelstartende</param>
    ''' <param name="p_endId">kabelendende</param>
    Public Sub setzeGueltigeKabel(ByVal p_ueberschrift As String, _
                                  ByVal p_kabelStrecke As List(Of Galnelio.Auslegung.Verkabelung.Strecke), _
                                  ByVal p_momentaneKabelstreckenliste As Galnelio.Auslegung.Verkabelung.StreckeList, _
                                  ByVal p_startId As Typ.PerepherieIndex, _
                                  ByVal p_endId As Typ.PerepherieIndex, _
                                  ByVal P_spannungsabfaelle As Dictionary(Of Integer, List(Of Double)), _
                                  ByVal p_energieverluste As Dictionary(Of Integer, List(Of Double)), _
                                  ByVal p_ver As Galnelio.Auslegung.Verschaltung)
        ' With no cable list, no dialog opens and no event is raised.
        If (Not p_kabelStrecke Is Nothing) Then
            ' m_gueltigeKabel holds the list of the last dialog (empty at first). It is replaced by a fresh copy,
            ' so the dialog works on its own list.
            m_gueltigeKabel.Clear()
            m_gueltigeKabel = Nothing
            m_gueltigeKabel = New List(Of Galnelio.Auslegung.Verkabelung.Strecke)
            m_gueltigeKabel.AddRange(p_kabelStrecke)
            ' The dialog gets the copy, so changes it makes to the list don't reach the caller's
            ' p_kabelStrecke.
            Dim daste1 As New FrmVerkabelung(ParentForm, p_ueberschrift, m_gueltigeKabel, p_momentaneKabelstreckenliste, P_spannungsabfaelle, p_energieverluste, p_ver)

            daste1.ShowDialog()
            ' The list is created before the result is known, but it is only filled and passed on
            ' after OK. It carries the raw values of the two ends.
            Dim kabelstreckenList As New Galnelio.Auslegung.Verkabelung.StreckeList(p_startId.getWert(), p_endId.getWert())
            'wenn abbrechen berechnung wiederholen nicht nötig, 
            'da das von der letzten berechn. hier alte werte gesetzt werden
            If daste1.DialogResult = System.Windows.Forms.DialogResult.OK Then

                ' Each list-view row stands for one cable section. Row 2, for example, has its
                ' combo box under cmbKabeltyp & "2" and its length box under txtEinfacheLaengeID &
                ' "2".
                For index As Integer = 0 To daste1.lvKabelstrecken.Items.Count - 1
                    Dim cmbKabeltyp As Galnelio.Controls.ListView.EmbeddedControl = daste1.lvKabelstrecken.GetEmbeddedControl(RESOURCES.GUI_CONST.cmbKabeltyp & index.ToString)
                    If Typ.Base.Equals(CType(CType(cmbKabeltyp.Control, Galnelio.Controls.ComboBox).SelectedItem, Galnelio.Auslegung.Verkabelung.Strecke).StreckenTyp, Typ.Strecke.METERWARE) Then
                        cmbKabeltyp = daste1.lvKabelstrecken.GetEmbeddedControl(RESOURCES.GUI_CONST.cmbKabeltyp & index.ToString)
                        ' Meter-ware cable is copied so that setting this row's own length and
                        ' DachID doesn't change the shared entry offered in the combo box.
                        Dim kabel As Galnelio.Auslegung.Verkabelung.Strecke = CType(CType(cmbKabeltyp.Control, Galnelio.Controls.ComboBox).SelectedItem, Galnelio.Auslegung.Verkabelung.Strecke).copy()
                        Dim txtEingabe As Galnelio.Controls.ListView.EmbeddedControl = daste1.lvKabelstrecken.GetEmbeddedControl(RESOURCES.GUI_CONST.txtEinfacheLaengeID & index.ToString)
                        ' An empty length box leaves the copy with the length and DachID it
                        ' already had, and the copy is still added.
                        If Not String.IsNullOrEmpty(CType(txtEingabe.Control, Galnelio.Controls.TextBoxMaskedLanguage).Text) Then
                            txtEingabe = daste1.lvKabelstrecken.GetEmbeddedControl(RESOURCES.GUI_CONST.txtEinfacheLaengeID & index.ToString)
                            kabel.EinfacheLaenge_m = CDbl(CType(txtEingabe.Control, Galnelio.Controls.TextBoxMaskedLanguage).Text)
                            ' DachID comes from the Strecke stored in the row's Tag, not from the
                            ' cable selected in the combo box.
                            kabel.DachID = CType(daste1.lvKabelstrecken.Items(index).Tag, Galnelio.Auslegung.Verkabelung.Strecke).DachID
                        End If
                        kabelstreckenList.addStrecke(CType(kabel, Galnelio.Interface.Elektrik.IStrecke))
                    Else
                        cmbKabeltyp = daste1.lvKabelstrecken.GetEmbeddedControl(RESOURCES.GUI_CONST.cmbKabeltyp & index.ToString)
                        ' Other cable types are added as the selected object itself, with no copy
                        ' and no length taken from the row.
                        kabelstreckenList.addStrecke(CType(CType(cmbKabeltyp.Control, Galnelio.Controls.ComboBox).SelectedItem, Galnelio.Interface.Elektrik.IStrecke))
                    End If
                Next
                ' m_VerschaltungsIndex tells the handler which connection the list belongs to.
                RaiseEvent setzeKabelstreckeundBerechneWerte(Me, AddressOf setzeBerechneteWerte, kabelstreckenList, m_VerschaltungsIndex, p_startId, p_endId)
            End If
            ' The dialog is disposed after both OK and cancel, once all row controls have been
            ' read.
            daste1.Dispose()
        End If

    End Sub


#End Region

End Class
End Namespace
