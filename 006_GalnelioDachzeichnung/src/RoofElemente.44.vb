Option Strict On
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Interface
Imports System.ComponentModel.Design
Imports Galnelio.Dachzeichnung.Enumerations
Imports Galnelio.Dachzeichnung.Forms
Imports Galnelio.Typ
Imports Galnelio.Sprache
Imports Galnelio.Helper

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel

#Region "Deklarationen Delegates"

#End Region


#Region "Variablen Disturbobjects"


    ''' <summary>
    ''' Creates a roof obstacle control placed at p_position and returns it. It is not added to
    ''' ListeStoerObjekte here.
    ''' </summary>
    Private Function createDachobjektForPasting(ByVal p_position As PointF, _
                                                Optional ByVal p_disturObjectToKopie As Dachobjekt = Nothing) As Dachobjekt

        Dim bezeichnung As String
        Dim disturObjectNew As Dachobjekt
        Dim disturbObjektType As enumDisturbObjektType
        Dim disturObjectData As Data.Dachobjekt
        Dim horPositionDisturObjekt As Single
        Dim verPositionDisturObjekt As Single
        Dim disturObjectNewControl As Dachobjekt

        disturObjectNew = Nothing

        ' The source is chosen in this order: the passed object, then the stored copied ID
        ' unless it is -1, then the clipboard object. With none of them the method returns
        ' Nothing.
        If Not p_disturObjectToKopie Is Nothing Then
            disturObjectNew = p_disturObjectToKopie
        ElseIf m_copiedStoerobjektId <> -1 Then
            disturObjectNew = CType(getDachObjekt(m_copiedStoerobjektId), Dachobjekt)
        End If

        If disturObjectNew Is Nothing Then
            disturObjectNew = m_zwischenablageDachobjekt
        End If

        If disturObjectNew Is Nothing Then
            Return Nothing
        End If

        ' Type and name are read here because disturObjectNew is replaced by a new control
        ' further down, and the source can no longer be reached through that variable
        ' afterwards.
        bezeichnung = disturObjectNew.Bezeichnung
        disturbObjektType = disturObjectNew.DisturbObjektType

        If Not disturObjectNew Is Nothing Then

            ' This temporary control is built from the source only to be moved to the target.
            ' The object returned is a second control built from its cloned data.
            ' Both controls are laid onto the drawing as LeseDachobjekteEin lays obstacles (no half panel width).
            disturObjectNewControl = New Dachobjekt(Me, disturObjectNew.getDisturObjekt(False),
                                                    ScaleFactor,
                                                    ScaleFactor,
                                                    Me.Rahmenbreite / 2.0F + m_OffsetXTemp_cm,
                                                    Me.Rahmenbreite / 2.0F + m_OffsetYTemp_cm, disturObjectNew.getRelativeFormOriginCenterX, _
                                                                                        disturObjectNew.getRelativeFormOriginCenterY)

            With disturObjectNewControl
                .WidthInUnit = disturObjectNew.WidthInUnit
                .HeightInUnit = disturObjectNew.HeightInUnit
                .RotationInDegree = disturObjectNew.RotationInDegree
                .ObjectHeightInUnit = disturObjectNew.ObjectHeightInUnit
            End With

            ' The offset runs from the temporary control to the target and is divided by the
            ' scale factor. A target X of 300, a control at 100 and a factor of 2 give a move
            ' of 100.
            horPositionDisturObjekt = p_position.X - disturObjectNewControl.LocationRelativeToFormOriginInUnit.X

            'ScaleFactor_cm_Pixel into account
            horPositionDisturObjekt = horPositionDisturObjekt / ScaleFactor

            verPositionDisturObjekt = p_position.Y - disturObjectNewControl.LocationRelativeToFormOriginInUnit.Y
            verPositionDisturObjekt = verPositionDisturObjekt / ScaleFactor

            disturObjectNewControl.moveRelative(horPositionDisturObjekt, verPositionDisturObjekt)

            disturObjectData = CType(disturObjectNewControl.getDisturObjekt(False).Clone(), Data.Dachobjekt)

            If disturObjectData Is Nothing Then
                Return Nothing
            End If

            ' The new ID is the current number of roof obstacles, or 0 when there is no list
            ' yet. The same value is set on both the data and the control.
            disturObjectData.ID = If(ListeStoerObjekte Is Nothing, 0, ListeStoerObjekte.Count)
            ' The stored position is in metres. A control at PositionInCm 250 by 120 is saved
            ' as 2.5 by 1.2, and is turned back into 250 by 120 for the origin of the second
            ' control.
            ' (getPosition_cm: the lower left corner from the roof's lower left, as the data holds it; PositionInCM reads the
            ' corners as counted from the top and gave the upper one.)
            disturObjectData.Position = New PointF(disturObjectNewControl.getPosition_cm.X / 100, disturObjectNewControl.getPosition_cm.Y / 100)

            disturObjectNew = New Dachobjekt(Me, disturObjectData,
                                             ScaleFactor,
                                             ScaleFactor,
                                             Me.Rahmenbreite / 2.0F + m_OffsetXTemp_cm,
                                             Me.Rahmenbreite / 2.0F + m_OffsetYTemp_cm,
                                             disturObjectData.Position.X * 100,
                                             disturObjectData.Position.Y * 100)

            With disturObjectNew
                .DisturbObjektType = disturbObjektType
                .Bezeichnung = bezeichnung
                .WidthInUnit = disturObjectNewControl.WidthInUnit
                .HeightInUnit = disturObjectNewControl.HeightInUnit
                .RotationInDegree = disturObjectNewControl.RotationInDegree
                .ObjectHeightInUnit = disturObjectNewControl.ObjectHeightInUnit
                .ID = If(ListeStoerObjekte Is Nothing, 0, ListeStoerObjekte.Count)
            End With

            ' Shading is only taken over when hatVerschattung is set and Verschattung is not
            ' Nothing.
            If Not p_disturObjectToKopie Is Nothing Then
                If p_disturObjectToKopie.hatVerschattung Then
                    If Not p_disturObjectToKopie.Verschattung Is Nothing Then
                        disturObjectNew.Verschattung = p_disturObjectToKopie.Verschattung
                        disturObjectNew.hatVerschattung = p_disturObjectToKopie.hatVerschattung
                    End If
                End If
            End If

            ' This runs after the parameter's shading has been applied, so a clipboard object
            ' with shading wins over it.
            If Not m_zwischenablageDachobjekt Is Nothing Then
                If m_zwischenablageDachobjekt.hatVerschattung Then
                    If Not m_zwischenablageDachobjekt.Verschattung Is Nothing Then
                        disturObjectNew.Verschattung = m_zwischenablageDachobjekt.Verschattung
                        disturObjectNew.hatVerschattung = m_zwischenablageDachobjekt.hatVerschattung
                    End If
                End If
            End If
        End If

        disturObjectNew.refreshDisplay()

        ' Ends the copy run: the remembered module selection is dropped once an obstacle has
        ' been created.
        m_listSelektiertePVModuleDieKopiertWerdenSollen = Nothing

        Return disturObjectNew
    End Function

