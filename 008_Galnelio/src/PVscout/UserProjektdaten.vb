' Declares, for this partial user control, delegate signatures for exchanging project data and a
' contact person with other code.
Namespace Global

    Partial Public Class UserProjektdaten
        Inherits Galnelio.UserControl
        Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

        ''' <summary>
        ''' ByRef lets a handler assign a different Ansprechpartner, which the caller then sees.
        ''' </summary>
        Public Delegate Sub AnsprechpartnerHolenEventHandler(ByVal p_sender As Object, ByRef p_Ansprechpartner As Galnelio.Kontakt.Ansprechpartner)
        ''' <summary>
        ''' The handler delivers Projektdaten by invoking the supplied schreibeWerte callback rather
        ''' than returning it.
        ''' </summary>
        Public Delegate Sub ProjektDatenHolenEventHandler(ByVal p_sender As Object, ByVal p_func As UserProjektdaten.schreibeWerte)
        Public Delegate Sub ProjektDatenSchreibenEventHandler(ByVal p_sender As Object, ByVal p_projetDaten As Galnelio.Kontakt.Projektdaten)
        Public Delegate Sub ProjektDatenZuKundenDatenEventHandler(ByVal p_sender As Object, ByVal p_projektDaten As Galnelio.Kontakt.Projektdaten)

        Delegate Sub schreibeWerte(ByVal p_Projekdaten As Galnelio.Kontakt.Projektdaten)

    End Class

End Namespace
