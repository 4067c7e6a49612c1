' Supplies the text colours for ToolStrip top menu items. The colour is white by default and
' switches to black on mouse enter and on click, so a renderer must call the function that matches
' the item's current state.
Option Strict On
Imports System.Drawing
Namespace Style.Color
Public Class ToolStrip


#Region "ToolStrip"
    ''' <summary>
    ''' tooltrip
    ''' </summary>
    Public Shared Function getToolStripTopMenuItemClickForeColor() As System.Drawing.Color
        Return System.Drawing.Color.Black
    End Function

    ''' <summary>
    ''' Schriftfarbe wenn Maus auf toolstripitem
    ''' </summary>
    Public Shared Function getToolStripTopMenuItemMouseEnterForeColor() As System.Drawing.Color
        Return System.Drawing.Color.Black
    End Function

    Public Shared Function getToolStripTopMenuItemDefaultForeColor() As System.Drawing.Color
        Return System.Drawing.Color.White
    End Function

#End Region

End Class
End Namespace
