''' <summary>
''' Die Aufrufe, mit denen die Modulauswahl (FrmAuswahlModul, UserAuswahlModul) ihr Fenster bedient,
''' wenn sie im Einstellungsfenster steht (wie FrmMain.Hauptfenster sie im Hauptfenster führt):
''' jeder führt auf den Handler userAuswahlModultyp_* des Einstellungsfensters.
''' </summary>
Partial Public Class FrmProgrammSetting

    Public Sub SelectionChanged(ByVal sender As Object, ByVal p_PVModul As Galnelio.Artikel.PVModul)
        Me.userAuswahlModultyp_IndexChanged(sender, p_PVModul)
    End Sub

    ''' <summary>Die Module nach dem Vorfilter der Modulauswahl in ihre Liste schreiben.</summary>
    Public Sub UpdateSelectedModule(ByVal sender As Object, ByVal p_Filter As Galnelio.PVGenerator.FilterPVModule, ByVal func As UserAuswahlModul.schreibeWerte)
        Me.userAuswahlModultyp_WerteHolen(sender, p_Filter, func)
    End Sub

    Public Sub LoadModule(ByVal sender As Object, ByVal func As UserAuswahlModul.selektierePVModul)
        Me.userAuswahlModultyp_SelektierePVModulAufGui(sender, func)
    End Sub

    Public Sub HoleWerteVonProjekt(ByVal sender As Object, ByVal p_func As GUI.PVGenerator.UserFilterPVModule.schreibeWerte)
        Me.userAuswahlModultyp_PVFilterWertAusProjektHolen(sender, p_func)
    End Sub

    ''' <summary>Der Filter der Modulauswahl wird gespeichert (wie EinstellungenSpeichern im Hauptfenster).</summary>
    Public Sub EinstellungenZuruecksetzen(ByVal sender As Object, ByVal p_Filter As Galnelio.PVGenerator.FilterPVModule)
        Me.userAuswahlModultyp_speicherPVModuleFilterInProjekt(sender, p_Filter)
    End Sub

    Public Sub schreibeWerte(ByVal sender As Object, ByVal p_Filter As Galnelio.PVGenerator.FilterPVModule, ByVal func As UserAuswahlModul.schreibeWerte)
        Me.userAuswahlModultyp_WerteHolen(sender, p_Filter, func)
    End Sub

    Public Sub schreibeWerteVorfiltern(ByVal sender As Object, ByVal p_Filter As Galnelio.PVGenerator.FilterPVModule, ByVal func As UserAuswahlModul.schreibeWerte)
        Me.userAuswahlModultyp_WerteHolen(sender, p_Filter, func)
    End Sub

    Public Sub selektierePVModul(ByVal sender As Object, ByVal func As UserAuswahlModul.selektierePVModul)
        Me.userAuswahlModultyp_SelektierePVModulAufGui(sender, func)
    End Sub

    Public Sub selektiereWerteVorfiltern(ByVal sender As Object, ByVal func As UserAuswahlModul.selektierePVModul)
        Me.userAuswahlModultyp_SelektierePVModulAufGui(sender, func)
    End Sub

    Public Sub duplicateSelektor(ByVal sender As Object, ByVal p_Filter As Galnelio.PVGenerator.FilterPVModule, ByVal func As UserAuswahlModul.schreibeWerte)
        Me.userAuswahlModultyp_WerteHolen(sender, p_Filter, func)
    End Sub

    Public Sub duplicateSelektor(ByVal sender As Object, ByVal func As UserAuswahlModul.selektierePVModul)
        Me.userAuswahlModultyp_SelektierePVModulAufGui(sender, func)
    End Sub

End Class
