' Sets up the inverter filter panel of a user control: it applies colours to nested child
' controls, fills the filter combo boxes with fixed choices, loads stored settings and restricts
' the feed-in options by plant power. It also enables database selection only when an event
' reports user-defined inverters, prepares the manufacturer list, reads the numeric filter bounds
' and finally runs filtern. init fixes the call order: combo defaults first, then
' ladeEinstellungen, then the power-dependent options, and filtern last.
Option Explicit On
Option Infer Off

Imports System.Windows.Forms
Imports Galnelio.Typ


Namespace GUI.Auslegung

    Partial Public Class UserFilterWechselrichter
        Inherits Galnelio.UserControl

        ''' <summary>
        ''' Only SplitContainers that sit directly in this control are visited. Within each panel,
        ''' panels are entered up to three levels deep. A non-panel control found on the way goes to
        ''' setFarben. A panel at the first two levels is only entered and never passed to setFarben
        ''' itself, while every child at the deepest level goes to setFarben, whether or not it is a
        ''' panel.
        ''' </summary>
        Private Sub initFarben()
            For Each obj As Object In Me.Controls
                If TypeOf obj Is SplitContainer Then
                    For Each c As Control In CType(obj, SplitContainer).Panel1.Controls
                        If TypeOf c Is Panel Then
                            For Each pMain As Control In CType(c, Panel).Controls
                                If TypeOf pMain Is Panel Then
                                    For Each cc As Control In CType(pMain, Panel).Controls
                                        If TypeOf cc Is Panel Then
                                            For Each h As Control In CType(cc, Panel).Controls
                                                setFarben(h)
                                            Next
                                        Else
                                            setFarben(cc)
                                        End If
                                    Next
                                Else
                                    setFarben(pMain)
                                End If
                            Next
                        Else
                            setFarben(c)
                        End If
                    Next

                    ' Panel2 gets the same treatment as Panel1.
                    For Each c As Control In CType(obj, SplitContainer).Panel2.Controls
                        If TypeOf c Is Panel Then
                            For Each pMain As Control In CType(c, Panel).Controls
                                If TypeOf pMain Is Panel Then
                                    For Each cc As Control In CType(pMain, Panel).Controls
                                        If TypeOf cc Is Panel Then
                                            For Each p As Control In CType(cc, Panel).Controls
                                                setFarben(p)
                                            Next
                                        Else
                                            setFarben(cc)
                                        End If
                                    Next
                                Else
                                    setFarben(pMain)
                                End If
                            Next
                        Else
                            setFarben(c)
                        End If
                    Next
                End If
            Next
        End Sub

        ''' <summary>
        ''' Sets the three selection commands of the manufacturer context menu through Uebersetzen.
        ''' </summary>
        Private Sub initContextMenuhersteller()
            Me.tsmiAlleAuswaehlen.Text = Uebersetzen("")
            Me.tsmiKeineAuswaehlen.Text = Uebersetzen("")
            Me.tsmiAuswahlUmkehren.Text = Uebersetzen("")
        End Sub

