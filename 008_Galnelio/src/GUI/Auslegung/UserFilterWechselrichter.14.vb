Imports Galnelio

Namespace GUI.Auslegung
Partial Public Class UserFilterWechselrichter
    Inherits Galnelio.UserControl

#Region "Eigenschaften"

    Public Delegate Sub FilterWechselrichterVorsortierenEventHandler(ByVal p_sender As Object, ByVal p_FilterWechselrichter As Galnelio.PVGenerator.FilterWechselrichter, ByVal p_name As String, ByVal p_func As UserFilterWechselrichter.setzeWechselrichter)

    Public Delegate Sub schreibeWerte(ByVal p_FilterWechselrichter As Galnelio.PVGenerator.FilterWechselrichter, ByVal p_arrWechselrichter() As PVscout.Artikel.Wechselrichter, ByVal p_arrWechselrichterOrginal() As PVscout.Artikel.Wechselrichter)
    Public Delegate Sub setzeWechselrichter(ByVal p_arrWechselrichter() As PVscout.Artikel.Wechselrichter)

    ''' <summary>
    ''' The handler returns its answer through the ByRef flag.
    ''' </summary>
    Public Delegate Sub eventTesterSindBenutzerWechselrichterVorhandenEventHandler(ByVal p_sender As Object, ByRef r_SindBenutzerWechselrichterVorhanden As Boolean)
    Public Delegate Sub eventTesterAuslegungMoeglichEventHandler(ByVal p_sender As Object, ByRef r_auslegungMoeglich As Boolean)

    Public Delegate Sub eventStartBerechnungDerKominationenEventHandler(ByVal p_sender As Object, ByVal p_ListeWechselrichter As List(Of PVscout.Artikel.Wechselrichter))
    Public Delegate Sub eventBerechnungDerKominationenAbbrechenEventHandler(ByVal p_sender As Object)

    ''' <summary>
    ''' Every value is ByRef so the handler fills them in for the caller to read after raising the
    ''' event.
    ''' </summary>
    Public Delegate Sub eventWerteLadenEventHandler(ByVal p_sender As Object, ByRef r_lstFiler As Galnelio.PVGenerator.FilterWechselrichterListe, ByRef r_filter As Galnelio.PVGenerator.FilterWechselrichter, ByRef r_lstArtikelnummern As List(Of String), ByRef r_minValueACNennleistung As Decimal, ByRef r_maxValueACNennleistung As Decimal, ByRef r_minValueDCNennleistung As Decimal, ByRef r_maxValueDCNennleistung As Decimal, ByRef r_minValueACNennleistung_Total As Decimal, ByRef r_maxValueACNennleistung_Total As Decimal)
    Public Delegate Sub eventWerteSpeichernEventHandler(ByVal p_sender As Object, ByVal p_lstFiler As Galnelio.PVGenerator.FilterWechselrichterListe, ByVal p_filter As Galnelio.PVGenerator.FilterWechselrichter, ByVal p_lstArtikelnummern As List(Of String), ByVal p_WRSicherungZeichnen As Boolean)


#End Region


#Region "Sortieren"

    Partial Private Class Vergleich
        Implements IComparer(Of ListViewItem)

#Region "Sortieren der Listview WR"

        ''' <summary>
        ''' This comparer only sorts ascending; the column comes from SaL.Column.
        ''' </summary>
        Public Function Compare(ByVal x1 As System.Windows.Forms.ListViewItem, ByVal x2 As System.Windows.Forms.ListViewItem) As Integer Implements System.Collections.Generic.IComparer(Of System.Windows.Forms.ListViewItem).Compare
            Select Case SaL.Column
                ' Columns 1 and 2 sort by the Tag value as Decimal, not by the shown text, so 9
                ' comes before 10 where text order would put "10" first. Each Tag in these columns
                ' must convert to Decimal, or CDec throws.
                Case 1, 2 : Return Decimal.Compare(CDec(x1.SubItems(SaL.Column).Tag), CDec(x2.SubItems(SaL.Column).Tag))
            End Select
            ' All other columns sort by subitem text, using the culture-aware String.Compare.
            Return String.Compare(x1.SubItems(SaL.Column).Text, x2.SubItems(SaL.Column).Text)
        End Function

#End Region

    End Class

#End Region

End Class
End Namespace
