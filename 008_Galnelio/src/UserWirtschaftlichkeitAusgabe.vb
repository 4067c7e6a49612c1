''' <summary>
''' Fills an output page for a photovoltaic project's economics analysis and plugs into the main
''' frame's navigation. On activation it raises an event carrying a callback to schreibeWerte, so
''' the event's handler supplies the project. The control then shows and repaints itself.
''' schreibeWerte picks a title from the plant type and passes project figures to four child display
''' controls. Deactivation only hides the control. Navigating away is always allowed, and the
''' multi-roof menu item is never shown.
''' </summary>
Public Class UserWirtschaftlichkeitAusgabe
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        SetStyle(ControlStyles.OptimizedDoubleBuffer Or _
         ControlStyles.AllPaintingInWmPaint, True)
        initLabelFarben()
    End Sub

    Public Function showMenuItemMehrereDaecher() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.showMenuItemMehrereDaecher
        Return False
    End Function

    ''' <summary>
    ''' A handler gets the sender and a delegate; invoking that delegate with a project fills the
    ''' page. With no handler attached, nothing is written and earlier values stay.
    ''' </summary>
    Public Event WirtschaftlichkeitPVProfitProjektHolen(p_sender As Object, p_func As delegateSchreibeWerte)

    Public Delegate Sub delegateSchreibeWerte(p_PVProfitProjekt As Galnelio.Wirtschaftlichkeit.Konverter.Projekt)

    Public Sub setAktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setAktiv
        ' The event is raised before the control becomes visible. A handler that calls the
        ' delegate right away has its values written before the Refresh repaints.
        RaiseEvent WirtschaftlichkeitPVProfitProjektHolen(Me, New delegateSchreibeWerte(AddressOf schreibeWerte))
        Me.Visible = True
        Me.Refresh()
    End Sub

    Public Sub setDeaktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setDeaktiv
        Me.Visible = False
    End Sub

    Public Function allowToNavigate() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.allowToNavigate
        Return True
    End Function

    Public Function getDescription() As Galnelio.Controls.StatusMonitor.Message Implements Galnelio.Navigation.IControlUserMainFrame.getDescription
        Return Galnelio.Controls.StatusMonitor.Message.DESCWIRTSCHAFTLICHKEITSANALYSE
    End Function


    Public Sub schreibeWerte(p_PVProfitProjekt As Galnelio.Wirtschaftlichkeit.Konverter.Projekt)
        ' With no project, the child controls keep whatever they showed before.
        If p_PVProfitProjekt Is Nothing Then
            Exit Sub
        End If

        Dim titel As String
        Dim gueltigBisUserBenutzerName As Integer = Integer.MaxValue

        Try

        Catch ex As Exception
            Console.WriteLine("Error UserWirtschaftIch blabla")
        End Try

        ' A project whose economics were never entered holds none of its parts yet: the plant's view
        ' lays them (empty), as the input page does.
        p_PVProfitProjekt.getAnlage()

        ' This title stays only when the plant type is none of the three types checked below.
        titel = "Standart"

        ' For example, a Laermschutzwand plant skips the first test and matches the second, giving
        ' the title "Wirtschaftlichkeit Laermschutzwand".
        Dim anlagentyp As Galnelio.Wirtschaftlichkeit.Konverter.Typ.Anlagentyp = p_PVProfitProjekt.WirtProjektdaten.Anlagentyp

        If (anlagentyp = Galnelio.Wirtschaftlichkeit.Konverter.Typ.Anlagentyp.Freiflaeche) Then
            titel = "WirtschaftlichkeitsAnalyse Freiflaeche"

        ElseIf (anlagentyp = Galnelio.Wirtschaftlichkeit.Konverter.Typ.Anlagentyp.Laermschutzwand) Then
            titel = "Wirtschaftlichkeit Laermschutzwand"

        ElseIf (anlagentyp = Galnelio.Wirtschaftlichkeit.Konverter.Typ.Anlagentyp.AufGebaeude) Then
            titel = "WirtschaftlichkeitsAnalyse Aufdach"

        End If

        ' The feed-in tariff is the one the input page writes (Verguetung.Verguetungssatz).
        ' The commissioning date is built as month, a dot, then year, with no leading zero; month
        ' 3 gives "3." followed by the year.
        Me.UserWirtschaftlichkeitAusgabePVAnalangenEckdaten1.schreibeWerte(titel, p_PVProfitProjekt.WirtProjektdaten.Anlagengroesse, p_PVProfitProjekt.WirtProjektdaten.SpezJahresertrag, p_PVProfitProjekt.WirtProjektdaten.LeistungsminderungGesamt, p_PVProfitProjekt.WirtProjektdaten.InbetriebnahmeMonat.ToString + "." + p_PVProfitProjekt.WirtProjektdaten.InbetriebnahmeJahr.ToString, p_PVProfitProjekt.WirtProjektdaten.Nutzungsdauer, p_PVProfitProjekt.Verguetung.Verguetungssatz, p_PVProfitProjekt.WirtProjektdaten.EinspeiseverguetungNachEEGZeitraum)
        ' The investment panel gets the project's total amount including subsidies.
        Me.UserWirtschaftlichkeitAusgabeInvesttitionskosten1.schreibeWerte(p_PVProfitProjekt.GetGesamtbetragMitZuschuessen())
        ' The operating-cost panel gets the percentage cost, its yearly increase and the repair
        ' reserve, in that order.
        Me.UserWirtschaftlichkeitAusgabeBetriebskosten1.schreibeWerte(p_PVProfitProjekt.WirtBetriebskosten.BetriebskostenProzentual, p_PVProfitProjekt.WirtBetriebskosten.Betiebskostensteigerung, p_PVProfitProjekt.WirtBetriebskosten.Reparaturrueckstellung)
        ' The financing panel gets the required equity in euros.
        Me.UserWirtschaftlichkeitAusgabeFinanzierung1.schreibeWerte(p_PVProfitProjekt.GetBenoetigtesEigenkapitalInEuro())

    End Sub

    Private Sub initLabelFarben()

    End Sub

End Class
