Imports PVScout.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports PVScout.UI.Bauteile
Imports Galnelio.Dachzeichnung
Imports Galnelio.Helper
Imports Galnelio.Dachzeichnung.Math
Imports System.Drawing
Imports Galnelio.Typ
Imports PVScout.Gestellsystem.Zenlalio

Imports Zenlalio.Artikel
Imports PVScout.Gestellsystem
Imports Galnelio.Interface.Zeichnung
Imports System.Collections.Generic
Imports System.Linq
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Statik

Namespace Zenlalio.Modulfeld
    Partial Public Class Zweilagig
        Inherits StatischesModulfeld

#Region " Methoden "

#Region " Modulplazierung "

        ''' <summary>
        ''' Funktion zur erzeugung der Zusammengefaßten Modulfelder 
        ''' Dabei wird hier für jedes zusammengefaßte Modulfeld eine Gestellsystem angelegt
        ''' </summary>
        ''' <param name="p_ListeModule"></param>
        ''' <param name="p_AbstandHorizontal_mm"> horizontaler Abstand der Module in mm </param>
        ''' <param name="p_AbstandVertikal_mm"> vertikaler Abstand der Module in mm </param>
        ''' <returns>Liefert eine Liste von Modulfelder zurück</returns>
        ''' <remarks></remarks>
        ''' 
        Private Overloads Shared Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), _
                        ByVal p_AbstandHorizontal_mm As Double, _
                        ByVal p_AbstandVertikal_mm As Double, _
                        ByRef r_dach As UserRoofComplete) As ICollection(Of IModulFeld)

            Dim l_Modulliste_ As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            ' Listen definieren

            '-> Nachbarmodul wird hier als modulWurzel betrachtet und die nachbar module der Wurzels werden eingetragen.
            '-> Hier wird mit der 1% gerechnet 
            ' -> Da an die Nachbarn mit Gleitkommazahlen gebaut werden um max genauigkeit zu gewährleiste fangen wir mit umgerechnten point Objekt.
            ' p_Module in die Listen eintragen

            Dim l_FastePuferProzent As Double = 0.01
            ' The gaps are widened by 1% so that rounding in the millimetre positions does not
            ' drop a link. For example, a 20 mm gap accepts neighbours up to 20.2 mm away. The
            ' parameters are ByVal, so the caller's values stay unchanged.
            p_AbstandHorizontal_mm = p_AbstandHorizontal_mm * (1 + l_FastePuferProzent)
            p_AbstandVertikal_mm = p_AbstandVertikal_mm * (1 + l_FastePuferProzent)

            ' The neighbour lists are rebuilt on every call. Links left over from an earlier call
            ' would otherwise pull modules into the wrong field. This reset must finish before the
            ' pair loop, because that loop also writes into the other module's lists.
            For Each l_PVModul As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                l_PVModul.LinkeNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                l_PVModul.RechteNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                l_PVModul.ObereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                l_PVModul.UntereNachbarn = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Next

            Dim l_ModulLinks As Double
            Dim l_ModulRechts As Double

            Dim l_ModulOben As Double
            Dim l_ModulUnten As Double

            Dim l_NachbarLinks As Double
            Dim l_NachbarRechts As Double

            Dim l_NachbarOben As Double
            Dim l_NachbarUnten As Double


            ' Every module is compared with every other module, so the cost grows with the square
            ' of the module count.
            For Each l_Modul In p_ListeModule
                l_ModulLinks = l_Modul.PositionInMM.X
                l_ModulRechts = l_Modul.PositionInMM.X + l_Modul.sizeInMM.Width
                l_ModulOben = l_Modul.PositionInMM.Y
                l_ModulUnten = l_Modul.PositionInMM.Y + l_Modul.sizeInMM.Height

                '-> Iteration über alle Module und Prüfung, ob es sich um einen Nachbarn handelt
                For Each l_PossibleNeighbour In p_ListeModule
                    ' Es dürfen nicht beide Module gleich sein!
                    If Object.ReferenceEquals(l_Modul, l_PossibleNeighbour) Then Continue For

                    ' A neighbour whose edge lies exactly on this module's edge fails the strict
                    ' comparisons below, so it is not linked in that direction.
                    l_NachbarLinks = l_PossibleNeighbour.PositionInMM.X
                    l_NachbarRechts = l_PossibleNeighbour.PositionInMM.X + l_PossibleNeighbour.sizeInMM.Width
                    l_NachbarOben = l_PossibleNeighbour.PositionInMM.Y
                    l_NachbarUnten = l_PossibleNeighbour.PositionInMM.Y + l_PossibleNeighbour.sizeInMM.Height

                    '################################################################
                    'Prüfen ob Module einen linken Nachbar hat

                    '-> Prüfen ob das Modul einen linken Nachbarn hat ?
                    If (l_NachbarRechts + p_AbstandHorizontal_mm) >= l_ModulLinks _
                    AndAlso l_NachbarRechts < l_ModulLinks Then
                        ' Only the neighbour's top or bottom edge is tested against this module's
                        ' span, and touching edges count. A neighbour that fully encloses the
                        ' module is still linked, because the link is written in both directions
                        ' when the roles are swapped.
                        Dim l_FuerNachbarOberhalb As Boolean = l_NachbarOben >= l_ModulOben _
                                                               AndAlso l_NachbarOben <= l_ModulUnten
                        Dim l_FuerNachbarUnterhalb As Boolean = l_NachbarUnten >= l_ModulOben _
                                                                AndAlso l_NachbarUnten <= l_ModulUnten
                        If l_FuerNachbarOberhalb OrElse l_FuerNachbarUnterhalb Then
                            '-> Es dürfen hier Linker und rechter Nachbar nicht doppelt eingetragen.
                            If Not l_Modul.LinkeNachbarn.Contains(l_PossibleNeighbour) Then
                                ' Links are always added in pairs (left here, right on the
                                ' neighbour), so the lists stay mirror images of each other. The
                                ' Contains checks stop the swapped pass from adding a duplicate.
                                l_Modul.LinkeNachbarn.Add(l_PossibleNeighbour)
                            End If
                            If Not l_PossibleNeighbour.RechteNachbarn.Contains(l_Modul) Then
                                l_PossibleNeighbour.RechteNachbarn.Add(l_Modul)
                            End If
                        End If
                    End If


                    '#########################################################################################
                    'Prüfen ob Module einen rechten Nachbar hat
                    '-> Prüfen ob das Modul einen rechten Nachbarn hat ?
                    If (l_NachbarLinks - p_AbstandHorizontal_mm) <= l_ModulRechts _
                    AndAlso l_NachbarLinks > l_ModulRechts Then
                        Dim l_FuerNachbarOberhalb As Boolean = l_NachbarOben >= l_ModulOben _
                                                                AndAlso l_NachbarOben <= l_ModulUnten
                        Dim l_FuerNachbarUnterhalb As Boolean = l_NachbarUnten >= l_ModulOben _
                                                                AndAlso l_NachbarUnten <= l_ModulUnten
                        If l_FuerNachbarOberhalb OrElse l_FuerNachbarUnterhalb Then
                            '-> Es darf hier Linker und rechter Nachbar nicht doppelt eingetragen.
                            If Not l_Modul.RechteNachbarn.Contains(l_PossibleNeighbour) Then
                                l_Modul.RechteNachbarn.Add(l_PossibleNeighbour)
                            End If
                            If Not l_PossibleNeighbour.LinkeNachbarn.Contains(l_Modul) Then
                                l_PossibleNeighbour.LinkeNachbarn.Add(l_Modul)
                            End If
                        End If
                    End If

                    '#########################################################################################
                    'Prüfen ob Module einen oberen Nachbar hat
                    '-> Prüfen ob das Modul einen oberen Nachbarn hat
                    If (l_NachbarUnten + p_AbstandVertikal_mm) >= l_ModulOben _
                    AndAlso l_NachbarUnten < l_ModulOben Then
                        ' This is the horizontal counterpart of the overlap test for left and
                        ' right neighbours: the neighbour's left or right edge must lie within
                        ' this module's width.
                        Dim l_FuerNachbarLinks_obenRechts As Boolean = l_NachbarLinks >= l_ModulLinks _
                                                                        AndAlso l_NachbarLinks <= l_ModulRechts
                        Dim l_FuerNachbarLinks_untenRechts As Boolean = l_NachbarRechts >= l_ModulLinks _
                                                                        AndAlso l_NachbarRechts <= l_ModulRechts
                        If l_FuerNachbarLinks_obenRechts OrElse l_FuerNachbarLinks_untenRechts Then
                            '-> Es dürfen hier obere und untere nachbarn nicht doppelt eingetragen.

                            If Not l_Modul.ObereNachbarn.Contains(l_PossibleNeighbour) Then

                                l_Modul.ObereNachbarn.Add(l_PossibleNeighbour)
                            End If
                            If Not l_PossibleNeighbour.UntereNachbarn.Contains(l_Modul) Then
                                l_PossibleNeighbour.UntereNachbarn.Add(l_Modul)

                            End If
                        End If
                    End If

                    '#########################################################################################
                    'Prüfen ob Module einen untere Nachbar hat
                    '-> Prüfen ob das Modul einen unteren Nachbarn hat ?
                    If (l_NachbarOben - p_AbstandVertikal_mm) <= l_ModulUnten _
                    AndAlso l_NachbarOben >= l_ModulUnten Then
                        Dim l_FuerNachbarLinks_unterRechts As Boolean = l_NachbarLinks >= l_ModulLinks _
                                                                        AndAlso l_NachbarLinks <= l_ModulRechts
                        Dim l_FuerNachbarRechts_unterRechts As Boolean = l_NachbarRechts >= l_ModulLinks _
                                                                         AndAlso l_NachbarRechts <= l_ModulRechts
                        If l_FuerNachbarLinks_unterRechts OrElse l_FuerNachbarRechts_unterRechts Then
                            '-> Es dürfen hier obere und untere nachbarn nicht doppelt eingetragen.

                            If Not l_Modul.UntereNachbarn.Contains(l_PossibleNeighbour) Then
                                l_Modul.UntereNachbarn.Add(l_PossibleNeighbour)
                            End If
                            If Not l_PossibleNeighbour.ObereNachbarn.Contains(l_Modul) Then
                                l_PossibleNeighbour.ObereNachbarn.Add(l_Modul)
                            End If

                        End If
                    End If
                Next l_PossibleNeighbour
            Next l_Modul
            '==> wenn ich hier die module Feld-weise zusmmengefasst probiert habe hat es zu viele Fehler gegeben.
            '-> für jedes modulfeld wird hier eine Modultrage angelegt
            l_Modulliste_ = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            ' The list is copied so that removing grouped modules never alters the caller's
            ' collection.
            l_Modulliste_.AddRange(p_ListeModule)


            ' This stays Nothing when no modules are passed in, so callers must test for Nothing
            ' rather than for an empty list.
            Dim l_Modulfelder As List(Of IModulFeld) = Nothing
            ' Each pass seeds a group with the first remaining module. The loop always ends,
            ' because the seed is always part of the returned group and is removed below.
            While l_Modulliste_.Count > 0

                Dim l_ZusamemnHaengendeModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                l_ZusamemnHaengendeModule = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                ' Array der zusammenhängenden Module auffüllen
                l_ZusamemnHaengendeModule = erzeugeZusammenhaengendesFeld(l_Modulliste_.Item(0), l_ZusamemnHaengendeModule)
                ' Wenn Module vorhanden
                If l_Modulfelder Is Nothing Then l_Modulfelder = New List(Of IModulFeld)
                ' Each connected group becomes its own Zweilagig field, and so gets its own rail
                ' frame.
                l_Modulfelder.Add(New Zweilagig(l_ZusamemnHaengendeModule, r_dach.RoofElemente1, r_dach.DatenZeichnung))

                For Each m As Galnelio.Dachzeichnung.Controls.PVModul In l_ZusamemnHaengendeModule
                    l_Modulliste_.Remove(m)
                Next

            End While

            ' Returns Nothing for empty input, otherwise one field per connected group.
            Return l_Modulfelder
        End Function

        ''' <summary>
        ''' Funktion Liefert eine Liste mit zusammenhängendenden Modulen 
        ''' </summary>
        ''' <param name="p_PVMdul"></param>
        ''' <param name="p_ZusamemnHaengendeModule"></param>
        ''' <returns>eine sortierte liste von liste von pVModuln </returns>
        ''' <remarks>zur info für <seealso cref="erzeugeZusammenhaengendesFeld"/>
        ''' Ist eine rekusive Funktion um zusammenhängende module zu suchen
        ''' </remarks>
        Protected Overloads Shared Function erzeugeZusammenhaengendesFeld(ByVal p_PVMdul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_ZusamemnHaengendeModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul)) As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            ' Das übergebene module in die liste der zusammenhängerdne module eintragen
            If Not p_ZusamemnHaengendeModule.Contains(p_PVMdul) Then p_ZusamemnHaengendeModule.Add(p_PVMdul)

            ' Iterationn über alle ListenNachbarn und prüfen ob sie schon zusammengefasst sind 
            ' Da Im bsp liegeln in die richtung nur einer liegt werten nur diese auch beachtet
            If p_PVMdul.LiegtLinkerNachbarExakInDerFlucht Then
                ' The recursion goes one level deeper for every newly reached module, so its depth
                ' can approach the size of the field.
                For Each l_PVModul As Galnelio.Dachzeichnung.Controls.PVModul In p_PVMdul.LinkeNachbarn
                    If Not p_ZusamemnHaengendeModule.Contains(l_PVModul) Then
                        ' Element eintragen und auf den Element eine Rekursion durchführen
                        p_ZusamemnHaengendeModule.Add(l_PVModul)
                        ' The recursive call fills and returns the same list instance, so this
                        ' reassignment keeps the reference unchanged.
                        p_ZusamemnHaengendeModule = erzeugeZusammenhaengendesFeld(l_PVModul, p_ZusamemnHaengendeModule)
                    Else
                        ' Der Nachbar ist schon in der Liste nichts machen.
                    End If
                Next
            End If

            If p_PVMdul.LiegtRechterNachbarExakInDerFlucht Then
                For Each l_PVModul As Galnelio.Dachzeichnung.Controls.PVModul In p_PVMdul.RechteNachbarn
                    If Not p_ZusamemnHaengendeModule.Contains(l_PVModul) Then
                        ' Element eintragen und auf den Element eine Rekursion durchführen
                        p_ZusamemnHaengendeModule.Add(l_PVModul)
                        p_ZusamemnHaengendeModule = erzeugeZusammenhaengendesFeld(l_PVModul, p_ZusamemnHaengendeModule)
                    Else
                        ' Der Nachbar ist schon in der Liste nichts machen.
                    End If
                Next
            End If

            If p_PVMdul.LiegtObererNachbarExakInDerFlucht Then
                For Each l_PVModul As Galnelio.Dachzeichnung.Controls.PVModul In p_PVMdul.ObereNachbarn
                    If Not p_ZusamemnHaengendeModule.Contains(l_PVModul) Then
                        ' Element eintragen und auf den Element eine Rekursion durchführen
                        p_ZusamemnHaengendeModule.Add(l_PVModul)
                        p_ZusamemnHaengendeModule = erzeugeZusammenhaengendesFeld(l_PVModul, p_ZusamemnHaengendeModule)
                    Else
                        ' Der Nachbar ist schon in der Liste nichts machen.
                    End If
                Next
            End If


            If p_PVMdul.LiegtUntererNachbarExakInDerFlucht Then
                For Each l_PVModul As Galnelio.Dachzeichnung.Controls.PVModul In p_PVMdul.UntereNachbarn
                    If Not p_ZusamemnHaengendeModule.Contains(l_PVModul) Then
                        ' Element eintragen und auf den Element eine Rekursion durchführen
                        p_ZusamemnHaengendeModule.Add(l_PVModul)
                        p_ZusamemnHaengendeModule = erzeugeZusammenhaengendesFeld(l_PVModul, p_ZusamemnHaengendeModule)
                    Else
                        ' Der Nachbar ist schon in der Liste nichts machen.
                    End If
                Next
            End If

            Return p_ZusamemnHaengendeModule
        End Function

        ''' <summary>
        ''' Portrait and landscape modules are grouped separately, so a field never mixes
        ''' orientations, and each orientation uses its own gap values.
        ''' </summary>
        Public Overloads Overrides Function erzeugeZusammenGefassteModulFelder(ByVal p_ListeModule As System.Collections.Generic.ICollection(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_HochkantAbstandHorizontal_mm As Double, ByVal p_HochkantAbstandVertikal_mm As Double, ByVal p_QuerAbstandHorizontal_mm As Double, ByVal p_QuerAbstandVertikal_mm As Double, ByRef r_Dach As Galnelio.Dachzeichnung.UserRoofComplete, ByVal p_EinrueckungMontageschieneProzent As Double) As System.Collections.Generic.ICollection(Of IModulFeld)
            Dim l_ModuleQuer As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim l_ModuleHochkant As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
            Dim ll_Modulfeld As List(Of IModulFeld)
            Dim l_ModulfelderQuer As ICollection(Of IModulFeld), l_ModulfelderHochkant As ICollection(Of IModulFeld)


            '-> Modulfeld mit hochkantmodulen liefert Modulfelder mit gleichartigen hochkantmodulen
            For Each l_modul As Galnelio.Dachzeichnung.Controls.PVModul In p_ListeModule
                If l_modul.Hochkant Then
                    l_ModuleHochkant.Add(l_modul)
                Else
                    l_ModuleQuer.Add(l_modul)
                End If
            Next
            '-> liste der Modulteiler hochkant, wenn keine Module hochkant dann keine eintsehen
            ll_Modulfeld = New List(Of IModulFeld)
            ' Portrait fields are built first, so they come before landscape fields in the result.
            l_ModulfelderHochkant = Zweilagig.erzeugeZusammenGefassteModulFelder(l_ModuleHochkant, p_HochkantAbstandHorizontal_mm, p_HochkantAbstandVertikal_mm, r_Dach)
            '-> Modulfeld hochkant anfügen wenn Hochkant vorhanden
            If l_ModulfelderHochkant IsNot Nothing Then
                ll_Modulfeld.AddRange(l_ModulfelderHochkant)
            End If
            '-> qür entfällt genau so wie hochkant
            l_ModulfelderQuer = Zweilagig.erzeugeZusammenGefassteModulFelder(l_ModuleQuer, p_QuerAbstandHorizontal_mm, p_QuerAbstandVertikal_mm, r_Dach)
            If l_ModulfelderQuer IsNot Nothing Then
                ll_Modulfeld.AddRange(l_ModulfelderQuer)
            End If
            ' Returns an empty list, never Nothing, even when no modules are passed in.
            Return ll_Modulfeld
        End Function

        ''' <summary>
        ''' Prüfung ob die erste schiene parallel oder Orthogonal zur Dachkonstruktion ist.
        ''' (Dies Funktioniert bei Trapezblech und Sparrendach -> alle anderen untersuchen)
        ''' </summary>
        ''' <param name="DatenZeichnung"> dieser Parameter muss gefüllt sein! </param>
        ''' <param name="p_ModuleHochkantMontiert"></param>
        ''' <returns>Ist das Ergebnis True liegt die Schiene orthogonal zur Dachkonstruktion</returns>
        ''' <remarks></remarks>
        Public Shared Function GrundschieneParallelDachkonstruktion(ByVal DatenZeichnung As PVScout.Dachzeichnung.DatenDachzeichnung, ByVal p_ModuleHochkantMontiert As Boolean) As Boolean
            ' A horizontally oriented trapezoidal sheet is checked first and decides the result
            ' regardless of the roof construction type. DatenZeichnung must not be Nothing,
            ' because it is dereferenced here.
            If DatenZeichnung.IsTrapezblechAusrichtungHorizontal Then
                '-> Trapez Blech mit Ausrichtung Horizontal -> senkreckt zu den Consolen
                If p_ModuleHochkantMontiert Then
                    ' Horizontal trapezoidal sheet: True for portrait modules, False for landscape
                    ' modules.
                    Return True
                Else
                    Return False
                End If
            End If
            '-> Trapez Blech mit vertikaler Ausrichutng oder nicht Trapezblech

            If DatenZeichnung.DatenDachkonstruktionzuAuftragsdaten.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                '-> Console in der Fluct der Sparren untereinander
                If Not p_ModuleHochkantMontiert Then
                    '-> Module quer montiert > Schienen in der Fluct der Sparren
                    Return False
                Else
                    '-> Module Hochkant montiert > Schient Orthogonal zu der Fluct der Sparren
                    Return True
                End If
            ElseIf DatenZeichnung.DatenDachkonstruktionzuAuftragsdaten.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
                ' Druckscheinerichtung Normal zu den Consolen
                If p_ModuleHochkantMontiert Then
                    ' Purlin roof: the mapping is the reverse of the rafter roof, so it returns
                    ' False for portrait and True for landscape.
                    Return False
                Else
                    Return True
                End If

            Else
                ' Any other construction type returns False whatever the module orientation, so a
                ' new construction type needs its own branch above.
                Return False
            End If
        End Function

#End Region
#End Region

    End Class
End Namespace
