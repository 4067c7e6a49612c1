' Extends the static module field with a two-layer insertion mounting system. It counts middle
' clamps, fastening points and rail crossing points, and it lists the modules that report an
' error. The DK spacing and width properties pick between count-based and plain drawing values.
' `setzeGrundSchienen` is the entry point for laying base rails. It either filters
' `DachKonstruktionen` and lays rails parallel to them, or lays rails freely and then runs the
' base-rail error check.
Namespace LANDANEX
    Namespace Modulfeld
        Partial Public Class EinlegesystemZweilagig
            Inherits PVscout.Gestellsystem.StatischesModulfeld

            ''' <summary>
            ''' Two middle clamps are counted for each gap between neighbouring modules. A row of n
            ''' modules adds (n-1)*2, so a row of 5 modules adds 8. Portrait layouts walk the rows
            ''' from `ModulReihenVonOben`; other layouts walk the columns from
            ''' `ModulSpaltenVonLinks`.
            ''' </summary>
            Public ReadOnly Property anzahlMittelklemmen As Integer
                Get
                    Dim num = 0

                    If ModulausrichtungHochkant Then

                        For Each reihen In ModulReihenVonOben.Values
                            For Each reihe In reihen
                                num += (reihe.ModuleDerReihe.Count - 1) * 2
                            Next
                        Next
                    Else
                        For Each spalte In ModulSpaltenVonLinks.Values
                            For Each _modulReihe In spalte
                                num += (_modulReihe.PVModule.Count - 1) * 2
                            Next
                        Next
                    End If


                    Return num
                End Get
            End Property

            Public ReadOnly Property anzahlBefestigungsmittel() As Integer
                Get
                    Return BefestigungsPunkte.Count
                End Get
            End Property

            Public ReadOnly Property anzahlKreuzungspunkte As Integer
                Get
                    Dim num = 0
                    ' Each insertion rail counts every base rail whose Y is exactly equal to its
                    ' own Y. For example, 3 insertion rails that each match 2 base rails give 6.
                    For Each lage In EinlegeSchienen
                        Dim lageschienen = GrundSchienen.FindAll(Function(x) x.Y = lage.Y)

                        num += lageschienen.Count
                    Next
                    Return num


                End Get

            End Property


            'Hier Fehlerhafte Module ermitteln
            Public ReadOnly Property FehlerhafteModule As List(Of Galnelio.Dachzeichnung.Controls.PVModul)
                Get
                    ' A new list is built on each call, in `PvModule` order, holding only modules
                    ' whose `HasError` is set.
                    Dim defektModule As New List(Of Galnelio.Dachzeichnung.Controls.PVModul)

                    For Each _modul In PvModule
                        If _modul.HasError Then
                            defektModule.Add(_modul)
                        End If
                    Next

                    Return defektModule
                End Get
            End Property


            ''' <summary>
            ''' The count-based spacing is used only when DK input is active and a count has been
            ''' set. Every other case falls back to `AbstandDK_cm`.
            ''' </summary>
            Private ReadOnly Property AbstandDK_cm As Double
                Get

                    If isDachkonstruktionEingabe Then


                        If DatenZeichnung.isDkAnzahlGesetzt Then

                            Return DatenZeichnung.AbstandDKNachAnzahl_cm
                        Else
                            Return DatenZeichnung.AbstandDK_cm

                        End If
                    Else
                        Return DatenZeichnung.AbstandDK_cm

                    End If


                End Get
            End Property

            ''' <summary>
            ''' Width follows the same choice as `AbstandDK_cm`: the count-based value only when
            ''' input is active and a count is set.
            ''' </summary>
            Private ReadOnly Property BreiteDK_cm As Double
                Get

                    If isDachkonstruktionEingabe Then


                        If DatenZeichnung.isDkAnzahlGesetzt Then

                            Return DatenZeichnung.BreiteDKNachAnzahl_cm
                        Else
                            Return DatenZeichnung.BreiteDK_cm

                        End If
                    Else
                        Return DatenZeichnung.BreiteDK_cm

                    End If


                End Get
            End Property


            ''' <summary>
            ''' Because the constructor is private, instances can only be made from inside the
            ''' class. It just forwards modules, roof elements and drawing data to the base
            ''' constructor.
            ''' </summary>
            Private Sub New(p_Module As List(Of Galnelio.Dachzeichnung.Controls.PVModul), p_Roofelemente As Galnelio.Dachzeichnung.RoofElemente, p_DatenZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung)
                MyBase.New(p_Module, p_Roofelemente, p_DatenZeichnung)

            End Sub


            Private Sub setzeGrundSchienenParalellZurDk(ByVal DkUnter As List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion))


                ' `GrundSchienen` is passed in for the shared function to fill, along with the
                ' selected width and the orientation-dependent maximum fastening spacing.
                GestellsystemFunktionen.setzeGrundSchienenParalellZurDk(GrundSchienen, PvModule, DkUnter, MaximaleBreite_m, MaximaleHoehe_m, Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant), Gestellsystem.SchienenbreiteZweindimensional_m, BreiteDK_cm, Skalierungsfaktor, RoofElemente, DachKonstruktionenAusrichtungVertikal, 5.0)


            End Sub


            Private Sub setzeGrundSchienenFrei()


                Dim maxBefestigungsabstand As Decimal = Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(ModulausrichtungHochkant)
                ' The defaults of one layer and no purlin roof stay in place when `DatenZeichnung`
                ' or its `Dacheindeckung` is Nothing.
                Dim anzahlLagen As Integer = 1
                Dim istPfettendachMitEindeckung As Boolean = False
                Dim maximale_breite As Decimal = CDec(MaximaleBreite_m)
                Dim maximale_hoehe As Decimal = CDec(MaximaleHoehe_m)

                If DatenZeichnung IsNot Nothing AndAlso DatenZeichnung.Dacheindeckung IsNot Nothing Then

                    If DatenZeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
                        ' A `TRAPEZBLECH` covering switches rail placement to two layers.
                        anzahlLagen = 2
                    End If

                    ' The purlin flag needs both one of the two listed coverings and a
                    ' `PFETTENDACH` construction; either condition alone leaves it False.
                    If (DatenZeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.WELLETERNIT OrElse DatenZeichnung.Dacheindeckung = Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE) AndAlso DatenZeichnung.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
                        istPfettendachMitEindeckung = True
                    End If
                End If

                ' Double values are converted to Decimal for the shared function. The maximum
                ' base-rail distance is divided by 100 first, so 120 becomes 1.2.
                GestellsystemFunktionen.setzeGrundSchienenFrei(GrundSchienen, PvModule, DachKonstruktionen, maximale_breite, maximale_hoehe, maxBefestigungsabstand, Gestellsystem.SchienenbreiteZweindimensional_m, CDec(BreiteDK_cm), CDec(AbstandDK_cm), Gestellsystem.Dachziegelueberstand_cm, CDec(det_dk_min_belegung_eingabe), CDec(det_dk_min_belegung), CDec(det_bis_dk_maximaler_grundschienenabstand / 100), SchieneneigeneDACHVERSATZZugeben, isDkAnzahlGesetzt, isDachkonstruktionEingabe, istPfettendachMitEindeckung, anzahlLagen, 5.2)


            End Sub


            Private Sub setzeGrundSchienen()

                If CalculationHelper.isGrundschienenParalellZurDk(DatenZeichnung, ModulausrichtungHochkant) Then

                    Dim DkUnter As New List(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion)
                    For Each Dk In DachKonstruktionen
                        If isDachkonstruktionEingabe Then

                            ' In input mode, a DK qualifies only if its minimum Y input occupancy
                            ' reaches the setting times 100, its maximum X input occupancy stays
                            ' within the area setting times 100, and it is marked as usable.
                            If Dk.YBelegungEingabe.minimum(1) >= det_dk_min_belegung_eingabe * 100 Then
                                If detMindestBelegungDachflaecheEingabe * 100 >= Dk.XBelegungEingabe.maximum(1) Then
                                    If Dk.istBelegbarEingabe Then
                                        DkUnter.Add(Dk)
                                    End If
                                End If
                            End If

                        Else

                            ' Outside input mode the axes are swapped: the X minimum is tested
                            ' against `det_dk_min_belegung`*100 and the Y maximum against
                            ' `detMindestBelegungDachfache`*100. With a setting of 0.5, the X
                            ' minimum must be at least 50.
                            If Dk.getXBelegung(True).minimum(1) >= det_dk_min_belegung * 100 Then
                                If detMindestBelegungDachfache * 100 >= Dk.getYBelegung(True).maximum(1) Then
                                    If Dk.fellRails Then
                                        DkUnter.Add(Dk)
                                    End If
                                End If
                            End If

                        End If
                    Next
                    ' The filtered list is passed on even when no DK qualified.
                    setzeGrundSchienenParalellZurDk(DkUnter)

                Else
                    setzeGrundSchienenFrei()
                    ' The base-rail error check runs only after free placement, not after parallel
                    ' placement.
                    fehlersucheGrundschienen()
                End If
            End Sub


        End Class
    End Namespace
End Namespace
