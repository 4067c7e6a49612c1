Imports System.Drawing.Drawing2D

Namespace Controls

Partial Public Class PVModul
    Inherits Item

    Private m_delegateAddModulNachReferenzModul As delegateAddModulNachReferenzModul
    Public sizeInMM As System.Drawing.Size

    Public Function GetGraphicsPathSkaliert(ByVal p_AbweichendePosition_mm As PointF, ByVal p_AbweichendeSize_mm As SizeF) As GraphicsPath

        Dim punkteListe As List(Of PointF)
        Dim modulPfad As GraphicsPath = New GraphicsPath(FillMode.Winding)

        punkteListe = New List(Of PointF)
        punkteListe.Add(New PointF(p_AbweichendePosition_mm.X, p_AbweichendePosition_mm.Y))
        punkteListe.Add(New PointF(p_AbweichendePosition_mm.X, p_AbweichendePosition_mm.Y + p_AbweichendeSize_mm.Height))
        punkteListe.Add(New PointF(p_AbweichendePosition_mm.X + p_AbweichendeSize_mm.Width, p_AbweichendePosition_mm.Y + p_AbweichendeSize_mm.Height))
        punkteListe.Add(New PointF(p_AbweichendePosition_mm.X + p_AbweichendeSize_mm.Width, p_AbweichendePosition_mm.Y))

        Dim korrigierteModulflaeche As New List(Of PointF)
        For Each punkt As PointF In punkteListe
            korrigierteModulflaeche.Add(New PointF(CSng(Math.Round(punkt.X * Me.parentRoofElemente.ScaleFactor / 10)), CSng(Math.Round(punkt.Y * Me.parentRoofElemente.ScaleFactor / 10))))
        Next
        modulPfad.AddPolygon(korrigierteModulflaeche.ToArray)
        GetGraphicsPathSkaliert = modulPfad
    End Function
#Region "Kontextmenü"
    Private Sub copyModulItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            parentRoofElemente.CopyMakierterModulToClipBoard()
        Catch ex As Exception
        End Try
        parentRoofElemente.UpdateModulInfo(Nothing)

    End Sub

    Private Sub cutModulItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            parentRoofElemente.CutMakierterModulToClipBoard()
        Catch ex As Exception
        End Try
        parentRoofElemente.UpdateModulInfo(Nothing)

    End Sub

    Private Sub DeleteModulItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try

            parentRoofElemente.DeleteModul(Me.ModulID)
        Catch ex As Exception
        End Try
        parentRoofElemente.UpdateModulInfo(Nothing)

    End Sub

    Private Sub AddOneLeftItem_Click(sender As System.Object, e As System.EventArgs)
        If m_delegateAddModulNachReferenzModul IsNot Nothing Then
            m_delegateAddModulNachReferenzModul(Me, 1, Galnelio.Typ.Richtung.LINKS)
        End If
    End Sub

    Private Sub AddOneTopItem_Click(sender As System.Object, e As System.EventArgs)
        If m_delegateAddModulNachReferenzModul IsNot Nothing Then
            m_delegateAddModulNachReferenzModul(Me, 1, Galnelio.Typ.Richtung.OBEN)
        End If
    End Sub

    Private Sub AddOneRightItem_Click(sender As System.Object, e As System.EventArgs)
        If m_delegateAddModulNachReferenzModul IsNot Nothing Then
            m_delegateAddModulNachReferenzModul(Me, 1, Galnelio.Typ.Richtung.RECHTS)
        End If
    End Sub

    Private Sub AddOneBottomItem_Click(sender As System.Object, e As System.EventArgs)
        If m_delegateAddModulNachReferenzModul IsNot Nothing Then
            m_delegateAddModulNachReferenzModul(Me, 1, Galnelio.Typ.Richtung.UNTEN)
        End If
    End Sub

#End Region

