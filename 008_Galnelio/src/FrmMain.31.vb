' Declares the main form's own change events for the AC connection's cable and fuse settings, and
' subscribes the form to the events of an AC connection-plan control. The events cover cable
' length, laying type, material and cross-section for the house-distributor and meter runs, fuse
' type and level for the inverter, house distributor, grid type and meter, and the NA protection.
' Other code listens to these public events on the form, while the form only hears the control
' once addHandlersFromUserACAnschlussplan has been called with it. Option Strict On makes the
' compiler reject implicit narrowing conversions and late binding in this file.
Option Strict On

Imports Auslegung.Module_Auslegung

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region " Eigene Eventdefinitionen "

#Region " Eigene Eventdefinitionen fuer die Ereignisse im Projekt "

    ' Laenge der AC Leitung ab Hausverteiler wurde geaendert
    '--------------------------------------------------------------------------------------
    Public Event Kabellaenge_AbHV_Changed As Kabellaenge_AbHV_ChangedEventHandler
    ' Kabel-Verlegeart geaendert
    Public Event VerlegeartHV_Changed As VerlegeartHV_ChangedEventHandler

    ' Kabelmaterial geaendert
    Public Event KabelmaterialHV_Changed As KabelmaterialHV_ChangedEventHandler

    ' Kabelquerschnitt geaendert
    Public Event Kabelquerschnitt_AbZaehler_Changed As Kabelquerschnitt_AbZaehler_ChangedEventHandler

    ' Kabellaenge nach Zaehler geaendert
    Public Event Kabellaenge_AbZaehler_Changed As Kabellaenge_AbZaehler_ChangedEventHandler

    ' Verlegungsart geaendert
    Public Event VerlegeartZaehler_Changed As VerlegeartZaehler_ChangedEventHandler

    ' Kabelmaterial geaendert
    Public Event KabelmaterialZaehler_Changed As KabelmaterialZaehler_ChangedEventHandler

    ' Sicherungsart fuer Wechselrichteranschluss geaendert
    Public Event SicherungArt_WR_Changed As SicherungArt_WR_ChangedEventHandler

    ' Sicherungsstufe fuer Wechselrichteranschluss geaendert
    Public Event SicherungStufe_WR_Changed As SicherungStufe_WR_ChangedEventHandler

    ' Sicherungsart fuer Hausverteiler geaendert
    Public Event SicherungArt_HV_Changed As SicherungArt_HV_ChangedEventHandler

    ' Sicherungsstufe fuer Hausverteiler geaendert
    Public Event SicherungStufe_HV_Changed As SicherungStufe_HV_ChangedEventHandler

    ' Sicherungsart fuer Netzart geaendert
    Public Event SicherungArt_NZ_Changed As SicherungArt_NZ_ChangedEventHandler

    ' Sicherungsstufe fuer Netzart geaendert
    Public Event SicherungStufe_NZ_Changed As SicherungStufe_NZ_ChangedEventHandler

    ' Sicherungsart fuer Zaehleranschluss geaendert
    Public Event SicherungArt_Zaehler_Changed As SicherungArt_Zaehler_ChangedEventHandler

    ' Sicherungsstufe fuer Zaehleranschluss geaendert
    Public Event SicherungStufe_Zaehler_Changed As SicherungStufe_Zaehler_ChangedEventHandler

    ' NA-Schutz geaendert
    ' --------------------------------------------------------------------------------------
    Public Event NASchutz_Changed As NASchutz_ChangedEventHandler

#End Region

