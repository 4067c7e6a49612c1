Option Strict On

Imports Galnelio.Dachzeichnung.Controls

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Galnelio.Sprache.IControlMultiLanguage


#Region "Properties and Events..."




    ' Beinhaltet dei einzelnen Controls, die zusammen eine Scontrolstekcung bilden

#End Region

#Region "Funktionen für das Platzieren von Modulfeldern"
    Public Sub ModulFelderBerechnen(ByVal p_korrigieren As Boolean)

        Try

            ' Without modules there can be no fields, rails or rafter points, so the else
            ' branch removes them.
            If m_ListePVModule.Count > 0 Then
                If Not AreaZoomSelected Then

                    ' Zuerst einmal die Modulfelder anzeigen, falls man das vorher ausgeblendet hat
                    ShowModulFields()

                    ' Dann alle bestehenden Felder auswählen
                    SelectAllModulFields()


                    ' Die ausgewählten Felder jetzt noch am Dachrand verschieben
                    For Each Feld In m_ListeModulFelder
                        Feld.Verschieben(22.0)
                    Next

                Else

                    'Wenn der Grundriss des Daches in einer anderen Richtung als der Sparren liegt, dann Frage, ob Gestellsystem quer zu den Sparren ausgerichtet wird
                    Dim first_aufstaenderung_quer_sparren As Boolean = False
                    ' With no handler attached, the flag stays False and the fields are only
                    ' shown, never placed on the grid.
                    RaiseEvent istGestellsystemAufstaenderungQuerZumFirst(Me,
                                                                          Nothing,
                                                                          first_aufstaenderung_quer_sparren,
                                                                          CType(parentRoof.Gestellsystem(), Galnelio.[Interface].Gestellsystem.IGestellsystem) _
                                                                          )

                    If first_aufstaenderung_quer_sparren Then
                        ModulFelderRasterGrid()
                    Else
                        ' Die Modulfelder anzeigen
                        ShowModulFields()

                    End If


                End If

                ' Jetzt MUSS das AutoCLiP Feature ausgestaltet sein
                SetCenteredModules()
            Else

                ' Wenn man noch kein Modul hat, kann man auch noch keine Modulfelder aufstellen
                m_ListeModulFelder.Clear()

                ' Dann kann man auch keinen First oder Dachsparren aufstellen.
                Try
                    ' Runs backwards so RemoveAt does not shift the entries still to be
                    ' visited. A failure is swallowed so the rafter points are still cleared.
                    For i As Integer = m_ListeSchienen.Count - 1 To 0 Step -1
                        m_ListeSchienen(i) = Nothing
                        m_ListeSchienen.RemoveAt(i)
                    Next
                Catch ex As Exception
                End Try

                Try
                    ' Runs backwards for the same reason as the rails. Errors are ignored so
                    ' the design refresh and the event below still run.
                    For i As Integer = m_Rafterpoints.Count - 1 To 0 Step -1
                        m_Rafterpoints(i) = Nothing
                        m_Rafterpoints.RemoveAt(i)
                    Next
                Catch ex As Exception
                End Try

            End If

            ' Anzeige von Fundamentpunkten und Sicherungen aktualisieren
            ToogleRoofDesing(Me)


            ' Raised in both branches, so with no modules the listeners get an empty field
            ' list.
            RaiseEvent ModulfeldNachkorrigieren(ListeModulFelder, p_korrigieren)

        Catch ex As Exception
            ' Any error ends here. The event above is then not raised for this call.
            MsgBox("" & ex.Message & "" & ex.StackTrace)
        End Try

    End Sub


    Private Sub CheckModulfelder()
        ' Überprüft, ob die Modulfelder ganz normal überlappend angelegt ist

        Dim felder As New List(Of Integer)

        For y = 0 To Me.m_ListeModulFelder.Count - 1
            ' Collects list positions, not IDs, of fields with no intersections, because
            ' SelectModulfeld takes a position.
            If ModulfeldSchnittpunkte(ListeModulFelder(y).ID) = 0 Then
                felder.Add(y)
            End If
        Next

        ' If every field intersects another, the current selection is left as it was.
        If felder.Count > 0 Then
            DeselectAllModulFields()

            For z = 0 To felder.Count - 1
                SelectModulfeld(felder(z))
            Next
        End If

    End Sub

#End Region

#Region "Funktionen für Verschieben und Arrangieren der Module nach dem Platzieren"

    Private Sub ModulfelderAusrichten()
        ' (1.) Zuerst die Modulfelder prüfen, wer auf einer Linie liegt und wer nicht
        ' (1.a) Sortieren aller Module nach Reihen und Spalten
        ' (1.b) Daraus aufbauend, die Felder zusamemschieben und in eine bestimmte Ordnung bringen
        ' (1.c) Daraus aufsteigend, die Module wieder einzeln verschieben

        ' (2.) Danach die Module aufzeichnen und entweder an der oberen Traufkante, unteren Traufkante anordnen

        ' Am besten nmal alle ausgrahcken
        AreaRangeHide(False)

        For Each Feld As ModulField In m_ListeModulFelder
            ' Clearing first makes each shift move only the modules of the current field.
            ClearModulSelection()
            SelectModulfeld(m_ListeModulFelder.IndexOf(Feld))

            Dim feldLinks = New Decimal(ModulfeldX(Feld.ID))
            Dim feldRechts = New Decimal(GetModulfeldBreite_mm(m_ListeModulFelder.IndexOf(Feld)))

            ' Equals (X + Breite) / 2, e.g. X = 100 and Breite = 40 give 100 - (100 - 40) / 2
            ' = 70, then rounded to one decimal.
            Dim verschiebung As Decimal = feldLinks - (feldLinks - feldRechts) / 2D
            verschiebung = Math.Round(verschiebung, 1)

            SelectedModulShiftStart(CSng(verschiebung), 0.0F, 0, 0, Nothing)
        Next

    End Sub

#End Region

#Region "Funktionen für das Durchnummerieren der Module"

    Public Sub SelectModulfeld(ByVal feldIndex As Integer)
        ' Wählt das Modulfeld mit dem Index aus und zeichnet es in einer anderen Farbe

        If Not m_ListeModulFelder Is Nothing Then

            ' Sicherheitsüberprüfung auf das Intervall der Indizes der einzelnen List(of)
            If feldIndex >= 0 Then

                ' Indices outside the list are ignored without an error.
                If feldIndex < m_ListeModulFelder.Count Then

                    For i = 0 To m_ListeModulFelder(feldIndex).arrPVmodule.Count - 1
                        ' arrPVmodule holds positions in m_ListePVModule. Modules already
                        ' selected stay selected.
                        m_ListePVModule(m_ListeModulFelder(feldIndex).arrPVmodule(i)).Auswaehlen(True)
                    Next

                End If

            End If

        End If

    End Sub

#End Region


End Class
