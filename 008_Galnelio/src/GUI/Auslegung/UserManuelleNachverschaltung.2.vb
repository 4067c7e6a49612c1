Imports Galnelio.Artikel
Imports Galnelio.Auslegung
Imports Galnelio.Controls
Imports Galnelio.Berechnung
Imports Galnelio.Navigation


Namespace GUI.Auslegung
Partial Public Class UserManuelleNachverschaltung
    Inherits Galnelio.UserControl
    Implements IControlUserMainFrame
    Implements IReloadable


#Region "Fenster-Designer kann private Instanzen entfernen"

    ''' <summary>
    ''' Declared WithEvents so handlers can bind to the label with Handles; its description and
    ''' value widths are set on every activation in setAktiv.
    ''' </summary>
    Protected WithEvents lblProjektAnzahlWechselrichter As LabelDescriptionValueUnitLanguage
    ''' <summary>
    ''' Counterpart of the label above for the adjusted combination; setAktiv gives its description
    ''' part 150 instead of 140.
    ''' </summary>
    Protected WithEvents lblAngepasstAnzahlWechselrichter As LabelDescriptionValueUnitLanguage

#End Region




    ''' <summary>
    ''' Runs the base class language update first, then applies the texts to this control's own
    ''' children.
    ''' </summary>
    Public Overrides Sub setLanguage()

        MyBase.setLanguage()

        Language.setControlTexts(Me)

    End Sub


