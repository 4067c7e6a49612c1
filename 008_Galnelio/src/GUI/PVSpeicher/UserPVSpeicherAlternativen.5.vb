' Shows the figures of one PV combination with battery storage and lets the user step through the
' alternatives. schreibeWerteAufGui clones the given list and finds the position of the current
' combination by Equals, which gives m_index. It then calls zeichneDieGeschriebenenWerte, which
' reads the item at m_index, fills the result labels and then hands over to the base drawing. When
' there is no list or no item, the labels go back to 0 instead. getDetailButtonVerbrauch builds
' one details button per index, and every such button is wired to the same click handler.
Imports Galnelio

Namespace GUI.PVSpeicher
Partial Public Class UserPVSpeicherAlternativen
    Inherits UserPVSpeicherErgebnis
    Implements Galnelio.Navigation.IControlUserMainFrame

#Region "Member"

#End Region

#Region "Components Initialization"

    ''' <summary>
    ''' Name and Tag carry the index: p_Index 3 gives "butDetailsVerbrauch3" and "Verbrauch_3". Each
    ''' button created here is subscribed to ButtonDetailsVerbrauch_Clicked.
    ''' </summary>
    Private Function getDetailButtonVerbrauch(ByVal p_Index As Integer) As Control
        Dim uiButtonDetails As New Galnelio.Controls.ButtonLanguage
        With uiButtonDetails

            .Name = "butDetailsVerbrauch" & CStr(p_Index)
            .Tag = "Verbrauch_" & CStr(p_Index)

            .TextKey = "'...'"

            .XMLSprachcodeDescription = "CodeGUIButtonVerbrauchDetails"

            .BackColor = Color.Transparent

            .Cursor = Cursors.Hand

            .SetTextAdjustToSize = True

            .Size = New Size(27, 22)

            AddHandler .Clicked, AddressOf ButtonDetailsVerbrauch_Clicked

        End With
        Return uiButtonDetails
    End Function
    ''' <summary>
    ''' Prüft, ob Items in der Liste vorhanden sind.
    ''' </summary>
    ''' <returns><c>true</c> wenn mindestens 1 Kombination vorhanden ist, sonst false.</returns>
    Private Function checkItemsExist() As Boolean
        ' testen ob die Liste gefüllt ist, d.h. es Einträge gibt
        If Me.lvListe.Items.Count > 0 Then
            checkItemsExist = True
        Else
            checkItemsExist = False
        End If
    End Function

#End Region

