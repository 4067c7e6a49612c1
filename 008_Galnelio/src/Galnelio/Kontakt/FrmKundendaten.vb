' Declares, within the partial form class FrmKundendaten, three delegate types that each pass a
' sender plus either one Kundendaten object or a list of them; nothing here raises or handles
' them.
Imports Galnelio.Kontakt.Kundendaten
Imports Galnelio.Werkzeuge.StringZeug
Imports Galnelio.Forms.Controls.ToolstripControls
Imports System.IO.File

Namespace Global

Partial Public Class FrmKundendaten
    Inherits FrmDatabase

#Region "Vars, props, events"

#Region "EventHandler"

    ''' <summary>
    ''' Sender-first parameter order follows the usual .NET event handler shape.
    ''' </summary>
    Public Delegate Sub schreibeKundendatenInBenutzerDatenbankEventHandler(ByVal sender As Object, ByVal p_Kundendaten As Galnelio.Kontakt.Kundendaten)
    ''' <summary>
    ''' Carries a List(Of Kundendaten) rather than a single object.
    ''' </summary>
    Public Delegate Sub schreibeKundendatenListeInBenutzerDatenbankEventHandler(ByVal sender As Object, ByVal p_Kundendaten As List(Of Galnelio.Kontakt.Kundendaten))
    ''' <summary>
    ''' Has the same parameter list as the single-record delegate above, so one method can match
    ''' either type.
    ''' </summary>
    Public Delegate Sub uebernehmeKundendatenEventHandler(ByVal sender As Object, ByVal p_Kundendaten As Galnelio.Kontakt.Kundendaten)

#End Region

#End Region

End Class

End Namespace
