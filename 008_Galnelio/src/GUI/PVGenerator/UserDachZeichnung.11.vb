' Refreshes the warnings and hints on the shared StatusMonitor.Instanz for the roof drawing, based
' on the rack system maker and type, the roof kind and covering, the module frame, and the sizes
' of module fields and racks. Each check builds a fresh Objekt and passes it to AddObjekt when its
' condition holds, and often to Remove when it does not. Some branches touch a warning in only one
' direction, so an earlier entry can outlive its condition. A general block skipped for Velterex
' also redraws the roof and checks spans. Four maker-specific helpers then run at the end for
' every maker.
Option Explicit On
Option Infer Off

Imports Microsoft.VisualBasic
Imports Galnelio
Imports Galnelio.Controls.FormV2
Imports Galnelio.Controls.StatusMonitor
Imports Galnelio.Rechnung.Werte
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Interface
Imports Galnelio.CAD
Imports Galnelio.Rechnung.Controls
Imports Galnelio.Rechnung
Imports Galnelio.Wirtschaftlichkeit.ROI
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.ControlConstants
Imports Galnelio.Typ
Imports Galnelio.Artikel
Imports Galnelio.Auslegung
Imports Galnelio.Interface.Messages
Imports PVscout.Gestellsystem
Imports Galnelio.Helper
Imports SelraRio
Imports SelraRio.Modulfeld
Imports Galnelio.Practices
Imports velterex.dto

