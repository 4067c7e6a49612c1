' Pastes and multi-copies items on the roof drawing: a copied roof object, a copied obstruction
' (Stoerobjekt) or a block of selected PV modules. pasteSelection and multicopySelection read
' shared clipboard state (m_zwischenablageDachobjekt, m_copiedStoerobjektId,
' m_listSelektiertePVModuleDieKopiertWerdenSollen) and the mouse position on the roof, which
' earlier copy and mouse handling must have set, and hand off to the helpers in that priority
' order. The multicopy helpers either place a fixed number of copies or, in periodic mode, keep
' stepping until copyAndPasteObjekt reports a failed placement. Both public entry points swallow
' exceptions, so a failure mid-way keeps whatever was already placed.
Imports System.Drawing
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Typ
Imports Galnelio.Sprache

''' <summary>
''' Template für eigene Dachelemente
''' </summary>
Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage

    ''' <summary>
    ''' Fügt die kopierten Objekte an der aktuellen Mausposition auf dem Dach ein
    ''' </summary>
    Public Sub pasteSelection()
        ' Exceptions in this first block are swallowed, and control then falls through to the
        ' module paste below.
        Try
            ' A copied roof object takes precedence over everything else and is placed at the
            ' current mouse position on the roof.
            If Not m_zwischenablageDachobjekt Is Nothing Then
                copyAndPasteObjekt(m_MousePositionOnRoof, m_zwischenablageDachobjekt)
                Exit Sub
            ElseIf Not m_copiedStoerobjektId = -1 Then
                If m_listSelektiertePVModuleDieKopiertWerdenSollen Is Nothing Then
                    copyAndPasteStoerobjekt(m_MousePositionOnRoof)
                    Exit Sub
                End If
            End If
        Catch ex As Exception
        End Try

        Try
            ' The module paste runs only when a module selection was copied; an empty list skips
            ' placement but still refreshes the project monitor.
            If Not m_listSelektiertePVModuleDieKopiertWerdenSollen Is Nothing Then

                ' With maximal extension mode on, the copied modules are extended in the possible
                ' direction instead of being placed at the mouse.
                If maximalAnbauenAktiv Then

                    AddModuleInMaximaleanbauBareRichtung(m_listSelektiertePVModuleDieKopiertWerdenSollen)

                ElseIf m_listSelektiertePVModuleDieKopiertWerdenSollen.Count > 0 Then

                    ' Columns and rows describe the copied selection, so the paste can recreate
                    ' the same block layout.
                    Dim spaltenanzahl As Integer = getAnzahlSpaltenVonModulen(m_listSelektiertePVModuleDieKopiertWerdenSollen)
                    Dim zeilenanzahl As Integer = getAnzahlZeilenVonModulen(m_listSelektiertePVModuleDieKopiertWerdenSollen)

                    ' A non-empty selected object rectangle makes the block go to the mouse
                    ' position; otherwise it is placed by dimension from the top-left start
                    ' position.
                    If getSelektiertesObjektRect() <> RectangleF.Empty Then

                        ' The roof state is captured before any module is added, so the event
                        ' below carries the state prior to this step.
                        Dim event_dach As Dachzeichnung.Data.Dachzeichnung = New Dachzeichnung.Data.Dachzeichnung()
                        event_dach = toDatenDachzeichnung(event_dach, True, False)

                        ' Only a complete rectangular block is placed: for example, 3 columns by 2
                        ' rows must match 6 copied modules. An irregular selection such as 5
                        ' modules in 3 by 2 adds nothing, but the event is still raised.
                        If zeilenanzahl * spaltenanzahl = m_listSelektiertePVModuleDieKopiertWerdenSollen.Count Then
                            ' Division by the zoom turns the mouse position on the roof into
                            ' unscaled roof coordinates.
                            AddModulAb(m_MousePositionOnRoof.X / ScaleFactor, m_MousePositionOnRoof.Y / ScaleFactor, spaltenanzahl, zeilenanzahl, m_listSelektiertePVModuleDieKopiertWerdenSollen(0).Modultyp, -1.0F, False)
                        End If

                        ' Reports the step as MODUL_PLATZIEREN together with the pre-placement
                        ' snapshot.
                        RaiseEvent DatenDachzeichungVorNeuemArbeitsschrittSpeichern(Me, ArbeitsSchritte.MODUL_PLATZIEREN, event_dach)
                    Else

                        ' This snapshot is also taken before placement, as in the branch above.
                        Dim event_dach2 As Dachzeichnung.Data.Dachzeichnung = New Dachzeichnung.Data.Dachzeichnung()
                        event_dach2 = toDatenDachzeichnung(event_dach2, True, False)

                        ' The first module's type is used for the whole block, so a mixed
                        ' selection is pasted with a single module type.
                        AddModulNachDimension(m_listSelektiertePVModuleDieKopiertWerdenSollen(0).Modultyp, spaltenanzahl, zeilenanzahl, StartPosition.LINKSOBEN, -1.0F, False)

                        RaiseEvent DatenDachzeichungVorNeuemArbeitsschrittSpeichern(Me, ArbeitsSchritte.MODUL_PLATZIEREN, event_dach2)
                    End If
                End If

                ' Refreshes the project monitor after every module paste attempt, including the
                ' maximal-extension path.
                UpdateProjektMonitor12(False, False, True)

            End If

        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Kopiert das selektierte Dachobjekt
    ''' </summary>
    ''' <param name="p_anzahlX">Anzahl der horizontalen Kopien</param>
    ''' <param name="p_anzahlY">Anzahl der vertikalen Kopien</param>
    ''' <param name="p_abstandX_m">Abstand zwischen zwei Objekten auf X-Achse in Meter</param>
    ''' <param name="p_abstandY_M">Abstand zwischen zwei Objekten auf Y-Achse in Meter</param>
    Public Sub multicopySelection( _
        ByVal p_anzahlX As Integer, _
        ByVal p_anzahlY As Integer, _
        ByVal p_abstandX_m As Single, _
        ByVal p_abstandY_m As Single, _
        ByVal wiederholenAufXAchse As Boolean, _
        ByVal wiederholenAufYAchse As Boolean, _
        ByVal periodischAufXAchse As Boolean, _
        ByVal periodischAufYAchse As Boolean)

        ' Clamps m_MousePosition to at least 5 on each axis; the copies themselves are positioned
        ' from m_MousePositionOnRoof.
        If m_MousePosition.X < 5 Then m_MousePosition.X = 5
        If m_MousePosition.Y < 5 Then m_MousePosition.Y = 5

        ' Converts the gap from metres to the scaled drawing distance. For example, 0.5 m at
        ' ScaleFactor 2 gives 0.5 * 100 * 2 = 100.
        Dim abstandX As Object = p_abstandX_m * 100 * ScaleFactor
        Dim abstandY As Object = p_abstandY_m * 100 * ScaleFactor

        Try
            ' A copied roof object always ends the method in this branch. Repeat-by-count wins
            ' over periodic mode when both are requested, and with neither flag nothing is copied.
            If Not m_zwischenablageDachobjekt Is Nothing Then

                If (wiederholenAufXAchse Or wiederholenAufYAchse) Then

                    multicopyPerAnzahl(p_anzahlX, p_anzahlY, CSng(abstandX), CSng(abstandY), wiederholenAufXAchse, wiederholenAufYAchse)
                    Exit Sub
                ElseIf (periodischAufXAchse Or periodischAufYAchse) Then

                    multicopyPeriodisch(CSng(abstandX), CSng(abstandY), periodischAufXAchse, periodischAufYAchse)
                    Exit Sub
                Else

                    Exit Sub
                End If
            ElseIf m_copiedStoerobjektId = -1 Then

                ' With neither a roof object nor an obstruction on the clipboard, there is nothing
                ' to multiply.
                Exit Sub
            End If

            ' Obstruction multicopy runs only without a pending module selection; with modules
            ' selected, the method does nothing.
            If m_listSelektiertePVModuleDieKopiertWerdenSollen Is Nothing Then

                If (wiederholenAufXAchse Or wiederholenAufYAchse) Then

                    multicopyPerAnzahlOhneSelektiertesObjekt(p_anzahlX, p_anzahlY, CSng(abstandX), CSng(abstandY), wiederholenAufXAchse, wiederholenAufYAchse)

                ElseIf (periodischAufXAchse Or periodischAufYAchse) Then

                    multicopyPeriodischOhneSelektiertesObjekt(CSng(abstandX), CSng(abstandY), periodischAufXAchse, periodischAufYAchse)

                Else

                    Exit Sub

                End If

            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Mutlicopy pro Entity über Anzahl kopien
    ''' </summary>
    Private Sub multicopyPerAnzahl( _
         ByVal p_anzahlX As Integer, _
         ByVal p_anzahlY As Integer, _
         ByVal p_abstandX_px As Single, _
         ByVal p_abstandY_px As Single, _
         ByVal wiederholenAufXAchse As Boolean, _
         ByVal wiederholenAufYAchse As Boolean)

        ' Nothing is placed unless at least one count is positive.
        If (p_anzahlX >= 1 Or p_anzahlY >= 1) Then

            If wiederholenAufXAchse And Not wiederholenAufYAchse Then

                ' In single-axis mode the original is pasted at the mouse position and then
                ' p_anzahlX further copies follow, giving p_anzahlX + 1 objects in total.
                copyAndPasteObjekt(m_MousePositionOnRoof, m_zwischenablageDachobjekt)

                For x As Integer = 1 To p_anzahlX
                    ' Each copy is offset by x times (bounding width + gap). With a width of 40
                    ' and a gap of 10, copies land at X + 50, X + 100, and so on.
                    copyAndPasteObjekt(New PointF(m_MousePositionOnRoof.X + x * (m_zwischenablageDachobjekt.getBoundingRechteckXInRoof + p_abstandX_px), m_MousePositionOnRoof.Y), m_zwischenablageDachobjekt)
                Next x

            ElseIf Not wiederholenAufXAchse And wiederholenAufYAchse Then

                copyAndPasteObjekt(m_MousePositionOnRoof, m_zwischenablageDachobjekt)

                For y As Integer = 1 To p_anzahlY
                    copyAndPasteObjekt(New PointF(m_MousePositionOnRoof.X, m_MousePositionOnRoof.Y + y * (m_zwischenablageDachobjekt.getBoundingRechteckYInRoof + p_abstandY_px)), m_zwischenablageDachobjekt)
                Next y

            ElseIf wiederholenAufXAchse And wiederholenAufYAchse Then

                ' Positions are accumulated in Decimal and converted back to Single for each
                ' PointF.
                Dim posX As Decimal = m_MousePositionOnRoof.X
                Dim posY As Decimal = m_MousePositionOnRoof.Y
                Dim initalerPositionX As Decimal = posX

                ' Unlike single-axis mode, the grid counts the original, so it holds exactly
                ' p_anzahlX * p_anzahlY objects; a zero count on either axis places nothing.
                For y As Integer = 0 To p_anzahlY - 1

                    For x As Integer = 0 To p_anzahlX - 1

                        copyAndPasteObjekt(New PointF(posX, posY), m_zwischenablageDachobjekt)
                        posX += m_zwischenablageDachobjekt.getBoundingRechteckXInRoof + p_abstandX_px

                    Next x

                    posY += m_zwischenablageDachobjekt.getBoundingRechteckYInRoof + p_abstandY_px
                    ' Resets to the starting column so each row begins directly under the first
                    ' object.
                    posX = initalerPositionX

                Next y

            End If

        End If

    End Sub

    ''' <summary>
    ''' Multicopy für periodischen Kopien
    ''' </summary>
    Private Sub multicopyPeriodisch( _
         ByVal p_abstandX_px As Single, _
         ByVal p_abstandY_px As Single, _
         ByVal periodischAufXAchse As Boolean, _
         ByVal periodischAufYAchse As Boolean)

        Dim posX As Single
        Dim posY As Single

        ' Becomes True only when the current row placed at least one object; a row with no
        ' successful placement ends the 2D fill.
        Dim startBedingung As Boolean

        posX = m_MousePositionOnRoof.X
        posY = m_MousePositionOnRoof.Y

        If periodischAufXAchse And Not periodischAufYAchse Then

            ' Keeps pasting until copyAndPasteObjekt returns False, so the rejected position is
            ' where the row or column stops.
            Do While copyAndPasteObjekt(New PointF(posX, posY), m_zwischenablageDachobjekt)
                posX += m_zwischenablageDachobjekt.getBoundingRechteckXInRoof + p_abstandX_px
            Loop

        ElseIf Not periodischAufXAchse And periodischAufYAchse Then

            Do While copyAndPasteObjekt(New PointF(posX, posY), m_zwischenablageDachobjekt)
                posY += m_zwischenablageDachobjekt.getBoundingRechteckYInRoof + p_abstandY_px
            Loop

        ElseIf periodischAufXAchse And periodischAufYAchse Then

            startBedingung = True
            Dim initalerPositionX As Decimal = posX

            Do While startBedingung

                startBedingung = False

                ' A row ends at its first rejected position, even if positions further along would
                ' have been accepted.
                Do While copyAndPasteObjekt(New PointF(posX, posY), m_zwischenablageDachobjekt)
                    posX += m_zwischenablageDachobjekt.getBoundingRechteckXInRoof + p_abstandX_px
                    startBedingung = True
                Loop

                ' Moves one object height plus gap down for the next row, which starts again at
                ' the initial X.
                posY += m_zwischenablageDachobjekt.getBoundingRechteckYInRoof + p_abstandY_px
                posX = initalerPositionX

            Loop

        End If
    End Sub

    ''' <summary>
    ''' Places copied obstructions by count, using the bounding size of m_zwischenablageDachobjekt
    ''' as the step in the same layouts as multicopyPerAnzahl.
    ''' </summary>
    Private Sub multicopyPerAnzahlOhneSelektiertesObjekt( _
                ByVal p_anzahlX As Integer, _
                ByVal p_anzahlY As Integer, _
                ByVal p_abstandX_px As Single, _
                ByVal p_abstandY_px As Single, _
                ByVal wiederholenAufXAchse As Boolean, _
                ByVal wiederholenAufYAchse As Boolean)

        If (p_anzahlX >= 1 Or p_anzahlY >= 1) Then

            If wiederholenAufXAchse And Not wiederholenAufYAchse Then

                ' The first object at the mouse position goes through copyAndPasteObjekt, and the
                ' following copies go through copyAndPasteStoerobjekt.
                copyAndPasteObjekt(m_MousePositionOnRoof, m_zwischenablageDachobjekt)

                For x As Integer = 1 To p_anzahlX
                    copyAndPasteStoerobjekt(New PointF(m_MousePositionOnRoof.X + x * (m_zwischenablageDachobjekt.getBoundingRechteckXInRoof + p_abstandX_px), m_MousePositionOnRoof.Y))
                Next x

            ElseIf Not wiederholenAufXAchse And wiederholenAufYAchse Then

                copyAndPasteObjekt(m_MousePositionOnRoof, m_zwischenablageDachobjekt)

                For y As Integer = 1 To p_anzahlY
                    copyAndPasteStoerobjekt(New PointF(m_MousePositionOnRoof.X, m_MousePositionOnRoof.Y + y * (m_zwischenablageDachobjekt.getBoundingRechteckYInRoof + p_abstandY_px)))
                Next y

            ElseIf wiederholenAufXAchse And wiederholenAufYAchse Then

                Dim posX As Decimal = m_MousePositionOnRoof.X
                Dim posY As Decimal = m_MousePositionOnRoof.Y
                Dim initalerPositionX As Decimal = posX

                ' As in multicopyPerAnzahl, the grid includes the starting cell and places
                ' p_anzahlX * p_anzahlY obstructions.
                For y As Integer = 0 To p_anzahlY - 1

                    For x As Integer = 0 To p_anzahlX - 1

                        copyAndPasteStoerobjekt(New PointF(posX, posY))
                        posX += m_zwischenablageDachobjekt.getBoundingRechteckXInRoof + p_abstandX_px

                    Next x

                    posY += m_zwischenablageDachobjekt.getBoundingRechteckYInRoof + p_abstandY_px
                    posX = initalerPositionX

                Next y

            End If

        End If

    End Sub


End Class
