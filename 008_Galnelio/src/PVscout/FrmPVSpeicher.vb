' Event handlers for a form that edits one PV storage article, linking it to inverters and setting
' its string limits. Checking or unchecking an inverter in the compatibility list marks that
' inverter, adds or removes the current article number in its combinable storage list, and files
' it in one of two shared inverter lists. Other handlers tie the string voltage and current text
' boxes to their checkboxes and switch buttons depending on whether the compatibility list is
' enabled.
#Region "Imports"

Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Typ.ModulArt
Imports System.Windows.Forms
Imports Galnelio.Forms
Imports Galnelio.Artikel
Imports Galnelio.Typ
Imports Galnelio.Lizenz
Imports Galnelio.Serialisation
Imports Galnelio.Lastberechnung

#End Region

Partial Public Class FrmPVSpeicher
    Inherits FrmDatabase


    ''' <summary>
    ''' Ignores the event when the list is disabled, the state is unchanged, or the item has no
    ''' inverter in its Tag; otherwise it updates the inverter and re-files it.
    ''' </summary>
    Private Sub lv_WRKompatiblitaet_ItemCheckd(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs)
        Dim Wechselrichter As Wechselrichter
        Dim currentItetmchange As Boolean

        If Not Me.lv_WRKompatiblitaet.Enabled Then
            Exit Sub
        End If

        If e.NewValue = e.CurrentValue Then
            Exit Sub
        End If

        If Me.lv_WRKompatiblitaet.Items.Item(e.Index) Is Nothing Then
            Exit Sub
        End If

        If Me.lv_WRKompatiblitaet.Items.Item(e.Index).Tag Is Nothing Then
            Exit Sub
        End If

        Wechselrichter = Me.lv_WRKompatiblitaet.Items.Item(e.Index).Tag

        If Wechselrichter Is Nothing Then
            Exit Sub
        End If

        ' Defaults to the MelvaTo list; only an earlier place in the user list turns this off.
        currentItetmchange = True

        ' Remove first so the inverter sits in exactly one list. It stays in the user list if it
        ' was already there; otherwise it goes to the MelvaTo list.
        If m_WechselrichterListBenutzer.Contains(Wechselrichter) Then
            currentItetmchange = False
            m_WechselrichterListBenutzer.Remove(Wechselrichter)
        End If

        If m_WechselrichterListMelvaTo.Contains(Wechselrichter) Then
            m_WechselrichterListMelvaTo.Remove(Wechselrichter)
        End If

        ' Created on demand so the Add and RemoveAll below never run on Nothing.
        If Wechselrichter.KombinierbarePvSpeicher Is Nothing Then
            Wechselrichter.KombinierbarePvSpeicher = New List(Of String)
        End If

        If e.NewValue = CheckState.Checked Then
            Wechselrichter.Kompatibel = True
            Wechselrichter.KombinierbarePvSpeicher.Add(m_aktuelzuEditierendesPVSpeicher.Artikelnummer)
        Else
            Wechselrichter.Kompatibel = False
            ' Unchecking drops only the current article number from the combinable storage
            ' entries.
            Wechselrichter.KombinierbarePvSpeicher.RemoveAll(Function(s) s = m_aktuelzuEditierendesPVSpeicher.Artikelnummer)
        End If

        If currentItetmchange Then
            m_WechselrichterListMelvaTo.Add(Wechselrichter)
        Else
            m_WechselrichterListBenutzer.Add(Wechselrichter)
        End If

    End Sub

    Private Sub cbBeachteMaxStrangSpannung_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Unchecking disables the box and resets it to 0, so a disabled field never keeps an old
        ' value.
        Me.tb_MaxStrangspannung.Enabled = Me.cbBeachteMaxStrangSpannung.Checked
        If Not Me.tb_MaxStrangspannung.Enabled Then
            Me.tb_MaxStrangspannung.SetValue(0)
        End If

    End Sub


    Private Sub cbBeachteMaxStrangstrom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.tb_MaxStrangStrom.Enabled = Me.cbBeachteMaxStrangstrom.Checked
        If Not Me.tb_MaxStrangStrom.Enabled Then
            Me.tb_MaxStrangStrom.SetValue(0)
        End If

    End Sub


    ''' <summary>
    ''' Setting Checked raises the list's ItemCheck event for each item that changes, so the
    ''' compatibility handler, where attached, updates every inverter as a manual uncheck would.
    ''' </summary>
    Private Sub buNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim lvitem As ListViewItem

        For Each lvitem In Me.lv_WRKompatiblitaet.Items
            lvitem.Checked = False
        Next


    End Sub


    Private Sub buSave_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' All visibility here follows the list's Enabled state: an enabled list shows the edit
        ' button, a disabled one shows reset, default and country release. The edit button sits 10
        ' pixels right of buCloseEdit at the same top, takes its preferred height, and has its
        ' width fixed at 105.
        Me.buEditNichtEigenePVSpeicher.Visible = Me.lv_WRKompatiblitaet.Enabled
        Me.buEditNichtEigenePVSpeicher.Left = Me.buCloseEdit.Left + Me.buCloseEdit.Width + 10
        Me.buEditNichtEigenePVSpeicher.Size = Me.buEditNichtEigenePVSpeicher.PreferredSize
        Me.buEditNichtEigenePVSpeicher.Width = 105
        Me.buEditNichtEigenePVSpeicher.Top = Me.buCloseEdit.Top
        Me.buReset.Visible = Not Me.lv_WRKompatiblitaet.Enabled
        Me.buDefaultPVSpeicher.Visible = Not Me.lv_WRKompatiblitaet.Enabled
        Me.buLaenderfreigabe.Visible = Not Me.lv_WRKompatiblitaet.Enabled
    End Sub

    Private Sub lvListeOverview_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.buEdit_Click(sender, e)
    End Sub

    ''' <summary>
    ''' An AC system clears and locks the string voltage checkbox; other systems only re-enable it,
    ''' leaving it unchecked.
    ''' </summary>
    Private Sub comboSystemArt_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Object.Equals compares the boxed selected entry (the list holds the enum values) and tolerates Nothing.
        If Object.Equals(Me.comboSystemArt.SelectedItem, PVSpeicherBerechnungssystem.AC_SYSTEM) Then
            Me.cbBeachteMaxStrangSpannung.Checked = False
            Me.cbBeachteMaxStrangSpannung.Enabled = False
        Else
            Me.cbBeachteMaxStrangSpannung.Enabled = True
        End If
    End Sub


End Class
