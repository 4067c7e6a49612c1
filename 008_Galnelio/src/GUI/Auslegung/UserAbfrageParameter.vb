' Edits a Galnelio.PVGenerator.Filter through two check boxes and a combo box of
' WechselrichterMontageort values, without keeping the filter itself. On setAktiv or ReloadMe the
' combo is refilled, and then WRFilterHolen is raised with schreibeWerteAufDieGui as a callback so
' the listener can push its current filter back into the controls. A user change to any of the
' three controls, and SaveMe, builds a new Filter from the controls and raises WRFilterChanged.
Imports Galnelio.Navigation
Imports Galnelio.Helper
Imports Galnelio.Style
Imports Galnelio.Typ

Namespace GUI.Auslegung

Partial Public Class UserAbfrageParameter
    Implements IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

    Public Sub schreibeMontageorteAufGui()

        ' Clearing first keeps repeated activations from duplicating entries, and it leaves no
        ' item selected until schreibeWerteAufDieGui picks one.
        Me.comboMontagort.Items.Clear()

        Dim testMontageort As Galnelio.Typ.WechselrichterMontageort

        For Each testMontageort In Galnelio.Typ.WechselrichterMontageort.getWRMontageort

            Me.comboMontagort.Items.Add(testMontageort)

        Next


    End Sub

    ''' <summary>
    ''' p_obj must not be Nothing, since it is dereferenced.
    ''' </summary>
    Public Sub schreibeWerteAufDieGui(ByVal p_obj As Galnelio.PVGenerator.Filter)

        ' The handlers are detached while the controls are set, so writing a filter back does not
        ' raise WRFilterChanged once per assignment and echo the value to its sender.
        RemoveHandler Me.chkBlitzschutz.CheckedChanged, AddressOf chkBlitzschutz_CheckedChanged
        RemoveHandler Me.chkUeberspannungsschutz.CheckedChanged, AddressOf chkUeberspannungsschutz_CheckedChanged
        RemoveHandler Me.comboMontagort.SelectedIndexChanged, AddressOf comboMontagort_SelectedIndexChanged

        Dim filter As Galnelio.PVGenerator.Filter = p_obj

        Me.chkBlitzschutz.Checked = filter.Blitzschutz
        Me.chkUeberspannungsschutz.Checked = filter.Ueberspannungsschutz

        Dim montageort As Galnelio.Typ.WechselrichterMontageort

        Dim i As Integer = 0

        ' Items are matched by their ToString text rather than by reference, and i counts
        ' positions because For Each gives none. For example, with items A, B and C and a filter
        ' whose Montageort prints as B, i is 1 at the match. If Montageort is Nothing or no text
        ' matches, the current selection is left unchanged.
        For Each montageort In Me.comboMontagort.Items

            If filter.Montageort IsNot Nothing AndAlso montageort.ToString = filter.Montageort.ToString Then
                Me.comboMontagort.SelectedIndex = i

                Exit For
            End If
            i += 1

        Next

        filter = Nothing

        AddHandler Me.chkBlitzschutz.CheckedChanged, AddressOf chkBlitzschutz_CheckedChanged
        AddHandler Me.chkUeberspannungsschutz.CheckedChanged, AddressOf chkUeberspannungsschutz_CheckedChanged
        AddHandler Me.comboMontagort.SelectedIndexChanged, AddressOf comboMontagort_SelectedIndexChanged

    End Sub


    Private Sub chkBlitzschutz_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBlitzschutz.CheckedChanged

        somethingChanged()

    End Sub


    Private Sub chkUeberspannungsschutz_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUeberspannungsschutz.CheckedChanged

        somethingChanged()

    End Sub

    Private Sub comboMontagort_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboMontagort.SelectedIndexChanged

        somethingChanged()

    End Sub

    Private Sub somethingChanged()


        ' SelectedItem is Nothing when no entry is selected, and CType then passes Nothing into
        ' the new Filter.
        RaiseEvent WRFilterChanged(Me, New Galnelio.PVGenerator.Filter(Me.chkBlitzschutz.Checked, Me.chkUeberspannungsschutz.Checked, CType(Me.comboMontagort.SelectedItem, Galnelio.Typ.WechselrichterMontageort)))


    End Sub

#Region "IReloadable"

    Public Sub ReloadMe() Implements Galnelio.Controls.IReloadable.ReloadMe

        schreibeMontageorteAufGui()
        ' The list is refilled before the callback is requested, because schreibeWerteAufDieGui
        ' can only select among items already present.
        RaiseEvent WRFilterHolen(Me, AddressOf schreibeWerteAufDieGui)

    End Sub

    Public Sub SaveMe() Implements Galnelio.Controls.IReloadable.SaveMe

        ' Saving republishes the current control state as a fresh Filter through the same path as
        ' a user edit.
        somethingChanged()

    End Sub

    Public Sub ResetMe() Implements Galnelio.Controls.IReloadable.ResetMe

        ' Unlike ReloadMe, this does not refill the combo, so it relies on items loaded by an
        ' earlier setAktiv or ReloadMe.
        RaiseEvent WRFilterHolen(Me, AddressOf schreibeWerteAufDieGui)

    End Sub

#End Region



    Public Delegate Sub WRFilterChangedEventHandler(ByVal sender As Object, ByVal p_WRFilter As Galnelio.PVGenerator.Filter)
    Public Event WRFilterChanged As WRFilterChangedEventHandler

    ''' <summary>
    ''' Its signature matches schreibeWerteAufDieGui, so a WRFilterHolen listener can call the
    ''' passed delegate with its filter.
    ''' </summary>
    Public Delegate Sub schreibeWert(ByVal p_WRFilter As Galnelio.PVGenerator.Filter)

    Public Delegate Sub WRFilterHolenEventHandler(ByVal sender As Object, ByVal func As UserAbfrageParameter.schreibeWert)
    Public Event WRFilterHolen As WRFilterHolenEventHandler

    Public Function showMenuItemMehrereDaecher() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.showMenuItemMehrereDaecher
        Return True
    End Function

    Public Sub setAktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setAktiv

        schreibeMontageorteAufGui()
        RaiseEvent WRFilterHolen(Me, AddressOf schreibeWerteAufDieGui)

        ' The control is made visible only after its values have been requested and written.
        Me.Visible = True

    End Sub

    Public Sub setDeaktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setDeaktiv
        Me.Visible = False
    End Sub

    Public Function allowToNavigate() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.allowToNavigate
        Return True
    End Function

    Public Function getDescription() As Galnelio.Controls.StatusMonitor.Message Implements Galnelio.Navigation.IControlUserMainFrame.getDescription
        Return Galnelio.Controls.StatusMonitor.Message.DESCSABFRAGEPARAMETÈR
    End Function

End Class
End Namespace
