' Keeps the panel's shared module list, m_ListePVModule, in step with user actions and draws it.
' It tests whether a point or rectangle touches a module, sets or clears the connection flag on a
' given number of modules, and drops modules whose IDs are not in a given list. It also counts
' selected modules that share a row or column coordinate, and draws the modules, their edge
' markers and the trace of selected modules being moved. Drawing places each module at its
' location plus the parent frame's AutoScrollPosition.
Imports System.Linq
Imports System.Drawing.Drawing2D
Imports Galnelio.Verschattung
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Sprache
Imports Galnelio.Typ


Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage

    ''' <summary>
    ''' True only when all four module edges lie inside rect, with edges allowed to touch. Example:
    ''' rect (0,0,100,50) and a 90x40 module at (10,10) gives 100&lt;=100 and 50&lt;=50, so True.
    ''' </summary>
    Private Function IsModulInRectAngle(modul As PVModul, rect As RectangleF) As Boolean
        If modul.Location.X < rect.X Or modul.Location.Y < rect.Y Then
            Return False
        End If
        Return modul.Location.X + modul.Width <= rect.Location.X + rect.Width And modul.Location.Y + modul.Height <= rect.Location.Y + rect.Height
    End Function

    ''' <summary>
    ''' Clears the flag on the first anzModule connected modules in list order. A count larger than
    ''' the list changes nothing, and zero or a negative count stops the loop at once.
    ''' </summary>
    Public Sub VerschaltenVonModulenEntfernen(anzModule As Integer)
        If anzModule <= m_ListePVModule.Count Then
            For i As Integer = 0 To m_ListePVModule.Count - 1
                If anzModule <= 0 Then
                    Exit For
                End If
                If m_ListePVModule(i).Verschaltet Then
                    m_ListePVModule(i).Verschaltet = False
                    anzModule -= 1
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Mirror of VerschaltenVonModulenEntfernen: sets the flag on the first anzModule unconnected
    ''' modules, under the same count rules.
    ''' </summary>
    Public Sub UnverschaltenModulenVerschalten(anzModule As Integer)
        If anzModule <= m_ListePVModule.Count Then
            For i As Integer = 0 To m_ListePVModule.Count - 1
                If anzModule <= 0 Then
                    Exit For
                End If
                If Not m_ListePVModule(i).Verschaltet Then
                    m_ListePVModule(i).Verschaltet = True
                    anzModule -= 1
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Not applied when istDachzeichnungStrangverschaltung() is true.
    ''' </summary>
    Private Sub DeleteUeberfluessigeModule(moduleList As List(Of Integer))
        If istDachzeichnungStrangverschaltung() Then
            Return
        End If
        ' Walks backwards so RemoveAt does not shift entries that have not been checked yet.
        For i As Integer = m_ListePVModule.Count - 1 To 0 Step -1
            If moduleList.IndexOf(m_ListePVModule(i).ID) < 0 Then
                m_ListePVModule(i) = Nothing
                m_ListePVModule.RemoveAt(i)
            End If
        Next
        ' Keeps only the first module field; the loop stops at index 1.
        For i As Integer = m_ListeModulFelder.Count - 1 To 1 Step -1
            m_ListeModulFelder.RemoveAt(i)
        Next
        ' Renaming, free-region and monitor updates run only after the list has its final
        ' contents.
        ResetModulName(0)
        UpdateFreeRegion()
        UpdateProjektMonitor12(False, False, True)
    End Sub

    ''' <summary>
    ''' Returns the first module in list order whose bounds contain the point, edges included, or
    ''' Nothing if the list is Nothing or nothing is hit.
    ''' </summary>
    Private Function GetModulUnterMaus(p_MousePosition As Point) As PVModul
        If m_ListePVModule IsNot Nothing Then
            For i As Integer = 0 To m_ListePVModule.Count - 1
                If m_ListePVModule(i).Left <= p_MousePosition.X AndAlso m_ListePVModule(i).Right >= p_MousePosition.X AndAlso m_ListePVModule(i).Top <= p_MousePosition.Y AndAlso m_ListePVModule(i).Bottom >= p_MousePosition.Y Then
                    Return m_ListePVModule(i)
                End If
            Next
        End If
        Return Nothing
    End Function

    Private Function CheckModulVertikalAbstandFlachdach1(ByRef p_Message As Object, p_ModulVertikalAbstand_mm As Double) As Boolean
        ' A distance of -1 or lower skips the check. Example: MindestAbstand_mm 20 and Toleranz_mm
        ' 2 make 21 fail while 22 and -1 pass.
        If p_ModulVertikalAbstand_mm > -1 AndAlso p_ModulVertikalAbstand_mm < Me.MindestAbstand_mm + Me.Toleranz_mm Then
            Return False
        End If
        Return True
    End Function

    Public Sub UpdateModule(visibleFenster As Rectangle, offset As Point)
        For i As Integer = 0 To m_ListePVModule.Count - 1
            m_ListePVModule(i).UpdateModul(visibleFenster, offset)
            ' In MassNehmen mode every module is deselected while it is updated.
            If m_MausAufspannungsModus = enumMausAufspannenModus.MassNehmen Then
                m_ListePVModule(i).Selektiert = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Counts the selected modules whose Position.X equals the X recorded from a selected module,
    ''' with 0 meaning nothing is recorded yet. Example: selected X values 10, 10, 30 give 2.
    ''' </summary>
    Private Function getAnzahlZeilenSelektierterModule() As Integer
        Dim letzteZeile As Single = 0.0F
        Dim anzahl As Integer = 0
        For Each modul As PVModul In m_ListePVModule
            If modul.Selektiert Then
                If letzteZeile = 0.0F Then
                    letzteZeile = modul.Position.X
                    anzahl += 1
                ElseIf letzteZeile = modul.Position.X Then
                    anzahl += 1
                End If
            End If
        Next
        Return anzahl
    End Function

    ''' <summary>
    ''' Same as the row count, but compares Position.Y.
    ''' </summary>
    Private Function getAnzahlSpaltenSelektierterModule() As Integer
        Dim letzteSpalte As Single = 0.0F
        Dim anzahl As Integer = 0
        For Each modul As PVModul In m_ListePVModule
            If modul.Selektiert Then
                If letzteSpalte = 0.0F Then
                    letzteSpalte = modul.Position.Y
                    anzahl += 1
                ElseIf letzteSpalte = modul.Position.Y Then
                    anzahl += 1
                End If
            End If
        Next
        Return anzahl
    End Function

    Public Sub DrawSelectedModuleSpur(p_offsetX As Single, p_offsetY As Single)
        Dim spurRegion As Region
        Dim modulRect As RectangleF
        Try
            ' Redraws the background shifted by the negated scroll position so that earlier traces
            ' are painted over.
            Me.BufferedGraphic.Graphics.DrawImage(parentRoof.RoofFrame.BackgroundImage, New Point(-parentRoof.RoofFrame.AutoScrollPosition.X, -parentRoof.RoofFrame.AutoScrollPosition.Y))
            ' Horizontal or vertical mode zeroes the other axis so the trace moves along one axis
            ' only.
            Select Case m_VerschiebensModus
                Case enumVerschiebungsModus.Horizontal
                    p_offsetY = 0
                Case enumVerschiebungsModus.Vertikal
                    p_offsetX = 0
            End Select
            For i As Integer = 0 To m_ListePVModule.Count - 1
                If m_ListePVModule(i).Selektiert Then
                    modulRect = New RectangleF(m_ListePVModule(i).Location, m_ListePVModule(i).ModulSize)
                    spurRegion = New Region(modulRect)
                    Me.DrawSpur(spurRegion, p_offsetX, p_offsetY)
                    ' Each region is disposed before the next one is built.
                    spurRegion.Dispose()
                End If
            Next
        Catch ex As Exception
            MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
        End Try
    End Sub

    Public Sub DrawModule(ByRef p_Graphic As Graphics)
        Dim offsetX As Integer = parentRoof.RoofFrame.AutoScrollPosition.X
        Dim offsetY As Integer = parentRoof.RoofFrame.AutoScrollPosition.Y
        ' All module images are refreshed before any are drawn; in GestellsystemEbene mode only
        ' visible modules are refreshed and drawn, and only when the settings ask for it.
        If Me.DachModus <> enumDachModus.GestellsystemEbene Then
            For Each modul As PVModul In ListePVModule
                modul.UpdateModulBild()
            Next
            For Each modul As PVModul In ListePVModule
                p_Graphic.DrawImage(modul.ModulBild, New Point(modul.Location.X + offsetX, modul.Location.Y + offsetY))
            Next
        ElseIf Me.DachModus = enumDachModus.GestellsystemEbene Then
            If parentRoof.Einstellungen.ModuleImGestellsystemAnzeigen Then
                For Each modul As PVModul In ListePVModule
                    If modul.IstSichtbar Then
                        modul.UpdateModulBild()
                        p_Graphic.DrawImage(modul.ModulBild, New Point(modul.Location.X + offsetX, modul.Location.Y + offsetY))
                    End If
                Next
            End If
        End If
        ' The edge pen scales with the drawing, for example 2.5 px at ScaleFactor 0.5. Edges are
        ' drawn in every mode for modules with KantenAbstand greater than 0.
        Dim kantenPen As New Pen(parentRoof.Einstellungen.KantenFarbe, 5.0F * Me.ScaleFactor)
        Dim kantenPunkte As Tuple(Of Point, Point)
        For Each modul As PVModul In ListePVModule
            If modul.KantenAbstand > 0 Then
                kantenPunkte = get_Kanten_Punkte_nach_Ausrichtung_um_Offset_korrigiert(modul, offsetX, offsetY)
                p_Graphic.DrawLine(kantenPen, kantenPunkte.Item1, kantenPunkte.Item2)
            End If
        Next
        kantenPen.Dispose()
    End Sub

End Class
