Imports Galnelio.Typ


Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel

#Region "Eigene Eigenschaften"


    ''' <summary>
    ''' Point is a structure, so the caller receives a copy and cannot change the stored position
    ''' through it.
    ''' </summary>
    Public Function getMousePositionOnRoof() As Point
        Return MousePositionOnRoof
    End Function

#End Region

    ''' <summary>
    ''' Aufgrund von Anweisungen des Benutzers wird vorgegeben, welcher Leitungsverlauf zwischen Punkt 1 und Punkt 2 führen soll
    ''' </summary>
    ''' <param name="p_KabelVerlaufspunkt"></param>
    ''' <param name="p_OffsetXTemp_cm"></param>
    ''' <param name="p_OffsetYTemp_cm"></param>
    Public Sub VorgabeEinesKabelVerlaufspunkts(p_KabelVerlaufspunkt As PointF, p_OffsetXTemp_cm As Decimal, p_OffsetYTemp_cm As Decimal)

        ' Only the first selected cable takes the waypoint, so a cable must be selected before
        ' this call.
        Dim kabel As Controls.Kabel = Me.GetFirstSelectedKabel()
        ' The offsets are given in centimetres, and the current Me.Faktor is passed along with
        ' them.
        kabel.setKabelVerlaufspunkt(p_KabelVerlaufspunkt, p_OffsetXTemp_cm, p_OffsetYTemp_cm, Me.Faktor)
        ' The repaint shows the new waypoint at once.
        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' Wählt alle Stränge eins Wechselrichters aus
    ''' </summary>
    ''' <param name="p_WRindex">Index des Wechselrichters</param>
    Public Sub SelectAlleStraengeEinesWechselrichters(p_WRindex As Integer)

        ' The handler is attached before the event is raised, so
        ' EventFuehrtZumUeberpruefenDerStatik already runs on the raise below.
        AddHandler Me.eventSpannWeitenPruefen, AddressOf Me.EventFuehrtZumUeberpruefenDerStatik
        Me.getEigenerDachkorb.getWechselrichter(p_WRindex).setSträngeAuswählen(True)
        ' The strings are selected before this raise, so the statics check sees them as selected.
        RaiseEvent eventSpannWeitenPruefen(Me, New System.EventArgs)

        ' The repaint shows the newly selected strings.
        Me.invalidate()
    End Sub

