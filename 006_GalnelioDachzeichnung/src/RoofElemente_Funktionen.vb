' Selects and deselects PV modules on the roof panel according to the rectangle marked with the
' mouse (markierterBereich). The parameterless SelectMarkedModul is the entry point. It chooses
' between selecting single modules and selecting whole generator units, then reports the first hit
' and the hit count through SelectedModulChanged. Both selection loops hand each module whose
' state changes to setModulBildSelektiert or setModulBildDeSelektiert. These either draw the
' module image or reuse an image copied from an earlier module with the same state, error flag and
' orientation. WaitingStatusChanged brackets the whole run with True and then False.
Imports Galnelio.Dachzeichnung.Controls
Imports System.Drawing.Drawing2D

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Galnelio.Sprache.IControlMultiLanguage

    ' Zuordnungen:


#Region "öffentliche Funktionen & Subs"

#Region "Funktionen für Modulselektion"


    ''' <summary>
    ''' Modul(e) selektieren durch Mausmarkierung.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SelectMarkedModul()
        ' Layout stays suspended while the module images are swapped and is resumed before the
        ' result is reported.
        Me.SuspendLayout()
        RaiseEvent WaitingStatusChanged(True)

        ' Anzahl markierter Module zurück auf Null
        Dim AnzSelectedModule As Integer = 0
        Dim SelectedModul As PVModul = Nothing

        ' Eight image caches, one for each combination of selected/deselected, with/without error
        ' and Hochkant/Querkant. All start as Nothing, so the first module of each kind is drawn.
        ' They are passed ByVal below, so these locals stay Nothing after the calls.
        Dim imgModulSelectedHochkant As Image = Nothing
        Dim imgModulSelectedQuerkant As Image = Nothing

        Dim imgModulDeselectedHochkant As Image = Nothing
        Dim imgModulDeselectedQuerkant As Image = Nothing

        Dim imgErrModulSelectedHochkant As Image = Nothing
        Dim imgErrModulSelectedQuerkant As Image = Nothing

        Dim imgErrModulDeselectedHochkant As Image = Nothing
        Dim imgErrModulDeselectedQuerkant As Image = Nothing

        ' Modul bzw. Generatoreinheiten selektieren?
        If PvGeneratorEinheiten IsNot Nothing AndAlso PvGeneratorEinheiten.Count > 0 Then
            ' With generator units present, a unit touched by the rectangle is selected as a
            ' whole. The count and the first hit come back through the ByRef arguments.
            SelectMarkedGeneratoreinheiten(AnzSelectedModule, SelectedModul, imgModulSelectedHochkant, imgModulSelectedQuerkant, imgModulDeselectedHochkant, imgModulDeselectedQuerkant, imgErrModulSelectedHochkant, imgErrModulSelectedQuerkant, imgErrModulDeselectedHochkant, imgErrModulDeselectedQuerkant)
        Else
            SelectMarkedModul(AnzSelectedModule, SelectedModul, imgModulSelectedHochkant, imgModulSelectedQuerkant, imgModulDeselectedHochkant, imgModulDeselectedQuerkant, imgErrModulSelectedHochkant, imgErrModulSelectedQuerkant, imgErrModulDeselectedHochkant, imgErrModulDeselectedQuerkant)
        End If
        Me.ResumeLayout()

        ' Info zu selektiertem Modul ausgeben:
        If AnzSelectedModule > 0 AndAlso Me.Modus <> enumDachModus.GestellsystemEbene Then
            ' Clearing the marked rectangle ends the marking once at least one module was hit
            ' outside GestellsystemEbene mode.
            Me.markierterBereich = RectangleF.Empty
            ' Focus goes to the hit module only when exactly one was selected.
            If AnzSelectedModule = 1 Then
                SelectedModul.Focus()
            End If
            RaiseEvent SelectedModulChanged(SelectedModul, EventArgs.Empty, AnzSelectedModule)
            Me.Invalidate()
        Else
            ' Reached when nothing was hit or when in GestellsystemEbene mode. In that mode the
            ' count can be above zero while the reported module is Nothing, and the marked
            ' rectangle is kept.
            RaiseEvent SelectedModulChanged(Nothing, EventArgs.Empty, AnzSelectedModule)
        End If
        RaiseEvent WaitingStatusChanged(False)
        ' Refresh repaints at once, so the final state is visible before WaitingStatusChanged has
        ' settled and control returns.
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Per-module selection, used when there are no generator units. Each entry of m_ListePVModule
    ''' is selected if isInMarkedArea finds it in the marked rectangle and deselected otherwise.
    ''' Modules already in the target state keep their image. The first hit in list order becomes
    ''' selectedModul.
    ''' </summary>
    Public Sub SelectMarkedModul(ByRef anzSelectedModule As Integer, ByRef selectedModul As PVModul _
                                 , ByVal imgModulSelectedHochkant As Image, ByVal imgModulSelectedQuerkant As Image _
                                 , ByVal imgModulDeselectedHochkant As Image, ByVal imgModulDeselectedQuerkant As Image _
                                 , ByVal imgErrModulSelectedHochkant As Image, ByVal imgErrModulSelectedQuerkant As Image _
                                 , ByVal imgErrModulDeselectedHochkant As Image, ByVal imgErrModulDeselectedQuerkant As Image)

        Dim i As Integer
        For i = 0 To Me.m_ListePVModule.Count - 1
            If isInMarkedArea(Me, Me.m_ListePVModule(i), Me.markierterBereich) Then
                ' Selektieren:
                If Not Me.m_ListePVModule(i).getModulIstSelektiert() Then
                    ' The cache parameters are ByVal here but passed on ByRef. An image copied for
                    ' one module therefore fills this method's local cache and is reused by later
                    ' modules of the same kind.
                    setModulBildSelektiert(Me.m_ListePVModule(i), imgModulSelectedHochkant, imgModulSelectedQuerkant, imgErrModulSelectedHochkant, imgErrModulSelectedQuerkant)
                End If
                If anzSelectedModule = 0 Then
                    ' Only the first hit triggers the scroll call. AutoScrollPosition reports the
                    ' offset as negative values, so it is negated to pass the current position as
                    ' positive coordinates.
                    ScrollPositionSetzen(Me.Parent, parentRoof.Zeichenflaeche, New Point(-parentRoof.Zeichenflaeche.AutoScrollPosition.X, -parentRoof.Zeichenflaeche.AutoScrollPosition.Y))
                    selectedModul = Me.m_ListePVModule(i)
                End If
                ' Every module inside the rectangle is counted, including modules that were
                ' already selected. For example, three modules inside with two of them already
                ' selected still gives 3.
                anzSelectedModule = anzSelectedModule + 1
            Else
                ' Deselektieren:
                If Me.m_ListePVModule(i).getModulIstSelektiert() Then
                    setModulBildDeSelektiert(Me.m_ListePVModule(i), imgModulDeselectedHochkant, imgModulDeselectedQuerkant, imgErrModulDeselectedHochkant, imgErrModulDeselectedQuerkant)
                End If
                ' In this loop only modules outside the rectangle are invalidated.
                Me.m_ListePVModule(i).Invalidate()
            End If
            ' When FIX_MultipleSelectionOfAModul returns True, all caches are emptied after each
            ' module. Every following module is then drawn by zeichneModulSelektiert instead of
            ' receiving a shared image.
            If FIX_MultipleSelectionOfAModul() Then
                imgModulSelectedHochkant = Nothing
                imgModulSelectedQuerkant = Nothing
                imgModulDeselectedHochkant = Nothing
                imgModulDeselectedQuerkant = Nothing
                imgErrModulSelectedHochkant = Nothing
                imgErrModulSelectedQuerkant = Nothing
                imgErrModulDeselectedHochkant = Nothing
                imgErrModulDeselectedQuerkant = Nothing
            End If
        Next
    End Sub
    ''' <summary>
    ''' Selection by generator unit. PvGeneratorEinheiten is walked unit by unit, and all PV_Module
    ''' of one unit end up selected together or deselected together. The count, the first hit, the
    ''' scroll call and the image caches work as in the per-module overload.
    ''' </summary>
    Public Sub SelectMarkedGeneratoreinheiten(ByRef anzSelectedModule As Integer, ByRef selectedModul As PVModul _
                                 , ByVal imgModulSelectedHochkant As Image, ByVal imgModulSelectedQuerkant As Image _
                                 , ByVal imgModulDeselectedHochkant As Image, ByVal imgModulDeselectedQuerkant As Image _
                                 , ByVal imgErrModulSelectedHochkant As Image, ByVal imgErrModulSelectedQuerkant As Image _
                                 , ByVal imgErrModulDeselectedHochkant As Image, ByVal imgErrModulDeselectedQuerkant As Image)
        For i As Integer = 0 To PvGeneratorEinheiten.Count - 1
            ' A unit counts as hit as soon as one of its modules lies in the rectangle. The scan
            ' stops at the first such module.
            Dim bHit As Boolean = False
            For Each pvm As PVModul In PvGeneratorEinheiten(i).PV_Module
                If isInMarkedArea(Me, pvm, Me.markierterBereich) Then
                    bHit = True
                    Exit For
                End If
            Next
            ' The second pass applies the unit's result to each of its modules.
            For Each pvm As PVModul In PvGeneratorEinheiten(i).PV_Module

                If bHit Then
                    ' Selektieren:
                    If Not pvm.getModulIstSelektiert() Then
                        setModulBildSelektiert(pvm, imgModulSelectedHochkant, imgModulSelectedQuerkant, imgErrModulSelectedHochkant, imgErrModulSelectedQuerkant)
                    End If
                    If anzSelectedModule = 0 Then
                        ScrollPositionSetzen(Me.Parent, parentRoof.Zeichenflaeche, New Point(-parentRoof.Zeichenflaeche.AutoScrollPosition.X, -parentRoof.Zeichenflaeche.AutoScrollPosition.Y))
                        selectedModul = pvm
                    End If
                    ' The count is in modules, not units. A unit of 4 modules with only one of
                    ' them touched adds 4.
                    anzSelectedModule = anzSelectedModule + 1
                Else
                    ' Deselektieren:
                    If pvm.getModulIstSelektiert() Then
                        setModulBildDeSelektiert(pvm, imgModulDeselectedHochkant, imgModulDeselectedQuerkant, imgErrModulDeselectedHochkant, imgErrModulDeselectedQuerkant)
                    End If
                End If
                ' Unlike the per-module loop, every module of every unit is invalidated, whether
                ' selected or not.
                pvm.Invalidate()
                If FIX_MultipleSelectionOfAModul() Then
                    imgModulSelectedHochkant = Nothing
                    imgModulSelectedQuerkant = Nothing
                    imgModulDeselectedHochkant = Nothing
                    imgModulDeselectedQuerkant = Nothing
                    imgErrModulSelectedHochkant = Nothing
                    imgErrModulSelectedQuerkant = Nothing
                    imgErrModulDeselectedHochkant = Nothing
                    imgErrModulDeselectedQuerkant = Nothing
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Selektiertes Modul auf GUI und internen Daten darauf ändern.
    ''' </summary>
    ''' <param name="pvm">Selektiertes PV-Modul</param>
    Private Sub setModulBildSelektiert(ByRef pvm As Controls.PVModul, ByRef imgModulSelectedHochkant As Image, ByRef imgModulSelectedQuerkant As Image _
                 , ByRef imgErrModulSelectedHochkant As Image, ByRef imgErrModulSelectedQuerkant As Image)

        ' One of four caches is chosen by error flag and orientation. If that cache is filled, the
        ' module is only flagged as selected and given the cached image. Otherwise
        ' zeichneModulSelektiert draws it, and the result of getModulBildCopy goes back into the
        ' ByRef cache. For example, two error-free Hochkant modules in a row: the first is drawn,
        ' the second reuses its copy.
        If pvm.getModulHatFehler() Then
            If getDachmodulIstHochkant(pvm) Then
                If imgErrModulSelectedHochkant IsNot Nothing Then
                    setModulSelektiert(pvm, True)
                    pvm.setModulBild(imgErrModulSelectedHochkant)
                Else
                    zeichneModulSelektiert(pvm, True)
                    imgErrModulSelectedHochkant = pvm.getModulBildCopy()
                End If
            Else
                If imgErrModulSelectedQuerkant IsNot Nothing Then
                    setModulSelektiert(pvm, True)
                    pvm.setModulBild(imgErrModulSelectedQuerkant)
                Else
                    zeichneModulSelektiert(pvm, True)
                    imgErrModulSelectedQuerkant = pvm.getModulBildCopy()
                End If
            End If
        Else
            If getDachmodulIstHochkant(pvm) Then
                If imgModulSelectedHochkant IsNot Nothing Then
                    setModulSelektiert(pvm, True)
                    pvm.setModulBild(imgModulSelectedHochkant)
                Else
                    zeichneModulSelektiert(pvm, True)
                    imgModulSelectedHochkant = pvm.getModulBildCopy()
                End If
            Else
                If imgModulSelectedQuerkant IsNot Nothing Then
                    setModulSelektiert(pvm, True)
                    pvm.setModulBild(imgModulSelectedQuerkant)
                Else
                    zeichneModulSelektiert(pvm, True)
                    imgModulSelectedQuerkant = pvm.getModulBildCopy()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Counterpart of setModulBildSelektiert for deselecting. It either reuses a cached image via
    ''' setModulSelektiert(False) and setModulBild, or draws one with zeichneModulSelektiert(False)
    ''' and stores the copy. Only the two error-free caches are ByRef, so only their copies reach
    ''' the calling loop. The two error caches are ByVal parameters, and an assignment to them stays
    ''' inside this call.
    ''' </summary>
    Private Sub setModulBildDeSelektiert(ByRef pvm As Controls.PVModul, ByRef imgModulDeselectedHochkant As Image, ByRef imgModulDeselectedQuerkant As Image _
                 , ByVal imgErrModulDeselectedHochkant As Image, ByVal imgErrModulDeselectedQuerkant As Image)

        If pvm.getModulHatFehler() Then    ' Modul hat Fehler?
            If getDachmodulIstHochkant(pvm) Then
                If imgErrModulDeselectedHochkant IsNot Nothing Then
                    setModulSelektiert(pvm, False)
                    pvm.setModulBild(imgErrModulDeselectedHochkant)
                Else
                    zeichneModulSelektiert(pvm, False)
                    imgErrModulDeselectedHochkant = pvm.getModulBildCopy()
                End If
            Else
                If imgErrModulDeselectedQuerkant IsNot Nothing Then
                    setModulSelektiert(pvm, False)
                    pvm.setModulBild(imgErrModulDeselectedQuerkant)
                Else
                    zeichneModulSelektiert(pvm, False)
                    imgErrModulDeselectedQuerkant = pvm.getModulBildCopy()
                End If
            End If
        Else
            If getDachmodulIstHochkant(pvm) Then
                If imgModulDeselectedHochkant IsNot Nothing Then
                    setModulSelektiert(pvm, False)
                    pvm.setModulBild(imgModulDeselectedHochkant)
                Else
                    zeichneModulSelektiert(pvm, False)
                    imgModulDeselectedHochkant = pvm.getModulBildCopy()
                End If
            Else
                If imgModulDeselectedQuerkant IsNot Nothing Then
                    setModulSelektiert(pvm, False)
                    pvm.setModulBild(imgModulDeselectedQuerkant)
                Else
                    zeichneModulSelektiert(pvm, False)
                    imgModulDeselectedQuerkant = pvm.getModulBildCopy()
                End If
            End If
        End If

    End Sub

#End Region


#End Region

#Region "private Funktionen & Subs"


#End Region


End Class
