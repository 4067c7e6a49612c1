' Declares, in one part of a partial user control that implements the main-frame and reloadable
' interfaces, a public delegate type for handlers that receive a sender and a combination data
' object.
Imports Galnelio.Kontakt
Imports Galnelio.Auslegung.Kombination
Imports Galnelio.Controls
Imports Galnelio.PVGenerator
Imports Galnelio.Artikel
Imports Galnelio.Listen
Imports Galnelio.Berechnung.Outputs
Imports Galnelio.Auslegung
Imports Galnelio.Infrastruktur
Imports Galnelio.Statik.Dachbelastung
Imports Galnelio.Artikel.Dachhaken
Imports Galnelio.wetter
Imports Galnelio.WetterDatenSynthese.WetterDaten
Imports Galnelio.Artikel.Wechselrichter
Imports Galnelio.Dachzeichnung
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Files
Imports Galnelio.Verschattung
Imports Galnelio.Verschattung.Strangplanung
Imports Galnelio.PVGenerator.Comparer
Imports Galnelio.Druck
Imports Galnelio.Interface.Elektrik
Imports Galnelio.Interface.Artikel
Imports Galnelio.Interface
Imports Galnelio.Sprache
Imports Galnelio.Exceptions
Imports Galnelio.Log
Imports Galnelio.Typ
Imports Galnelio.Controls.ComboBox
Imports Galnelio.Forms
Imports Galnelio.Lastberechnung
Imports Galnelio.Lizenz

Namespace GUI.PVSpeicher
    Partial Public Class UserPVSpeicherFilter
        Inherits Galnelio.UserControl
        Implements Galnelio.Navigation.IControlUserMainFrame
        Implements Galnelio.Controls.IReloadable

        ''' <summary>
        ''' Being nested and public, the type is named from outside as
        ''' UserPVSpeicherFilter.schreibeKombinationInProjektEventHandler; the parameter is fully
        ''' qualified, so its type does not depend on how Data would resolve among the many imported
        ''' namespaces.
        ''' </summary>
        Public Delegate Sub schreibeKombinationInProjektEventHandler(ByVal sender As Object, ByVal p_obj As Galnelio.Auslegung.Kombination.Data)

    End Class
End Namespace
