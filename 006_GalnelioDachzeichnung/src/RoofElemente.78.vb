' Manages the junction boxes of the PV modules on the roof panel: it creates one box per module at
' the cabling level, looks up boxes, modules and cable ends by ID, draws the boxes and tracks
' which boxes are selected. Modules, boxes and cables are linked only through integer IDs (module
' IDAnschlussDose, box IDKabel and IDKabel2). Every lookup is a linear search, and -1 is written
' into a box's cable ID when that cable is removed. Box creation reads parentRoof.zoomStandart and
' then resets it to 1, so the scale depends on what was set before the call.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Helper

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Galnelio.Sprache.IControlMultiLanguage

    ''' <summary>
    ''' Removes the cables attached to the module's junction box, the second cable first and then
    ''' the first. For each cable, every box whose IDKabel or IDKabel2 equals that cable's
    ''' IDAnschlussDose is set to -1 before the cable leaves listeKabel, so no box keeps pointing at
    ''' a removed cable. Returns silently when the module or its box is missing.
    ''' </summary>
    Public Sub loescheFalschPosizionierteKabel(ByVal p_Modul As PVModul)
        Dim RefAnschlussdose As AnschlussDosePVModul
        Dim RefKabel, RefKabel2 As Kabel

        If p_Modul Is Nothing Then Exit Sub
        RefAnschlussdose = Me.getAnschlussDoseUeberID(p_Modul.IDAnschlussDose)
        If RefAnschlussdose Is Nothing Then Exit Sub

        If RefAnschlussdose.hatKabel2 Then
            RefKabel2 = Me.getKabelUeberID(RefAnschlussdose.IDKabel2)
            If RefKabel2 IsNot Nothing Then
                For Each DoseLauf As AnschlussDosePVModul In Me.listeAnschlussDosenPVModul
                    If DoseLauf.IDKabel2 = RefKabel2.IDAnschlussDose Then
                        DoseLauf.IDKabel2 = -1
                    End If
                    If DoseLauf.IDKabel = RefKabel2.IDAnschlussDose Then
                        DoseLauf.IDKabel = -1
                    End If
                Next
                Me.listeKabel.Remove(RefKabel2) 'Kabel entfernen
            End If
        End If

        ' hatKabel is read after the loop above, which may already have set IDKabel of this same
        ' box to -1.
        If RefAnschlussdose.hatKabel Then
            RefKabel = Me.getKabelUeberID(RefAnschlussdose.IDKabel)
            If RefKabel IsNot Nothing Then
                For Each DoseLauf As AnschlussDosePVModul In Me.listeAnschlussDosenPVModul
                    If DoseLauf.IDKabel2 = RefKabel.IDAnschlussDose Then
                        DoseLauf.IDKabel2 = -1
                    End If
                    If DoseLauf.IDKabel = RefKabel.IDAnschlussDose Then
                        DoseLauf.IDKabel = -1
                    End If
                Next
                Me.listeKabel.Remove(RefKabel) 'Kabel entfernen
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates one junction box per module, only at the string wiring level and only when no boxes
    ''' exist yet, so repeated calls do not create duplicate boxes.
    ''' </summary>
    Public Sub erzeugeAnschlussDosenDerPVModule()
        Dim AnschlussDose As AnschlussDosePVModul
        Dim AnschlussDosenPunkt As PointF
        Dim versatz As Decimal
        Dim AnschlussDoseGroesse As SizeF
        Dim zoom As Single
        Dim index As Integer

        If Me.Modus = enumDachModus.StrangverschaltungVekabelungsEbene Then
            If Me.listeAnschlussDosenPVModul.Count = 0 Then
                index = 0
                If Me.ListePVModule.Count <= 0 Then
                    Me.listeAnschlussDosenPVModul = New List(Of AnschlussDosePVModul)
                Else
                    If Me.listeAnschlussDosenPVModul Is Nothing Then
                        Me.listeAnschlussDosenPVModul = New List(Of AnschlussDosePVModul)
                    End If

                    zoom = Me.m_ScaleFactor / Me.parentRoof.zoomStandart

                    ' Offset applied to both axes of each box. Example: dickePVModulmitZoom 2 and
                    ' zoom 1 give 2 * 10 / 2 * 1 = 10.
                    versatz = Me.dickePVModulmitZoom * 10 / 2 * zoom
                    For Each pvModulLauf As PVModul In Me.ListePVModule

                        AnschlussDoseGroesse = New SizeF()
                        AnschlussDosenPunkt = New PointF()

                        ' The box size and its position inside the module depend on orientation.
                        ' Example for a 1000 x 1700 mm module: clockwise gives a 100 x 200 box at
                        ' (450, 283.3); otherwise a 200 x 100 box at (766.7, 900).
                        If Me.isAnschlussdosenClockwise(pvModulLauf) Then
                            AnschlussDoseGroesse = New SizeF(100, 200)
                            AnschlussDosenPunkt = New PointF((pvModulLauf.sizeInMM.Width / 2 - AnschlussDoseGroesse.Width / 2),
                                                             (pvModulLauf.sizeInMM.Height / 3 / 2))
                        Else
                            AnschlussDoseGroesse = New SizeF(200, 100)
                            AnschlussDosenPunkt = New PointF((pvModulLauf.sizeInMM.Width / 3 * 2 + AnschlussDoseGroesse.Width / 2),
                                                             (pvModulLauf.sizeInMM.Height / 2 + AnschlussDoseGroesse.Height / 2))
                        End If

                        ' The final point is the module's canvas position plus the offset plus the
                        ' in-module point; Y is also moved up by the box height.
                        Dim AnschlussDosePosition As New PointF(CSng(CDec(pvModulLauf.getPosiAufLeinwand().X) + versatz) + AnschlussDosenPunkt.X, pvModulLauf.getPosiAufLeinwand().Y - AnschlussDoseGroesse.Height + versatz + AnschlussDosenPunkt.Y)
                        AnschlussDose = New AnschlussDosePVModul(AnschlussDosePosition, Me.m_ScaleFactor / Me.parentRoof.zoomStandart, Me, AnschlussDoseGroesse, Me.isAnschlussdosenClockwise(pvModulLauf))
                        ' Index counts boxes in module order from 0. The module stores the new
                        ' box's ID, which is how later lookups find the box that belongs to a
                        ' module.
                        AnschlussDose.Index = index
                        pvModulLauf.IDAnschlussDose = AnschlussDose.IDAnschlussDose

                        Me.listeAnschlussDosenPVModul.Add(AnschlussDose)
                        index = index + 1
                    Next
                End If
            End If
        End If

        ' Runs on every call, even when no box was created, so the next call computes zoom as
        ' m_ScaleFactor / 1.
        Me.parentRoof.zoomStandart = 1

    End Sub

    ''' <summary>
    ''' Liefert die mit der ID identifizierte Anschlussdose.
    ''' </summary>
    Public Function getAnschlussDoseUeberID(ByVal p_IDAnschlussDose As Integer) As AnschlussDosePVModul
        Dim AnschlussDoseLocal As AnschlussDosePVModul

        ' Returns the first box with the given ID, or Nothing if the list is Nothing or no box
        ' matches.
        If Me.listeAnschlussDosenPVModul Is Nothing Then
            Return Nothing
        End If

        For Each AnschlussDoseLauf As AnschlussDosePVModul In Me.listeAnschlussDosenPVModul
            AnschlussDoseLocal = AnschlussDoseLauf
            If AnschlussDoseLocal.IDAnschlussDose = p_IDAnschlussDose Then
                Return AnschlussDoseLocal
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Liefert die Anschlussosen am ander Ende des Kabel. Es wird eine Anschlussdose als Param. übergeben. 
    ''' Als Return Wert kommt die Anschlussdose am anderen Ende zurück.
    ''' </summary>
    Private Function getAnschlussDoseAmAnderenEndeDesKabels(ByVal p_AusgangsDose As AnschlussDosePVModul) As AnschlussDosePVModul
        Dim AnschlussDoseLocal As AnschlussDosePVModul

        If Me.listeAnschlussDosenPVModul Is Nothing OrElse Me.listeAnschlussDosenPVModul.Count <= 0 Then
            Return Nothing
        End If

        ' Finds the other end by matching each box's IDKabel against the starting box's IDKabel2
        ' and returns the first hit. When the starting box's IDKabel2 is -1, the first box with
        ' IDKabel -1 matches, and that can be the starting box itself.
        For Each AnschlussDoseLauf As AnschlussDosePVModul In Me.listeAnschlussDosenPVModul
            AnschlussDoseLocal = AnschlussDoseLauf
            If AnschlussDoseLocal.IDKabel = p_AusgangsDose.IDKabel2 Then
                Return AnschlussDoseLocal
            End If
        Next

        Return Nothing

    End Function


    Public Sub drawAnschlussDose(ByRef p_Graphic As Graphics, Optional ByVal p_OffsetX As Integer = 0, Optional ByVal p_OffsetY As Integer = 0)
        If Me.Modus = enumDachModus.StrangverschaltungVekabelungsEbene Then
            ' Every box is drawn with False as the second argument and the same offsets; in any
            ' other mode nothing is drawn.
            For Each AnschlussDoseLauf As AnschlussDosePVModul In Me.listeAnschlussDosenPVModul
                AnschlussDoseLauf.drawAnschlussDosePVModul(p_Graphic, False, p_OffsetX, p_OffsetY)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Liefert das erste Modul, das zur übergebenen Anschlussdosen-ID gehört.
    ''' </summary>
    Private Function getModulUeberIDAnschlossDose(ByVal p_IDAnschlussDose As Integer) As PVModul
        Dim ModulLocal As PVModul

        ' Stops at the first match, so when several modules share a box ID only the first one in
        ' ListePVModule is returned; getModuleUeberIDAnschlossDose returns all of them.
        If Me.ListePVModule Is Nothing Then
            Return Nothing
        End If

        For Each ModulLauf As PVModul In Me.ListePVModule
            ModulLocal = ModulLauf
            If ModulLocal.IDAnschlussDose = p_IDAnschlussDose Then
                Return ModulLocal
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Liefert alle Module, die zur übergebenen Anschlussdosen-ID gehören.
    ''' </summary>
    Public Function getModuleUeberIDAnschlossDose(ByVal p_IDAnschlussDose As Integer) As List(Of PVModul)

        Dim listeLocal As New List(Of PVModul)
        ' Returns an empty list rather than Nothing when no module list exists, so callers can
        ' iterate the result directly.
        If Me.ListePVModule Is Nothing Then
            Return listeLocal
        End If


        For Each ModulLauf As PVModul In Me.ListePVModule

            If ModulLauf.IDAnschlussDose = p_IDAnschlussDose Then
                listeLocal.Add(ModulLauf)
            End If

        Next

        Return listeLocal
    End Function

    ''' <summary>
    ''' liefert die anzahl an gelawählten Anschlussdosen
    ''' </summary>
    Public Function getAnzahlMakierterAnschlussDosen() As Integer
        Dim result As Integer
        ' result starts at 0, so with no marked boxes the count is 0.
        For Each AnschlussLauf As AnschlussDosePVModul In Me.listeAnschlussDosenPVModul
            If AnschlussLauf.makierteDose Then
                result = result + 1
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' Setzt den Wert des übergebenen Pram als das Neue Leinwandelement.
    ''' </summary>
    Public Sub neuSelectierteAnschlussdoseMerken(ByVal p_AnschlussDose As AnschlussDosePVModul)
        Dim currentIndex As Integer
        Dim currentKabelID As Integer
        Dim auswahlRechteck As RectangleF

        If Me.listeSelectiereAnschlussDosen Is Nothing Then
            Me.listeSelectiereAnschlussDosen = New List(Of AnschlussDosePVModul)
        End If

        ' A selected cable or a non-empty selection rectangle takes priority: the box selection is
        ' cleared and the passed box is not recorded.
        If Me.getAnzahlSelectierterKabel() > 0 Then
            Me.listeSelectiereAnschlussDosen = New List(Of AnschlussDosePVModul)
            Exit Sub
        End If

        auswahlRechteck = Me.AuswahlRechteck
        If Not auswahlRechteck.IsEmpty Then
            Me.listeSelectiereAnschlussDosen = New List(Of AnschlussDosePVModul)
            Exit Sub
        End If

        Select Case Me.parentRoof.kabelModus
            ' Waypoint mode keeps exactly one box, and the new one replaces any previous
            ' selection.
            Case enumModusKabelZeichnen.Wegpunkte
                If Me.listeSelectiereAnschlussDosen.Count < 1 Then
                    Me.listeSelectiereAnschlussDosen.Add(p_AnschlussDose)
                    Exit Sub
                End If
                Me.listeSelectiereAnschlussDosen = New List(Of AnschlussDosePVModul)
                Me.listeSelectiereAnschlussDosen.Add(p_AnschlussDose)

            Case enumModusKabelZeichnen.VordefinierteKabel
                If Me.listeSelectiereAnschlussDosen.Count < 1 Then
                    Me.listeSelectiereAnschlussDosen.Add(p_AnschlussDose)
                    Exit Sub
                End If
                ' When a box is already selected, the selection status between that first box and
                ' the new one is reset. The first box is then passed on as the selected element,
                ' and the new box becomes the only selection. Any exception here is swallowed and
                ' leaves the list in whatever state it had reached.
                Try
                    Me.ruecksetzeKabelSelectiertenstatus(Me.listeSelectiereAnschlussDosen(0), p_AnschlussDose)
                    Me.neuSelectiertesElementMerken(Me.listeSelectiereAnschlussDosen(0))
                    Me.listeSelectiereAnschlussDosen = New List(Of AnschlussDosePVModul)
                    Me.listeSelectiereAnschlussDosen.Add(p_AnschlussDose)
                Catch ex5 As Exception

                End Try

            Case Else
                ' Other modes keep a window of the last two boxes. Example: with [A, B] selected,
                ' choosing C unmarks A and the list becomes [B, C]. B is fetched again by its ID
                ' from listeAnschlussDosenPVModul and is Nothing if that lookup fails.
                If Me.listeSelectiereAnschlussDosen.Count < 2 Then
                    Me.listeSelectiereAnschlussDosen.Add(p_AnschlussDose)
                Else
                    currentKabelID = Me.listeSelectiereAnschlussDosen(1).IDAnschlussDose
                    For currentIndex = 0 To Me.listeSelectiereAnschlussDosen.Count - 2
                        Me.listeSelectiereAnschlussDosen(currentIndex).makierteDose = False
                    Next
                    Me.listeSelectiereAnschlussDosen = New List(Of AnschlussDosePVModul)
                    Me.listeSelectiereAnschlussDosen.Add(Me.getAnschlussDoseUeberID(currentKabelID))
                    Me.listeSelectiereAnschlussDosen.Add(p_AnschlussDose)
                End If
                ' Called without an argument after every change in these modes.
                Me.neuSelectiertesElementMerken()

        End Select
    End Sub

End Class