#End Region


    ''' <summary>
    ''' Subscribes one form method to each event of the given control, so changes and requests
    ''' raised there reach this form. AddHandler does not check for existing subscriptions, so
    ''' calling this twice for the same control runs every handler twice per event; call it once per
    ''' control instance. Each subscription stores a delegate to this form in the control until
    ''' RemoveHandler is used.
    ''' </summary>
    Public Sub addHandlersFromUserACAnschlussplan(ByRef p_receiver As GUI.ACAnschlussplan.UserACAnschlussplan)

        ' Before this method runs, a RaiseEvent in the control finds no subscribers and does
        ' nothing, so the control's writes to the GUI and its requests have no effect until the
        ' form is wired.
        AddHandler p_receiver.schreibeProjektWerteAufDieGui, AddressOf Me.UserACAnschlussplan_schreibeProjektWerteAufDieGui
        AddHandler p_receiver.VerlegeartHV_Changed, AddressOf Me.UserACAnschlussplan_VerlegeartHV_Changed
        AddHandler p_receiver.Kabellaenge_AbHV_Changed, AddressOf Me.UserACAnschlussplan_Kabellaenge_AbHV_Changed
        ' SetWRaufUV, like SetMaxAnzahlUV further down, is named as a command rather than a change
        ' notification, yet it is wired the same way.
        AddHandler p_receiver.SetWRaufUV, AddressOf Me.UserACAnschlussplan_SetWRaufUV
        AddHandler p_receiver.KabelmaterialHV_Changed, AddressOf Me.UserACAnschlussplan_KabelmaterialHV_Changed
        AddHandler p_receiver.Kabelquerschnitt_AbHV_Changed, AddressOf Me.UserACAnschlussplan_Kabelquerschnitt_AbHV_Changed
        AddHandler p_receiver.KabelmaterialWR_Changed, AddressOf Me.UserACAnschlussplan_KabelmaterialWR_Changed
        AddHandler p_receiver.VerlegeartWR_Changed, AddressOf Me.UserACAnschlussplan_VerlegeartWR_Changed
        AddHandler p_receiver.BeschaltungPhasen_AbWR_Changed, AddressOf Me.UserACAnschlussplan_BeschaltungPhasen_AbWR_Changed
        ' GetAnzahlPhasen is named as a query, and this form's handler is the only subscriber
        ' registered here for it.
        AddHandler p_receiver.GetAnzahlPhasen, AddressOf Me.UserACAnschlussplan_GetAnzahlPhasen
        AddHandler p_receiver.Kabelquerschnitt_AbWR_Changed, AddressOf Me.UserACAnschlussplan_Kabelquerschnitt_AbWR_Changed
        AddHandler p_receiver.Kabellaenge_AbWR_Changed, AddressOf Me.UserACAnschlussplan_Kabellaenge_AbWR_Changed
        ' Handlers spelled UserACanschlussplan_ resolve exactly like UserACAnschlussplan_, because
        ' VB identifiers are case-insensitive. The control's AbWR events map to handlers named
        ' with WR alone.
        AddHandler p_receiver.SicherungArt_AbWR_Changed, AddressOf Me.UserACanschlussplan_SicherungArtWR_Changed
        AddHandler p_receiver.SicherungStufe_AbWR_Changed, AddressOf Me.UserACanschlussplan_SicherungStufeWR_Changed
        AddHandler p_receiver.SicherungStufe_AbHV_Changed, AddressOf Me.UserACanschlussplan_SicherungStufeHV_Changed
        AddHandler p_receiver.VerlegeartUV_Changed, AddressOf Me.UserACAnschlussplan_VerlegeartUV_Changed
        AddHandler p_receiver.KabelmaterialUV_Changed, AddressOf Me.UserACAnschlussplan_KabelmaterialUV_Changed
        AddHandler p_receiver.Kabelquerschnitt_AbUV_Changed, AddressOf Me.UserACAnschlussplan_Kabelquerschnitt_AbUV_Changed
        AddHandler p_receiver.Kabellaenge_AbUV_Changed, AddressOf Me.UserACAnschlussplan_Kabellaenge_AbUV_Changed
        AddHandler p_receiver.SetMaxAnzahlUV, AddressOf Me.UserACAnschlussplan_SetMaxAnzahlUV
        ' The meter-run cable events get their own handlers and are kept apart from the
        ' house-distributor and sub-distributor ones above.
        AddHandler p_receiver.Kabelquerschnitt_AbZaehler_Changed, AddressOf Me.UserACAnschlussplan_Kabelquerschnitt_AbZaehler_Changed
        AddHandler p_receiver.Kabellaenge_AbZaehler_Changed, AddressOf Me.UserACAnschlussplan_Kabellaenge_AbZaehler_Changed
        AddHandler p_receiver.VerlegeartZaehler_Changed, AddressOf Me.UserACAnschlussplan_VerlegeartZaehler_Changed
        AddHandler p_receiver.KabelmaterialZaehler_Changed, AddressOf Me.UserACAnschlussplan_KabelmaterialZaehler_Changed
        AddHandler p_receiver.SicherungStufe_AbZaehler_Changed, AddressOf Me.UserACanschlussplan_SicherungStufeZaehler_Changed
        ' The AbZaehler and NachZaehler fuse events are separate events with separate handlers, so
        ' changing one fuse level does not invoke the other handler.
        AddHandler p_receiver.SicherungStufe_NachZaehler_Changed, AddressOf Me.UserACanschlussplan_SicherungStufeNachZaehler_Changed
        ' This is the fuse-type counterpart of the SicherungStufe_AbHV_Changed subscription above.
        ' Pairs are not wired next to each other, so check the whole list when adding or removing
        ' an event.
        AddHandler p_receiver.SicherungArt_AbHV_Changed, AddressOf Me.UserACanschlussplan_SicherungArtHV_Changed
        AddHandler p_receiver.SicherungArt_NachZaehler_Changed, AddressOf Me.UserACanschlussplan_SicherungArtNachZaehler_Changed
        AddHandler p_receiver.SicherungArt_AbZaehler_Changed, AddressOf Me.UserACanschlussplan_SicherungArtZaehler_Changed
        ' GetAnschlussPlan is another query-style event, answered by the form.
        AddHandler p_receiver.GetAnschlussPlan, AddressOf Me.UserACAnschlussplan_GetAnschlussPlan
        ' NASchutz_Changed comes last. The form also declares a public event of the same name,
        ' which is separate from the control's event.
        AddHandler p_receiver.NASchutz_Changed, AddressOf Me.UserACAnschlussplan_NASchutz_Changed

    End Sub

End Class
