' Lays out the standard-value editors so each one sits directly above the matching column of the
' cable route list, with its apply button placed above it and given the same width.
Imports Galnelio.Controls
Imports Galnelio.Auslegung
Imports Galnelio.Auslegung.Verkabelung
Imports Galnelio.Helper
Imports Galnelio.Util
Imports Galnelio.Typ
Imports Galnelio.Berechnung
Imports Galnelio.core
Imports Galnelio.Logging

Partial Public Class FrmVerkabelung
    Inherits FrmBase

    ''' <summary>
    ''' Each editor's left edge is the list's X plus the widths of the columns before it. For
    ''' example, a list at X=10 with column widths 120 and 80 puts the length box at 130 and the
    ''' cross-section combo at 210.
    ''' </summary>
    Private Sub refreshStandardItems()
        Dim leftCol As Integer
        Dim posOfLastCotnrolStandard As Point

        ' Columns 0 to 2 are indexed below, so nothing moves while the list has no columns.
        If lvKabelstrecken.Columns.Count <> 0 Then
            posOfLastCotnrolStandard = lvKabelstrecken.Location
            leftCol = posOfLastCotnrolStandard.X

            tbKabellaengeStandard.Location = New Point(leftCol + lvKabelstrecken.Columns(0).Width, 18)
            posOfLastCotnrolStandard = tbKabellaengeStandard.Location
            buKabelLaengeUebernehmen.Location = New Point(posOfLastCotnrolStandard.X, 2)
            tbKabellaengeStandard.Width = lvKabelstrecken.Columns(1).Width
            buKabelLaengeUebernehmen.Width = tbKabellaengeStandard.Width

            comboQuerschnittStandard.Location = New Point(leftCol + lvKabelstrecken.Columns(0).Width + lvKabelstrecken.Columns(1).Width, 18)
            buKabelQuerschnittUebernehmen.Location = New Point(comboQuerschnittStandard.Location.X, 2)
            comboQuerschnittStandard.Width = lvKabelstrecken.Columns(2).Width
            buKabelQuerschnittUebernehmen.Width = comboQuerschnittStandard.Width

            ' The length combo gets the text box's position and width, so both length editors
            ' occupy the same spot above column 1.
            comboKabelLaengeStandard.Location = tbKabellaengeStandard.Location
            comboKabelLaengeStandard.Width = tbKabellaengeStandard.Width
        End If

    End Sub

End Class
