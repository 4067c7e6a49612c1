' Forwards help-menu clicks and availability queries from the main form to outside subscribers by
' raising events, so the form itself holds no logic for opening documents or checking stored data.
' Each click handler passes its sender and arguments unchanged to exactly one event. The two query
' methods raise an event with a ByRef flag so that a subscriber can send back an answer. The
' remaining events are public hooks for cable, phase and distribution settings.
#Region " Imports "

Imports System
Imports System.Drawing
Imports System.Windows.Forms

Imports Galnelio
Imports Galnelio.Transfer
Imports Galnelio.Constants
Imports Galnelio.Translation
Imports Galnelio.Serialisation
Imports Galnelio.Forms
Imports Galnelio.Interface
Imports Galnelio.Statik
Imports System.Xml.Serialization
Imports Galnelio.License

#End Region

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ' =========================================================================
    ' Menü-Hilfe
    ' =========================================================================

#Region " Menü - Hilfe "

    ''' <summary>
    ''' Passes the original sender on, so a subscriber can tell which menu item was clicked.
    ''' </summary>
    Private Sub mIHilfePVscout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent HandbuchOeffnen(sender, e)
    End Sub

    Public Event EulaOeffnen As EulaOeffnenEventHandler
    Private Sub mIHilfeEula_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent EulaOeffnen(sender, e)
    End Sub


    Public Event AufnahmebogenOeffnen As AufnahmebogenOeffnenEventHandler
    Private Sub mIHilfeAufnahmebogen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent AufnahmebogenOeffnen(sender, e)
    End Sub

    Public Event AufnahmebogenErgaenzungOeffnen As AufnahmebogenErgaenzungOeffnenEventHandler
    Private Sub mIHilfeAufnahmebogenErgaenzung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent AufnahmebogenErgaenzungOeffnen(sender, e)
    End Sub

    Public Event ChangelogOeffnen As ChangelogOeffnenEventHandler
    Private Sub mIHilfeChangelog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent ChangelogOeffnen(sender, e)
    End Sub

#End Region

    Public Event testeBenutzerPVModuleVorhanden As testeBenutzerPVModuleVorhandenEventHandler
    ''' <summary>
    ''' p_tester keeps the caller's value when no handler is attached, because RaiseEvent with no
    ''' subscribers does nothing. A handler can change it only if the delegate declares that
    ''' parameter ByRef. With several handlers, the last one to assign it decides the result.
    ''' </summary>
    Public Sub SindBenutzerPVModuleVorhanden(ByVal sender As Object, ByVal e As System.EventArgs, ByRef p_tester As Boolean)
        RaiseEvent testeBenutzerPVModuleVorhanden(sender, e, p_tester)
    End Sub

    Public Event testeBenutzerWechselrichterVorhanden As testeBenutzerWechselrichterVorhandenEventHandler
    ''' <summary>
    ''' Works like SindBenutzerPVModuleVorhanden, so the caller should set p_tester to its fallback,
    ''' for example False, before calling.
    ''' </summary>
    Public Sub SindBenutzerWechselrichterVorhanden(ByVal sender As Object, ByVal e As System.EventArgs, ByRef p_tester As Boolean)
        RaiseEvent testeBenutzerWechselrichterVorhanden(sender, e, p_tester)
    End Sub

    Public Event schreibeProjektWerteAufDieGui As schreibeProjektWerteAufDieGuiEventHandler

    Public Event Kabelquerschnitt_AbWR_Changed As Kabelquerschnitt_AbWR_ChangedEventHandler
    Public Event Kabellaenge_AbWR_Changed As Kabellaenge_AbWR_ChangedEventHandler

    Public Event GetAnzahlPhasen As GetAnzahlPhasenEventHandler
    Public Event GetAnschlussPlan As GetAnschlussPlanEventHandler
    Public Event BeschaltungPhasen_AbWR_Changed As BeschaltungPhasen_AbWR_ChangedEventHandler
    Public Event KabelmaterialWR_Changed As KabelmaterialWR_ChangedEventHandler
    Public Event VerlegeartWR_Changed As VerlegeartWR_ChangedEventHandler

    Public Event KabelmaterialUV_Changed As KabelmaterialUV_ChangedEventHandler
    Public Event VerlegeartUV_Changed As VerlegeartUV_ChangedEventHandler

    Public Event SetMaxAnzahlUV As SetMaxAnzahlUVEventHandler
    Public Event Kabellaenge_AbUV_Changed As Kabellaenge_AbUV_ChangedEventHandler
    Public Event Kabelquerschnitt_AbUV_Changed As Kabelquerschnitt_AbUV_ChangedEventHandler

    Public Event SetWRaufUV As SetWRaufUVEventHandler

    Public Event Kabelquerschnitt_AbHV_Changed As Kabelquerschnitt_AbHV_ChangedEventHandler

End Class
