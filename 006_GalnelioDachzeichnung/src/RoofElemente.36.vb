' This partial panel class keeps a list of PV modules in m_ListePVModule and handles selecting,
' deselecting, shifting and deleting them. The selection methods set each module's active flag
' through setPVModulActive. Shifting first checks the requested offset against the roof outline,
' occupied positions and event handlers. It then moves the modules between VorVerschieben and
' NachVerschieben, recomputes shading per row, and raises events for undo saving and waiting
' status. Private helpers count rows and columns by comparing module positions in millimetres, and
' one renumbers module names and indices.
Option Infer On


Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Typ
Imports Galnelio.Zeichnung.Verschattung

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel


#Region "Events"

#End Region


#Region "Attributes"
#End Region


#Region "Public Function"

    ''' <summary>
    ''' Alle Module deselektieren
    ''' </summary>
    Public Sub DisableAllModule()
        ' Clears every module's active flag; unlike EnableAllModule, it does not refresh the panel
        ' afterwards.
        For i As Integer = 0 To m_ListePVModule.Count - 1
            Me.setPVModulActive(m_ListePVModule(i), False)
        Next
    End Sub


    ''' <summary>
    ''' Selektiert oder Deselektiert alle Module. 
    ''' Sind alle Module ausgewählt, wird alles Deselektiert. Sonst selektiert. 
    ''' </summary>
    Public Sub selectiereOderDeselektierAlleModule()
        ' In virtual mode the toggle does nothing.
        If Me.isVirtuelMode Then
            Return
        End If

        If m_ListePVModule IsNot Nothing Then
            ' If all modules are selected, everything is deselected; otherwise everything is
            ' selected. With 3 of 5 selected, all 5 become selected. An empty list gives 0 = 0, so
            ' DisableAllModule runs over zero items.
            If getAnzahlSelectedPVModule() = m_ListePVModule.Count Then
                Me.DisableAllModule()
            Else
                Me.EnableAllModule()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Verschiebt die selektierten Module um den Offset. Wenn verschoben wurde, wird true zurückgegeben.
    ''' </summary>
    Public Function SelectedModulShiftStart(ByVal p_OffsetX_cm As Single, ByVal p_OffsetY_cm As Single,
                                            Optional ByVal p_Begin As Integer = 0,
                                            Optional ByVal p_LastSelectedID As Integer = 0,
                                            Optional ByVal p_DatenDachzeichnung As Data.Dachzeichnung = Nothing) As Boolean

        Me.BeginUpdate()

        ' A locked panel returns False before any move or event.
        If Me.gesperrt Then
            Return False
        End If

        RaiseEvent WaitingStatusChanged(True)

        Dim Selected_Modul_img As Image = Nothing
        Dim PathModuleTransparent As Image = Nothing
        Dim Selected_Modul_Image_pfad As Image = Nothing
        Dim Selected_Modul_image_pfad_trans As Image = Nothing

        Dim new_AnfassPosition As Point = Nothing

        ' Records the position of the module whose ID equals SelectedModulID, so that a real move
        ' can be detected later. If no module matches, the value stays the default Point (0,0).
        For Each pvmodul As Controls.PVModul In m_ListePVModule
            If pvmodul.ModulID = Me.SelectedModulID Then
                new_AnfassPosition = pvmodul.PositionInMM
            End If
        Next

        Dim transparenz As Single = Me.ModulTransparenz
        Dim returnValue As Boolean = False

        Try

            Dim verschiebenMoeglich As Boolean

            verschiebenMoeglich = True

            ' The flag starts True and is passed to handlers together with the selection; if it is
            ' False afterwards, nothing is moved and False is returned.
            RaiseEvent VerschiebenMoeglich(Me.getSelectedPVModule, Me.ListePVModule, verschiebenMoeglich)

            If verschiebenMoeglich Then
                ' Builds the outline of the selected modules as it would be after the offset, to
                ' compare against the current outline below.
                Dim PathBoard_trans As Drawing2D.GraphicsPath = Me.getSelektiertePVModuleGraphicsPath(p_OffsetX_cm, p_OffsetY_cm, False)

                Dim PathBoard As Drawing2D.GraphicsPath = Me.getSelektiertePVModulePfad()
                Dim Board_Region As New Region(PathBoard)

                ' Überprüfung ob Modul sich überlappt, wen die Spur verlässt
                If Me.istAusserhalbDach(Me.Graphics, PathBoard, PathBoard_trans, False) _
                OrElse Me.istVerschiebungBelegt(p_OffsetX_cm, p_OffsetY_cm) Then
                    ' The shift is rejected if the moved outline leaves the roof or the target
                    ' area is already occupied.
                    RaiseEvent verschiebenNichtMoeglich()
                    returnValue = False
                Else
                    Dim Board_Region_cm As Region = Me.getSelectedModuleValidRegion()
                    Dim R As Region = GetRegionValidReal(0D, False)
                    Dim G As Graphics = Me.Graphics

                    ' VorVerschieben and NachVerschieben bracket the actual move.
                    ' SelectedModuleShift receives the valid region of the selection and the real
                    ' valid region as its bounds.
                    Me.VorVerschieben()
                    Me.SelectedModuleShift(Board_Region_cm, R, G, p_OffsetX_cm, p_OffsetY_cm, Selected_Modul_img, PathModuleTransparent, Selected_Modul_Image_pfad, Selected_Modul_image_pfad_trans, transparenz, 0, 0)
                    Me.NachVerschieben()
                    returnValue = True
                End If

            End If
        Catch ex As Exception
            ' After an error, the method logs it, repaints and continues to the shading update
            ' below; returnValue stays False.
            Log(ex.Message & " " & ex.StackTrace)
            Me.Invalidate()
            RaiseEvent WaitingStatusChanged(False)
        End Try

        ' Shading is recomputed for every module's row after each attempt, including rejected or
        ' failed ones.
        For Each pvmodul As Controls.PVModul In m_ListePVModule
            Me.UpdateVerschattung(ModVerschattung.getShadyIDPVModulRow(Me.getPVModulRow(pvmodul.ModulID), -1))

            If pvmodul.ModulID = Me.SelectedModulID Then
                ' An undo step is saved only when the anchor module's position actually changed
                ' and drawing data was passed in.
                If pvmodul.PositionInMM <> new_AnfassPosition Then
                    If p_DatenDachzeichnung IsNot Nothing Then
                        RaiseEvent DatenDachzeichungVorNeuemArbeitsschrittSpeichern(Me, ArbeitsSchritte.MODUL_VERSCHIEBEN, p_DatenDachzeichnung)
                    End If
                End If
            End If
        Next

        Me.Invalidate()

        ' wenn irgendein Module sich auf dem Dach bewegt wird dann wird automatisch eine aktuele Verschattungsdatei geladen. 
        ' jedoch wird dann in einen unsaved Mode gesetzt. 
        Me.UpdateProjektMonitor12(False, False, True)

        ' The waiting status is always cleared here, even if the catch block already cleared it.
        RaiseEvent WaitingStatusChanged(False)
        Me.EndUpdate()
        Return returnValue
    End Function


    ''' <summary>
    ''' Löscht die selektierten Module bzw. alle vorhandenen Module
    ''' </summary>
    Public Sub DeleteSelectedModulOrAllModul()
        If Me.gesperrt Then
            Return
        End If

        Dim i As Integer

        ' If any module is active, only the selected modules are deleted and the method returns at
        ' the first hit; otherwise every module is deleted.
        For i = m_ListePVModule.Count - 1 To 0 Step -1
            If m_ListePVModule(i).isActiveModul Then
                Me.DeleteAllSelectedModule()
                Return
            End If
        Next

        Me.DeleteAllModule()
    End Sub


    ''' <summary>
    ''' Alle Module aktivieren
    ''' </summary>
    Public Sub EnableAllModule()
        For i As Integer = 0 To m_ListePVModule.Count - 1
            Me.setPVModulActive(m_ListePVModule(i), True)
        Next

        ' Refreshes only when at least one module exists, avoiding a repaint for an empty list.
        If m_ListePVModule.Count > 0 Then
            Me.Refresh()
        End If
    End Sub

