' Declares the delegate types through which UserFilterWechselrichter raises its events and
' receives callbacks, plus a nested ListViewItem comparer used for sorting. Several delegates take
' ByRef parameters, so handlers return results by assigning to them.
Imports Galnelio

Namespace GUI.Auslegung
Partial Public Class UserFilterWechselrichter
    Inherits Galnelio.UserControl

#Region "Eigenschaften"

    ''' <summary>
    ''' The handler gets a setzeWechselrichter callback in p_func, through which it can hand a
    ''' Wechselrichter array back.
    ''' </summary>
    Public Delegate Sub FilterWechselrichterVorsortierenEventHandler(ByVal p_sender As Object, ByVal p_FilterWechselrichter As Galnelio.PVGenerator.FilterWechselrichter, ByVal p_name As String, ByVal p_func As UserFilterWechselrichter.setzeWechselrichter)

    Public Delegate Sub schreibeWerte(ByVal p_FilterWechselrichter As Galnelio.PVGenerator.FilterWechselrichter, ByVal p_arrWechselrichter() As PVscout.Artikel.Wechselrichter, ByVal p_arrWechselrichterOrginal() As PVscout.Artikel.Wechselrichter)
    Public Delegate Sub setzeWechselrichter(ByVal p_arrWechselrichter() As PVscout.Artikel.Wechselrichter)

    ''' <summary>
    ''' With several handlers attached, each receives the same ByRef variable in turn, so the last
    ''' assignment is the one the caller sees.
    ''' </summary>
    Public Delegate Sub eventTesterSindBenutzerWechselrichterVorhandenEventHandler(ByVal p_sender As Object, ByRef r_SindBenutzerWechselrichterVorhanden As Boolean)
    Public Delegate Sub eventTesterAuslegungMoeglichEventHandler(ByVal p_sender As Object, ByRef r_auslegungMoeglich As Boolean)

    ''' <summary>
    ''' List is a reference type, so a handler that changes its contents changes the caller's list
    ''' despite ByVal.
    ''' </summary>
    Public Delegate Sub eventStartBerechnungDerKominationenEventHandler(ByVal p_sender As Object, ByVal p_ListeWechselrichter As List(Of PVscout.Artikel.Wechselrichter))
    Public Delegate Sub eventBerechnungDerKominationenAbbrechenEventHandler(ByVal p_sender As Object)

    ''' <summary>
    ''' Handlers fill all nine ByRef outputs, including min/max pairs for three Nennleistung ranges.
    ''' </summary>
    Public Delegate Sub eventWerteLadenEventHandler(ByVal p_sender As Object, ByRef r_lstFiler As Galnelio.PVGenerator.FilterWechselrichterListe, ByRef r_filter As Galnelio.PVGenerator.FilterWechselrichter, ByRef r_lstArtikelnummern As List(Of String), ByRef r_minValueACNennleistung As Decimal, ByRef r_maxValueACNennleistung As Decimal, ByRef r_minValueDCNennleistung As Decimal, ByRef r_maxValueDCNennleistung As Decimal, ByRef r_minValueACNennleistung_Total As Decimal, ByRef r_maxValueACNennleistung_Total As Decimal)
    ''' <summary>
    ''' Counterpart of eventWerteLaden, passing the values ByVal plus the p_WRSicherungZeichnen
    ''' flag.
    ''' </summary>
    Public Delegate Sub eventWerteSpeichernEventHandler(ByVal p_sender As Object, ByVal p_lstFiler As Galnelio.PVGenerator.FilterWechselrichterListe, ByVal p_filter As Galnelio.PVGenerator.FilterWechselrichter, ByVal p_lstArtikelnummern As List(Of String), ByVal p_WRSicherungZeichnen As Boolean)


#End Region


#Region "Sortieren"

    Partial Private Class Vergleich
        Implements IComparer(Of ListViewItem)

#Region "Sortieren der Listview WR"


#End Region

    End Class

#End Region

End Class
End Namespace
