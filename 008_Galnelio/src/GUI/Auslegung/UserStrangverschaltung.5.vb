' Declares the delegate signatures for this part of the control, several of which pass values
' ByRef so that a handler can hand results back to the caller.
Namespace GUI.Auslegung
''' <summary>
''' Klasse, die die einzelnen Kombinationszeichnungen anzeigt.
''' </summary>
Partial Public Class UserStrangverschaltung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

    Public Delegate Sub dachmodusChangedEventHandler(sender As Object, p_dachmodus As Galnelio.Dachzeichnung.enumDachModus)
    Public Delegate Sub eventDachdatenSpeichernEventHandler(sender As Object, e As EventArgs, p_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung)
    ''' <summary>
    ''' Because userDach is ByRef, a handler may replace the caller's control reference; func
    ''' accepts a Projekt.
    ''' </summary>
    Public Delegate Sub eventGeneratordatenHolenEventHandler(sender As Object, ByRef userDach As UserStrangverschaltung, func As UserStrangverschaltung.schreibeWerte)
    ''' <summary>
    ''' The handler can fill or replace the colour list for the given strand number.
    ''' </summary>
    Public Delegate Sub eventGetNaechsteFarbeEventHandler(sender As Object, e As EventArgs, p_StrangNummer As Integer, ByRef p_ColorListe As List(Of System.Drawing.Color))
    ''' <summary>
    ''' The handler reports its answer through the ByRef flag.
    ''' </summary>
    Public Delegate Sub eventTesteSpeicherOptimiertEventHandler(sender As Object, e As EventArgs, ByRef p_speicherOptimiert As Boolean)
    Public Delegate Sub eventWaitingStatusChangedEventHandler(waiting As Boolean)
    Public Delegate Sub schreibeWerte(sender As Object, obj As Projekt)

End Class
End Namespace
