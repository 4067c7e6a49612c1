' Builds and maintains the rail and fixing-point layout of a two-layer mounting field. It keeps
' three lazily created lists: GrundSchienen, ModultraegerSchienen and BefestigungsPunkte.
' setzeGestellsystem clears and recomputes these lists from the field's modules and roof
' construction. schienenVerlaengern adjusts them when modules are extended in one direction.
' setzeGestellsystemInRoofelemente and setzeGestellsystemInModulfeld move the results between this
' field and the shared roof elements. getHakenProQmTheoretisch supplies the hooks-per-square-metre
' figure used by the checks.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.CrossOperations
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.[Interface].GlobalePruefungen
Imports Galnelio.Typ

Namespace Zenlalio.Modulfeld
Partial Public Class Zweilagig
    Inherits PVscout.Gestellsystem.StatischesModulfeld


#Region "Membervariablen"
    ''' <summary>
    ''' Backing store for GrundSchienen; it may hold Nothing until the property getter first
    ''' replaces it with an empty list.
    ''' </summary>
    Private m_GrundSchienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
    Private m_ModultraegerSchienen As List(Of Galnelio.Dachzeichnung.Controls.Rail)
    Private m_BefestigungsPunkte As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
#End Region

#Region "Properties"

    Public Property GrundSchienen() As List(Of Galnelio.Dachzeichnung.Controls.Rail)
        Get
            ' The list is created on first read, so callers can Add or Clear without a null check.
            ' Assigning Nothing through the setter only lasts until the next read.
            If (Me.m_GrundSchienen Is Nothing) Then
                Me.m_GrundSchienen = New List(Of Galnelio.Dachzeichnung.Controls.Rail)
            End If
            Return Me.m_GrundSchienen
        End Get
        Set(ByVal value As List(Of Galnelio.Dachzeichnung.Controls.Rail))
            Me.m_GrundSchienen = value
        End Set
    End Property

    Public Property ModultraegerSchienen() As List(Of Galnelio.Dachzeichnung.Controls.Rail)
        Get
            If (Me.m_ModultraegerSchienen Is Nothing) Then
                Me.m_ModultraegerSchienen = New List(Of Galnelio.Dachzeichnung.Controls.Rail)
            End If
            Return Me.m_ModultraegerSchienen
        End Get
        Set(ByVal value As List(Of Galnelio.Dachzeichnung.Controls.Rail))
            Me.m_ModultraegerSchienen = value
        End Set
    End Property

    Public Property BefestigungsPunkte() As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
        Get
            If (Me.m_BefestigungsPunkte Is Nothing) Then
                Me.m_BefestigungsPunkte = New List(Of Galnelio.Dachzeichnung.Controls.RafterPoint)
            End If
            Return Me.m_BefestigungsPunkte
        End Get
        Set(ByVal value As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))
            Me.m_BefestigungsPunkte = value
        End Set
    End Property

    ''' <summary>
    ''' Reads through DachZeichnung on every access, so this field never holds its own reference to
    ''' the mounting system.
    ''' </summary>
    Public ReadOnly Property Gestellsystem() As PVscout.Gestellsystem.Zenlalio.Zweilagig
        Get
            Return Me.DachZeichnung.Gestellsystem
        End Get
    End Property

    Private ReadOnly Property BaseGestellsystem() As PVscout.BaseGestellsystem.LANNELIA
        Get
            Return Me.DachZeichnung.BaseGestellsystem
        End Get
    End Property

    ''' <summary>
    ''' Not cached: every read runs the statics lookup in getHakenProQmTheoretisch again.
    ''' </summary>
    Public ReadOnly Property HakenProQm() As Double
        Get
            Return Me.getHakenProQmTheoretisch()
        End Get
    End Property

#End Region

#Region "Construktor"

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Private, so only code inside this class can build a field directly from modules, roof
    ''' elements and drawing data.
    ''' </summary>
    Private Sub New(ByVal p_Module As List(Of Galnelio.Dachzeichnung.Controls.PVModul), ByVal p_Roofelemente As RoofElemente, ByVal p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
        MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)
    End Sub

#End Region

#Region "Überschriebene Methoden"

    Protected Overrides Sub fehlerhafteModuleAufVerlaengernPruefen()
        ' Requires DachKonstruktionen to have at least one entry, because index 0 is read without
        ' a check.
        GestellsystemFunktionen.fehlerhafteModuleAufVerlaengernPruefenKreuzverbund(PvModule, GrundSchienen, ModultraegerSchienen, DirectCast(Me.RoofElemente, Galnelio.Dachzeichnung.RoofElemente).GesamteDachkonstruktionAufDach, Me.IstAufständerung, Me.IstDreilagigeModulausrichtung, DachKonstruktionen(0), Me.Gestellsystem.IstAufständerung, New Decimal(RandAbstand), Me.RandAbschließenObenUntenRechtsLinks, Me.RoofElemente, Me.getHakenProQmTheoretisch())
    End Sub

    ''' <summary>
    ''' The numerator is a distance divided by 1000; a spacing of 1500 gives 1.5. The statics object
    ''' for the selected roof area turns it, the module factor and both console spacings into a hook
    ''' density. If no statics area exists, the result stays 1.
    ''' </summary>
    Protected Overrides Function getHakenProQmTheoretisch() As Double

        Dim rueckgabe As Double
        Dim dNenner As Double = Me.BaseGestellsystem.ModulFaktor
        Dim dZaehler As Double = CDbl(Me.BaseGestellsystem.Abstaende.AbstandAufstaenderung / 1000D)

        ' Without elevation the other spacing is used. For example, a value of 800 becomes 0.8.
        If (Me.IstAufständerung = False) Then
            dZaehler = CDbl(Me.BaseGestellsystem.Abstaende.AutoGenAbstandZwischenModulEndeUndNaechsterUnterkonstruktionAbMitte / 1000D)
        End If

        Dim dKonsolenabstandOben As Double = CDbl(Me.Gestellsystem.KonsolenabstandObenFuerModuleMitRand)
        Dim dKonsolenabstandUnten As Double = CDbl(Me.Gestellsystem.KonsolenabstandUntenFuerModuleMitRand)

        rueckgabe = 1

        If (Me.Gestellsystem.Statik.getStatikDachflaeche(Me.DachZeichnung.SelectedRoofArea) IsNot Nothing) Then
            rueckgabe = CDbl(Me.Gestellsystem.Statik.getStatikDachflaeche(Me.DachZeichnung.SelectedRoofArea).getHakenProQm(New Decimal(dNenner), New Decimal(dZaehler), New Decimal(dKonsolenabstandOben), New Decimal(dKonsolenabstandUnten)))
        End If

        ' A value below 1 is raised to 1 only when load values are incomplete and the minimum is
        ' not switched off. With a result of 0.6 and incomplete loads, 1 is returned. With
        ' complete loads, 0.6 is returned unchanged.
        If (Me.Gestellsystem.Statik.IstAlleLastwerteVorhanden = False) Then
            If (Me.Gestellsystem.Statik.IstOhneMindestwert = False) Then
                If (rueckgabe < 1) Then
                    Return 1
                End If
            End If
        End If

        Return rueckgabe


    End Function
    ''' <summary>
    ''' Extends rails toward p_Richtung, starting from p_Modul, then reapplies angle/inclination and
    ''' edge closing to the changed layout.
    ''' </summary>
    Public Overrides Sub schienenVerlaengern(p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, p_Richtung As Richtung)

        Dim mf As Galnelio.Dachzeichnung.Controls.ModulField
        Dim isTemplateModul As Boolean
        Dim listPvmsRechts As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Dim listPvmsLinks As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Dim listVorhandeneKonsolenJaa As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        Dim intRef As Integer

        isTemplateModul = False

        ' If p_Modul is already in the list of modules extended in this direction, the method ends
        ' early. This stops the same extension from being applied twice.
        Select Case p_Richtung
            Case Richtung.LINKS
                For Each pvmRef As Galnelio.Dachzeichnung.Controls.PVModul In Me.nachLinksVerlaengertePvms
                    If (pvmRef.ModulID = p_Modul.ModulID) Then
                        isTemplateModul = True
                        Exit For
                    End If
                Next

            Case Richtung.RECHTS
                For Each pvmRef As Galnelio.Dachzeichnung.Controls.PVModul In Me.nachRechtsVerlaengertePvms
                    If (pvmRef.ModulID = p_Modul.ModulID) Then
                        isTemplateModul = True
                        Exit For
                    End If
                Next

            Case Richtung.UNTEN
                For Each pvmRef As Galnelio.Dachzeichnung.Controls.PVModul In Me.nachUntenVerlaengertePvms
                    If (pvmRef.ModulID = p_Modul.ModulID) Then
                        isTemplateModul = True
                        Exit For
                    End If
                Next

            Case Richtung.OBEN
                For Each pvmRef As Galnelio.Dachzeichnung.Controls.PVModul In Me.nachObenVerlaengertePvms
                    If (pvmRef.ModulID = p_Modul.ModulID) Then
                        isTemplateModul = True
                        Exit For
                    End If
                Next
        End Select

        If (isTemplateModul) Then
            Exit Sub
        End If

        listPvmsLinks = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        listPvmsRechts = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)
        ' Fills both lists with modules that share p_Modul's edge in the given direction. Only
        ' listPvmsRechts is used below.
        DirectCast(Me.RoofElemente, Galnelio.Dachzeichnung.RoofElemente).setListenMitModulenGleicherKanteVonRefModulAbhaengigRichtung(p_Modul, p_Richtung, listPvmsRechts, listPvmsLinks)

        listVorhandeneKonsolenJaa = New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

        For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In listPvmsRechts
            ' Each module is looked up again by ID, so the field's own instance is checked and
            ' later changed.
            Dim pvmTemp As Galnelio.Dachzeichnung.Controls.PVModul = DirectCast(Me.getModul(pvm.ModulID), Galnelio.Dachzeichnung.Controls.PVModul)
            If (Me.istModulRelevantZumVerlaengern(pvmTemp, p_Richtung)) Then
                listVorhandeneKonsolenJaa.Add(pvmTemp)
            End If
        Next

        mf = Nothing

        If (listVorhandeneKonsolenJaa IsNot Nothing) Then
            If (listVorhandeneKonsolenJaa.Count > 0) Then
                intRef = -1
                ' The module field is found from the first relevant module's ID. An invalid index
                ' or any other failure is swallowed by the empty Catch, and mf stays Nothing.
                intRef = Me.RoofElemente.getModulFeldID(listVorhandeneKonsolenJaa(0).ModulID)

                Try
                    mf = DirectCast(Me.RoofElemente, Galnelio.Dachzeichnung.RoofElemente).ListeModulFelder(intRef)
                Catch ex As Exception
                End Try
            End If
        End If

        ' Ends before the correction call when no roof construction exists, because
        ' DachKonstruktionen(0) is passed to it.
        If DachKonstruktionen.Count = 0 Then Exit Sub
        GestellsystemFunktionen.UeberkragungKoriegierenKreuzverbund(listVorhandeneKonsolenJaa, p_Richtung, GrundSchienen, Me.m_ModultraegerSchienen, DirectCast(Me.RoofElemente, Galnelio.Dachzeichnung.RoofElemente).GesamteDachkonstruktionAufDach, Me.IstAufständerung, Me.IstDreilagigeModulausrichtung, DachKonstruktionen(0), Me.Gestellsystem.IstAufständerung, New Decimal(RandAbstand), Me.RandAbschließenObenUntenRechtsLinks, Me.RoofElemente, Me.nachLinksVerlaengertePvms, Me.nachRechtsVerlaengertePvms, Me.nachUntenVerlaengertePvms, Me.nachObenVerlaengertePvms, mf)

        ' After the overhang correction, the modules that took part are no longer marked as
        ' faulty.
        For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In listVorhandeneKonsolenJaa
            pvm.HasError = False
        Next

        ' Old fixing points are dropped. The two calls after this run the same final steps as
        ' setzeGestellsystem does after placing rails.
        BefestigungsPunkte.Clear()
        sWinkelUndSchienenneigung()
        RandAbschließen()

    End Sub

    Public Overrides Sub setzeGestellsystem()

        Try


            If (Me.Gestellsystem IsNot Nothing) Then
                If (Me.Gestellsystem.Dehnungsfuge Is Nothing) Then
                    ' A default expansion joint is created only when none is set, so a value
                    ' configured earlier is kept.
                    Me.Gestellsystem.Dehnungsfuge = New Dehnungsfuge(True, True, New Decimal(50), New Decimal(50), New Decimal(12000), New Decimal(12000))
                End If

            End If

            ' All three lists are emptied first, so repeated calls do not pile up rails or points
            ' from earlier runs.
            GrundSchienen.Clear()
            ModultraegerSchienen.Clear()
            BefestigungsPunkte.Clear()


            ' Without a completed load calculation, the field is left with empty lists. If
            ' Gestellsystem is Nothing, this line throws, and the Catch reports failure.
            If (Me.IstLastberechnungErfolgt(Me.Gestellsystem.Lastberechnung) = False) Then

                Exit Sub
            End If

            If (Me.DachKonstruktionen.Count > 0) Then
                ' The order matters: spacers first, then carrier rails from module columns and
                ' rows, then angle/inclination, edge closing and the fixing check.
                Me.Abstandshalter()
                setzeSchienenMontageSchiene(ModultraegerSchienen, Me.ModulSpaltenVonLinks, Me.ModulReihenVonOben, Me.Gestellsystem.IstInselAnlage, Me.Gestellsystem.IstAufständerung, Me.RandAbschließenObenUntenRechtsLinks, DirectCast(Me.RoofElemente, Galnelio.Dachzeichnung.RoofElemente), Me.IstAufständerung, Me.Gestellsystem.IstDreilagigeModulausrichtung, Me.IstBerechnungReazwarWemema)
                sWinkelUndSchienenneigung()
                RandAbschließen()
                IstHaveAlleBefestigungenVorhanden()
            Else
                ' With no roof construction to attach to, every module in the field is marked as
                ' an error.
                For Each pvm As Galnelio.Dachzeichnung.Controls.PVModul In PvModule
                    pvm.HasError = True
                Next
            End If
        Catch ex As Exception
            ' Any exception in the steps above ends here, and the field is reported as not
            ' completed.
            setzeGestellsystemHaveNichtErfolgt()
        End Try
    End Sub

    Public Overrides Sub setzeGestellsystemInRoofelemente(ByRef r_roofElemente As RoofElemente, ByRef r_bedarfsListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe)

        ' Appends rather than replaces, and totals are added with +=. Calling this twice for the
        ' same field counts its rails, points and quantities twice.
        r_roofElemente.ListeSchienen.AddRange(Me.ModultraegerSchienen)
        r_roofElemente.ListeSchienen.AddRange(Me.GrundSchienen)
        r_roofElemente.RafterPoints.AddRange(Me.BefestigungsPunkte)

        r_bedarfsListe.SummeModultraegerSchienen += Me.AnzahlModuleTraegerSchiene
        r_bedarfsListe.SummeModule += Me.AnzahlModule
        r_bedarfsListe.TotalLaenge += Me.TotalLaenge
        r_bedarfsListe.TotalGewicht += Me.GesamtGewicht
        r_bedarfsListe.AnzahlBefestigungsmittel_St += Me.AnzahlBefestigungen

    End Sub

    ''' <summary>
    ''' Puts incoming rails back into this field's lists without clearing them first. GRUNDSCHIENE
    ''' rails go to GrundSchienen, and every other kind goes to ModultraegerSchienen.
    ''' </summary>
    Public Overrides Sub setzeGestellsystemInModulfeld(ByVal p_schienen As List(Of Galnelio.Dachzeichnung.Controls.Rail), ByVal p_bfm As List(Of Galnelio.Dachzeichnung.Controls.RafterPoint))

        For Each schiene As Galnelio.Dachzeichnung.Controls.Rail In p_schienen
            If (schiene.ArtDerSchiene = enumArtDerSchiene.GRUNDSCHIENE) Then
                Me.GrundSchienen.Add(schiene)
            Else
                Me.ModultraegerSchienen.Add(schiene)
            End If
        Next

        ' Fixing points are taken over as given, with no filtering or duplicate check.
        Me.BefestigungsPunkte.AddRange(p_bfm)
    End Sub

#End Region

End Class
End Namespace
