#Region "Imports"

Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Interface.Zeichnung

#End Region

Partial Public Class UserRoofComplete
    Inherits System.Windows.Forms.UserControl
    Implements Galnelio.Sprache.IControlMultiLanguage

#Region "Events"




#Region "Öffentliche Events"

    'Starten der Automatik zur horizontalen Verschaltung
    Private Sub RoofElemente1_eventStarteAutomatikHotizontaleVerschaltung(sender As Object, e As System.EventArgs) Handles RoofElemente1.eventStarteAutomatikHotizontaleVerschaltung

        ' The incoming sender is passed on unchanged rather than Me, so host handlers see
        ' RoofElemente1 as sender.
        RaiseEvent eventStarteAutomatikHotizontaleVerschaltung(sender, e)

    End Sub

    'Zeichne Module auf Gestellsystem vom Typ Auferständerung quer zum First
    Private Sub RoofElemente1_istGestellsystemAufstaenderungQuerZumFirst(sender As Object, e As System.EventArgs, ByRef r_istGSysAufstaenderungQuerZumFirst As Boolean, p_Gestellsystem As IGestellsystem) Handles RoofElemente1.istGestellsystemAufstaenderungQuerZumFirst

        ' The flag is ByRef, so a value set by a host handler is written back to RoofElemente1.
        ' With no host handler attached, it keeps the value RoofElemente1 passed in.
        RaiseEvent istGestellsystemAufstaenderungQuerZumFirst(sender, e, r_istGSysAufstaenderungQuerZumFirst, p_Gestellsystem)

    End Sub


    'Wenn Anwender versucht eine Moduleigenschaft anzuwenden die zu einer Abstandsverletzung führen würde
    Private Sub RoofElemente1_eventWarnungAbstandsverletzung(p_sender As Object, e As System.EventArgs, p_aktiv As Boolean) Handles RoofElemente1.eventWarnungAbstandsverletzung

        RaiseEvent eventWarnungAbstandsverletzung(p_sender, e, p_aktiv)

    End Sub

    'Abstand zwischen den Modulen: die Frage der Dachelemente an den Besitzer des Dachs weitergeben (Neigung und Modul dieses Dachs)
    Private Sub RoofElemente1_AbstandZwischenDenPVModulenBerechnen(p_sender As Object, p_IstHochkant As Boolean, ByRef r_AbstandZwischenDenModulen As System.Drawing.Size, p_ManuellerAbstand As Single) Handles RoofElemente1.AbstandZwischenDenPVModulenBerechnen
        Dim l_Horizontal_mm As Single = r_AbstandZwischenDenModulen.Width
        Dim l_Vertikal_mm As Single = r_AbstandZwischenDenModulen.Height
        RaiseEvent AbstandZwischenDenPVModulenBerechnen(p_sender, Me.DachNeigung_grad, l_Horizontal_mm, l_Vertikal_mm, p_IstHochkant, Me.PVModul)
        r_AbstandZwischenDenModulen = New System.Drawing.Size(CInt(l_Horizontal_mm), CInt(l_Vertikal_mm))
    End Sub

    'Wenn Module aktualisiert werden Spannweten prüfen
    Private Sub RoofElemente1_eventSpannWeitenPruefen(p_sender As Object, e As EventArgs) Handles RoofElemente1.eventSpannWeitenPruefen

        RaiseEvent eventSpannWeitenPruefen(p_sender, e)

    End Sub

    'The events fired when choice First / South. In Projektfenster the functions are defined that
    'define the area to occupy by modules to facilitate. In Roofelements the first and south ranges
    'are displayed, or not.
    Private Sub RoofElemente1_FirstUndSuedenAnzeigen(sender As Object, e As System.EventArgs, ByRef r_anzeigen As Boolean) Handles RoofElemente1.FirstUndSuedenAnzeigen

        RaiseEvent FirstUndSuedenAnzeigen(sender, e, r_anzeigen)

    End Sub

    'Wenn kein Platz für ein Modul vorhanden ist, somit das platzieren im inneren des Dachs nicht möglich ist
    Private Sub RoofElemente1_platzierenVonModulenNichtMoeglich(sender As Object) Handles RoofElemente1.platzierenVonModulenNichtMoeglich

        RaiseEvent platzierenVonModulenNichtMoeglich(sender)

    End Sub

    'Starten der Funktion zum ändern einer Designeigenschaft des Moduls aus dem Kontextmenü
    Private Sub RoofElemente1_ModulEigenschaftAnzeigen(p_pvm As IPVModul) Handles RoofElemente1.ModulEigenschaftAnzeigen

        RaiseEvent ModulEigenschaftAnzeigen(p_pvm)

    End Sub


    Private Sub RoofElemente1_ModulEigenschaftMoeglich(ByRef r_moeglich As Boolean) Handles RoofElemente1.ModulEigenschaftMoeglich

        ' r_moeglich is the host's answer and goes back to RoofElemente1 through ByRef.
        RaiseEvent ModulEigenschaftMoeglich(r_moeglich)

    End Sub

    'Wenn Module bewegt werden, darf Platzierung nur innerhalb des letztmöglichen Bereichs erfolgen
    Private Sub RoofElemente1_VerschiebenMoeglich(p_selectierte As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul), p_alle As System.Collections.Generic.List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByRef r_moeglich As Boolean) Handles RoofElemente1.VerschiebenMoeglich

        ' The lists are passed on as the same objects. Only r_moeglich carries the host's decision
        ' back.
        RaiseEvent VerschiebenMoeglich(p_selectierte, p_alle, r_moeglich)

    End Sub

    'Ausblenden Dach- und Modulkonstruktion
    Private Sub RoofElemente1_DachkonstruktionAusblenden(ByRef r_moeglich As Boolean, p_DachModus As enumDachModus) Handles RoofElemente1.DachkonstruktionAusblenden

        RaiseEvent DachkonstruktionAusblenden(r_moeglich, p_DachModus)

    End Sub

    'Rückgabe der Dachkonstruktion mittel der Events
    Private Sub RoofElemente1_relevanteDachkonstruktion(ByRef p_DK As Galnelio.Typ.Dachkonstruktion) Handles RoofElemente1.relevanteDachkonstruktion

        ' A host handler can hand back a different Dachkonstruktion through ByRef.
        RaiseEvent relevanteDachkonstruktion(p_DK)

    End Sub

    Private Sub RoofElemente1_HintergrundModulfeld(ByRef p_Farbe As System.Drawing.Color) Handles RoofElemente1.HintergrundModulfeld

        ' Color is a structure, so only ByRef lets the host return a colour.
        RaiseEvent HintergrundModulfeld(p_Farbe)

    End Sub

    'Verblechung von RoofElemente zum user-projekt-frame
    Private Sub RoofElemente1_OffsetVerblechung(ByRef p_links_mm As Double, ByRef p_rechts_mm As Double, ByRef p_Oben_mm As Double, ByRef p_unten_mm As Double) Handles RoofElemente1.OffsetVerblechung

        ' All four offsets, in mm, can be set by the host and return through ByRef.
        RaiseEvent OffsetVerblechung(p_links_mm, p_rechts_mm, p_Oben_mm, p_unten_mm)

    End Sub

    Private Sub RoofElemente1_BallastierungAendern(p_pvm As PVModul, p_erhohen As Boolean) Handles RoofElemente1.BallastierungAendern

        RaiseEvent BallastierungAendern(p_pvm, p_erhohen)

    End Sub

    Private Sub RoofElemente1_DachflaechveraendertSich() Handles RoofElemente1.DachflaechveraendertSich

        RaiseEvent DachflaechveraendertSich()

    End Sub

    Private Sub RoofElemente1_ModulfeldNachkorrigieren(ByRef r_ListeModulfelder As List(Of ModulField), p_korrigieren As Boolean) Handles RoofElemente1.ModulfeldNachkorrigieren

        ' The host may replace the whole list, and the new reference reaches RoofElemente1.
        RaiseEvent ModulfeldNachkorrigieren(r_ListeModulfelder, p_korrigieren)

    End Sub


#End Region

#End Region

End Class
