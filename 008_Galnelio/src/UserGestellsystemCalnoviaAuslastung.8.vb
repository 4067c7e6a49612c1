#Region "Imports"

Imports Galnelio
Imports PVscout

Imports Calnovia.Typ
Imports Calnovia.Artikel
Imports Calnovia.Montagesysteme
Imports Galnelio.Typ.Dachkonstruktion

#End Region

Partial Public Class UserGestellsystemCalnoviaAuslastung
    Inherits Galnelio.UserControl

#Region "Dachhaken und Erklärungen"
    ''' <summary>
    ''' Sobald ein neuer Dachhaken ausgewählt wird tritt dieses Ereignis ein.
    ''' </summary>
    ''' <param name="p_sender"></param>
    ''' <param name="p_e"></param>
    ''' <remarks></remarks>
    Private Sub comboDachhaken_SelectedIndexChanged(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        ' Dachhaken typen:
        Dim dachhaken As Calnovia.Artikel.Haken = Nothing
        ' React only to changes the user makes in the combo box. When the list sets the combo's
        ' SelectedItem, the combo is not focused, so this returns and the two handlers do not
        ' trigger each other.
        If Not Me.comboDachhaken.Focused Then Return

        'Ausgewählter Dachhaken
        dachhaken = CType(Me.comboDachhaken.SelectedItem, Calnovia.Artikel.Haken)

        ' Passenden Haken in der Liste auswählen und anhaken, alle anderen abwählen
        For Each item As ListViewItem In Me.lvAuslastungBFM.Items
            If item IsNot Nothing Then
                ' Hooks are matched by Artikelnummer rather than by reference. Every item's Tag is
                ' assumed to hold a Haken.
                If CType(item.Tag, Calnovia.Artikel.Haken).Artikelnummer = dachhaken.Artikelnummer Then
                    item.Selected = True
                    item.Checked = True
                Else
                    item.Checked = False
                    item.Selected = False
                End If
            End If
        Next

        'Auslastung checken
        Me.PruefeAuslastung(dachhaken)

    End Sub
#End Region


    ''' <summary>
    ''' Wird ein Haken in der Liste angehakt, wird er als Dachhaken übernommen und seine Auslastung geprüft.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub lvAuslastungBFM_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs)
        If Me.lvAuslastungBFM.Focused Then
            ' Unchecking the other items below raises this event again; those calls end here.
            If Not e.Item.Checked Then
                Exit Sub
            End If

            e.Item.Selected = True
            ' This raises the combo's SelectedIndexChanged, which returns because the list holds
            ' focus.
            Me.comboDachhaken.SelectedItem = e.Item.Tag

            ' Gehe durch jeden Haken durch und überprüfe ob Anzahl ok
            Me.PruefeAuslastung(CType(e.Item.Tag, Calnovia.Artikel.Haken))

            ' Alle anderen Haken abwählen
            For Each item As ListViewItem In Me.lvAuslastungBFM.Items
                If item Is e.Item Then Continue For
                If item Is Nothing Then Continue For
                item.Checked = False
                item.Selected = False
            Next

        End If

    End Sub

End Class