#Region "IControlUserMainFrame"

    Public Function showMenuItemMehrereDaecher() As Boolean Implements IControlUserMainFrame.showMenuItemMehrereDaecher
        Return False
    End Function

    ''' <summary>
    ''' Reload, reset and save do nothing here; the page builds its state in setAktiv instead.
    ''' </summary>
    Public Sub ReloadMe() Implements IReloadable.ReloadMe

    End Sub

    Public Sub ResetMe() Implements IReloadable.ResetMe

    End Sub

    Public Sub SaveMe() Implements IReloadable.SaveMe

    End Sub

#End Region


#Region "Eigenschaft / Methode von IControlAuslegungPrioritaeten"

    ''' <summary>
    ''' Rebuilds the page each time it is shown: columns first, then the two combinations, then the
    ''' list contents and displays, and only then the event handlers.
    ''' </summary>
    Public Sub setAktiv() Implements IControlUserMainFrame.setAktiv

        ' Stays True for the whole setup and is cleared only after the handlers are attached.
        m_Load = True

        initLVMPPTracker()

        initLVVerschaltung()

        ' Both selections restart at the first row of their list.
        m_AktuelleGewählterVerschaltungsIndex = 0
        m_AktuelleGewählterMPPIndex = 0

        If Not ModPVscout.g_projekt.getAuslegung() Is Nothing Then
            ' Takes the first entry of the project's combination list as the chosen combination,
            ' so that list must hold at least one entry.
            m_GewaehlteKombination = CType(ModPVscout.g_projekt.getKombinationDataList(), Kombination.DataList).getKombinationen()(0)

            ' The adjusted combination is seeded from getKopie of the chosen one, so both start
            ' out equal.
            m_AngepassteKombination = CType(IIf(m_GewaehlteKombination IsNot Nothing, m_GewaehlteKombination.getKopie(), Nothing), Kombination.Data)

            initKombination(m_GewaehlteKombination, True)
        Else
            ' With no layout in the project, both combinations are built from scratch with a
            ' single Verschaltung each.
            m_GewaehlteKombination = New Kombination.Data
            m_GewaehlteKombination.addVerschaltung(New Verschaltung, 1)

            m_AngepassteKombination = New Kombination.Data
            m_AngepassteKombination.addVerschaltung(New Verschaltung, 1)

            ' The first inverter that is not unknown and has MPP trackers goes to both
            ' combinations.
            For Each wr As Wechselrichter In ModPVscout.getWechselrichterDatabase()
                If Not Galnelio.Artikel.Artikel.IsUnbekannt(wr) AndAlso Not ModPVscout.isOhneMppt(CType(wr, PVscout.Artikel.Wechselrichter)) Then
                    m_AngepassteKombination.getVerschaltungen(False)(0).setWechselrichter(wr)
                    m_GewaehlteKombination.getVerschaltungen(False)(0).setWechselrichter(wr)
                    Exit For
                End If
            Next

            ' If no such inverter exists, only the adjusted combination gets a fallback: the first
            ' inverter with MPP trackers, even if unknown. The chosen combination then keeps no
            ' inverter.
            If m_AngepassteKombination.getVerschaltungen(False)(0).getWechselrichter() Is Nothing Then
                For Each wr As Wechselrichter In ModPVscout.getWechselrichterDatabase()
                    If Not ModPVscout.isOhneMppt(CType(wr, PVscout.Artikel.Wechselrichter)) Then
                        m_AngepassteKombination.getVerschaltungen(False)(0).setWechselrichter(wr)
                        Exit For
                    End If
                Next
            End If

            ' The first module that is not unknown goes to both combinations; if every module is
            ' unknown, neither gets one.
            For Each modul As PVModul In ModPVscout.getPVModulDatabase()

                If Not Galnelio.Artikel.Artikel.IsUnbekannt(modul) Then
                    m_AngepassteKombination.getVerschaltungen(False)(0).setModul(modul)
                    m_GewaehlteKombination.getVerschaltungen(False)(0).setModul(modul)
                    Exit For
                End If

            Next

            ' Each combination gets its own new terminal list holding one terminal with the same
            ' arguments.
            m_GewaehlteKombination.getVerschaltungen(False)(0).setAnschlussklemmen(New Anschlussklemme.DataList)
            m_GewaehlteKombination.getVerschaltungen(False)(0).getAnschlussklemmen().addKlemme(1, 0, 1, 0, 0, -1, -1.0, -1.0, Nothing)

            m_AngepassteKombination.getVerschaltungen(False)(0).setAnschlussklemmen(New Anschlussklemme.DataList)
            m_AngepassteKombination.getVerschaltungen(False)(0).getAnschlussklemmen().addKlemme(1, 0, 1, 0, 0, -1, -1.0, -1.0, Nothing)

            ' The second argument is False here, while the project path passes True.
            initKombination(m_GewaehlteKombination, False)
        End If

        ' Filling relies on the columns rebuilt above and the combinations just chosen.
        fillLVMPPTracker()

        fillLVVerschaltung()

        updateAnzeige()

        updateLeistungsverhaeltnis()

        ' Attached only after all lists and labels are filled; setDeaktiv detaches them again.
        setEventHandler(True)

        m_Load = False

        ' The status is always stored, but shown only while the monitor is active.
        setMonitorStatus(New StatusMonitor.Objekt(StatusMonitor.Message.SPEICHERINTEGRIERT_NACHVERSCHALTUNG, StatusMonitor.Farbe.OK, StatusMonitor.Show.NOTALWAYS))

        If ModPVscout.isMonitorAktiv() Then
            showMonitorStatus(New StatusMonitor.Objekt(StatusMonitor.Message.SPEICHERINTEGRIERT_NACHVERSCHALTUNG, StatusMonitor.Farbe.OK, StatusMonitor.Show.NOTALWAYS))
        End If

        ' Fixed description and value widths are set again on each activation.
        lblLeistungsverhaeltnisVerschaltung.DescriptionWidth = 180
        lblLeistungsverhaeltnisVerschaltung.ValueWidth = 60

        lblProjektAnzahlWechselrichter.DescriptionWidth = 140
        lblProjektAnzahlWechselrichter.ValueWidth = 50

        lblAngepasstAnzahlWechselrichter.DescriptionWidth = 150
        lblAngepasstAnzahlWechselrichter.ValueWidth = 50

        lblProjektAnzahlModule.DescriptionWidth = 140
        lblProjektAnzahlModule.ValueWidth = 50

        lblAngepasstAnzahlModule.DescriptionWidth = 150
        lblAngepasstAnzahlModule.ValueWidth = 50

    End Sub

    ''' <summary>
    ''' Only detaches the handlers; the combinations stay as they are until the next setAktiv.
    ''' </summary>
    Public Sub setDeaktiv() Implements IControlUserMainFrame.setDeaktiv

        setEventHandler(False)

    End Sub

    ''' <summary>
    ''' The page never blocks navigation away from it.
    ''' </summary>
    Public Function allowToNavigate() As Boolean Implements IControlUserMainFrame.allowToNavigate

        Return True

    End Function

    Public Function getDescription() As StatusMonitor.Message Implements IControlUserMainFrame.getDescription
        Return StatusMonitor.Message.MANUELE_NACHVERSCHALTUNG
    End Function

#End Region

#Region "Initialisierung ListViews"

    Private Sub initLVVerschaltung()

        Me.lvwVerschaltung.FullRowSelect = True
        Me.lvwVerschaltung.HeaderStyle = ColumnHeaderStyle.Nonclickable
        Me.lvwVerschaltung.View = View.Details

        With DirectCast(Me.lvwVerschaltung, Galnelio.Controls.ListView)

            .Columns.Clear()

            ' The width is split into 35 units, of which the columns use 2+2+9+4+4+3 = 24. For
            ' example, a width of 700 gives delta 20 and columns of 40, 40, 180, 80, 80 and 60
            ' pixels, 480 in total.
            Dim delta As Int32 = CType(Me.lvwVerschaltung.Width / 35, Int32)


            .Columns.Add(Language.getText(0), 2 * delta, HorizontalAlignment.Right)
            .Columns.Add(Language.getText(1), 2 * delta, HorizontalAlignment.Right)
            .Columns.Add(Language.getText(2), 9 * delta, HorizontalAlignment.Left)
            .Columns.Add(Language.getText(3), 4 * delta, HorizontalAlignment.Left)
            .Columns.Add(Language.getText(4), 4 * delta, HorizontalAlignment.Left)
            .Columns.Add(Language.getText(5), 3 * delta, HorizontalAlignment.Left)

        End With

    End Sub

    ''' <summary>
    ''' Header texts come from Language.getText by index, so they follow the current language each
    ''' time this runs.
    ''' </summary>
    Private Sub initLVMPPTracker()

        Me.lvwMppTracker.FullRowSelect = True
        Me.lvwMppTracker.HeaderStyle = ColumnHeaderStyle.Nonclickable
        Me.lvwMppTracker.View = View.Details

        With DirectCast(Me.lvwMppTracker, Galnelio.Controls.ListView)

            .Columns.Clear()

            ' The width is split into 55 units. The columns use 32 of them, or 35 in the extended
            ' view. A width of 550 gives delta 10, so 320 or 350 pixels.
            Dim delta As Int32 = CType(Me.lvwMppTracker.Width / 55, Int32)

            .Columns.Add(Language.getText(3), 3 * delta, HorizontalAlignment.Right)
            .Columns.Add(Language.getText(4), 3 * delta, HorizontalAlignment.Right)
            .Columns.Add(Language.getText(5), 3 * delta, HorizontalAlignment.Right)
            ' This column exists only in the extended view, so the positions of all later columns
            ' differ by one between the two views.
            If ModPVscout.isErweiterteAnsicht() Then
                .Columns.Add(Language.getText(6), 3 * delta, HorizontalAlignment.Right)
            End If
            .Columns.Add(Language.getText(7), 3 * delta, HorizontalAlignment.Right)
            ' The header texts serve as format strings, with the current unit of voltage, current
            ' or power inserted as argument 0.
            .Columns.Add(String.Format(Language.getText(8), ModPVscout.getEinheitSpannung()), 4 * delta, HorizontalAlignment.Right)
            .Columns.Add(String.Format(Language.getText(9), ModPVscout.getEinheitStrom()), 4 * delta, HorizontalAlignment.Right)
            .Columns.Add(String.Format(Language.getText(10), ModPVscout.getEinheitLeistung()), 4 * delta, HorizontalAlignment.Right)
            .Columns.Add(Language.getText(11), 4 * delta, HorizontalAlignment.Right)
            .Columns.Add(Language.getText(12), 4 * delta, HorizontalAlignment.Right)

        End With

    End Sub

#End Region

End Class
End Namespace
