' Shows the alternative inverter combinations of a design page in a list view and switches the
' page's controls to match the project. When the page is activated, setAktiv adds the list
' columns, lets the base class and event handlers fill the page, then enables the list and buttons
' only if combinations exist. The inAuslegung flag is set on activation and cleared by setDeaktiv.
' initListView sizes its columns from the tab control's width, and some columns appear only for
' certain project or application settings. initButtonLocation shifts four controls down once per
' instance, guarded by a field.
Imports Galnelio.Berechnung.Elektrik.ModAllgemein

Imports Galnelio.Berechnung.Elektrik
Imports Galnelio.Berechnung

Namespace GUI.Auslegung
Partial Public Class UserAuslegungAlternative
    Inherits UserAuslegung

    ''' <summary>
    ''' Adds the list columns before the base class runs its own language handling, so the headers
    ''' exist when it runs.
    ''' </summary>
    Public Overrides Sub setLanguage()
        initListView()
        MyBase.setLanguage()

    End Sub

    ''' <summary>
    ''' The order matters: columns and the base activation come first, then the one-time button
    ''' shift, then the project values through the event, and only then the enabling based on the
    ''' combinations.
    ''' </summary>
    Public Overrides Sub setAktiv()
        inAuslegung = True
        setEnabled(MoPvCoutControl.glob.MPII.TiM.tabsAuslegungen, True)
        Call initListView()
        MyBase.setAktiv()
        Call initButtonLocation()
        MyBase.showSperreRichterfilter()
        ' Raised after the columns and controls are set up and before the list and buttons are
        ' enabled, so hatKombinationen sees the project's current combinations.
        RaiseEvent schreibeProjektWerteAufDieGui(Me, New UserAuslegung.schreibeWerte(AddressOf schreibeWerteAufGui))

        ' All three controls follow the same check, so without combinations the list and both
        ' display buttons stay disabled.
        lvListe.setEnabled(ucWechselrichterkonfig.hatKombinationen(), True)
        butUebersichtAnzeigen.setEnabled(ucWechselrichterkonfig.hatKombinationen(), True)
        butDetailsAnzeigen.setEnabled(ucWechselrichterkonfig.hatKombinationen(), True)
        setEnabled(MoPvCoutControl.glob.MPII.TiM.cbAuslegungsAnzeige, True)

        ' The display selector is first enabled and then disabled here when there is no storage,
        ' so in the end it is enabled exactly when hasSpeicher is true.
        If Not hasSpeicher() Then
            setEnabled(MoPvCoutControl.glob.MPII.TiM.cbAuslegungsAnzeige, False)
        End If


    End Sub
    Public Overrides Sub setDeaktiv()
        inAuslegung = False
    End Sub

    ''' <summary>
    ''' Chooses the status message from the initialized flag: the info text once set up, otherwise
    ''' the message pointing to the inverter filter.
    ''' </summary>
    Public Overrides Function getDescription() As Galnelio.Controls.StatusMonitor.Message
        If initialized = True Then
            Return Galnelio.Controls.StatusMonitor.Message.INFOAUSLEGUNGSALTERNATIVE
        Else
            Return Galnelio.Controls.StatusMonitor.Message.FEHLERGEHEZUWECHSELRICHTERFILTER
        End If
    End Function

    Public Event schreibeKombinationInProjekt As schreibeKombinationInProjektEventHandler
    Public Event schreibeProjektWerteAufDieGui As schreibeProjektWerteAufDieGuiEventHandler
    Public Event setStatusMonitorErtragProjekt_kWh As setStatusMonitorErtragProjekt_kWhEventHandler


    ''' <summary>
    ''' Returns False for a missing list, a missing collection or an empty collection. Otherwise it
    ''' returns True at the first combination that has an inverter and reports storage.
    ''' </summary>
    Private Function kombiHatWrMitSpeicher() As Boolean
        If m_KombinationsList Is Nothing Then
            Return False
        End If

        If m_KombinationsList.getKombinationen Is Nothing Then
            Return False
        End If

        If m_KombinationsList.getKombinationen.Count <= 0 Then
            Return False
        End If

        For i As Integer = 0 To m_KombinationsList.getKombinationen.Count - 1 Step 1
            ' A combination without an inverter is skipped, even if it would report storage.
            If m_KombinationsList.getKombinationen(i).Wechselrichter Is Nothing Then
            ElseIf m_KombinationsList.getKombinationen(i).hatSpeicher = True Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Sub initListView()
        Dim listView As Galnelio.Controls.ListView
        ' The width unit is a 32nd of the tab control. For example, 1600 pixels gives 50, so a
        ' weight-4 column is 200 pixels wide. CInt rounds, so 1570 / 32 = 49.06 becomes 49.
        Dim width As Integer = CInt(MoPvCoutControl.glob.MPII.TiM.Width / 32)

        listView = Me.lvListe


        listView.Columns.Add(New Galnelio.Controls.ColumnHeader(MPII.M.Einheit, 1 * width, HorizontalAlignment.Right))
        listView.Columns.Add(New Galnelio.Controls.ColumnHeader(MPII.M.Anzahl, 2 * width, HorizontalAlignment.Right))
        listView.Columns.Add(New Galnelio.Controls.ColumnHeader(MPII.M.Bezeichnung, 4 * width, HorizontalAlignment.Left))
        listView.Columns.Add(New Galnelio.Controls.ColumnHeader(MPII.M.anwendung, 3 * width, HorizontalAlignment.Right))
        ' The consumer column appears only for projects with storage, so the number and position
        ' of the later columns depend on the project.
        If g_projekt.HasSpeicher = True Then
            listView.Columns.Add(New Galnelio.Controls.ColumnHeader(MPII.M.Verbraucher, 1 * width, HorizontalAlignment.Right))
        End If


        listView.Columns.Add(New Galnelio.Controls.ColumnHeader(MPII.M.pmpp, 1 * width, HorizontalAlignment.Right))
        listView.Columns.Add(New Galnelio.Controls.ColumnHeader(MPII.M.LeistungProString, 4 * width, HorizontalAlignment.Left))
        listView.Columns.Add(New Galnelio.Controls.ColumnHeader(MPII.M.maxStrang, 1 * width, HorizontalAlignment.Right))
        listView.Columns.Add(New Galnelio.Controls.ColumnHeader(MPII.M.Leistung, 3 * width, HorizontalAlignment.Right))
        listView.Columns.Add(New Galnelio.Controls.ColumnHeader(MPII.M.Strang, 2 * width, HorizontalAlignment.Left))

        listView.Columns.Add(New Galnelio.Controls.ColumnHeader(MPII.M.maxWR, 1 * width, HorizontalAlignment.Right))
        ' Compares against the enum member's name as a string, because LastgangTyp is stored as
        ' text.
        If ModPVscout.g_projekt.LastgangTyp = Galnelio.Berechnung.Elektrik.ModAllgemein.LastgangTyp.real.ToString Then
            listView.Columns.Add(New Galnelio.Controls.ColumnHeader(MPII.M.Eigenverbrauch, 2 * width, HorizontalAlignment.Right))
        End If
        listView.Columns.Add(New Galnelio.Controls.ColumnHeader(MPII.M.Verhaeltnis, 1 * width, HorizontalAlignment.Center))
        listView.Columns.Add(New Galnelio.Controls.ColumnHeader(MPII.M.Ertrag, 2 * width, HorizontalAlignment.Right))
        listView.Columns.Add(New Galnelio.Controls.ColumnHeader(MPII.M.multiStrompfed, 1 * width, HorizontalAlignment.Center))
        If ModPVscout.g_SettingsApplication.CertificatePO Then
            listView.Columns.Add(New Galnelio.Controls.ColumnHeader(MPII.M.mpp, 1 * width, HorizontalAlignment.Right))
        End If
        listView.Columns.Add(New Galnelio.Controls.ColumnHeader(MPII.M.iK, 2 * width, HorizontalAlignment.Right))
        If showSpeicherAnzahl Then
            ' 1.5 units rounded by CInt. With a unit of 49 this gives 73.5, which becomes 74
            ' because CInt rounds halves to even.
            listView.Columns.Add(New Galnelio.Controls.ColumnHeader(MPII.M.Speicher, CInt(1.5 * width), HorizontalAlignment.Right))
        End If
        If showVerteuerteErtraeg Then
            listView.Columns.Add(New Galnelio.Controls.ColumnHeader(MPII.M.VerteuerterErtrag, 2 * width, HorizontalAlignment.Right))
        End If

        ' All three marketing-related columns are added together or not at all.
        If showDirektVermarktung Then
            listView.Columns.Add(New Galnelio.Controls.ColumnHeader(MPII.M.Amortisation, 1 * width, HorizontalAlignment.Center))
            listView.Columns.Add(New Galnelio.Controls.ColumnHeader(MPII.M.StromGewinnVorDirektVermarktung, 2 * width, HorizontalAlignment.Right))
            listView.Columns.Add(New Galnelio.Controls.ColumnHeader(MPII.M.spezErtrag, 2 * width, HorizontalAlignment.Right))
        End If



    End Sub

    ''' <summary>
    ''' Set on the first call to initButtonLocation and never reset, so the offsets are applied once
    ''' per instance.
    ''' </summary>
    Private m_ButtonLocationGesetzt As Boolean

    Private Sub initButtonLocation()
        ' Offsets are taken from the current position, so they are applied once only (each showing
        ' moved the buttons another 10 pixels down, out of the page).
        If m_ButtonLocationGesetzt Then Return
        m_ButtonLocationGesetzt = True
        butDetailsAnzeigen.Location = New System.Drawing.Point(butDetailsAnzeigen.Location.X,
                                                                butDetailsAnzeigen.Location.Y + 10)
        butUebersichtAnzeigen.Location = New System.Drawing.Point(butUebersichtAnzeigen.Location.X,
                                                                  butUebersichtAnzeigen.Location.Y + 10)


        ' The storage controls move down by the same 10 pixels so they stay aligned with the
        ' buttons.
        showMaxSpeicherKwK.Location = New System.Drawing.Point(showMaxSpeicherKwK.Location.X, _
                                                               showMaxSpeicherKwK.Location.Y + 10)
        btnAkkuPie.Location = New System.Drawing.Point(btnAkkuPie.Location.X, _
                                                       btnAkkuPie.Location.Y + 10)
    End Sub

End Class
End Namespace