#Region "MouseEvents"

    Private Sub pictureBox_DoubleClick(sender As System.Object, e As System.EventArgs)

        If parentRoofElemente Is Nothing Then
            Exit Sub
        End If

        If parentRoofElemente.IsTauschModus Then
            If ShiftTasteGedrueckt() Then
                ' Shift-Taste
                If Me.IsModuleSelect Then
                    Me.IsModuleSelect = False
                Else
                    Me.IsModuleSelect = True
                End If
            ElseIf Me.IsModuleSelect Then
                Me.IsModuleSelect = False
            ElseIf (parentRoofElemente.AnzahlMakierterModule = 1 OrElse (parentRoofElemente.AnzahlMakierterModule = 2 AndAlso Me.ParentGeneratorEinheit IsNot Nothing AndAlso DirectCast(Me.ParentGeneratorEinheit, IGeneratorEinheit).PV_Module IsNot Nothing AndAlso DirectCast(Me.ParentGeneratorEinheit, IGeneratorEinheit).PV_Module.Count = 2)) AndAlso parentRoofElemente.anzahlUrspruenglichMakierterModule <= 0 Then
                Me.IsModuleSelect = True
                parentRoofElemente.TauscheModule(Me.ModulID, True)
            ElseIf parentRoofElemente.AnzahlMakierterModule > 1 AndAlso parentRoofElemente.anzahlUrspruenglichMakierterModule <= 0 Then
                ' Alles deselektieren
                parentRoofElemente.MakierungModuleEinzelneAufheben()
                Me.IsModuleSelect = True
            ElseIf parentRoofElemente.AnzahlMakierterModule > 1 AndAlso parentRoofElemente.anzahlUrspruenglichMakierterModule <= 0 Then
                ' Alles deselektieren
                parentRoofElemente.MakierungModuleEinzelneAufheben()
                Me.IsModuleSelect = True
            ElseIf parentRoofElemente.anzahlUrspruenglichMakierterModule > 0 Then
                Me.IsModuleSelect = True
                parentRoofElemente.TauscheMitUrspruenglichMakiertenModulen(Me)
            Else
                Me.IsModuleSelect = True
            End If
        ElseIf parentRoofElemente.IsLoeschModus Then
            If Not Me.IsModuleSelect Then
                parentRoofElemente.DeleteModul(Me.ModulID)
            End If
        Else
            parentRoofElemente.BerechneVerschattung()

            If Me.IsModuleSelect Then
                If Not ShiftTasteGedrueckt() Then
                    ' Alles deselektieren
                    parentRoofElemente.MakierungModuleEinzelneAufheben()
                End If
                Me.ToggleAusrichtung()
                parentRoofElemente.UpdateModulInfo(Nothing)
            Else
                Try
                    If Not ShiftTasteGedrueckt() Then
                        ' Alles deselektieren
                        parentRoofElemente.MakierungModuleEinzelneAufheben()
                    End If
                    Me.IsModuleSelect = True
                    parentRoofElemente.UpdateModulInfo(Me)
                Catch ex As Exception
                End Try
            End If
        End If

        Invalidate()
        parentRoofElemente.Refresh()

    End Sub
    Private Sub Modul_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Tooltip modul Messwert

        Dim msgmesswert As String
        Dim param(4) As String
        param(0) = "px"
        param(1) = CInt(Me.Location.X / 10 - Me.parentRoofElemente.Origin_cm.X).ToString
        param(2) = "py"
        param(3) = CInt((Me.parentRoofElemente.Origin_cm.Y * 10 - Me.Location.Y - Me.sizeInMM.Height) / 10).ToString
        param(4) = "Size"
        msgmesswert = String.Concat(param)
        Me.setToolTipText(Me.ToolTipText & "INFOTEXTMODULPOSITIONSIZE" & msgmesswert)

    End Sub

    Private Sub showMesswert(Optional ByVal p_pos_X_cm As Decimal = -1, Optional ByVal p_pos_Y_cm As Decimal = -1)

        ' Tooltip modul Messwert

        Dim msgmesswert As String = String.Empty
        If p_pos_X_cm = -1 AndAlso p_pos_Y_cm = -1 Then
            Dim param(4) As String
            param(0) = "px"
            param(1) = CInt(Me.Location.X / 10 - Me.parentRoofElemente.Origin_cm.X).ToString
            param(2) = "py"
            param(3) = CInt((Me.parentRoofElemente.Origin_cm.Y * 10 - Me.Location.Y - Me.sizeInMM.Height) / 10).ToString
            param(4) = "Size"
            msgmesswert = String.Concat(param)
        Else
            Dim param(4) As String
            param(0) = "px"
            param(1) = CStr(p_pos_X_cm)
            param(2) = "py"
            param(3) = CStr(p_pos_Y_cm)
            param(4) = "Size"
            msgmesswert = String.Concat(param)
        End If
        Me.setToolTipText(Me.ToolTipText & "INFOTEXTMODULPOSITIONSIZE" & msgmesswert)
    End Sub

    Private Sub Modul_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Tooltip modul Messwert

        Me.setToolTipText("")

    End Sub

#End Region

End Class

End Namespace
