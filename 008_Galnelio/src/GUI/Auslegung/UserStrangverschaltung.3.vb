' Adjusts the PV module dimensions for the active mounting system and manages the shadow overlay
' on the roof drawing. Shadows are either cleared or merged with the current ones, sorted and
' handed to the roof elements, and a background redraw then makes the change visible.
Namespace GUI.Auslegung
Partial Class UserStrangverschaltung
    Inherits Galnelio.UserControl

    ''' <summary>
    ''' Only the Velterex mounting system changes the dimensions. For every other system, the ByRef
    ''' width and length come back unchanged.
    ''' </summary>
    Private Sub Roof1_eventModulGroesseAbhaenigVomGestellsystemBerechnen(ByVal p_sender As Object, ByVal p_PVModul As Galnelio.Interface.Zeichnung.IPVModul, ByRef r_PVModulBreite_mm As Decimal, ByRef r_PVModulLaenge_mm As Decimal, ByVal p_Hochkant As Boolean)
        If TypeOf Roof1.DatenZeichnung.Gestellsystem Is PVscout.BaseGestellsystem.Velterex Then
            ' Not upright means landscape, so width and length are swapped before any further
            ' adjustment.
            If Not p_Hochkant Then
                Dim b As Decimal = r_PVModulBreite_mm
                r_PVModulBreite_mm = r_PVModulLaenge_mm
                r_PVModulLaenge_mm = b
            End If
            ' On a concrete roof the length is multiplied by the cosine of a fixed angle constant,
            ' which is below one and so shortens the length.
            If Roof1.DatenZeichnung.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.BETONDACH Then
                r_PVModulLaenge_mm = CDec(CDbl(r_PVModulLaenge_mm) * Math.Cos(0.4363323129985824))
            End If
        End If
    End Sub

    Public Sub clearSchattenUndLegende(ByVal p_NeuZeichnen As Boolean)
        Roof1.RoofElemente1.clearSchatten()
        ' Passing False lets a caller clear without an immediate redraw.
        If p_NeuZeichnen Then
            Roof1.UpdateBackground()
        End If
    End Sub

    Public Sub setSchattenUndLegende(ByVal p_Title As String, ByVal p_Time As String, ByVal p_list As List(Of Galnelio.Dachzeichnung.Data.Shadow), ByVal p_add As Boolean, ByVal p_saveUndoStep As Boolean, ByVal p_deleteIfEmptyList As Boolean)
        ' A null or empty list changes nothing unless p_deleteIfEmptyList is set, in which case
        ' existing shadows are cleared and redrawn.
        If p_list Is Nothing OrElse p_list.Count <= 0 Then
            If p_deleteIfEmptyList Then
                clearSchattenUndLegende(True)
                Return
            End If
        Else
            Dim b As New List(Of Galnelio.Dachzeichnung.Data.Shadow)
            ' Without p_add, the new list replaces the current shadows instead of extending them.
            If p_add Then
                Dim c As List(Of Galnelio.Dachzeichnung.Data.Shadow) = Roof1.RoofElemente1.getSchatten()
                If c IsNot Nothing Then
                    b.AddRange(c)
                End If
            End If
            b.AddRange(p_list)
            ' Sorting after merging orders old and new shadows together.
            b.Sort()
            Roof1.RoofElemente1.setSchatten(b, p_Title, p_Time)
            Roof1.UpdateBackground()
        End If
    End Sub
End Class
End Namespace