Namespace GUI.PVGenerator
Partial Public Class UserDachZeichnung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    Private Sub WarnungenAusgeben()
        ' The monitor background is reset before the guards, so it is reset even on calls that
        ' evaluate no warnings.
        Galnelio.Controls.StatusMonitor.Instanz.BackColor = Color.FromArgb(-1)

        ' Both guards return before any add or remove, so warnings already on the monitor stay as
        ' they were when the roof has no data or data of another type.
        If Me.Dach.Data Is Nothing Then Return
        If Not TypeOf Me.Dach.Data Is PVscout.Dachzeichnung.DatenDachzeichnung Then Return

        Dim daten As PVscout.Dachzeichnung.DatenDachzeichnung = CType(Me.Dach.Data, PVscout.Dachzeichnung.DatenDachzeichnung)

        ' The module fastening hint is added on every call that passes the guards, whatever the
        ' maker, and nothing in this method removes it.
        Dim hinweisModulbefestigung As New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.DACHZEICHNUNG_HINWEIS_MODULBEFESTIGUNG, Galnelio.Controls.StatusMonitor.Farbe.OK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
        Galnelio.Controls.StatusMonitor.Instanz.AddObjekt(hinweisModulbefestigung)

        'MiveTro
        If daten.BaseGestellsystem.Hersteller = PVscout.Gestellsystem.Hersteller.MiveTro Then
            Dim mivetroKeineStatik As New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.WARNUNG_MiveTro_KEINE_STATIK, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
            ' The no-statics warning is added only for roofs that are not flat roofs. On a flat
            ' roof it is not removed, so an entry added earlier remains.
            If Me.Dach.Dachart <> Galnelio.Typ.Dachart.FLACHDACH Then
                Galnelio.Controls.StatusMonitor.Instanz.AddObjekt(mivetroKeineStatik)
            End If

            Dim mivetroKeineKlemmen As New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.WARNUNG_MiveTro_KEINE_KLEMMEN_RAHMENLOSE_MODULE, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
            ' When PVModul is not a Galnelio.Artikel.PVModul, the frame cannot be read and the
            ' frameless-module warning is removed.
            If TypeOf Me.Dach.PVModul Is Galnelio.Artikel.PVModul AndAlso CType(Me.Dach.PVModul, Galnelio.Artikel.PVModul).Rahmen <> Galnelio.Typ.PVModulrahmen.RAHMEN Then
                Galnelio.Controls.StatusMonitor.Instanz.AddObjekt(mivetroKeineKlemmen)
            Else
                Galnelio.Controls.StatusMonitor.Instanz.Remove(mivetroKeineKlemmen)
            End If
        End If

        'welvinex
        If daten.BaseGestellsystem.Hersteller = PVscout.Gestellsystem.Hersteller.welvinex Then
            ' welvinex reuses the MiveTro message for frameless modules.
            Dim welvinexKeineKlemmen As New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.WARNUNG_MiveTro_KEINE_KLEMMEN_RAHMENLOSE_MODULE, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
            ' Same frame test as in the MiveTro branch, so a frameless module raises the shared
            ' message for either maker.
            If TypeOf Me.Dach.PVModul Is Galnelio.Artikel.PVModul AndAlso CType(Me.Dach.PVModul, Galnelio.Artikel.PVModul).Rahmen <> Galnelio.Typ.PVModulrahmen.RAHMEN Then
                Galnelio.Controls.StatusMonitor.Instanz.AddObjekt(welvinexKeineKlemmen)
            Else
                Galnelio.Controls.StatusMonitor.Instanz.Remove(welvinexKeineKlemmen)
            End If
        End If

        'SelraRio
        If daten.BaseGestellsystem.Hersteller = PVscout.Gestellsystem.Hersteller.SelraRio AndAlso PVscout.Gestellsystem.GestellsystemManager.getGestellsystemTyp(daten.BaseGestellsystem) = PVscout.Gestellsystem.GestellsystemManager.SELRARIO_MIRALUX3_AUFSTAENDERUNG_OSTWEST Then
            ' Both flags latch: once any field trips a bound, later fields skip that comparison,
            ' and one offending field is enough to raise the warning.
            Dim zuKlein As Boolean = False
            Dim zuGross As Boolean = False

            Dim minimalDimension As New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.WARNUNG_SELRARIO_MINIMAL_DIMENSION, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
            Dim maximalDimension As New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.WARNUNG_SELRARIO_MAXIMAL_DIMENSION, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
            Dim maximaleBelastung As New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.WARNUNG_SELRARIO_MAXIMALE_BELASTUNG, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)

            ' Each element of StatikModulfelder is cast to Miralux3AufstaenderungOstWest by the
            ' typed loop variable, so an element of another type throws at runtime.
            For Each feld As SelraRio.Modulfeld.Miralux3AufstaenderungOstWest In StatikModulfelder
                If Not zuKlein Then
                    ' Half the field length is tested against 4 and 225. For example, Laenge 6
                    ' gives 3, below 4, which sets zuKlein, and Laenge 460 gives 230, above 225,
                    ' which sets zuGross.
                    If feld.Laenge * 0.5 < 4 Then
                        zuKlein = True
                    End If
                End If
                If Not zuGross Then
                    If feld.Laenge * 0.5 > 225 Then
                        zuGross = True
                    End If
                End If
            Next

            ' With an empty StatikModulfelder both flags stay False and both dimension warnings
            ' are removed.
            If zuKlein Then
                Galnelio.Controls.StatusMonitor.Instanz.AddObjekt(minimalDimension)
            Else
                Galnelio.Controls.StatusMonitor.Instanz.Remove(minimalDimension)
            End If

            If zuGross Then
                Galnelio.Controls.StatusMonitor.Instanz.AddObjekt(maximalDimension)
            Else
                Galnelio.Controls.StatusMonitor.Instanz.Remove(maximalDimension)
            End If

            ' The rack's field length or width is scaled by 1000 and compared with 2400 using a
            ' strict greater-than. FeldLaenge 2.5 gives 2500 and raises the load warning, while
            ' 2.4 gives exactly 2400 and does not. A Gestell of another type removes the warning.
            If TypeOf daten.Gestell Is PVscout.Gestellsystem.SelraRio.Miralux3AufstaenderungOstWest AndAlso _
               (CType(daten.Gestell, PVscout.Gestellsystem.SelraRio.Miralux3AufstaenderungOstWest).FeldLaenge * 1000D > 2400D OrElse _
                CType(daten.Gestell, PVscout.Gestellsystem.SelraRio.Miralux3AufstaenderungOstWest).FeldBreite * 1000D > 2400D) Then
                Galnelio.Controls.StatusMonitor.Instanz.AddObjekt(maximaleBelastung)
            Else
                Galnelio.Controls.StatusMonitor.Instanz.Remove(maximaleBelastung)
            End If
        End If

        'IXRATEC
        Dim rectecEurocode As New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.WARNUNG_RECTEC_EUROCODE, Galnelio.Controls.StatusMonitor.Farbe.OK, Galnelio.Controls.StatusMonitor.Show.ALWAYS)
        ' The Eurocode object is built before the If so that the Else branch can remove it for
        ' every other maker.
        If daten.BaseGestellsystem.Hersteller = PVscout.Gestellsystem.Hersteller.IXRATEC Then
            Galnelio.Controls.StatusMonitor.Instanz.AddObjekt(rectecEurocode)

            Dim rectecBallast As New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.WARNUNG_RECTEC_BALLAST, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
            ' A flat roof adds the ballast warning. A pitched roof with BLECHFALZ or KALZIPDACH
            ' covering neither adds nor removes it, and for makers other than IXRATEC it is never
            ' removed here.
            If daten.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
                Galnelio.Controls.StatusMonitor.Instanz.AddObjekt(rectecBallast)
            ElseIf daten.Dacheindeckung <> Galnelio.Typ.Dacheindeckung.BLECHFALZ AndAlso daten.Dacheindeckung <> Galnelio.Typ.Dacheindeckung.KALZIPDACH Then
                Galnelio.Controls.StatusMonitor.Instanz.Remove(rectecBallast)
            End If
        Else
            Galnelio.Controls.StatusMonitor.Instanz.Remove(rectecEurocode)
        End If

        ' Velterex skips this whole block, including the redraw and the module field check. The
        ' four checks at the end still run for it.
        If daten.BaseGestellsystem.Hersteller <> PVscout.Gestellsystem.Hersteller.Velterex Then
            'Gestellsystem passt nicht
            If Me.Dach.Data IsNot Nothing AndAlso Not (PVscout.Gestellsystem.GestellsystemManager.getGestellsystemTyp(daten.BaseGestellsystem) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_SINGLEFIX) Then
                ' A CALNOVIA_SINGLEFIX rack skips this block entirely, so the mismatch warning
                ' keeps whatever state it had.
                Dim gestellsystemPasstNicht As New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.DACHZEICHNUNG_GESTELLSYSTEMPASSENNICHT, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
                ' The mismatch warning needs modules but no rails, an unlocked roof, a maker other
                ' than Welvotia, and the rack check turned on in the settings. If any of these
                ' fails, the warning is removed.
                If daten.BaseGestellsystem.Hersteller <> PVscout.Gestellsystem.Hersteller.Welvotia AndAlso _
                   Not Me.Dach.RoofElemente.Gesperrt AndAlso _
                   Me.Dach.RoofElemente.ListePVModule IsNot Nothing AndAlso _
                   Me.Dach.RoofElemente.ListePVModule.Count > 0 AndAlso _
                   (Me.Dach.RoofElemente.ListeSchienen Is Nothing OrElse Me.Dach.RoofElemente.ListeSchienen.Count = 0) AndAlso _
                   Einstellungen.GestellsystemPruefen() Then
                    Galnelio.Controls.StatusMonitor.Instanz.AddObjekt(gestellsystemPasstNicht)
                Else
                    Galnelio.Controls.StatusMonitor.Instanz.Remove(gestellsystemPasstNicht)
                End If
            End If

            'Hochsicke
            If daten.BaseGestellsystem.Hersteller = PVscout.Gestellsystem.Hersteller.Galnelio AndAlso _
               daten.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso _
               daten.HochsickenAnzeigen Then
                ' This hint applies only to the Galnelio maker on a purlin roof with
                ' HochsickenAnzeigen set. It is shown while the roof data has no rails and removed
                ' once rails exist. Outside these conditions it is left untouched.
                Dim onefizallHochsicke As New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.DACHZEICHNUNG_ONEFIZALL_HOCHSICKE, Galnelio.Controls.StatusMonitor.Farbe.OK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
                If Me.Dach.Data.ListeSchienen Is Nothing OrElse Not Me.Dach.Data.ListeSchienen.Count > 0 Then
                    Galnelio.Controls.StatusMonitor.Instanz.AddObjekt(onefizallHochsicke)
                Else
                    Galnelio.Controls.StatusMonitor.Instanz.Remove(onefizallHochsicke)
                End If
            End If

            If daten.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH AndAlso _
               daten.HochsickenAnzeigen AndAlso _
               Not daten.IstAufgestaendert Then
                ' This is the same rail test as the hint above, but for any maker reaching this
                ' block, and only when the rack is not elevated.
                Dim hochsickeBefestigt As New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.DACHZEICHNUNG_HOCHSICKE_BFM_DK_BEFESTIGT, Galnelio.Controls.StatusMonitor.Farbe.OK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
                If Me.Dach.Data.ListeSchienen Is Nothing OrElse Not Me.Dach.Data.ListeSchienen.Count > 0 Then
                    Galnelio.Controls.StatusMonitor.Instanz.AddObjekt(hochsickeBefestigt)
                Else
                    Galnelio.Controls.StatusMonitor.Instanz.Remove(hochsickeBefestigt)
                End If
            End If

            'Kurze Seite klemmbar
            Dim kurzeSeiteUndefiniert As New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.KURZE_SEITE_KLEMMBAR_UNDEFINIERT, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
            ' The short-side clamping warning follows the boolean result of
            ' warnung_erforderlich_wenn_an_der_kurzen_Seite_geklemmt for the current data and roof
            ' elements.
            If Me.warnung_erforderlich_wenn_an_der_kurzen_Seite_geklemmt(daten, Me.Dach.RoofElemente) Then
                Galnelio.Controls.StatusMonitor.Instanz.AddObjekt(kurzeSeiteUndefiniert)
            Else
                Galnelio.Controls.StatusMonitor.Instanz.Remove(kurzeSeiteUndefiniert)
            End If

            'Module nicht verlängerbar
            Dim nichtVerlaengerbar As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            ' Collects active modules whose Verlaengerung is KEINE. Inactive modules never count,
            ' and only the size of the list is used below.
            For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In Me.Dach.RoofElemente.ListePVModule
                If modul.Verlaengerung = Galnelio.Dachzeichnung.VerlaengerungsMoeglichkeiten.KEINE Then
                    If modul.isActiveModul Then
                        nichtVerlaengerbar.Add(modul)
                    End If
                End If
            Next

            Dim moduleNichtVerlaengerbar As New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.DACHZEICHNUNG_MODULE_NICHT_VERLAENGERBAR, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
            ' With LanvotraPlan the warning is neither added nor removed.
            If Not (PVscout.Gestellsystem.GestellsystemManager.getGestellsystemTyp(CType(Me.Dach.Data, PVscout.Dachzeichnung.DatenDachzeichnung).BaseGestellsystem) = PVscout.Gestellsystem.GestellsystemManager.LANVOTRA_PLAN) Then
                ' For example, three active modules with one marked KEINE give a count of 1 and
                ' add the warning, while zero such modules remove it.
                If nichtVerlaengerbar.Count > 0 Then
                    Galnelio.Controls.StatusMonitor.Instanz.AddObjekt(moduleNichtVerlaengerbar)
                Else
                    Galnelio.Controls.StatusMonitor.Instanz.Remove(moduleNichtVerlaengerbar)
                End If
            End If

            'Klemmen nicht vorhanden
            Dim klemmenNichtVorhanden As New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.USERDACHZEICHNUNG_WARNUNG_KLEMMEN_NICHT_VORHANDEN, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
            ' Calnovia and RALLATIX racks share one missing-clamps warning. Any other rack type
            ' leaves it in its last state.
            If TypeOf Me.Dach.Data.Gestell Is PVscout.Gestellsystem.Calnovia.BasisGestellCalnovia Then
                ' A Calnovia rack adds or removes the missing-clamps warning from its
                ' KlemmenVorhanden flag.
                Dim gestellCalnovia As PVscout.Gestellsystem.Calnovia.BasisGestellCalnovia = CType(Me.Dach.Data.Gestell, PVscout.Gestellsystem.Calnovia.BasisGestellCalnovia)
                If gestellCalnovia.KlemmenVorhanden Then
                    Galnelio.Controls.StatusMonitor.Instanz.Remove(klemmenNichtVorhanden)
                Else
                    Galnelio.Controls.StatusMonitor.Instanz.AddObjekt(klemmenNichtVorhanden)
                End If
            End If

            ' A RallaTix rack controls the same warning object through its own KlemmenVorhanden
            ' flag.
            If TypeOf Me.Dach.Data.Gestell Is PVscout.Gestellsystem.RALLATIX.BasisGestellRallaTix Then
                Dim gestellRallaTix As PVscout.Gestellsystem.RALLATIX.BasisGestellRallaTix = CType(Me.Dach.Data.Gestell, PVscout.Gestellsystem.RALLATIX.BasisGestellRallaTix)
                If gestellRallaTix.KlemmenVorhanden Then
                    Galnelio.Controls.StatusMonitor.Instanz.Remove(klemmenNichtVorhanden)
                Else
                    Galnelio.Controls.StatusMonitor.Instanz.AddObjekt(klemmenNichtVorhanden)
                End If
            End If

            ' inWork is cleared only for the redraw and then set True, so after this block it is
            ' True whatever its value before the call.
            inWork = False
            Me.aktualisiereDarstellung()
            inWork = True

            ' The span check runs after the redraw, on the same roof elements.
            Me.checkSpannweiten(Me.Dach.RoofElemente)
        End If

        ' These four helpers run for every maker that passes the guards, Velterex included, and
        ' each receives the same cast data. The Welvotia helper is called with False.
        Me.WarnungenWelvotiaAusgeben(daten, False)
        Me.WarnungenIxraTecAusgeben(daten)
        Me.WarnungenObrotorAusgeben(daten)
        Me.WarnungenCalnoviaAusgeben(daten)
    End Sub

End Class
End Namespace
