' Shared helpers take an untyped object, cast it to a specific control type, and either bring it
' to the front or return its panel size or description label. A null or wrong-typed argument makes
' the cast or member access throw.
Imports GUI
Imports DatabaseAccess.Artikel.SubSparte
Imports DatabaseAccess.Language
Imports Galnelio.Berechnung
Imports Galnelio.Controls
Imports Galnelio.Sprache
Imports GUI.Language
Imports Galnelio.Forms
Imports DatabaseAccess.Dokumentation
Imports Galnelio.Zeichnung
Imports System.Runtime.CompilerServices
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.Misc
Imports Galnelio.SessionObjects

Namespace GUI.Auslegung
Partial Public Class UserManuelleNachverschaltung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

#Region "Members"

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub BringControlToFront(ByVal b As Object)
        ' This raises the control in its parent's z-order, so it draws above its sibling controls.
        CType(b, System.Windows.Forms.Control).BringToFront()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetPanelSize(ByVal b As Object) As System.Drawing.Size
        Return CType(b, Galnelio.Controls.PanelWithPictureBox).Size
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDescriptionLabel(ByVal b As Object) As Object
        ' The labDescription member comes back typed as Object, so callers must cast it again
        ' before using it.
        Return CType(b, Galnelio.Controls.LabelDescriptionValueUnitLanguage).labDescription
    End Function

#End Region

End Class
End Namespace
