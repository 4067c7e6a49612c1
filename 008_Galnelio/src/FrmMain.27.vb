' Builds the status-bar summary of module counts per roof, puts yield and ratio entries into the
' status monitor, and manages a quick-tip control. setzeStatusLeiste_PVGeneratorinfos collects one
' text per qualifying roof, joins the texts under a heading and shortens the result to fit
' sIPVGenerator, keeping the full text in the tooltip. The quick-tip handlers share the field
' subNavUserQuicktip: both toggle handlers create it below ToolStripHaupt in PanelHaupt when it is
' missing there, hide removes it from the panel, and show expects it to exist already. addHandlers
' connects three events of a financing control to methods of this form.
Imports Microsoft.VisualBasic.CompilerServices

Imports Galnelio.Dachzeichnung
Imports Galnelio.Artikel
Imports Galnelio.Berechnung
Imports Galnelio.WetterdatenSynthese
Imports Galnelio
Imports Galnelio.Serialisation
Imports Galnelio.Lizenz
Imports Galnelio.[Interface].Gui.Reports
Imports Galnelio.CAD
Imports Galnelio.CAD.Renderer
Imports Galnelio.[Interface].Dokumentation
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Verschattung.Berechnung
Imports Galnelio.Lastberechnung
Imports ReportPrintingFramework.AllgemeinerService
Imports Galnelio.Web

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The Handles clauses of the four quick-tip methods bind to this field's events, so assigning
    ''' another object moves those subscriptions to it.
    ''' </summary>
    Public WithEvents QuickTipEventHandlingObj As Galnelio.Controls.Quicktip.EventHandling