#End Region


    ''' <summary>
    ''' Returns the first roof obstacle whose ID matches, typed as Object, so callers must cast
    ''' it. Returns Nothing for ID -1, for a missing or empty list, and when no ID matches.
    ''' </summary>
    Public Function getDachObjekt(ByVal p_IDDachobjekt As Integer) As Object

        If p_IDDachobjekt = -1 Then
            Return Nothing
        End If

        If ListeStoerObjekte Is Nothing Then
            Return Nothing
        End If

        If ListeStoerObjekte.Count = 0 Then
            Return Nothing
        End If

        For Each disturObjekt As Dachobjekt In ListeStoerObjekte

            If disturObjekt.ID = p_IDDachobjekt Then
                Return disturObjekt
            End If
        Next
        Return Nothing

    End Function
#Region "Module Handling"
    ''' <summary>
    ''' Alle Pv-Module auswählen
    ''' </summary>
    Public Sub selectiereAlleElementeModuleOderStoerobjekte()

        Dim i As Integer
        Dim j As Integer

        ' Modules take priority. If any exist, only they are selected and the method returns,
        ' and obstacles are selected only when there are no modules. In paste mode the
        ' selection is cleared and nothing is selected.
        DeselectAllSelectedModule()

        If getCheckPasteModeOnly Then
            Exit Sub
        End If

        ' Wenn keine Module eingezeichnet sind, braucht das Modul nicht auszuführen und kehrt sofort zurück.
        If Not m_ListePVModule Is Nothing Then

            If m_ListePVModule.Count > 0 Then

                For i = 0 To m_ListePVModule.Count - 1
                    m_ListePVModule(i).setSelected = True
                Next

                redrawSelection()

                selectiereAllePVModules()

                ' The first module is passed as sender, and the count covers all modules.
                RaiseEvent SelectedModulChanged(m_ListePVModule(0), System.EventArgs.Empty, m_ListePVModule.Count)

                selectionModuleAborted()

                Exit Sub

            End If

        End If

        If Not ListeStoerObjekte Is Nothing Then

            If ListeStoerObjekte.Count > 0 Then

                For j = 0 To ListeStoerObjekte.Count - 1
                    ListeStoerObjekte(j).setSelected = True
                Next

                redrawSelection()

                RaiseEvent SelectedDachobjektChanged(m_ListeStoerObjekte(0))

                'Empty Rectangle der früher leere Rechteck führte zu einem Selektion und alle Module waren selektiert,
                'obwohl ein disturObject die vergrösserung verlangen würde!!!
                setDruckDisturZone(RectangleF.Empty)

            End If

        End If

        selectionModuleAborted()

    End Sub

    ''' <summary>
    ''' Alle Dachobjectelemente selektieren.
    ''' </summary>
    Public Sub selectiereAlleStoerobjekte()

        Dim i As Integer

        ' Unlike the other select methods, this one does not clear the module selection first,
        ' so selected modules stay selected.
        If ListeStoerObjekte Is Nothing Then
            Exit Sub
        End If

        If ListeStoerObjekte.Count <= 0 Then
            Exit Sub
        End If

        For i = 0 To ListeStoerObjekte.Count - 1
            ListeStoerObjekte(i).setSelected = True
        Next

        redrawSelection()

        RaiseEvent SelectedDachobjektChanged(m_ListeStoerObjekte(0))

        'Empty Rectangle der früher leere Rechteck führte zu einem Selektion und alle Module waren selektiert,
        'obwohl ein disturObject die vergrösserung verlangen würde!!!
        setDruckDisturZone(RectangleF.Empty)
    End Sub
    ''' <summary>
    ''' Alle Elemente (Module und StörObjekte) auswählen
    ''' </summary>
    Public Sub selectiereAlles()

        Dim i As Integer
        Dim j As Integer

        ' Unlike selectiereAlleElementeModuleOderStoerobjekte, this ignores paste mode and
        ' selects modules and obstacles together. It raises one event for each group that is
        ' not empty.
        DeselectAllSelectedModule()

        ' Wenn keine Module eingezeichnet sind, braucht das Modul nicht auszuführen und kehrt sofort zurück.
        If Not m_ListePVModule Is Nothing Then

            If m_ListePVModule.Count > 0 Then

                For i = 0 To m_ListePVModule.Count - 1
                    m_ListePVModule(i).setSelected = True
                Next

                redrawSelection()

                selectiereAllePVModules()

                RaiseEvent SelectedModulChanged(m_ListePVModule(0), System.EventArgs.Empty, m_ListePVModule.Count)

            End If

        End If

        If Not ListeStoerObjekte Is Nothing Then

            If ListeStoerObjekte.Count > 0 Then

                For j = 0 To ListeStoerObjekte.Count - 1
                    ListeStoerObjekte(j).setSelected = True
                Next

                redrawSelection()

                RaiseEvent SelectedDachobjektChanged(m_ListeStoerObjekte(0))

                'Empty Rectangle der früher leere Rechteck führte zu einem Selektion und alle Module waren selektiert,
                'obwohl ein disturObject die vergrösserung verlangen würde!!!
                setDruckDisturZone(RectangleF.Empty)

            End If

        End If

        selectionModuleAborted()

    End Sub



#End Region


    Private Sub addDisturbObjectMitFehlermeldungen()

    End Sub
End Class