#Region "writeFunction"


    ''' <summary>
    ''' The current combination decides whether anything is stored. p_kombinationListe is only read
    ''' here and only used through its clone.
    ''' </summary>
    Public Overrides Sub schreibeWerteAufGui(ByRef p_kombinationListe As Galnelio.Auslegung.Kombination.DataList, ByVal p_aktuelleKombination As Galnelio.Auslegung.Kombination.Data)

        'Kombination mit Akkuspeicher
        If Not p_aktuelleKombination Is Nothing Then
            Me.m_KombinationMitAkkuList = CType(p_kombinationListe.Clone(), Galnelio.Auslegung.Kombination.DataList)
        Else
            ' Without a current combination the stored list is cleared and the method returns
            ' before redrawing, so the labels keep their previous contents.
            Me.m_KombinationMitAkkuList = Nothing
            Exit Sub
        End If

        ' This is the count, one past the last valid index: three combinations give 3, with valid
        ' indices 0 to 2.
        m_maxIndex = Me.m_KombinationMitAkkuList.getKombinationen.Count
        ' Die Suche beginnt an der ersten Kombination der neuen Liste, nicht am Index einer früheren.
        Me.m_index = 0

        ' With zero or one combination, m_index stays 0.
        If Me.m_KombinationMitAkkuList.getKombinationen.Count > 1 Then

            If Not Me.m_KombinationMitAkkuList Is Nothing AndAlso Me.m_KombinationMitAkkuList Is p_kombinationListe Then

                m_index = 0

            Else

                ' Ist ein GUI-spezifischer Index.
                Dim i As Int32 = 0

                ' Walks the list up to the current combination and sets m_index and m_indexStart to its
                ' position. Example: current at position 2 gives 2; current not found leaves m_index at 0.
                For Each kombi As Galnelio.Auslegung.Kombination.Data In p_kombinationListe.getKombinationen

                    ' Compared by value, as the result page does: an opened project's selection is
                    ' read back apart from the list that holds its equal.
                    If Not kombi.Equals(p_aktuelleKombination) Then

                        ' i counts the combinations passed so far, so it equals the position of
                        ' the next element.
                        i += 1
                    Else
                        Me.m_index = i
                        ' m_indexStart only changes when a match is found; otherwise it keeps its
                        ' earlier value.
                        Me.m_indexStart = i
                        Exit For
                    End If

                Next

            End If

        End If

        ' The redraw also runs for lists of zero or one combination, with m_index at 0.
        Me.zeichneDieGeschriebenenWerte()
    End Sub

    Protected Overrides Sub zeichneDieGeschriebenenWerte()
        ' Any exception while reading or formatting is caught and dropped, so the labels can end
        ' up partly updated.
        Try

            ' AndAlso keeps Item from being called on a missing list. Both the list and the entry
            ' at m_index must exist before the figures are shown.
            If Not Me.m_KombinationMitAkkuList Is Nothing AndAlso Not Me.m_KombinationMitAkkuList.Item(Me.m_index) Is Nothing Then
                'Mit Akku

                Me.m_maxIndex = Me.m_KombinationMitAkkuList.getKombinationen.Count

                Me.labPR.GroupingActive = True
                ' The performance ratio uses the shared irradiance-frequency array, the
                ' temperature array and the factor from ModPVscout.getAbriegelungsfaktor.
                Me.labPR.Value = CStr(Galnelio.Auslegung.ErtragsberechnungHaufigkeiten.getPerfomanceRation_Kombinaion_Prozent(Me.m_KombinationMitAkkuList.Item(Me.m_index), ModPVscout.getEinstrahlungsHaeufigkeitenarray, ModPVscout.getTemperatrurarray, ModPVscout.getAbriegelungsfaktor()))

                Me.labGesamtLeistung.GroupingActive = True
                ' Dividing the kWh result by 1000 shows the total yield in MWh.
                Me.labGesamtLeistung.Value = CStr(Me.m_KombinationMitAkkuList.Item(Me.m_index).getGesamtErtrag_kWh(False) / 1000)

                Me.labLeistungsverhaeltnis.GroupingActive = True

                Dim versorgungsgrad As Decimal
                ' The project's Versorgungsgrad goes into the ratio calculation and is converted
                ' to Double for the call.
                versorgungsgrad = ModPVscout.g_projekt.Versorgungsgrad

                Me.labLeistungsverhaeltnis.Value = CStr(Me.m_KombinationMitAkkuList.Item(Me.m_index).getLeistungsverhaeltnis(True, True, CDbl(versorgungsgrad)))

                Me.labSpezErtrag.GroupingActive = True
                Me.labSpezErtrag.Value = CStr(Galnelio.Auslegung.ErtragsberechnungHaufigkeiten.getSpezifischenErtrag_Kombinaion_kWh_Pro_kW(Me.m_KombinationMitAkkuList.Item(Me.m_index), ModPVscout.getEinstrahlungsHaeufigkeitenarray, ModPVscout.getTemperatrurarray, ModPVscout.getAbriegelungsfaktor()))

                Me.labAnzahlWR.GroupingActive = True
                Me.labAnzahlWR.Value = CStr(Me.m_KombinationMitAkkuList.Item(Me.m_index).getAnzahlWechselrichter())

                Me.labAnzahlModule.GroupingActive = True
                Me.labAnzahlModule.Value = CStr(Me.m_KombinationMitAkkuList.Item(Me.m_index).getAnzahlModule(False))

                ' The yield diagram button is only shown when its release flag is set. The empty
                ' branch below hides it again.
                If MainFrameGUIFreigabe.isDiagrammErtragFreigegeben Then
                    Me.btnDiagramm_Ertrag.Visible = True
                End If

                Me.labPhasenschieflast.GroupingActive = True
                ' Like the total yield, the phase imbalance is divided by 1000 for display.
                Me.labPhasenschieflast.Value = CStr(Me.m_KombinationMitAkkuList.Item(Me.m_index).getPhasenschieflast(True) / 1000)

                Me.btnAkkuPie.Refresh()

                ' The base class draws only after all labels here are filled, and only in this
                ' branch.
                MyBase.zeichneDieGeschriebenenWerte()

            Else

                ' In the empty case the list entries are removed and each label gets the text
                ' value 0 with grouping switched off.
                Me.RemoveItems()

                Me.labPR.GroupingActive = False
                Me.labPR.TextKeyValue = CStr(0)

                Me.labGesamtLeistung.GroupingActive = False
                Me.labGesamtLeistung.TextKeyValue = CStr(0)

                Me.labPhasenschieflast.GroupingActive = False
                Me.labPhasenschieflast.TextKeyValue = CStr(0)

                Me.labLeistungsverhaeltnis.GroupingActive = False
                Me.labLeistungsverhaeltnis.TextKeyValue = CStr(0)

                Me.labSpezErtrag.GroupingActive = False
                Me.labSpezErtrag.TextKeyValue = CStr(0)

                Me.labAnzahlWR.GroupingActive = False
                Me.labAnzahlWR.TextKeyValue = CStr(0)

                Me.labAnzahlModule.GroupingActive = False
                Me.labAnzahlModule.TextKeyValue = CStr(0)

                Me.btnDiagramm_Ertrag.Visible = False

            End If

        Catch ex As Exception
        End Try
    End Sub


#End Region

End Class

End Namespace
