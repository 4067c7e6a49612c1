#Region "Imports"

Imports Galnelio
Imports Galnelio.Controls
Imports System.ComponentModel

#End Region

Public Class FrmSettingsBillOfMaterialsExport

    Private m_arrTextKeys As String()

#Region "Events"


#Region "Form Load"

    Private Sub FrmSettingsBillOfMaterialsExport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Focus()
    End Sub

#End Region

#Region "OK Button and closing the dialog"

    Private Sub buAbbrechen_Click(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)

    End Sub


    Private Sub buOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

#End Region


#End Region

#Region "private help functions"

    ''' <summary>
    ''' fill the given combox and select an entry as active
    ''' </summary>
    ''' <param name="p_combo">the combo to fill</param>
    ''' <param name="p_selTextKey">the key of the text for the selection</param>
    ''' <remarks></remarks>
    Private Sub fillComboboxAndSelectKey(ByRef p_combo As ComboBoxLanguage, ByVal p_selTextKey As String)

        ' i is both the array index and the item index, because the combo is cleared and then
        ' filled in array order.
        Dim i, indexSel As Integer

        'clear the combobox
        p_combo.Items.Clear()

        ' -1 means no key matched; with duplicate keys the last match wins, since the loop never
        ' stops early.
        indexSel = -1

        'check the param
        If (m_arrTextKeys Is Nothing) Then

            ' The combo stays empty with no selection. A non-Nothing array needs at least one key,
            ' because the fallback selects index 0.
            Exit Sub
        End If

        'we dont need a default entry

        'fill
        For i = 0 To (Me.m_arrTextKeys.GetLength(0) - 1) Step 1

            'add all entries from the array
            p_combo.Items.Add(New ComboBoxItemLanguage(Me.m_arrTextKeys(i)))

            'check if we select the item
            If (Me.m_arrTextKeys(i) = p_selTextKey) Then

                'save the active entry
                indexSel = i

            End If

        Next

        'set the active entry
        If (indexSel <> -1) Then

            'found item
            p_combo.SelectedIndex = indexSel

        Else

            'select the first entry
            p_combo.SelectedIndex = 0

        End If

    End Sub

#End Region

End Class
