' Supplies the tree view background as a fixed light grey built from RGB (245, 245, 245).
Option Strict On
Imports System.Drawing
Namespace Style.Color
Public Class TreeView

#Region "TreeView"
    Public Shared Function getTreeViewBackColor() As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(245, 245, 245) ' Weißer Rauch 
    End Function

#End Region

End Class
End Namespace