#Region " Datenbankverbindung "

        Private Sub init()
            Dim herstellerListe As List(Of String)
            Dim kwpVorhanden As Double
            Dim sollWRVorhanden As Boolean
            Dim wechselrichterDatenbanken As Galnelio.Typ.Datenbank()
            Dim lvHersteller As Galnelio.Controls.ListView

            Me.cbxNEA.Items.Clear()
            Me.cbxNEA.Items.Add(Galnelio.Typ.Entscheidung.JA)
            Me.cbxNEA.Items.Add(Galnelio.Typ.Entscheidung.NEIN)
            ' Both Entscheidung combo boxes start on JA, and the other combo boxes start on their
            ' first entry.
            Me.cbxNEA.SelectedItem = Galnelio.Typ.Entscheidung.JA

            Me.cbxNEAMontageort.Items.Clear()
            Me.cbxNEAMontageort.Items.Add(Galnelio.Typ.WechselrichterMontageort.INDOOR)
            Me.cbxNEAMontageort.Items.Add(Galnelio.Typ.WechselrichterMontageort.OUTDOOR)
            Me.cbxNEAMontageort.SelectedIndex = 0

            Me.cbxTechnologie.Items.Clear()
            Me.cbxTechnologie.Items.Add(Galnelio.Typ.WechselrichterTechnologie.TRAFO)
            Me.cbxTechnologie.Items.Add(Galnelio.Typ.WechselrichterTechnologie.TRAFOLOS)
            Me.cbxTechnologie.SelectedIndex = 0

            Me.cbxSollWR.Items.Clear()
            Me.cbxSollWR.Items.Add(Galnelio.Typ.Entscheidung.JA)
            Me.cbxSollWR.Items.Add(Galnelio.Typ.Entscheidung.NEIN)
            Me.cbxSollWR.SelectedItem = Galnelio.Typ.Entscheidung.JA

            ' Runs after the default selections above and before the feed-in options are built, so
            ' those defaults are already in place when it runs.
            ladeEinstellungen()

            kwpVorhanden = getAnlagenleistung()

            Me.cbxBeschraenkung.Items.Clear()
            Me.cbxBeschraenkung.Items.Add(Galnelio.Typ.Einspeiseregelung.KEINE_EINSPEISEREGELUNG)
            ' Einspeisemanagement
            If EinspeiseManagement Then
                Me.cbxBeschraenkung.Items.Add(Galnelio.Typ.Einspeiseregelung.EINSPEISEMANAGEMENT)
            End If
            ' The bound is inclusive: a plant power of 30 adds all three rules, while 30.5 leaves
            ' only KEINE_EINSPEISEREGELUNG plus, if the flag is set, EINSPEISEMANAGEMENT.
            If kwpVorhanden <= 30 Then
                Me.cbxBeschraenkung.Items.Add(Galnelio.Typ.Einspeiseregelung.SIEBZIG_PROZENT_REGEL)
                Me.cbxBeschraenkung.Items.Add(Galnelio.Typ.Einspeiseregelung.SECHSZIG_PROZENT_REGEL)
                Me.cbxBeschraenkung.Items.Add(Galnelio.Typ.Einspeiseregelung.UEBERDIMENSIONIERUNG)
            End If
            ' Index 0 is always KEINE_EINSPEISEREGELUNG, because it is added unconditionally and
            ' first.
            Me.cbxBeschraenkung.SelectedIndex = 0

            ' The flag is reset before the event is raised and read afterwards, so it stays False
            ' unless a handler changes it through the event's parameter.
            sollWRVorhanden = False
            RaiseEvent eventTesterSindBenutzerWechselrichterVorhanden(Me, sollWRVorhanden)

            Me.cbxDatenbank.Items.Clear()
            ' Setting SelectedIndex to 0 on an empty combo box would throw, hence the count check.
            If Me.cbxAnzahlMPPT.Items.Count > 0 Then
                Me.cbxAnzahlMPPT.SelectedIndex = 0
            End If

            If sollWRVorhanden Then
                ' Enum.GetValues returns every Datenbank value in ascending order of its
                ' underlying value, so index 0 selects the lowest one.
                wechselrichterDatenbanken = CType(System.[Enum].GetValues(GetType(Galnelio.Typ.Datenbank)), Galnelio.Typ.Datenbank())
                For Each db As Galnelio.Typ.Datenbank In wechselrichterDatenbanken
                    Me.cbxDatenbank.Items.Add(db)
                Next
                Me.cbxDatenbank.SelectedIndex = 0
                Me.lblDatenbank.Enabled = True
                Me.cbxDatenbank.Enabled = True
            Else
                Me.lblDatenbank.Enabled = False
                Me.cbxDatenbank.Enabled = False
            End If

            ' The list view is set up by the module helper first and then by initListView.
            lvHersteller = CType(Me.lvHersteller, Galnelio.Controls.ListView)
            ModPVscout.initHerstellerFilterListView(lvHersteller)
            initListView(lvHersteller)

            ' Each bound follows one pattern: empty text gives a fixed default (0, 1912000, 0,
            ' 2000000), otherwise CDec converts the text using the current culture. Non-numeric
            ' text makes CDec throw. The MinValue starting value is replaced on both branches.
            Dim leistungMin As Decimal = Decimal.MinValue
            If Not String.IsNullOrEmpty(Me.txtLeistungMin.Text) Then
                leistungMin = CDec(Me.txtLeistungMin.Text)
            Else
                leistungMin = 0
            End If

            Dim leistungMax As Decimal = Decimal.MinValue
            If Not String.IsNullOrEmpty(Me.txtLeistungMax.Text) Then
                leistungMax = CDec(Me.txtLeistungMax.Text)
            Else
                leistungMax = 1912000
            End If

            Dim preisMin As Decimal = Decimal.MinValue
            If Not String.IsNullOrEmpty(Me.txtPreisMin.Text) Then
                preisMin = CDec(Me.txtPreisMin.Text)
            Else
                preisMin = 0
            End If

            Dim preisMax As Decimal = Decimal.MinValue
            If Not String.IsNullOrEmpty(Me.txtPreisMax.Text) Then
                preisMax = CDec(Me.txtPreisMax.Text)
            Else
                preisMax = 2000000
            End If

            ' An empty MPPT box gives 0; text such as "4" gives 4 through CInt.
            Dim anzahlMPPT As Integer = Integer.MinValue
            If Not String.IsNullOrEmpty(Me.cbxAnzahlMPPT.Text) Then
                anzahlMPPT = CInt(Me.cbxAnzahlMPPT.Text)
            Else
                anzahlMPPT = 0
            End If

            herstellerListe = New List(Of String)
            ' Collects the texts of the checked manufacturer entries only while the filter
            ' checkbox is ticked; otherwise the list stays empty.
            If Me.cbHerstellerFilter.Checked Then
                herstellerListe.AddRange(From item As ListViewItem In Me.lvHersteller.Items Where item.Checked Select item.Text)
            End If

            ' The offer power label is cleared only in the older GUI design.
            If Not ModPVscout.NewGUIDesign Then
                Me.lblAngebotskWpSIST.Text = ""
            End If

            ' Filtering runs last, after every control above has been filled.
            filtern()
        End Sub
#End Region

#Region " Event Handler Definition "

#End Region

    End Class

End Namespace