#Region "setStatusLeiste"

    ''' <summary>
    ''' p_modulanzahl replaces the stored count only for the roof whose ID equals
    ''' p_DachIDZuModulanzahl, and p_Dachname puts the shortened roof name in front of each entry;
    ''' with the defaults of -1 the stored counts are used unless a roof has ID -1.
    ''' </summary>
    Public Sub setzeStatusLeiste_PVGeneratorinfos(Optional ByVal p_modulanzahl As Int32 = -1, Optional ByVal p_DachIDZuModulanzahl As Int32 = -1, Optional ByVal p_Dachname As Boolean = False)
        Dim info As String
        Dim statusleistentext As String
        Dim ueberschrift As String
        Dim trenner As String
        Dim dachname As String = Nothing
        Dim modulanzahl As Int32
        Dim pvModul As Object
        Dim platzBisRandRechts As Graphics
        Dim textgroesse As SizeF

        'Dachnamen und/oder Modulanzahl in der Infoleiste anzeigen
        Dim PVGenerator_Dachnamen As New List(Of String)

        'Für jedes Dach nun die Anzahl der Module ermitteln
        For Each dz As Global.PVscout.Dachzeichnung.DatenDachzeichnung In ModPVscout.getDaecher()
            If Not dz Is Nothing Then
                If Not dz.Modul Is Nothing Then
                    ' A roof with zero stored modules is still listed when it is the anchored
                    ' roof, so its entry can show the passed count.
                    If dz.AnzahlModule > 0 OrElse p_DachIDZuModulanzahl = dz.ID Then

                        ' The live count of the active roof drawing replaces p_modulanzahl for the
                        ' current roof, but it is only shown when that roof's ID also equals
                        ' p_DachIDZuModulanzahl.
                        If TypeOf SplitContainerArbeitsbereich.ActiveControl Is GUI.PVGenerator.UserDachZeichnung Then
                            If dz.ID = getAktuellesDach().ID Then
                                p_modulanzahl = DirectCast(getMainForm().SplitContainerArbeitsbereich.ActiveControl, GUI.PVGenerator.UserDachZeichnung).AktuelleAnzahlModule
                            End If
                        End If

                        ' pvModul is typed Object, so its properties are read by late binding;
                        ' roofs whose module is not a PVModul add no entry.
                        pvModul = TryCast(dz.Modul, PVModul)
                        If Not pvModul Is Nothing Then
                            dachname = dz.Dachname
                            dachname = kuerzeText(dachname, False)

                            '[p_DachIDZuModulanzahl] als Anker für [p_modulanzahl], da hierdurch gewährleistet ist,
                            'dass immer mindestens die richtige Anzahl vorhandener Module angezeigt wird.
                            modulanzahl = CInt(IIf(p_DachIDZuModulanzahl = dz.ID, p_modulanzahl, dz.AnzahlModule))

                            ' The third argument is the value of the ss(119960) property times the
                            ' count divided by 1000 and passed through Helper.Format, e.g. 20
                            ' modules with a value of 300 give 6.
                            PVGenerator_Dachnamen.Add(CStr(IIf(p_Dachname, dachname & ss(1120), String.Empty) & ss(1120) & String.Format(Global.PVscout.Sprache.Sprache.getText(ss(119852)), modulanzahl, CallByName(pvModul, ss(119924), CallType.Get), NewLateBinding.LateGet(Nothing, GetType(Galnelio.Helper.Format), ss(29290), New Object() {CallByName(pvModul, ss(119960), CallType.Get) * modulanzahl / 1000}, Nothing, Nothing, Nothing))))
                        End If

                    End If
                End If
            End If
        Next

        If PVGenerator_Dachnamen.Count > 0 Then

            ' The heading text differs for exactly one roof and for several; both end with the
            ' ss(1120) text.
            ueberschrift = CStr(IIf(PVGenerator_Dachnamen.Count > 1, Global.PVscout.Sprache.Sprache.getText(ss(119976)), Global.PVscout.Sprache.Sprache.getText(ss(120058))) & ss(1120))
            info = ueberschrift
            trenner = ss(120140)

            ' Every entry except the last is followed by the separator.
            For ii As Int32 = 0 To PVGenerator_Dachnamen.Count - 1
                If ii = PVGenerator_Dachnamen.Count - 1 Then
                    info = info & PVGenerator_Dachnamen.Item(ii)
                Else
                    info = info & PVGenerator_Dachnamen.Item(ii) & trenner
                End If
            Next

            ' The 1x1 bitmap only supplies a Graphics object so the text can be measured in the
            ' font of sIPVGenerator.
            platzBisRandRechts = Graphics.FromImage(New Bitmap(1, 1))
            textgroesse = platzBisRandRechts.MeasureString(info, sIPVGenerator.Font)

            If textgroesse.Width > sIPVGenerator.Width Then
                'Nur so viele Dächer in der Statusleiste anzeigen, wie hineinpassen
                statusleistentext = ueberschrift
                ' Entries are added while heading, entries and the ss(120150) text still fit, and
                ' the loop stops at the first entry that does not, e.g. width 300, first entry
                ' measured at 180 and second at 320 keep only the first.
                For Each dachinfo As String In PVGenerator_Dachnamen
                    textgroesse = platzBisRandRechts.MeasureString(statusleistentext & dachinfo & ss(120150), sIPVGenerator.Font)
                    If Not textgroesse.Width <= sIPVGenerator.Width Then
                        Exit For
                    End If
                    statusleistentext = statusleistentext & dachinfo & ss(120140)
                Next

                statusleistentext = statusleistentext & ss(44892)
                sIPVGenerator.Text = statusleistentext
                ' The tooltip keeps every roof even when the visible text is shortened.
                sIPVGenerator.ToolTipText = info
            Else
                sIPVGenerator.Text = info
                sIPVGenerator.ToolTipText = info
            End If

        Else
            ' Used when no roof qualifies; the tooltip is left as it was.
            sIPVGenerator.Text = Global.PVscout.Sprache.Sprache.getText(ss(120166))
        End If

    End Sub


#End Region

#Region "Projektmonitor Ertrag"

    Sub setProjektMonitorErtragFrmMainSub_kWh(sender As Object)

        ' The event carries a delegate to setProjektMonitorErtragProjektMonitor_kWh, so whoever
        ' handles it can call back with the yield and the ratio.
        RaiseEvent setStatusMonitorErtragProjekt_kWh(Me, New setStatusMonitorErtragSub(AddressOf setProjektMonitorErtragProjektMonitor_kWh))

    End Sub


    Sub setProjektMonitorErtragProjektMonitor_kWh(p_power_kwh As Decimal, p_Leistungsverhaeltnis As Decimal)

        Dim beschreibungErtrag As Galnelio.Controls.StatusMonitor.Message
        Dim beschreibungLeistungsverhaeltnis As Galnelio.Controls.StatusMonitor.Message
        Dim infoErtrag As Galnelio.Controls.StatusMonitor.Objekt
        Dim infoLeistungsverhaeltnis As Galnelio.Controls.StatusMonitor.Objekt

        ' Both entries are removed by their keys first, so repeated calls replace them instead of
        ' adding duplicates, and a yield of zero or less leaves neither entry.
        entferneStatusMonitorObjekt(ss(90))
        entferneStatusMonitorObjekt(ss(91))

        If 0 < p_power_kwh Then

            ' The key given here matches the one removed above, which ties each new entry to its
            ' later removal.
            beschreibungErtrag = New Galnelio.Controls.StatusMonitor.Message(ss(120258), p_power_kwh.ToString(ss(26156)), ss(120274), True, ss(90))
            infoErtrag = New Galnelio.Controls.StatusMonitor.Objekt(beschreibungErtrag, Galnelio.Controls.StatusMonitor.Farbe.OK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)


            beschreibungLeistungsverhaeltnis = New Galnelio.Controls.StatusMonitor.Message(ss(120306), p_Leistungsverhaeltnis.ToString(ss(26156)), ss(120350), True, ss(91))
            infoLeistungsverhaeltnis = New Galnelio.Controls.StatusMonitor.Objekt(beschreibungLeistungsverhaeltnis, Galnelio.Controls.StatusMonitor.Farbe.OK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)


            addStatusMonitorObjekt(infoErtrag)
            addStatusMonitorObjekt(infoLeistungsverhaeltnis)

        End If

    End Sub


#End Region

    Sub toogleQuicktip(sender As Object, e As EventArgs, p_resxName As String) Handles QuickTipEventHandlingObj.ToogleQuicktip

        ' The check also succeeds after hideQuicktip removed the control, in which case a new
        ' instance replaces the old one in the field.
        If Not PanelHaupt.Controls.Contains(subNavUserQuicktip) Then

            subNavUserQuicktip = New Galnelio.Controls.Quicktip.UserControl()
            subNavUserQuicktip.Location = New Point(ToolStripHaupt.Location.X, ToolStripHaupt.Location.Y + ToolStripHaupt.Size.Height)
            PanelHaupt.Controls.Add(subNavUserQuicktip)

        End If

        ' This handler always passes True for the two flags that ToogleQuicktipWithImageAndText
        ' takes as parameters.
        subNavUserQuicktip.toogle(sender, e, p_resxName, True, True)

    End Sub

    Public Sub ToogleQuicktipWithImageAndText(sender As Object, e As EventArgs, p_resxName As String, p_resxNameAndKey As Boolean, p_uebersetzen As Boolean) Handles QuickTipEventHandlingObj.ToogleQuicktipWithImageAndText
        ' Any exception is shown in a message box with its type name instead of propagating to the
        ' caller that raised the event.
        Try
            If Not PanelHaupt.Controls.Contains(subNavUserQuicktip) Then

                subNavUserQuicktip = New Galnelio.Controls.Quicktip.UserControl()
                PanelHaupt.Controls.Add(subNavUserQuicktip)
                subNavUserQuicktip.Location = New Point(ToolStripHaupt.Location.X, ToolStripHaupt.Location.Y + ToolStripHaupt.Size.Height)

            End If
            subNavUserQuicktip.toogle(sender, e, p_resxName, p_resxNameAndKey, p_uebersetzen)
        Catch ex As Exception
            MessageBox.Show(ex.Message & ": " & ex.GetType.FullName)
        End Try
    End Sub

    Sub hideQuicktip(sender As Object, e As EventArgs) Handles QuickTipEventHandlingObj.HideQuicktip

        If PanelHaupt.Controls.Contains(subNavUserQuicktip) Then
            PanelHaupt.Controls.Remove(subNavUserQuicktip)
        End If
        ' subNavUserQuicktip must already have been created by a toggle. hideit still runs after
        ' the control leaves the panel.
        subNavUserQuicktip.Hide(sender, e)
    End Sub

    Sub showQuicktip(sender As Object, e As EventArgs, p_resxName As String) Handles QuickTipEventHandlingObj.ShowQuicktip
        ' subNavUserQuicktip must already have been created by one of the toggle handlers.
        subNavUserQuicktip.Show(sender, e, p_resxName)
    End Sub

    ''' <summary>
    ''' Each call adds another subscription, so calling it twice for the same receiver makes every
    ''' handler run twice per event.
    ''' </summary>
    Public Sub addHandlers(ByRef p_receiver As GUI.Service.UserWirtschaftlichkeitsFinanzierung)

        AddHandler p_receiver.wirtschaftlichkeitsDatenSpeichern, AddressOf wirtschaftlichkeitsDatenSpeichern
        AddHandler p_receiver.wirtschaftlichkeitsDatenHolen, AddressOf wirtschaftlichkeitsDatenHolenFuerEinstellung

        AddHandler p_receiver.getAnlagengroesseByStueckliste, AddressOf UserPreiskalkulation_getAnlagengroeseByStueckliste

    End Sub

End Class
