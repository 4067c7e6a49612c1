Imports Galnelio.Controls
Imports Galnelio.Enumerations.ProjektBezogen
Imports Galnelio.Enumerations.Buttons
Imports Galnelio.Druck
Imports Galnelio.Document
Imports Galnelio.Definitions
Imports Galnelio.DataModel
Imports Galnelio.Practices.Document
Imports Galnelio.CAD

Namespace GUI.Report
    ''' <summary>
    ''' Stellt die Userkontrolle für das Druckmenu dar
    ''' </summary>
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Public Class UserPraesentation
        Inherits Galnelio.UserControl
        Implements Galnelio.Navigation.IControlUserMainFrame
        Implements Galnelio.Controls.IReloadable

#Region "Events"

        ''' <summary>
        ''' Wenn die UserPraesentation aktiv wird, dann sollen die zum analysierenden ComboBoxes(Datumsart, Drucktyp) geladen werden.
        ''' </summary>
        Public Event eventWerteLaden As eventWerteLadenEventHandler

        ''' <summary>
        ''' Testet was ist alles an Daten erlaubt zu drucken wird ausgewertet auf Reports , Verordnungen , DatenImports usw.
        ''' </summary>
        Public Event eventTestWasIstErlaubtZuDrucken As eventTestWasIstErlaubtZuDruckenEventHandler

        ''' <summary>
        ''' Wird ausgelöst wenn eine Checkbox während eines Ausdrucks deaktiviert wird
        ''' </summary>
        Public Event eventDruckAuswahlChanged As eventDruckAuswahlChangedEventHandler

        ''' <summary>
        ''' Spricht das Ereignis aus um den Datumstyp für die weitere Druckbearbeitung auszulesen
        ''' </summary>
        Public Event eventDatumsTypFuerAusdruckeChanged As eventDatumsTypFuerAusdruckeChangedEventHandler

        ''' <summary>
        ''' Spricht das Ereignis zum Starten eines Ausdrucks aus.  
        ''' </summary>
        Public Event eventStarteAusdruck As eventStarteAusdruckEventHandler

        ''' <summary>
        ''' Dem HauptFenster die Möglichkeit geben die Anzahlen zu setzen
        ''' Um die Anzahl den Ausdrucke mit Multi Seiten anzupassen
        ''' </summary>
        Public Event eventSetMultipageanzahlen As eventSetMultipageanzahlenEventHandler

        Public Event eventStarteErweiterung As eventStarteErweiterungEventHandler

        ''' <summary>
        ''' Spricht das Ereignis aus um auf eine andere Ausdruckseite zu wechseln. Dabei kann eine Allgemeine Seite ausgewählt werden. wird auch als weitere Seiten Ausdruck bezeichnet
        ''' </summary>
        Public Event eventStarteEigeneSeiten As eventStarteEigeneSeitenEventHandler

        ''' <summary>
        ''' Spricht das Ereignis zum starten des Dialogs für die DachNotizen aus. Die dabei erzeugten Bilder werden in den Ausdruck importiert.
        ''' </summary>
        Public Event eventStarteDachNotizen As eventStarteDachNotizenEventHandler

        ''' <summary>
        ''' Spricht das Ereignis zum starten des Dialogs für die Angebotstext aus. Die dabei erzeugten Bilder werden in den Ausdruck importiert.
        ''' </summary>
        Public Event eventStarteAngebotstext As eventStarteAngebotstextEventHandler

        ''' <summary>
        ''' Testet ob Erweiterungen für dieses Kunden vorhanden sind.
        ''' </summary>
        Public Event testErweiterungenVorhanden As testErweiterungenVorhandenEventHandler

#End Region

#Region "Fields"

        Private m_doEvent As Boolean
        ''' <summary>
        ''' These flags start as False. The spelling of m_SteucklisteChecked differs from
        ''' grpStueckliste and cbStuecklisteMaterialliste, so a text search for Stueckliste will not
        ''' find it.
        ''' </summary>
        Private m_ZusammenfassungChecked As Boolean
        Private m_AuslegungChecked As Boolean
        Private m_PVGeneratorChecked As Boolean
        Private m_SteucklisteChecked As Boolean
        Private m_WirtschaftlichkeitChecked As Boolean
        Private m_WeitereAusdruckeChecked As Boolean
        '' we want to save the counts when all is unselected 
        Private dictAnzahlen As Dictionary(Of Integer, Integer)

#End Region

        'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            ' Dispose(True) comes from an explicit Dispose call and Dispose(False) from the
            ' finalizer; components is only touched in the first case, because in the finalizer
            ' path other managed objects may already have been finalized. components stays Nothing
            ' when the designer placed no non-visual components, hence the check.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            ' The base call has to remain and run last. It releases the window handle and disposes
            ' the child controls in the Controls collection, which covers the control fields
            ' declared below. components holds only the non-visual parts, so it is disposed
            ' separately above.
            MyBase.Dispose(disposing)
        End Sub

        'Wird vom Windows Form-Designer benötigt.
        Private components As System.ComponentModel.IContainer

    End Class
End Namespace