#Region "Automatische Anordnung von Kabeln"

    Public Function getAnzahlAutomatischErzeugteKabel() As Integer

        ' This counts every entry in aryKabelBackend, whatever added it.
        Return Me.aryKabelBackend.Count

    End Function

  
    ''' <summary>
    ''' Legt fest, in welcher Form die Stränge miteinander verschaltet werden sollen
    ''' </summary>
    ''' <param name="p_WRindex">Index des Wechselrichters bzw. der PV-Anlage, für welche diese Änderung der Auslegung gewünscht wird. </param>
    ''' <param name="p_ModuleHochkant">Information, ob die Module, welche verschaltet werden, im Hochformat (true) oder im Querformat (false) anzuordnen sind. </param>
    Public Sub KabelAuslegungAutomatischeVariante(p_WRindex As Integer,
                                                    p_StrangIndex As Integer,
                                                    p_ModuleHochkant As Boolean)

        AddHandler Me.eventSpannWeitenPruefen, AddressOf Me.EventFuehrtZumUeberpruefenDerStatik
        ' The flag is set before any cable is laid here, so it is already true while the routing
        ' runs.
        Me.KabelAnordnungNachManuellerÄnderungWurdeVorgenommen = True


        ' This always joins the junction boxes of modules (0,0) and (1,0) and always passes True
        ' for upright orientation.
        Me.kabelAuslegungsVarianteEinzelModuelHochkant(Me.getAnschlussDoseEinesPVModuls(0, 0), _
                                                           Me.getAnschlussDoseEinesPVModuls(1, 0), _
                                                           Me.getPVModul(0, 0), _
                                                           Me.getPVModul(1, 0), _
                                                           enumAnlegeArtDesKabels.während_dem_planen)


        AddHandler Me.eventStatikWurdeManuellGeandert, AddressOf Me.EventFuehrtZumUeberpruefenDerStatik
        ' The statics check is triggered after the single pair is wired and before the layout for
        ' multiple modules.
        RaiseEvent eventStatikWurdeManuellGeandert(Me, New System.EventArgs)

        ' The layout for multiple upright modules runs last, after the first pair has been wired.
        Me.setKabelAnordnungMultipleModuleHochkant()

        ' One repaint after all changes draws the new cable layout in a single pass.
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Legt fest, in welcher Form die Stränge miteinander verschaltet werden sollen
    ''' </summary>
    ''' <param name="p_AnlegeArtDesKabels"></param>
    Private Sub kabelAuslegungsVarianteEinzelModuelHochkant(p_AnschlussDose1 As Controls.AnschlussDosePVModul,
                                                            p_AnschlussDose2 As Controls.AnschlussDosePVModul,
                                                            p_Modul1 As Controls.PVModul,
                                                            p_Modul2 As Controls.PVModul,
                                                            p_AnlegeArtDesKabels As enumAnlegeArtDesKabels)
        Dim richtung As Richtung = Me.auslegungsRichtungStrangverschaltung
        Dim istBogenUnten As Boolean = Me.istBogenUnten(p_AnschlussDose1, p_AnschlussDose2)

        ' Any arc that is not to the right goes through the path for modules not lying in one row
        ' and returns there. The minus-to-plus connection further down is reached only for an arc
        ' to the right.
        If Me.istBogenRechts(p_AnschlussDose1, p_AnschlussDose2) = False Then

            Me.VerbindungZwischenNichtInReiheLiegendenModulenErzeugen(
                       p_AnschlussDose1,
                       p_AnschlussDose2,
                       p_Modul1,
                       p_Modul2,
                       istBogenUnten,
                       p_AnlegeArtDesKabels,
                       True)

            Return

        Else 'Es handelt sich somit um einen bogen rechts des Moduls



        End If
        '1. Es sind alle relevanten Parameter zu ermitteln

        'Befestigt Kabel am MinusPol
        Me.VerbindungZwischenMinusUndPlusPolErzeugenWaagrechteDarstellungBeiVonUntenNachOben(p_AnschlussDose1, _
                                                                                               p_AnschlussDose2, _
                                                                                               True, _
                                                                                               p_AnlegeArtDesKabels)


        Return

    End Sub


    Private Sub KabelAuslegungsVarianteEinzelModuleQuerkant(p_AnschlussDose1 As Controls.AnschlussDosePVModul, _
                                                            p_AnschlussDose2 As Controls.AnschlussDosePVModul, _
                                                            p_Modul1 As Controls.PVModul, _
                                                            p_Modul2 As Controls.PVModul, _
                                                            p_AuslegungsArtKabel As enumAnlegeArtDesKabels)


        ' Modules in landscape format are always joined from left to right.
        Me.VerbindungZwischenMinusUndPlusPolErzeugenWaagrechteDarstellungBeiVonLinksNachRechts(p_AnschlussDose1, _
                                                                                                p_AnschlussDose2, _
                                                                                                p_AuslegungsArtKabel)

    End Sub
#End Region


#Region "Flächen überprüfen"


    ''' <summary>
    ''' br_top and br_bottom must be set before vorbedingungBereichModuleÜberprüfen is called. Left
    ''' at 0 and 0, only a construction with right_cm above 0 and left_cm below 0 passes.
    ''' </summary>
    Friend Class clsFuncBereichModuleÜberprüfen

        Public br_top As Double
        Public br_bottom As Double

        <System.Diagnostics.DebuggerStepThrough()>
        Public Sub New()
        End Sub

        Public Function vorbedingungBereichModuleÜberprüfen(ByVal dk As Controls.Dachkonstruktion) As Boolean

            ' True only when the two ranges overlap strictly: right_cm must lie beyond br_top and
            ' left_cm before br_bottom. With br_top 100 and br_bottom 300, a construction from 250
            ' to 400 passes, while one from 300 to 400 fails because touching edges do not count.
            If Convert.ToDouble(dk.right_cm) > Me.br_top AndAlso _
                Convert.ToDouble(dk.left_cm) < Me.br_bottom Then Return True

            Return False

        End Function

    End Class


#End Region

#Region "Evaluation - Methoden zum verschalten"

    ''' <summary>
    ''' Aufgrund von Anweisungen des Benutzers werden die Kabel der Anlage aufgehangen bzw. verlegt. Der Benutzer gibt vor, ob er gewöhnliche Verschaltungen (MaxOptimierung = false)
    ''' wünscht, oder Kabel die z.B. durch das Dach verlaufen. Die Anweisungswerte werden derzeit auf der Dachzeichnung ausgewählt. 
    ''' </summary>
    ''' <param name="p_AnlegeArtDesKabels"></param>
    Public Sub KabelZwischenMinusUndPlusPolErzeugenBeiAnweisung(p_AnlegeArtDesKabels As enumAnlegeArtDesKabels)

        ' Every listed value leads to the same call with the value passed through. Any value not
        ' listed here does nothing.
        Select Case p_AnlegeArtDesKabels

            Case enumAnlegeArtDesKabels.während_dem_planen, enumAnlegeArtDesKabels.umbauplanung
                Me.NachVerschaltungSchrittZwischenMinusUndPlusPolVerbinden(p_AnlegeArtDesKabels)

            Case enumAnlegeArtDesKabels.SchrittNachSchritVerschalten_SchrittSpeichern, enumAnlegeArtDesKabels.SchrittNachSchritVerschalten_SchrittLöschen
                Me.NachVerschaltungSchrittZwischenMinusUndPlusPolVerbinden(p_AnlegeArtDesKabels)

            Case enumAnlegeArtDesKabels.bogenOberhalb_angepasst, enumAnlegeArtDesKabels.bogenUnterhalb_angepasst
                'Diese Option kann derzeit bei manuellem hinzufügen von Kabel, Anweisungen für Kabel oder Einlesen von Kabeldaten auftreten. 
                Me.NachVerschaltungSchrittZwischenMinusUndPlusPolVerbinden(p_AnlegeArtDesKabels)

        End Select

    End Sub

    ''' <summary>
    ''' Erzeugt ein Kabel das als obere Verbindung zwischen zwei Anschlussdosen liegt (PlusPol der einen Dose wird mit PlusPol der anderen und MinusPol mit MinusPol verbunden). 
    ''' </summary>
    ''' <param name="p_AnschlussDose1">1. Anschlussdose.</param>
    ''' <param name="p_AnschlussDose2">2. Anschlussdose.</param>
    ''' <param name="p_istBogenUntenOderRechts">gibt an ob der Verbindungsbogen der Verbindung unten oder rechts ist.</param>
    ''' <param name="p_AnlegeArtDesKabels">Information wie das Kabel angelegt werden soll.</param>
    ''' <param name="p_ModulausrichtungHochkant"></param>
    Private Sub VerbindungZwischenNichtInReiheLiegendenModulenErzeugen(p_AnschlussDose1 As Controls.AnschlussDosePVModul, _
                                                                       p_AnschlussDose2 As Controls.AnschlussDosePVModul, _
                                                                       p_Modul1 As Controls.PVModul, _
                                                                       p_Modul2 As Controls.PVModul, _
                                                                       p_istBogenUntenOderRechts As Boolean, _
                                                                       p_AnlegeArtDesKabels As enumAnlegeArtDesKabels, _
                                                                       p_ModulausrichtungHochkant As Boolean)


        Dim abstandzwischenAnschlussDosen As Decimal


        If p_istBogenUntenOderRechts = True Then

            ' For an arc below or to the right, the minus-pole boxes decide the roof end. When
            ' both X values are equal, the Else branch picks the right roof end.
            If p_Modul1.AnschlussDoseMinusPol.AimGraph.X < p_Modul2.AnschlussDoseMinusPol.AimGraph.X Then

                Me.VerbindungZwischenMinusUndPlusPolAlsBogenLinkesDachEnde(p_AnschlussDose1, _
                                                                            p_AnschlussDose2, _
                                                                            p_istBogenUntenOderRechts, _
                                                                            abstandzwischenAnschlussDosen, p_AnlegeArtDesKabels)

            Else

                Me.VerbindungZwischenMinusUndPlusPolAlsBogenRechtesDachEnde(p_AnschlussDose1, _
                                                                            p_AnschlussDose2, _
                                                                            p_istBogenUntenOderRechts, _
                                                                            abstandzwischenAnschlussDosen, p_AnlegeArtDesKabels)
            End If

        Else

            ' Otherwise the plus-pole boxes are compared. Again, equal X values lead to the right
            ' roof end.
            If p_Modul1.AnschlussDosePlusPol.AimGraph.X < p_Modul2.AnschlussDosePlusPol.AimGraph.X Then

                Me.VerbindungZwischenMinusUndPlusPolAlsBogenLinkesDachEnde(p_AnschlussDose1, _
                                                                            p_AnschlussDose2, _
                                                                            p_istBogenUntenOderRechts, _
                                                                            abstandzwischenAnschlussDosen, p_AnlegeArtDesKabels)



            Else

                Me.VerbindungZwischenMinusUndPlusPolAlsBogenRechtesDachEnde(p_AnschlussDose1, _
                                                                            p_AnschlussDose2, _
                                                                            p_istBogenUntenOderRechts, _
                                                                            abstandzwischenAnschlussDosen, p_AnlegeArtDesKabels)


            End If
        End If


    End Sub

