' Builds a dictionary that pairs roof rails with a roof construction. Only rails at least as long
' as the field is wide are considered. For each such rail, the constructions from the roof
' elements are tried in order. The first one under which the rail passes all checks is recorded,
' and the search moves on to the next rail. The checks cover overlapping rails, a single
' overlapping support, rail position against computed module-row positions, bent rafters and edge
' distance.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung
Imports PVScout.Gestellsystem.welvinex
Imports Galnelio.Typ



Namespace welvinex.Modulfeld
    Partial Public Class SewafixEinlegeSystemHorizontal
        Inherits PVScout.Gestellsystem.StatischesModulfeld


#Region "Methoden"
        Private Function findRailVorgabe() As Dictionary(Of Rail, Galnelio.Dachzeichnung.Controls.Dachkonstruktion)

            Dim bMitSchrägstreben As Boolean = getMaxAnzahlSchraegstreben(RoofElemente) > 0
            Dim pZusatzprofileBenötigt As Boolean = Zusatzprofile

            Dim d As New Dictionary(Of Rail, Galnelio.Dachzeichnung.Controls.Dachkonstruktion)


            For Each io As Rail In RoofElemente.getItemsOfType(Of Rail)
                Dim s As Rail = io
                If s.Laenge_m >= getBreiteFeld_m() Then
                    'bemaßen:
                    For Each dk In RoofElemente.getDKColl

                        ' Starts as rejected. Only the single-support branch can clear it.
                        Dim bError As Boolean = True

                        ' Any rail whose rectangle overlaps s in both directions keeps the rail
                        ' rejected for this construction.
                        If RoofElemente.getItemsOfType(Of Rail) _
                                .Where(Function(gt) gt.Right_cm > s.Left_cm AndAlso gt.Left_cm < s.Right_cm AndAlso s.Bottom_cm > gt.Top_cm AndAlso s.Top_cm < gt.Bottom_cm) _
                                .countOrDefault() > 0 Then
                            bError = True
                        ElseIf Not dk.IsEmpty() AndAlso dk.gibtStützen(False, True) Then
                            Dim borders As Single() = Gestellsystem.getAbstaendeZulaessig_cm(getDKRandabstandOben_cm(dk, Galnelio.enumDKSeite.Bottom), getDKRandabstandSeite_cm(dk, Galnelio.enumDKSeite.Left), getDKRandabstandSeite_cm(dk, Galnelio.enumDKSeite.Right))
                            ' Filters by horizontal overlap only, and over all construction items
                            ' rather than just dk.
                            Dim stützen As IEnumerable(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion) = RoofElemente.getItemsOfType(Of Galnelio.Dachzeichnung.Controls.Dachkonstruktion).Where(Function(x) CSng(x.right_cm) > s.Left_cm AndAlso CSng(x.left_cm) < s.Right_cm)
                            Dim k As Galnelio.Dachzeichnung.Controls.Dachkonstruktion = Nothing

                            If stützen.countOrDefault() = 1 Then  'nur genau eine Stütze liegt da
                                'dk ein Kandidat, falls nicht soeben durch SS bemaßt
                                For Each kandx In stützen

                                    k = kandx
                                    ' When anz is 0 the row loop never runs, bError stays False,
                                    ' and the rail is accepted unless a later check fails.
                                    Dim anz As Integer = MaxAnzahlModulreihen(k)

                                    bError = False

                                    'bei Sewafix + Schrägstreben: Schienen stets mit 2x30° Schraubung verwenden 
                                    If bMitSchrägstreben AndAlso anz > 0 Then
                                        bError = True
                                    Else
                                        'Rails aufgezählt von unten bis oben durchgehen
                                        For i As Integer = 1 To anz

                                            ' Row i lies i module widths plus the fastening
                                            ' distance below the support's top. Example: top 500,
                                            ' width 100, distance 0.3 m gives 370 for i=1 and 270
                                            ' for i=2.
                                            Dim modulpos As Single = k.top_cm(getHochkantSubkonstruktion) - (i * getModulBreite_cm(Not getHochkantSubkonstruktion) + Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(Hochkant) * 100)
                                            ' With additional profiles, the rail is accepted when
                                            ' |modulpos − Top + 0.1·B| ≤ 0.2·B. For B=100 and
                                            ' modulpos 370, that is Top from 360 to 400.
                                            If qFabs(modulpos - s.Top_cm + 0.1 * getModulBreite_cm(Not getHochkantSubkonstruktion)) <= 0.2 * getModulBreite_cm(Not getHochkantSubkonstruktion) AndAlso pZusatzprofileBenötigt Then

                                                'die erste Schiene muss mind. 0,1 von der Modullänge Abstand haben, aufgrund vom Schattenwurf ..

                                                Exit For
                                            End If

                                            ' Each step lowers modulpos by one module width.
                                            ' Changing i here also skips those rows in the
                                            ' enclosing For.
                                            While i < anz AndAlso s.Top_cm > modulpos + getModulBreite_cm(Not getHochkantSubkonstruktion) + 3
                                                i += 1
                                                modulpos = k.top_cm(getHochkantSubkonstruktion) - (i * getModulBreite_cm(Not getHochkantSubkonstruktion) + Gestellsystem.MaximalerBefestigungsMittelabstandErsteDimension_m(Hochkant) * 100)
                                            End While

                                            ' Accepts a rail within 3 cm of the row, subject to
                                            ' the profile and border conditions.
                                            If qFabs(modulpos - s.Top_cm) <= 3 AndAlso (Not pZusatzprofileBenötigt OrElse 0.7 * getModulBreite_cm(Not getHochkantSubkonstruktion) <= modulpos - borders(1) OrElse modulpos = borders(1)) Then
                                                Exit For
                                            End If
                                            ' Without profiles, a rail offset by the fastening
                                            ' distance within 1.5 cm is accepted if the
                                            ' construction has signs or the row sits on the
                                            ' border. No match on the last row rejects the rail.
                                            If qFabs(modulpos - s.Top_cm + MaximalerBefestigungsMittelabstandErsteDimension_m(False) * 100) <= 1.5 AndAlso Not pZusatzprofileBenötigt AndAlso (CType(k.RoofElement, DachkonstruktionsGrundriss).Schilder OrElse modulpos = borders(1)) Then
                                                Exit For
                                            ElseIf i = anz Then
                                                bError = True
                                            End If
                                        Next
                                    End If
                                    ' A rejected rail does nothing here. An accepted one is
                                    ' rejected again on bent rafters when its left edge differs
                                    ' from the support's.
                                    If bError Then
                                    ElseIf s.Left_cm <> k.left_cm And gebogeneSparren() Then

                                        bError = True
                                    Else


                                        '2.8.12: die Schiene muss mit mind. 20% Modullänge eingelegt werden!! 
                                        Exit For
                                    End If


                                Next
                            End If
                            ' Reached with k still Nothing only when bError is True, so AndAlso
                            ' keeps k from being read.
                            If Not bError AndAlso 0.44 <= AbstandDK_cm AndAlso s.Right_cm > k.Right_cm - AbstandDK_cm AndAlso s.Left_cm + AbstandDK_cm < k.left_cm Then
                                bError = True
                            End If
                        End If
                        If Not bError Then
                            ' The Exit For stops after the first accepted construction, so each
                            ' rail is added at most once.
                            d.Add(s, dk)
                            Exit For
                        End If
                    Next
                End If
            Next
            ' Rails that are too short or match no construction are absent from the result.
            Return d
        End Function

#End Region


    End Class


End Namespace
