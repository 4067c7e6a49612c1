' Places the Bügel of a static module field along the top and bottom edge of every module, working
' through the rows from the top down. setzeBuegel does nothing unless Querlattungen exist. For
' each module it chooses the upper Bügel layout from whether BuegelOben has entries, whether the
' module and its neighbours have a Querlattung, and which neighbours exist. It then adds inner
' upper Bügel through setzeZusaetzlicheProfilBuegelOben and spreads the lower Bügel across the
' module width. Every position goes to SetzeBuegelStehend in centimetres, with BuegelGroesse
' scaled by 100 and halved so the Bügel sits centred on the edge.
Imports PVscout.Gestellsystem
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls

Namespace Welvotia.Modulfeld


Partial Public Class StatischesModulfeldGarleren : Inherits PVscout.Gestellsystem.StatischesModulfeld



    Private Sub setzeBuegel()

        If Querlattungen.Count > 0 Then ' eine Querlattung sorgt für Pfetten

            ' Rows are grouped by their top edge, so all rows that share one key are handled
            ' together as a single list of modules.
            For ReihenIndex As Integer = 0 To Me.ModulReihenVonOben.Keys.Count - 1

                Dim obereKante_cm As Double = Me.ModulReihenVonOben.Keys(ReihenIndex)
                Dim ModulListe As New List(Of PVModul)
                For Each reihe As ModulReihe In Me.ModulReihenVonOben(obereKante_cm)
                    ModulListe.AddRange(reihe.ModuleDerReihe)
                Next

                For Each modul As PVModul In ModulListe

                    '----------------------------------------------------------------------------
                    ' Bügel oben
                    '----------------------------------------------------------------------------
                    If Me.DatenZeichnung.BuegelOben.Count > 0 AndAlso Not modul.IstPlatzhalter AndAlso Me.getQuerlattung(modul) IsNot Nothing Then

                        ' A left neighbour that also has a Querlattung shares the joint, so the
                        ' Bügel goes exactly at Left_cm; otherwise it is centred on the edge and
                        ' moved 6 cm inward.
                        If modul.hatLinkenNachbar AndAlso Me.getQuerlattung(modul.LinkeNachbarn(0)) IsNot Nothing Then
                            Me.SetzeBuegelStehend(New PointF(modul.Left_cm, modul.Top_cm - Me.DatenZeichnung.BuegelGroesse.Height * 100 / 2), BuegelVariante.Normal)
                        Else
                            Dim linksOben As Double = modul.Left_cm - Me.DatenZeichnung.BuegelGroesse.Width * 100 / 2
                            Me.SetzeBuegelStehend(New PointF(CSng(linksOben) + 6, modul.Top_cm - Me.DatenZeichnung.BuegelGroesse.Height * 100 / 2), BuegelVariante.Normal)
                        End If

                        If modul.hatRechtenNachbar AndAlso Me.getQuerlattung(modul.RechteNachbarn(0)) IsNot Nothing Then
                            ' When the right neighbour also has a Querlattung, the Bügel ends
                            ' flush at Right_cm, which is why the full width is subtracted instead
                            ' of half of it.
                            Me.SetzeBuegelStehend(New PointF(modul.Right_cm - Me.DatenZeichnung.BuegelGroesse.Width * 100, modul.Top_cm - Me.DatenZeichnung.BuegelGroesse.Height * 100 / 2), BuegelVariante.Normal)
                        Else
                            Me.SetzeBuegelStehend(New PointF(modul.Right_cm - Me.DatenZeichnung.BuegelGroesse.Width * 100 / 2 - 6, modul.Top_cm - Me.DatenZeichnung.BuegelGroesse.Height * 100 / 2), BuegelVariante.Normal)
                        End If

                    ElseIf Me.DatenZeichnung.BuegelOben.Count > 0 AndAlso Not modul.IstPlatzhalter AndAlso modul.hatLinkenNachbar AndAlso Not modul.LinkeNachbarn(0).IstPlatzhalter AndAlso Me.getQuerlattung(modul.LinkeNachbarn(0)) Is Nothing Then

                        Dim linksOben As Double = modul.Left_cm - Me.DatenZeichnung.BuegelGroesse.Width * 100 / 2
                        Me.SetzeBuegelStehend(New PointF(linksOben, modul.Top_cm - Me.DatenZeichnung.BuegelGroesse.Height * 100 / 2), BuegelVariante.Normal)

                    ElseIf Me.DatenZeichnung.BuegelOben.Count > 0 AndAlso Not modul.IstPlatzhalter AndAlso Not modul.hatLinkenNachbar Then

                        Dim linksOben As Double = modul.Left_cm - Me.DatenZeichnung.BuegelGroesse.Width * 100 / 2
                        Me.SetzeBuegelStehend(New PointF(linksOben, modul.Top_cm - Me.DatenZeichnung.BuegelGroesse.Height * 100 / 2), BuegelVariante.Normal)

                    ElseIf Me.DatenZeichnung.BuegelOben.Count > 0 AndAlso Not modul.IstPlatzhalter AndAlso Not modul.hatRechtenNachbar Then

                        Dim rechtsOben As Double = modul.Right_cm - Me.DatenZeichnung.BuegelGroesse.Width * 100 / 2
                        Me.SetzeBuegelStehend(New PointF(rechtsOben, modul.Top_cm - Me.DatenZeichnung.BuegelGroesse.Height * 100 / 2), BuegelVariante.Normal)

                    ElseIf Not Me.DatenZeichnung.BuegelOben.Count > 0 AndAlso Not modul.IstPlatzhalter Then

                        ' Without BuegelOben entries the main-roof extra count is used for every
                        ' module. For example, ZusatzbuegelHauptdach = 1 gives two Steg Bügel, 50
                        ' cm apart on a 100 cm wide module type.
                        Dim AnzahlOben As Integer = 1 + Me.ZusatzbuegelHauptdach
                        Dim positionOben As Double = modul.Left_cm - Me.DatenZeichnung.BuegelGroesse.Width * 100 / 2
                        Dim oben As Double = modul.Top_cm - Me.DatenZeichnung.BuegelGroesse.Height * 100 / 2
                        Dim abstandOben As Double = Me.DatenZeichnung.GetModulGroesse(Me.Modultyp).Width * 100 / AnzahlOben

                        For ObenIndex As Integer = 0 To AnzahlOben - 1
                            If modul.RechteNachbarn.Count <> 0 Then
                                ' No Steg Bügel is placed at this position when the left neighbour
                                ' is a placeholder.
                                If Not modul.hatLinkenNachbar OrElse Not modul.LinkeNachbarn(0).IstPlatzhalter Then
                                    Me.SetzeBuegelStehend(New PointF(positionOben, oben), BuegelVariante.Steg)
                                End If
                            Else
                                If Not modul.hatLinkenNachbar OrElse Not modul.LinkeNachbarn(0).IstPlatzhalter Then
                                    Me.SetzeBuegelStehend(New PointF(positionOben, oben), BuegelVariante.Steg)
                                End If
                                Me.SetzeBuegelStehend(New PointF(modul.Right_cm - Me.DatenZeichnung.BuegelGroesse.Width * 100 / 2, oben), BuegelVariante.Steg)
                            End If
                            positionOben += abstandOben
                        Next

                    End If

                    ' The inner upper Bügel are added only when the drawing defines upper Bügel,
                    ' using the same centred top edge as the edge Bügel.
                    If Me.DatenZeichnung.BuegelOben.Count > 0 AndAlso Not modul.IstPlatzhalter Then
                        Me.setzeZusaetzlicheProfilBuegelOben(modul, modul.Top_cm - Me.DatenZeichnung.BuegelGroesse.Height * 100 / 2)
                    End If

                    '----------------------------------------------------------------------------
                    ' Bügel unten
                    '----------------------------------------------------------------------------
                    Dim AnzahlBuegel As Integer = 1

                    ' Roof zones other than these three add no extra Bügel.
                    Select Case Me.getDachbereich(modul)
                        Case Dachbereich.Hauptdachfläche
                            AnzahlBuegel += Me.ZusatzbuegelHauptdach
                        Case Dachbereich.Dachstein
                            AnzahlBuegel += Me.ZusatzbuegelDachstein
                        Case Dachbereich.Überstandsfläche
                            AnzahlBuegel += Me.ZusatzbuegelUeberstand
                    End Select

                    ' A module ratio above 1.05 that is not drawn in Querformat gets one more
                    ' lower Bügel.
                    If Me.DatenZeichnung.Modul.Abmessung.Seitenverhaeltnis > 1.05 AndAlso Not Me.DatenZeichnung.Querformat Then
                        AnzahlBuegel += 1
                    End If

                    ' The spacing comes from the module type's width, not from the module's own
                    ' coordinates. For example, one main-roof extra plus the ratio extra gives 3
                    ' Bügel, which on a 100 cm type are about 33.3 cm apart.
                    Dim Buegelabstand As Double = Me.DatenZeichnung.GetModulGroesse(Me.Modultyp).Width * 100 / AnzahlBuegel
                    Dim linksUnten As Double = modul.Left_cm - Me.DatenZeichnung.BuegelGroesse.Width * 100 / 2
                    Dim unten As Double = modul.Bottom_cm - Me.DatenZeichnung.BuegelGroesse.Height * 100 / 2

                    ' The first lower Bügel is always Normal at the left edge, and the ones after
                    ' it are Doppelsteg.
                    For BuegelIndex As Integer = 0 To AnzahlBuegel - 1
                        If BuegelIndex = 0 Then
                            Me.SetzeBuegelStehend(New PointF(linksUnten, unten), BuegelVariante.Normal)
                        ElseIf modul.RechteNachbarn.Count <> 0 Then
                            Me.SetzeBuegelStehend(New PointF(linksUnten, unten), BuegelVariante.Doppelsteg)
                        Else
                            ' The last module in a row has no right neighbour to supply the
                            ' closing Bügel, so a Normal Bügel is also set at its right edge.
                            Me.SetzeBuegelStehend(New PointF(linksUnten, unten), BuegelVariante.Doppelsteg)
                            Me.SetzeBuegelStehend(New PointF(modul.Right_cm - Me.DatenZeichnung.BuegelGroesse.Width * 100 / 2, unten), BuegelVariante.Normal)
                        End If
                        linksUnten += Buegelabstand
                    Next

                    ' With a single lower Bügel the loop never reaches the right-edge case, so the
                    ' last module in a row gets its closing Bügel here.
                    If AnzahlBuegel - 1 = 0 AndAlso modul.RechteNachbarn.Count = 0 Then
                        Me.SetzeBuegelStehend(New PointF(modul.Right_cm - Me.DatenZeichnung.BuegelGroesse.Width * 100 / 2, unten), BuegelVariante.Normal)
                    End If

                Next
            Next

        End If

    End Sub


    ''' <summary>
    ''' Sets the inner Profil Bügel on the upper edge of module m at height ObereKante_cm, spaced
    ''' evenly between the edges and leaving both edges free.
    ''' </summary>
    Private Sub setzeZusaetzlicheProfilBuegelOben(m As PVModul, ObereKante_cm As Double)
        Dim AnzahlPfosten As Integer = 0

        Select Case Me.getDachbereich(m)
            Case Dachbereich.Hauptdachfläche
                AnzahlPfosten += Me.ZusatzbuegelHauptdach
            Case Dachbereich.Dachstein
                AnzahlPfosten += Me.ZusatzbuegelDachstein
            Case Dachbereich.Überstandsfläche
                AnzahlPfosten += Me.ZusatzbuegelUeberstand
        End Select

        ' On a Querlattung the zone count is reduced by two and then halved, rounding up. For
        ' example, 5 becomes 3 and then 2; a count of 2 or less becomes 0.
        If Me.getQuerlattung(m) IsNot Nothing Then
            AnzahlPfosten = Math.Max(AnzahlPfosten - 2, 0)
            AnzahlPfosten = CInt(Math.Ceiling(AnzahlPfosten / 2))
        ElseIf Me.DatenZeichnung.Modul.Abmessung.Seitenverhaeltnis > 1.05 Then
            AnzahlPfosten += 1
        End If

        If AnzahlPfosten > 0 Then

            ' Dividing by count + 1 leaves both module edges free. For example, 2 posts on a 100
            ' cm type are spaced about 33.3 cm apart, so they land at one third and two thirds of
            ' the width.
            Dim Profilabstand_cm As Double = Me.DatenZeichnung.GetModulGroesse(Me.Modultyp).Width * 100 / (AnzahlPfosten + 1)
            ' The first post starts one spacing step in from the centred left-edge position.
            Dim x_cm As Double = m.Left_cm - Me.DatenZeichnung.BuegelGroesse.Width * 100 / 2 + Profilabstand_cm

            For PfostenIndex As Integer = 0 To AnzahlPfosten - 1
                Me.SetzeBuegelStehend(New PointF(x_cm, ObereKante_cm), BuegelVariante.Normal)
                x_cm += Profilabstand_cm
            Next

        End If

    End Sub

End Class

End Namespace