#Region "Verzweigungsmethoden"

#Region "Backend"

    ''' <summary>
    ''' Befestigt das Ende eines Kabels an einer Anschlussdose und nutzt dabei automatische Funktionen. 
    ''' </summary>
    ''' <param name="p_AnschlussDose1"></param>
    ''' <param name="p_AnschlussDose2"></param>
    ''' <param name="p_istBogenUnten"></param>
    ''' <param name="p_abstandzwischenAnschlussDosen"></param>
    ''' <param name="p_AnlegeArtDesKabels"></param>
    Private Sub VerbindungZwischenMinusUndPlusPolAlsBogenLinkesDachEnde(p_AnschlussDose1 As Controls.AnschlussDosePVModul, _
                                                    p_AnschlussDose2 As Controls.AnschlussDosePVModul, _
                                                    p_istBogenUnten As Boolean, _
                                                    p_abstandzwischenAnschlussDosen As Decimal, p_AnlegeArtDesKabels As enumAnlegeArtDesKabels)


        Me.VerbindungZwischenMinusUndPlusPolAlsBogenLinksrumErzeugen(p_AnschlussDose1, _
                                                                    p_AnschlussDose2, _
                                                                    p_AnlegeArtDesKabels)

    End Sub

    '''<summary>erzeugt eine Verbindung zwischen Minus- zu Pluspol als Bogen nach rechts rum</summary>
    Private Sub VerbindungZwischenMinusUndPlusPolAlsBogenRechtesDachEnde(p_AnschlussDose1 As Controls.AnschlussDosePVModul, _
                                                                         p_AnschlussDose2 As Controls.AnschlussDosePVModul, _
                                                                         p_istBogenUnten As Boolean, _
                                                                         p_abstandzwischenAnschlussDosen As Decimal, p_AnlegeArtDesKabels As enumAnlegeArtDesKabels)

        Me.VerbindungZwischenMinusUndPlusPolAlsBogenRechtsrumErzeugen(p_AnschlussDose1, p_AnschlussDose2, p_AnlegeArtDesKabels)

    End Sub

#End Region

#End Region

#End Region

End Class
