Option Strict Off

Imports PVscout.Dachzeichnung
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung.BedarfsListe
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Interface.Dachzeichnung
Imports PVscout.Gestellsystem
Imports Galnelio.Interface.Zeichnung
Imports Galnelio.Dachzeichnung.Views
Imports Galnelio.Interface
Imports Galnelio.Typ
Imports PVscout.Gestellsystem.RALLATIX

Namespace RALLATIX.Modulfeld
    Partial Public Class KlemmenZweilagig
        Inherits StatischesModulfeld

#Region "Methoden"

#Region "Methoden zum Erzeugen aus beliebiger Anordnung"
        Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_AbstandHorizontal_mm As Double, ByVal p_AbstandVertikal_mm As Double, ByRef r_dach As UserRoofComplete) As ICollection(Of IModulFeld)
            ' Builds the fields for one orientation. Two modules are linked as neighbours when the
            ' gap between them is within the scaled spacing, and each field is one connected group
            ' of linked modules. Returns Nothing for an empty module list.
            Dim erlaubterZwischenraum As Double = 0.01 'In Prozent anpassen. Hier 1-Hundertstel-Wert, also 1 %. Nach rechts und nach oben.
            ' The spacing is widened by 1 %, e.g. 20 mm becomes 20.2 mm, so gaps slightly above
            ' the nominal spacing still count as neighbours.
            p_AbstandHorizontal_mm *= 1.0F + erlaubterZwischenraum
            p_AbstandVertikal_mm *= 1.0F + erlaubterZwischenraum
            For Each pv As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                ' Neighbour lists are rebuilt from scratch for every module, so only links found
                ' in this pass remain.
                pv.LinkeNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                pv.RechteNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                pv.ObereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                pv.UntereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Next
            Dim x1Quelle, y1Quelle, x2Quelle, y2Quelle, x1, y1, x2, y2 As Double
            For Each pv As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                x1Quelle = pv.PositionInMM.X
                x2Quelle = pv.PositionInMM.X + pv.sizeInMM.Width
                y1Quelle = pv.PositionInMM.Y
                y2Quelle = pv.PositionInMM.Y + pv.sizeInMM.Height

                ' Every ordered pair is visited, so each pair is tested twice, once from each
                ' side.
                For Each saugPv As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                    If pv Is saugPv Then
                        'Gleiches Modul gewählt, also darf hier nichts gesucht werden.
                    Else
                        x1 = saugPv.PositionInMM.X
                        x2 = saugPv.PositionInMM.X + saugPv.sizeInMM.Width
                        y1 = saugPv.PositionInMM.Y
                        y2 = saugPv.PositionInMM.Y + saugPv.sizeInMM.Height
                        'Verschiebung nach links
                        If x2 + p_AbstandHorizontal_mm >= x1Quelle AndAlso x2 < x1Quelle Then   'Ist das zu vergleichende Modul ein linker Nachbar zum aktuellen Modul.
                            ' Only the other module's top or bottom edge is tested against the
                            ' current span. A taller module that encloses it is still linked when
                            ' the roles swap, because links are added on both modules.
                            If (y1 >= y1Quelle AndAlso y1 <= y2Quelle) OrElse
                               (y2 >= y1Quelle AndAlso y2 <= y2Quelle) Then
                                'Liegt in y-Richtung oder der Oberseite oder der Unterseite des aktuellen Moduls.
                                If Not pv.LinkeNachbarn.Contains(saugPv) Then pv.LinkeNachbarn.Add(saugPv)
                                ' Contains guards against duplicates, since the same pair is also
                                ' linked from the other module's pass.
                                If Not saugPv.RechteNachbarn.Contains(pv) Then saugPv.RechteNachbarn.Add(pv)
                            End If
                        End If

                        'Verschiebung nach rechts
                        If x1 - p_AbstandHorizontal_mm <= x2Quelle AndAlso x1 > x2Quelle Then   'Ist das zu vergleichende Modul ein rechter Nachbar zum aktuellen Modul.
                            If (y1 >= y1Quelle AndAlso y1 <= y2Quelle) OrElse
                               (y2 >= y1Quelle AndAlso y2 <= y2Quelle) Then

                                'Liegt in y-Richtung oder der Oberseite oder der Unterseite des aktuellen Moduls.
                                If Not pv.RechteNachbarn.Contains(saugPv) Then pv.RechteNachbarn.Add(saugPv)
                                If Not saugPv.LinkeNachbarn.Contains(pv) Then saugPv.LinkeNachbarn.Add(pv)
                            End If
                        End If

                        'Verschiebung nach oben
                        If y2 + p_AbstandVertikal_mm >= y1Quelle AndAlso y2 < y1Quelle Then   'Ist das zu vergleichende Modul ein oberer Nachbar zum aktuellen Modul.
                            If (x1 >= x1Quelle AndAlso x1 <= x2Quelle) OrElse
                               (x2 >= x1Quelle AndAlso x2 <= x2Quelle) Then
                                'Liegt in x-Richtung oder der linken oder der rechten Seite des aktuellen Moduls.
                                If Not pv.ObereNachbarn.Contains(saugPv) Then pv.ObereNachbarn.Add(saugPv)
                                If Not saugPv.UntereNachbarn.Contains(pv) Then saugPv.UntereNachbarn.Add(pv)
                            End If
                        End If

                        'Verschiebung nach unten
                        If y1 - p_AbstandVertikal_mm <= y2Quelle AndAlso y1 >= y2Quelle Then   'Ist das zu vergleichende Modul ein unterer Nachbar zum aktuellen Modul.
                            If (x1 >= x1Quelle AndAlso x1 <= x2Quelle) OrElse
                               (x2 >= x1Quelle AndAlso x2 <= x2Quelle) Then
                                'Liegt in x-Richtung oder der linken oder der rechten Seite des aktuellen Moduls.
                                If Not pv.UntereNachbarn.Contains(saugPv) Then pv.UntereNachbarn.Add(saugPv)
                                If Not saugPv.ObereNachbarn.Contains(pv) Then saugPv.ObereNachbarn.Add(pv)
                            End If
                        End If

                    End If
                Next

            Next

            ' Working copy, so removing grouped modules leaves the caller's collection untouched.
            Dim tmpModulListe As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            tmpModulListe.AddRange(p_ListeModule)
            Dim listeModulfelder As List(Of IModulFeld) = Nothing

            Dim tmpPVModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            ' The loop ends only once every module has been removed as part of some field.
            While tmpModulListe.Count > 0

                tmpPVModule = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                tmpPVModule = StatischesModulfeld.erzeugeZusammenhaengendesFeld(tmpModulListe.Item(0), tmpPVModule)

                'Basisdaten für neues Modulfeld vorhanden

                If listeModulfelder Is Nothing Then listeModulfelder = New List(Of IModulFeld)
                listeModulfelder.Add(New KlemmenZweilagig(tmpPVModule, r_dach.RoofElemente1, r_dach.DatenZeichnung))

                'Modulfeld erzeugt und gespeichert
                'Nun Module aus Liste Übrige entfernen die Bestandteil des Modulfeldes sind
                For Each pv As Galnelio.Dachzeichnung.Controls.PVModul In tmpPVModule
                    tmpModulListe.Remove(pv)
                Next
            End While

            Return listeModulfelder

        End Function

        ''' <summary>
        ''' Portrait and landscape modules are grouped separately with their own spacings, so they
        ''' never share a field. Returns an empty list, never Nothing.
        ''' </summary>
        Public Overloads Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_HochkantAbstandHorizontal_mm As Double, ByVal p_HochkantAbstandVertikal_mm As Double, ByVal p_QuerAbstandHorizontal_mm As Double, ByVal p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As UserRoofComplete, ByVal p_EinrueckungMontageschieneProzent As Double) As ICollection(Of IModulFeld)
            'Baukasten um von inaktiv oder ohne MD Modulfeldern aktive zu erstellen.

            'Verfahren: Alle Module werden untersucht und Nachbarn innerhalb des Abstands gesucht.
            'Falls kein Anschluss: Neues Modulfeld.
            Dim listePortraitModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim listeLandscapeModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            For Each tmpPV As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                If tmpPV.Hochkant Then
                    listePortraitModule.Add(tmpPV)
                Else
                    listeLandscapeModule.Add(tmpPV)
                End If
            Next

            Dim listeModulfelder As New List(Of IModulFeld)


            Dim verschobenModule As ICollection(Of IModulFeld)
            verschobenModule = erzeugeZusammenGefassteModulFelder(listePortraitModule, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
            ' The helper returns Nothing when an orientation has no modules.
            If verschobenModule IsNot Nothing Then listeModulfelder.AddRange(verschobenModule)    'Alle Verschiebungen werden zu neuen Modulfeldern hinzugefügt.


            verschobenModule = erzeugeZusammenGefassteModulFelder(listeLandscapeModule, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
            If verschobenModule IsNot Nothing Then listeModulfelder.AddRange(verschobenModule)   'Alle Verschiebungen werden zu neuen Modulfeldern hinzugefügt.


            Return listeModulfelder
        End Function

#End Region

#End Region
    End Class
End Namespace
