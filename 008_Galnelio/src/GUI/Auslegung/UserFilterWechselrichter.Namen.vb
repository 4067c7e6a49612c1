Namespace GUI.Auslegung
    Partial Public Class UserFilterWechselrichter

        ' Die Teile des Filters rufen einige seiner Methoden unter anderen Namen: den Filter aus den
        ' Steuerelementen lesen (getFilterWechselrichterVonGUI), einen Filter in die Steuerelemente
        ' schreiben (schreibeFilterWechselrichterAufGUI), die Liste nach einem Filter vorsortieren
        ' (doFilterWechselrichterVorsotieren), alle bzw. keine Wechselrichter wählen (toogle), die
        ' Wechselrichterliste anzeigen (schreibeWechselrichterListeAufGui), den gewählten Filter löschen
        ' bzw. speichern (loescheFilter, speichern_WechselrichterFilter).

        Private Function getFilterEinstellungen() As Galnelio.PVGenerator.FilterWechselrichter
            Return getFilterWechselrichterVonGUI()
        End Function

        Private Function FilterWechselrichterFromGui() As Galnelio.PVGenerator.FilterWechselrichter
            Return getFilterWechselrichterVonGUI()
        End Function

        Private Function GetUserFilterWR() As Galnelio.PVGenerator.FilterWechselrichter
            Return getFilterWechselrichterVonGUI()
        End Function

        Private Function getFilterWechselrichter() As Galnelio.PVGenerator.FilterWechselrichter
            Return getFilterWechselrichterVonGUI()
        End Function

        Private Sub SetFilterValues(ByVal p_Filter As Galnelio.PVGenerator.FilterWechselrichter)
            schreibeFilterWechselrichterAufGUI(p_Filter)
        End Sub

        Private Sub initFilterParametersInControl(ByVal p_Filter As Galnelio.PVGenerator.FilterWechselrichter)
            schreibeFilterWechselrichterAufGUI(p_Filter)
        End Sub

        Private Sub setFilterWechselrichterView(ByVal p_Filter As Galnelio.PVGenerator.FilterWechselrichter, ByVal p_Name As String)
            doFilterWechselrichterVorsotieren(p_Filter, p_Name)
        End Sub

        Private Sub applyFilter(ByVal p_Filter As Galnelio.PVGenerator.FilterWechselrichter, ByVal p_ListView As System.Windows.Forms.ListView)
            doFilterWechselrichterVorsotieren(p_Filter, get_Filter_name())
        End Sub

        Private Sub selectAll(ByVal p_Alle As Boolean)
            toogle(p_Alle)
        End Sub

        Private Sub setWechselrichterListe(ByVal p_arrWechselrichter() As PVscout.Artikel.Wechselrichter)
            schreibeWechselrichterListeAufGui(p_arrWechselrichter)
        End Sub

        Private Sub Loeschen()
            loescheFilter()
        End Sub

        Private Sub speichereFilter()
            speichern_WechselrichterFilter(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Die größte Abweichung vom MPP, die die Liste zeigt (Feld des Filters).</summary>
        Private ReadOnly Property AbweichungListviewMaxWert_MP As Decimal
            Get
                Return UserFilterWechselrichter_MaxAbweichungVomMPTextBox.Value
            End Get
        End Property

        ' Zustände, die die Teile setzen und lesen
        Private isInitFinished As Boolean
        Private m_cbCheckStateChange As Boolean
        Private AuslegungVerwendeSolarEdgeOptimizer As Boolean
        Private Doppelkonverterextension As Boolean

    End Class
End Namespace
