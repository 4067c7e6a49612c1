Partial Public Module ModPVscout

    ''' <summary>Eine Liste von PV-Modulen als Feld, wie die Filteranzeige sie nimmt; Nothing bleibt Nothing.</summary>
    Public Function konvertierePVModulListe(ByVal p_Liste As List(Of Galnelio.Artikel.PVModul)) As Galnelio.Artikel.PVModul()
        If p_Liste Is Nothing Then Return Nothing
        Return p_Liste.ToArray()
    End Function

    ''' <summary>
    ''' Schreibt Filter, gefilterte und alle Module, die Filterliste, ob der Filter gilt, und den
    ''' Filternamen durch die Rückruffunktion der Filteranzeige (UserFilterPVModule.schreibeWerte).
    ''' </summary>
    Public Sub schreibePVModulFilterAufGui(ByVal p_func As Object, ByVal p_Filter As Object, ByVal p_PVModule As Galnelio.Artikel.PVModul(),
                                           ByVal p_PVModuleOriginal As Galnelio.Artikel.PVModul(), ByVal p_ListeFilter As Galnelio.PVGenerator.FilterPVModulListe,
                                           ByVal p_FilterVerwenden As Boolean, ByVal p_FilterName As String)
        Dim func As GUI.PVGenerator.UserFilterPVModule.schreibeWerte = TryCast(p_func, GUI.PVGenerator.UserFilterPVModule.schreibeWerte)
        If func Is Nothing Then Return
        func.Invoke(CType(p_Filter, Galnelio.PVGenerator.FilterPVModule), p_PVModule, p_PVModuleOriginal, p_ListeFilter, p_FilterVerwenden, p_FilterName)
    End Sub

    Private m_PVModuleFilterListe As Galnelio.PVGenerator.FilterPVModulListe

    ''' <summary>
    ''' Die Liste der PV-Modulfilter: die zuletzt vom Dialog geschriebene, sonst die, die
    ''' readListeFilterPVModule (Programm- und Anwenderfilter) liest.
    ''' </summary>
    Public Property PVModuleFilterListe As Galnelio.PVGenerator.FilterPVModulListe
        Get
            If m_PVModuleFilterListe Is Nothing Then
                m_PVModuleFilterListe = readListeFilterPVModule()
            End If
            Return m_PVModuleFilterListe
        End Get
        Set(value As Galnelio.PVGenerator.FilterPVModulListe)
            m_PVModuleFilterListe = value
        End Set
    End Property

End Module