#End Region


#Region "Private Function"

    ''' <summary>
    ''' Sucht nach der letzen selektierten Modul
    ''' </summary>
    Private Function GetLastSelectedModulID() As Integer
        Dim i As Integer

        ' Scans from the end and returns the list position of the last active module, or -1 when
        ' none is active.
        For i = m_ListePVModule.Count - 1 To 0 Step -1
            If m_ListePVModule(i).isActiveModul Then
                Return i
            End If
        Next

        Return -1
    End Function

    ''' <summary>
    ''' Berechnet die Anzahl Module pro Zeile
    ''' </summary>
    Private Function getAnzahlZeilenModule(ByVal p_pvmoduleList As List(Of Controls.PVModul)) As Integer
        ' Counts modules whose X equals the first reference X. Because 0 marks an unset reference,
        ' a module at X = 0 is counted but does not fix the reference. For example, X values 0, 5,
        ' 5 give p = 5 and a count of 3, while 10, 10, 20, 10 give 3.
        Dim p As Single = 0F
        Dim i As Integer = 0

        For Each pvmodule As Controls.PVModul In p_pvmoduleList
            If p = 0.0 Then
                p = pvmodule.PositionInMM.X
                i += 1
            ElseIf p = pvmodule.PositionInMM.X Then
                i += 1
            End If
        Next

        Return i
    End Function


    ''' <summary>
    ''' Berechnet die Anzahl Module pro Spalte
    ''' </summary>
    Private Function getAnzahlSpaltenModule(ByVal p_pvmoduleList As List(Of Controls.PVModul)) As Integer
        ' Same counting as above but on Y, with the same special handling of a position of 0.
        Dim p As Single = 0F
        Dim i As Integer = 0

        For Each pvmodule As Controls.PVModul In p_pvmoduleList
            If p = 0.0 Then
                p = pvmodule.PositionInMM.Y
                i += 1
            ElseIf p = pvmodule.PositionInMM.Y Then
                i += 1
            End If
        Next

        Return i
    End Function

    ''' <summary>
    ''' Prüft ob ein anderes Modul im Rechten Bereich liegt, neben dem p_rect
    ''' </summary>
    Private Function HasModulRight(ByVal rect As Rectangle, Optional ByVal unSelected As Boolean = True) As Boolean
        Dim i As Integer
        Dim punkt As Point

        For i = 0 To m_ListePVModule.Count - 1
            punkt = m_ListePVModule(i).PositionInMM

            ' A module counts as lying to the right when its left X lies beyond rect.Right and
            ' either its top or its bottom edge falls within rect's vertical span, edges
            ' inclusive.
            If punkt.X > rect.Right _
            And ((m_ListePVModule(i).PositionInMM.Y >= rect.Top And m_ListePVModule(i).PositionInMM.Y <= rect.Bottom) _
            Or ((m_ListePVModule(i).PositionInMM.Y + m_ListePVModule(i).sizeInMM.Height) >= rect.Top _
            And (m_ListePVModule(i).PositionInMM.Y + m_ListePVModule(i).sizeInMM.Height) <= rect.Bottom)) Then
                Return True
            End If
        Next

        Return False
    End Function


    ''' <summary>
    ''' Prüft ob ein Modul unter den p_rect ist
    ''' </summary>
    Private Function HasModulDown(ByVal rect As Rectangle) As Boolean
        Dim i As Integer
        Dim punkt As Point

        For i = 0 To m_ListePVModule.Count - 1
            punkt = m_ListePVModule(i).PositionInMM

            ' A module counts as lying below when its top Y is greater than rect.Top (not
            ' rect.Bottom) and either its left or its right edge falls within rect's horizontal
            ' span.
            If punkt.Y > rect.Top _
            And (((m_ListePVModule(i).PositionInMM.X + m_ListePVModule(i).sizeInMM.Width) >= rect.Left _
            And (m_ListePVModule(i).PositionInMM.X + m_ListePVModule(i).sizeInMM.Width) <= rect.Right) _
            Or (m_ListePVModule(i).PositionInMM.X >= rect.Left And m_ListePVModule(i).PositionInMM.X <= rect.Right)) Then
                Return True
            End If
        Next

        Return False
    End Function


    ''' <summary>
    ''' Prüft ob ein Modul selektiert wurde
    ''' </summary>
    Private Function istEinModulSelektiert() As Boolean
        Dim i As Controls.PVModul

        For Each i In m_ListePVModule
            If i.isActiveModul Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Setzt alle Modulenamen neu zurück
    ''' </summary>
    Private Sub ResetModulName(Optional ByVal j As Integer = 0)
        Dim aktName As String
        Dim i As Integer

        ' Names are the resource text plus the 1-based list position, and ModulIndex is set to the
        ' 0-based position. With j = 2, the third module becomes "<text> 3" with index 2, and
        ' earlier modules are left unchanged.
        aktName = My.Resources.Modul & " "

        For i = j To m_ListePVModule.Count - 1
            m_ListePVModule(i).pvmodul_name = aktName & (i + 1).ToString()
            m_ListePVModule(i).ModulIndex = i
        Next
    End Sub

    ''' <summary>
    ''' Berechnet Anzahl Spalten von ModulListe
    ''' </summary>
    Private Function getAnzahlSpaltenVonModulen(ByVal p_pvmodule As List(Of Controls.PVModul)) As Integer
        Dim liste_SpaltenByX As New List(Of Single)

        For Each Module_Set As Controls.PVModul In p_pvmodule
            ' Counts distinct X positions, so X values 10, 20, 10 give 2 columns regardless of Y.
            If Not liste_SpaltenByX.Contains(Module_Set.PositionInMM.X) Then
                liste_SpaltenByX.Add(Module_Set.PositionInMM.X)
            End If

        Next

        Return liste_SpaltenByX.Count
    End Function

#End Region

End Class
