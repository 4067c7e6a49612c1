' Event handlers here pass the current project, or its economic-analysis data, to callbacks that
' dialogs hand in as plain objects, and they fill manufacturer combo boxes from module lists. Each
' economy handler first creates and sets an economic-analysis object when the project has none,
' then calls back. The first handler also seeds a newly created object with defaults and with
' power, yield and self-consumption from the project's first combination. The two manufacturer
' routines share one fill-and-select procedure and differ only in where the module array comes
' from.
Imports VB = Microsoft.VisualBasic
Imports Infragistics.Win.UltraWinGrid
Imports GalneLio.Drucken
Imports GalneLio.Auslegung
Imports GalneLio.Artikel
Imports GalneLio.Standort.Verschattung
Imports GalneLio.Statik
Imports GalneLio.Interface
Imports GalneLio.Practices


Partial Public Module ModPVscout


    ''' <summary>
    ''' The defaults below are written only when the project had no economic-analysis object yet, so
    ''' later calls leave the stored values alone and only pass the project on at the end; without a
    ''' project nothing happens.
    ''' </summary>
    Private Sub g_dlgMain_userWirtschaftlichkeitsbetrachtungDatenHolenFuerEinstellung(ByVal sender As System.Object, ByVal func As System.Object)

        If g_projekt Is Nothing = False Then
            If g_projekt.getWirtschaftlichkeit Is Nothing Then
                g_projekt.setWirtschaftlichkeit(New Galnelio.Wirtschaftlichkeit.Konverter.Projekt)

                If g_projekt.getWirtschaftlichkeit.getStrom Is Nothing = False Then
                    ' The price base is the current year divided by 100, computed as a decimal.
                    g_projekt.getWirtschaftlichkeit.getStrom.setPreisbasis(CDec(Now.Year) / 100)
                End If

                ' With no country set (or no location at all), the full set of defaults is written.
                ' With a country, only the operating cost and its increase are reset to zero.
                If g_projekt.getStandort Is Nothing OrElse String.IsNullOrEmpty(g_projekt.getStandort.getLand) Then
                    g_projekt.getWirtschaftlichkeit.getAnlage.setLaufzeit(25)
                    g_projekt.getWirtschaftlichkeit.getAnlage.setDegradation(0.2D)
                    g_projekt.getWirtschaftlichkeit.getAnlage.setAbschreibungsdauer(7)
                    g_projekt.getWirtschaftlichkeit.getAnlage.setBetriebskostenSteigerung(0.0001D)
                    g_projekt.getWirtschaftlichkeit.getAnlage.setBetriebskosten(0)
                    g_projekt.getWirtschaftlichkeit.getStrom.setBezugsjahr(2019)
                    g_projekt.getWirtschaftlichkeit.getStrom.setEigenverbrauchsanteil(100)
                    g_projekt.getWirtschaftlichkeit.getStrom.setStrompreis(0.2499D)
                    g_projekt.getWirtschaftlichkeit.getStrom.setStrompreissteigerung(0.0001D)
                    g_projekt.getWirtschaftlichkeit.getStrom.setStrompreis(0.2499D)
                    g_projekt.getWirtschaftlichkeit.getStrom.setStrompreissteigerung(0.0001D)
                Else
                    g_projekt.getWirtschaftlichkeit.getAnlage.setBetriebskostenSteigerung(0D)
                    g_projekt.getWirtschaftlichkeit.getAnlage.setBetriebskosten(0)
                End If

                ' The commissioning year is set to the current year and the loan rate is taken
                ' from the application settings, in both the country and the no-country case.
                g_projekt.getWirtschaftlichkeit.getAnlage.setInbetriebnahmejahr(Now.Year)
                g_projekt.getWirtschaftlichkeit.getFinanzierung.getKredit.setZinssatz(CDec(g_SettingsApplication.getKreditZinssatz))
                ' 950 is the fallback specific yield; it is replaced below when a first
                ' combination exists.
                g_projekt.getWirtschaftlichkeit.getAnlage.setSpezifischerErtrag(950)

                If g_projekt.Kombination Is Nothing = False Then
                    ' Each nested check guards one step of the chain (property, list, count, first
                    ' element), and the Kombination property is cast to DataList again at every
                    ' use.
                    If DirectCast(g_projekt.Kombination, Galnelio.Auslegung.Kombination.DataList).getKombinationen() Is Nothing = False Then
                        If DirectCast(g_projekt.Kombination, Galnelio.Auslegung.Kombination.DataList).getKombinationen().Count > 0 Then
                            If DirectCast(g_projekt.Kombination, Galnelio.Auslegung.Kombination.DataList).getKombinationen()(0) Is Nothing = False Then
                                ' The first combination gives plant power and yield; a new project's list is
                                ' empty. The rated power is divided by 1000 before it is stored as plant power,
                                ' so 9800 becomes 9.8.
                                g_projekt.getWirtschaftlichkeit.getAnlage.setAnlagenleistung(CDec(DirectCast(g_projekt.Kombination, Galnelio.Auslegung.Kombination.DataList).getKombinationen()(0).getLeistung(False) / 1000))
                                ' The specific yield in kWh per kW is computed from the first
                                ' combination with the irradiance frequencies, temperatures and
                                ' curtailment factor, then converted with CInt, which rounds to
                                ' the nearest integer with halves going to even, so 912.5 becomes
                                ' 912.
                                g_projekt.getWirtschaftlichkeit.getAnlage.setSpezifischerErtrag(CInt(Galnelio.Auslegung.ErtragsberechnungHaufigkeiten.getSpezifischenErtrag_Kombinaion_kWh_Pro_kW(DirectCast(g_projekt.Kombination, Galnelio.Auslegung.Kombination.DataList).getKombinationen()(0), getEinstrahlungsHaeufigkeitenarray(), getTemperatrurarray(), getAbriegelungsfaktor())))
                                ' The self-consumption share is stored as a percentage: a fraction
                                ' of 0.35 becomes 35.
                                g_projekt.getWirtschaftlichkeit.getStrom.setEigenverbrauchsanteil(CDec(DirectCast(g_projekt.Kombination, Galnelio.Auslegung.Kombination.DataList).getKombinationen()(0).getEigenverbrauchsanteil * 100))
                            End If
                        End If
                    End If
                End If
            End If

            ' func must be a schreibeWerte delegate of UserWirtschaftlichkeitsFinanzierung,
            ' otherwise DirectCast throws InvalidCastException; it receives the sender and the
            ' whole project, not only the economic-analysis object.
            Call DirectCast(func, GUI.Service.UserWirtschaftlichkeitsFinanzierung.schreibeWerte)(sender, g_projekt)
        End If

    End Sub

    Private Sub g_dlgMain_WirtschaftlichkeitPVProfitProjektHolen(ByVal p_sender As Object, ByVal p_func As Object)

        If g_projekt Is Nothing = False Then
            If g_projekt.getWirtschaftlichkeit Is Nothing Then
                g_projekt.setWirtschaftlichkeit(New Galnelio.Wirtschaftlichkeit.Konverter.Projekt)
            End If
            ' p_func is typed Object, so Invoke is resolved late-bound at run time, and the
            ' callback receives only the economic-analysis object.
            Call p_func.Invoke(g_projekt.getWirtschaftlichkeit)
        End If

    End Sub

    Private Sub g_dlgMain_WirtschaftlichkeitsDatenHolenFuerKreditkonditionen(ByVal sender As Object, ByVal func As Object)

        If g_projekt Is Nothing = False Then
            If g_projekt.getWirtschaftlichkeit Is Nothing Then
                g_projekt.setWirtschaftlichkeit(New Galnelio.Wirtschaftlichkeit.Konverter.Projekt)
            End If
            ' Unlike the settings handler, no defaults are written here; a freshly created object
            ' reaches the credit-conditions form as constructed.
            Call DirectCast(func, FrmKreditkonditionen.schreibeWerte)(sender, g_projekt)
        End If

    End Sub

    ''' <summary>
    ''' Holt das Objekt vom Interface um die Daten in den Formularen anzuzeigen
    ''' </summary>
    Private Sub g_dlgMain_eventSchreibeWerteVonPraesentationAufGui(ByVal sender As Object, ByVal func As Object)

        ' Without a project the callback is not invoked at all.
        If g_projekt Is Nothing Then
            Exit Sub
        End If
        ' The late-bound callback receives the print selection and the date type used for
        ' printouts.
        Call func.Invoke(g_projekt.DruckAuswahl, g_projekt.DruckeTypDatumFuerAusdrucke)
    End Sub


    ''' <summary>
    ''' The module list comes from getPVModulDatabase; the null-conditional makes arrPVModule
    ''' Nothing when that call returns Nothing, and in that case the combo is left untouched,
    ''' existing items included.
    ''' </summary>
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Sub initModulHersteller(ByRef p_comboModulHersteller As Galnelio.Controls.ComboBox)

        Dim intIndex As Integer
        Dim arrPVModule As Galnelio.Artikel.PVModul() = getPVModulDatabase()?.ToArray()

        If arrPVModule Is Nothing = False Then

            p_comboModulHersteller.Items.Clear()

            For Each modulHersteller As Galnelio.Artikel.PVModul In arrPVModule

                ' Each manufacturer is listed once, in the order of its first qualifying module; a
                ' module with zero or negative power adds nothing, but its manufacturer still
                ' appears if another of its modules has positive power.
                If Not p_comboModulHersteller.Items.Contains(modulHersteller.getHersteller) Then
                    If modulHersteller.getLeistung > 0 Then
                        p_comboModulHersteller.Items.Add(modulHersteller.getHersteller)
                    End If
                End If
            Next

            ' A preselection is made only when nothing is selected and the list has entries; And
            ' evaluates both sides. The preferred module's manufacturer is matched by exact string
            ' comparison, and the first entry is chosen when it is absent or no preferred module
            ' is set.
            If p_comboModulHersteller.SelectedIndex = -1 And p_comboModulHersteller.Items.Count > 0 Then
                If g_SettingsApplication.getBevorzugtesModul Is Nothing = False Then
                    For intIndex = 0 To p_comboModulHersteller.Items.Count - 1
                        If CStr(p_comboModulHersteller.Items(intIndex)) = g_SettingsApplication.getBevorzugtesModul.getHersteller Then
                            p_comboModulHersteller.SelectedIndex = intIndex
                            Exit For
                        End If
                    Next

                    If p_comboModulHersteller.SelectedIndex = -1 Then
                        p_comboModulHersteller.SelectedIndex = 0
                    End If
                Else
                    p_comboModulHersteller.SelectedIndex = 0
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Always returns GELAENDEKATEGORIE_DE_UNBEKANNT; no project or location data is consulted.
    ''' </summary>
    Private Function getDefaultGelaendekategorie() As Galnelio.Standort.Typ.Gelaendekategorie

        Return Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_UNBEKANNT


    End Function

    ''' <summary>
    ''' Same fill and selection rules as the other overload, but from a caller-supplied array passed
    ''' by value; a Nothing array leaves the combo unchanged.
    ''' </summary>
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Sub initModulHersteller(ByVal p_comboModulHersteller As Galnelio.Controls.ComboBox, ByVal p_arrPVModule As Galnelio.Artikel.PVModul())

        Dim intIndex As Integer

        If p_arrPVModule Is Nothing = False Then
            p_comboModulHersteller.Items.Clear()

            For Each m As Galnelio.Artikel.PVModul In p_arrPVModule

                If Not p_comboModulHersteller.Items.Contains(m.getHersteller) Then
                    If m.getLeistung > 0 Then
                        p_comboModulHersteller.Items.Add(m.getHersteller)
                    End If
                End If
            Next

            If p_comboModulHersteller.SelectedIndex = -1 And p_comboModulHersteller.Items.Count > 0 Then
                If g_SettingsApplication.getBevorzugtesModul Is Nothing = False Then
                    For intIndex = 0 To p_comboModulHersteller.Items.Count - 1
                        If CStr(p_comboModulHersteller.Items(intIndex)) = g_SettingsApplication.getBevorzugtesModul.getHersteller Then
                            p_comboModulHersteller.SelectedIndex = intIndex
                            Exit For
                        End If
                    Next

                    If p_comboModulHersteller.SelectedIndex = -1 Then
                        p_comboModulHersteller.SelectedIndex = 0
                    End If
                Else
                    p_comboModulHersteller.SelectedIndex = 0
                End If
            End If
        End If

    End Sub

End Module
