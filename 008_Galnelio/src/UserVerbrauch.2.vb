' Manages this consumption page's life cycle and draws its load-curve chart. When the page is
' shown, setAktiv runs ladeVerbrauch inside an _init window and sizes the chart panel. When the
' page is left, setDeaktiv calls uebernehmeWerte before clearing the active flag.
' fillchartLastgang draws either a year view from a data source or a day view from a time series,
' and scales the Y axis from the peak value. init fills both year combo boxes, taking the data
' years from the load-profile database.
Imports Galnelio.Arbeitsumgebung
Imports Galnelio.Auslegung.GridMech
Imports System.Windows.Forms
Imports Galnelio.Berechnung.Elektrik
Imports Galnelio.Artikel.DB
Imports Galnelio.Controls.StatusMonitor

Imports Galnelio.Berechnung.Elektrik.LastprofilDatabase
Imports System.Data.SqlClient
Imports Galnelio.Berechnung.Elektrik.Lastprofil
Imports PVScoutData.Lastprofil
Imports Galnelio.Lizenz

Partial Public Class UserVerbrauch
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

#Region "Attribute"
    ''' <summary>
    ''' Set True at the start of setAktiv and back to False at its end, so it marks the loading and
    ''' resizing span.
    ''' </summary>
    Dim _init As Boolean
#End Region

    ''' <summary>
    ''' Returns False without touching the chart if any of the three arrays is Nothing, and True
    ''' otherwise. p_GesamtJahresverbauch_kWh is not read here. p_Year chooses the year view or the
    ''' day view; they differ in chart type, tick interval type and interval, and spline versus line
    ''' settings.
    ''' </summary>
    Public Function fillchartLastgang(ByVal p_DateList() As DateTime, ByVal p_TimeList() As DateTime, ByVal p_ValueList() As Double, _
                              ByVal p_GesamtJahresverbauch_kWh As Double, ByVal p_Year As Boolean) As Boolean
        If p_DateList Is Nothing Then Return False
        If p_ValueList Is Nothing Then Return False
        If p_TimeList Is Nothing Then Return False

        Dim top As Double

        With chartLastgang
            If p_Year Then
                .ChartType = CType(21, Infragistics.UltraChart.Shared.Styles.ChartType)
                .Axis.X.Labels.ItemFormatString = ""
                .Axis.X.TickmarkIntervalType = CType(8, Infragistics.UltraChart.Shared.Styles.AxisIntervalType)
                .Axis.X.TickmarkInterval = 10
                .Axis.Y.TickmarkStyle = CType(2, Infragistics.UltraChart.Shared.Styles.AxisTickStyle)
                .SplineChart.SplineTension = 0.5F
                .SplineChart.MidPointAnchors = False
            Else
                .ChartType = CType(25, Infragistics.UltraChart.Shared.Styles.ChartType)
                .Axis.X.Labels.ItemFormatString = ""
                .Axis.X.TickmarkIntervalType = CType(5, Infragistics.UltraChart.Shared.Styles.AxisIntervalType)
                .Axis.X.TickmarkInterval = 1
                .Axis.Y.TickmarkStyle = CType(2, Infragistics.UltraChart.Shared.Styles.AxisTickStyle)
                .LineChart.MidPointAnchors = False
            End If

            ' Because top starts at 0, an empty or all-negative value list leaves the axis maximum
            ' at 0.
            top = 0
            For i As Integer = 0 To p_ValueList.Length - 1
                If top < p_ValueList(i) Then
                    top = p_ValueList(i)
                End If
            Next

            ' The Y axis runs from zero to 10% above the peak; for example, a peak of 4.2 gives
            ' RangeMax 4.62.
            .Axis.Y.RangeMin = 0
            .Axis.Y.RangeMax = top * 1.1

            If p_Year Then
                .DataSource = getDataSourceJahr(p_DateList, p_TimeList, p_ValueList)
            Else
                ' Existing series are cleared first so that repeated calls do not stack day
                ' curves; the new series is bound only after the data source is assigned.
                .Series.Clear()
                Dim axisAppearance As New Infragistics.UltraChart.Resources.Appearance.NumericTimeSeries()
                .DataSource = getDataSourceTag(p_DateList, p_TimeList, p_ValueList)
                axisAppearance.Data.TimeValueColumn = ""
                axisAppearance.Data.ValueColumn = ""
                .Series.Add(axisAppearance)
                axisAppearance.DataBind()
            End If
        End With

        Return True
    End Function

    Public Sub setAktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setAktiv

        _init = True
        ladeVerbrauch()
        ' The panel follows the control's width less 30 pixels; for example, a width of 930 gives
        ' 900.
        panDiagrammLastgang.Width = Me.Width - 30
        setFlagToSetUserControlAktiv(Me, True)
        _init = False

    End Sub

    Public Sub setDeaktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setDeaktiv

        uebernehmeWerte()
        setFlagToSetUserControlAktiv(Me, False)

    End Sub

    ''' <summary>
    ''' The main frame can always navigate away from this page.
    ''' </summary>
    Public Function allowToNavigate() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.allowToNavigate

        Return True

    End Function

    Public Function getDescription() As Galnelio.Controls.StatusMonitor.Message Implements Galnelio.Navigation.IControlUserMainFrame.getDescription

        Return Galnelio.Controls.StatusMonitor.Message.DESCVERBRAUCH

    End Function

    Public Function showMenuItemMehrereDaecher() As Boolean Implements Galnelio.Navigation.IControlUserMainFrame.showMenuItemMehrereDaecher

        Return False

    End Function

    Public Sub ReloadMe() Implements Galnelio.Controls.IReloadable.ReloadMe
        ' the project now open (a new one: Datei > Neu) is loaded as when the page is shown
        setAktiv()
    End Sub

    Public Sub SaveMe() Implements Galnelio.Controls.IReloadable.SaveMe

        ' setzt die Geleesene Jahreswerte in Gesamtverbrauch
        pv_setVerbrauchGesamtJahresVerbrauch(Me)
    End Sub


    ''' <summary>
    ''' Left empty, so a reset has no effect on this page.
    ''' </summary>
    Public Sub ResetMe() Implements Galnelio.Controls.IReloadable.ResetMe
    End Sub


#Region "Initialisation"
    Private Sub initVorlagenJahre()

        ' The fixed template years are added in order, and the last item added is preselected.
        comboVorlageJahr.Clear()
        comboVorlageJahr.Items.Add("2010")
        comboVorlageJahr.Items.Add("2011")
        comboVorlageJahr.Items.Add("2012")
        comboVorlageJahr.Items.Add("")
        comboVorlageJahr.Items.Add("")
        comboVorlageJahr.SelectedIndex = comboVorlageJahr.Items.Count - 1

    End Sub
    Private Sub initDatenJahre()

        comboLastgangJahr.Clear()

        ' Adds one entry per load-profile dataset, in the order the database returns them. The
        ' last entry is selected, and nothing is selected when the list is empty.
        For Each il As Lastprofil_Datasets In ModPVscout.getLastgaengeDatabase()
            comboLastgangJahr.Items.Add(il.Jahr)
        Next

        If comboLastgangJahr.Items.Count > 0 Then
            comboLastgangJahr.SelectedIndex = comboLastgangJahr.Items.Count - 1
        End If
    End Sub
    ''' <summary>
    ''' Sets the license before filling the template-year and data-year combos.
    ''' </summary>
    Private Sub init()

        setLicense()
        initVorlagenJahre()
        initDatenJahre()

    End Sub

#End Region

End Class
