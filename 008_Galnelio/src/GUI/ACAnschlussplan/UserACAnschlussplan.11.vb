' Partial code-behind for the AC connection plan control: the check box and combo box handlers
' turn user choices into the control's own events, and a helper flags a voltage drop that is too
' high. Each combo handler does nothing while m_lookSchreibeWerte is set. Otherwise it turns the
' selected item into a Sicherungstyp, or passes the item as it is for the level combos, and raises
' the matching event. The NA-Schutz handler and setSpannungsfall both add or remove a shared error
' message through setErrorText and removeErrorText.
Imports System.Data.Common
Imports Galnelio
Imports Galnelio.Navigation
Imports Galnelio.Auslegung
Imports Galnelio.Interface.Typ
Imports Galnelio.Typ
Imports Galnelio.Lizenz
Imports Galnelio.Lizenz.Base
Imports Galnelio.Lizenz.Licenses
Imports Galnelio.BL


Imports Infragistics.Win.UltraWinChart


Namespace GUI.ACAnschlussplan
Partial Public Class UserACAnschlussplan
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable


#Region "Events"


    ''' <summary>
    ''' Event wenn NA-Schutz gewechselt wird 
    ''' </summary>
    Private Sub cbNASchutz_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cbNASchutz.CheckedChanged
        Dim l_leistung As Double

        ' The event goes out with the new check state before the power check, so listeners are
        ' told even when no connection point exists.
        RaiseEvent NASchutz_Changed(sender, cbNASchutz.isChecked)

        ' With no nearest connection point the check is skipped and any earlier NA-Schutz error
        ' stays as it was.
        If Not g_projekt.getNearestAnschlusspunktOfVerschaltung Is Nothing Then
            ' The three phase values are summed and divided by 1000. For example, 12000 + 10000 +
            ' 9000 gives 31, which reaches the threshold of 30.
            l_leistung = (g_projekt.getNearestAnschlusspunktOfVerschaltung.getLeistungPhase1 + _
                          g_projekt.getNearestAnschlusspunktOfVerschaltung.getLeistungPhase2 + _
                          g_projekt.getNearestAnschlusspunktOfVerschaltung.getLeistungPhase3) / 1000
            ' The error is set only when the sum is 30 or more and the box is unchecked. Checking
            ' the box, or a sum below 30, clears it.
            If l_leistung >= 30 AndAlso Not cbNASchutz.isChecked Then
                Me.setErrorText(msg_objNASchutzNichtGewaehlt)
            Else
                Me.removeErrorText(msg_objNASchutzNichtGewaehlt)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Wenn Combo HV-Sicherungsart wechselt
    ''' </summary>
    Private Sub comboSicherungArtHV_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboSicherungArtHV.SelectedIndexChanged
        ' While m_lookSchreibeWerte is True the handler raises nothing, so changes made while it
        ' is set cause no events.
        If Not m_lookSchreibeWerte Then
            ' SCHMELZSICHERUNG is the fallback when no fuse type name matches the selected text.
            Dim l_sich As Sicherungstyp = Sicherungstyp.SCHMELZSICHERUNG
            For Each l_currSicherung As Sicherungstyp In Galnelio.Typ.bieteAlleSicherungstypen()
                ' Matching compares the enum's ToString with the item's text, and the first match
                ' ends the loop.
                If l_currSicherung.ToString = comboSicherungArtHV.SelectedItem.ToString Then
                    l_sich = l_currSicherung
                    Exit For
                End If

            Next
            RaiseEvent SicherungArt_AbHV_Changed(sender, l_sich)
        End If

    End Sub

    ''' <summary>
    ''' Wenn Combo Stufe für Zählerveränderung ändert
    ''' </summary>
    Private Sub comboSicherungStufenZaehler_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboSicherungStufenZaehler.SelectedIndexChanged
        If Not m_lookSchreibeWerte Then
            ' The selected item is passed on as an untyped object, with no conversion.
            RaiseEvent SicherungStufe_AbZaehler_Changed(sender, comboSicherungStufenZaehler.SelectedItem)
        End If

    End Sub

    ''' <summary>
    ''' Wenn Sicherungsart ab Zähler wechselt
    ''' </summary>
    Private Sub comboSicherungArtZaehler_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboSicherungArtZaehler.SelectedIndexChanged
        If Not m_lookSchreibeWerte Then
            ' Same lookup as for the HV combo: name match against all fuse types, falling back to
            ' SCHMELZSICHERUNG.
            Dim l_sich As Sicherungstyp = Sicherungstyp.SCHMELZSICHERUNG
            For Each l_currSicherung As Sicherungstyp In Galnelio.Typ.bieteAlleSicherungstypen()
                If l_currSicherung.ToString = comboSicherungArtAbZaehler.SelectedItem.ToString Then
                    l_sich = l_currSicherung
                    Exit For
                End If

            Next
            RaiseEvent SicherungArt_AbZaehler_Changed(sender, l_sich)
        End If

    End Sub

    ''' <summary>
    ''' Wenn Stufe Zähler verändert 
    ''' </summary>
    Private Sub comboSicherungStufenNachZaehler_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboSicherungStufenNachZaehler.SelectedIndexChanged
        If Not m_lookSchreibeWerte Then
            ' As with the meter-level combo, the raw selected item is forwarded only when values
            ' are not being written.
            RaiseEvent SicherungStufe_NachZaehler_Changed(sender, comboSicherungStufenNachZaehler.SelectedItem)
        End If
    End Sub

    ''' <summary>
    ''' Wenn Sicherung WR wechselt 
    ''' </summary>
    Private Sub comboSicherungArtNachZaehler_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboSicherungArtNachZaehler.SelectedIndexChanged
        If Not m_lookSchreibeWerte Then
            ' The fallback type is raised when no type name equals the selected text.
            Dim l_sich As Sicherungstyp = Sicherungstyp.SCHMELZSICHERUNG

            For Each l_currSicherung As Sicherungstyp In Galnelio.Typ.bieteAlleSicherungstypen()
                If l_currSicherung.ToString = comboSicherungArtWR.SelectedItem.ToString Then
                    l_sich = l_currSicherung
                    Exit For
                End If

            Next
            RaiseEvent SicherungArt_NachZaehler_Changed(sender, l_sich)
        End If

    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Prüft, ob der Spannungsabfall den Richtwert überschreitet
    ''' </summary>
    Private Sub setSpannungsfall(ByVal p_spannungsabfall As Decimal, ByVal p_index As Integer)
        Dim l_maxabfall

        ' The guideline value is read from the application settings on each call.
        l_maxabfall = g_SettingsApplication.getAnschlussplan.RichtwertAbfall
        ' The comparison is strict, so a drop exactly equal to the guideline removes the error.
        If p_spannungsabfall > l_maxabfall Then
            Me.setErrorText(msg_objSpannungsabfallZuHoch)
        Else
            Me.removeErrorText(msg_objSpannungsabfallZuHoch)
        End If


    End Sub

#End Region


End Class
End Namespace
