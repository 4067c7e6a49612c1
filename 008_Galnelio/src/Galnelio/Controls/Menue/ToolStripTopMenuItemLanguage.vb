' Colours a top-level language menu item's text by state: hovering or opening its drop-down sets
' the mouse-enter colour, a click sets the click colour, and closing the drop-down restores the
' default colour.
Namespace Galnelio.Controls.Menue

    Public Class ToolStripTopMenuItemLanguage
        Inherits ToolStripMenuItemLanguage

#Region "Properties"

        ''' <summary>
        ''' True while the drop-down list is shown, so that MouseLeave keeps the highlight.
        ''' </summary>
        Private m_DropDownOpen As Boolean

#End Region

#Region "Methods"

#Region "MouseEnterLeave"

        Private Sub ToolStripTopMenuItemLanguage_DropDownClosed(sender As Object, e As System.EventArgs) Handles Me.DropDownClosed
            m_DropDownOpen = False
            Me.ForeColor = Style.Color.ToolStrip.getToolStripTopMenuItemDefaultForeColor

        End Sub
        Private Sub ToolStripTopMenuItemLanguage_DropDownOpend(sender As Object, e As System.EventArgs) Handles Me.DropDownOpened
            m_DropDownOpen = True
            Me.ForeColor = Style.Color.ToolStrip.getToolStripTopMenuItemMouseEnterForeColor
        End Sub

        Private Sub ToolStripMenuItemLanguage_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
            Me.ForeColor = Style.Color.ToolStrip.getToolStripTopMenuItemMouseEnterForeColor
        End Sub

        Private Sub ToolStripMenuItemLanguage_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
            ' Moving the pointer into the open list fires MouseLeave while the flag is True, so
            ' the highlight stays until DropDownClosed resets it.
            If Not m_DropDownOpen Then
                Me.ForeColor = Style.Color.ToolStrip.getToolStripTopMenuItemDefaultForeColor
            End If
        End Sub

        Private Sub ToolStripMenuItemLanguage_Click(sender As Object, e As System.EventArgs) Handles Me.Click
            Me.ForeColor = Style.Color.ToolStrip.getToolStripTopMenuItemClickForeColor
        End Sub

#End Region

#End Region


    End Class

End Namespace
