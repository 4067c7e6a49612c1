' Lets this control be reloaded: ReloadMe, the IReloadable entry point, shows the project's chosen
' roof again through zeigeGewaehltesDach and swallows any exception raised there.
Imports Galnelio.Winkelberechnung
Imports Galnelio.Dachzeichnung
Imports System.Drawing.Drawing2D
Imports Galnelio.Schriften
Imports System.Security.Permissions
Imports Galnelio.parameter
Imports Galnelio
Imports Galnelio.Navigation
Imports GUI.myConverterBooleanToVisi
Imports Galnelio.Auslegung
Imports Galnelio.Controls
Imports Galnelio.Gestellsystem
Imports System.Drawing.Printing
Imports System.Drawing.Imaging

Namespace GUI.PVGenerator
Partial Public Class UserDachZeichnung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

#Region "Eigenschaften"

#End Region


    Public Sub ReloadMe() Implements IReloadable.ReloadMe

        ' The empty Catch discards any exception from zeigeGewaehltesDach, so ReloadMe never
        ' throws to its caller and gives no sign that the roof could not be shown.
        Try
            ' Nach dem Öffnen (reloadMainFrame) zeigt die Seite das gewählte Dach des Projekts, wie beim Betreten.
            zeigeGewaehltesDach()
        Catch ex As Exception

        End Try

    End Sub
End Class

End Namespace
