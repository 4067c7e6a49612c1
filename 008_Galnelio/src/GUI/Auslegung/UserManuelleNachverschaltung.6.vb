' Fills the MPP tracker list view with one row per tracker of the inverter in the given
' interconnection. Each row shows the tracker number, embedded editors for the strings on that
' tracker and the modules per string, an optional detail control in the extended view, and the
' computed peak power. Every embedded control is tied to a subitem column and the tracker index,
' so each empty subitem is added before its control is attached. After filling, the list restores
' the previously selected tracker row.
Imports Galnelio.Auslegung

Namespace GUI.Auslegung
Partial Public Class UserManuelleNachverschaltung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

#Region "Tabellenfüllbefehle"

    Private Sub FuelleMppTrackerListView(p_Verschaltung As Verschaltung)
        'Diese Methode überträgt die MPP Tracker

        rtlvMppTracker.Items.Clear()
        ' Embedded controls are removed along with the rows, so stale editors never stay over the
        ' new list.
        rtlvMppTracker.ClearEmbeddedControls()

        ' Any missing or empty link in the chain (interconnection, inverter, tracker list) leaves
        ' the view empty rather than failing.
        If p_Verschaltung Is Nothing Then
            Exit Sub
        End If

        If p_Verschaltung.Wechselrichter Is Nothing Then
            Exit Sub
        End If

        If DirectCast(p_Verschaltung.Wechselrichter, Galnelio.[Interface].Elektrik.IWechselrichter).ListMPPTracker Is Nothing Then
            Exit Sub
        End If

        If Not DirectCast(p_Verschaltung.Wechselrichter, Galnelio.[Interface].Elektrik.IWechselrichter).ListMPPTracker.Count > 0 Then
            Exit Sub
        End If

        For mppIndex As Integer = 0 To DirectCast(p_Verschaltung.Wechselrichter, Galnelio.[Interface].Elektrik.IWechselrichter).ListMPPTracker.Count - 1
            Dim strangAnzahl As Integer = 0
            Dim modulAnzahl As Integer = 0

            'neue Zeile erzeugen
            Dim item As New ListViewItem((mppIndex + 1).ToString(My.Resources.Culture))
            ' Each row's Tag holds the whole interconnection, not just the tracker.
            item.Tag = p_Verschaltung
            item.SubItems.Add(String.Empty)

            strangAnzahl = p_Verschaltung.GetAnzahlStränge(mppIndex)

            ' Without the limit, 99999 is passed instead of the tracker's MaxAnzahlStrings. The
            ' last argument is true whenever an optimizer or micro-inverter is set.
            If MaxStringsBegrenzen() Then
                rtlvMppTracker.AddEmbeddedControl(Me.getStrangAnMppNum(mppIndex, strangAnzahl, DirectCast(p_Verschaltung.Wechselrichter, PVscout.Artikel.Wechselrichter).AuslegungsVariante, DirectCast(p_Verschaltung.Wechselrichter, Galnelio.[Interface].Elektrik.IWechselrichter).ListMPPTracker(mppIndex).MaxAnzahlStrings, Not (p_Verschaltung.Optimierer Is Nothing AndAlso p_Verschaltung.Mikrowechselrichter Is Nothing)), item, item.SubItems(1), 1, mppIndex)
            Else
                rtlvMppTracker.AddEmbeddedControl(Me.getStrangAnMppNum(mppIndex, strangAnzahl, DirectCast(p_Verschaltung.Wechselrichter, PVscout.Artikel.Wechselrichter).AuslegungsVariante, 99999, Not (p_Verschaltung.Optimierer Is Nothing AndAlso p_Verschaltung.Mikrowechselrichter Is Nothing)), item, item.SubItems(1), 1, mppIndex)
            End If

            item.SubItems.Add(String.Empty)

            If DirectCast(p_Verschaltung.Wechselrichter, Galnelio.[Interface].Elektrik.IWechselrichter).ListMPPTracker.Count = 1 Then 'Wenn Wechselrichter nur einen MPP Tracker hat
                ' With a single tracker, all modules are spread evenly over its strings, and a
                ' zero string count divides by 1. For example, 20 modules on 2 strings gives 10
                ' per string.
                Dim teiler As Integer = CInt(IIf(p_Verschaltung.GetAnzahlStränge(mppIndex) <> 0, p_Verschaltung.GetAnzahlStränge(mppIndex), 1))
                ' CInt rounds halves to even, so 21 modules on 2 strings (10.5) gives 10.
                modulAnzahl = CInt(p_Verschaltung.Strangbelegung.GetAnzahlModule(False) / teiler)
                rtlvMppTracker.AddEmbeddedControl(Me.getModuleAnStrangNum(mppIndex, modulAnzahl), item, item.SubItems(2), 2, mppIndex)
            Else
                Dim modulSumme As Integer = 0
                Dim strangZähler As Integer = 0

                ' With several trackers, only occupied strings assigned to this tracker are
                ' counted, and their modules are averaged.
                For strangIndex As Integer = 0 To p_Verschaltung.Strangbelegung.Stränge.Length - 1
                    If p_Verschaltung.Strangbelegung.IstStrangBelegt(strangIndex) Then
                        If p_Verschaltung.Strangbelegung.Stränge(strangIndex).MppTrackerIndex = mppIndex Then
                            modulSumme += p_Verschaltung.Strangbelegung.GetModuleImStrang(strangIndex).Count
                            strangZähler += 1
                        End If
                    End If
                Next

                ' For example, 25 modules on 2 strings gives 12.5, which CInt rounds to 12.
                modulAnzahl = CInt(modulSumme / IIf(strangZähler <> 0, strangZähler, 1))
                rtlvMppTracker.AddEmbeddedControl(Me.getModuleAnStrangNum(mppIndex, modulAnzahl), item, item.SubItems(2), 2, mppIndex)
            End If

            item.SubItems.Add(String.Empty)

            ' The detail column stays empty unless the extended view is active.
            If ModPVscout.isErweiterteAnsicht() Then
                rtlvMppTracker.AddEmbeddedControl(Me.ErstelleDetailControl(mppIndex, p_Verschaltung), item, item.SubItems(3), 3, mppIndex)
            End If

            Try
                Dim PVModule As Galnelio.[Interface].Elektrik.IPVModul = DirectCast(p_Verschaltung.GetPVModul(mppIndex), Galnelio.[Interface].Elektrik.IPVModul)

                If PVModule IsNot Nothing AndAlso PVModule.Nennleistung > 0D Then
                    ' Power is module rating times modules per string times strings. For example,
                    ' 400 × 10 × 2 = 8000, which is shown as "8.00 kWp". It uses the rounded
                    ' average, so it can differ from the actual module total.
                    Dim leistung As Double = CDbl(PVModule.Nennleistung * modulAnzahl * strangAnzahl)
                    item.SubItems.Add((leistung / 1000).ToString("0.00") & " " & CT("kWp"))
                Else
                    item.SubItems.Add("-")
                End If

            Catch ex As Exception
                ' A failure here is reported, but the row is still added below, with one subitem
                ' fewer.
                UserMessages.showError(ex.Message & " " & ex.StackTrace)
            End Try

            rtlvMppTracker.Items.Add(item)
        Next

        ' The stored index is reused only if that row still exists; otherwise the first row is
        ' selected.
        If rtlvMppTracker.Items.Count > m_AktuelleGewählterMPPIndex Then
            rtlvMppTracker.Items(m_AktuelleGewählterMPPIndex).Selected = True
        ElseIf rtlvMppTracker.Items.Count > 0 Then
            rtlvMppTracker.Items(0).Selected = True
        End If
    End Sub

#End Region


End Class
End Namespace
