Imports Galnelio.Controls
Imports Galnelio.Wirtschaftlichkeit.Finanzierung
Imports Galnelio.Wirtschaftlichkeit.Konverter
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Constants
Imports Galnelio.Typ
Imports Galnelio.Web.Ixdalin
Imports Galnelio.Projektierung.Modul

Namespace GUI.Service
Partial Public Class UserWirtschaftlichkeitsFinanzierung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

#Region "Events"

    ''' <summary>
    ''' Event zum holen von Daten aus anderen Codes. Dies Betrifft Werte wie Temperaturtoleranz, die zwischen verschiedenen 
    ''' UserControls transferiert werden muessen
    ''' </summary>
    ''' <remarks></remarks>
    Public Event wirtschaftlichkeitsDatenHolen As wirtschaftlichkeitsDatenHolenEventHandler
    ''' <summary>
    ''' Raising an event with no handler attached does nothing.
    ''' </summary>
    Public Event wirtschaftlichkeitsDatenSpeichern As wirtschaftlichkeitsDatenSpeichernEventHandler
    Public Event getAnlagengroesseByStueckliste As getAnlagengroesseByStuecklisteEventHandler

#End Region

    Private MinDeprDuration As Integer

    ''' <summary>
    ''' Das DirectoryUserData ist der Ordner des angemeldeten Benutzers bei Programmstart, unter dem Projekte 
    ''' und Textbausteine abgelegt werden.
    ''' </summary>
    ''' <remarks></remarks>
    Private DirectoryUserData As String

#Region "Membervariablen"

    Private m_defaultVerguertungPeriodeAbZwei As Decimal

    ''' <summary>
    ''' These lists are declared without New, so they are Nothing until assigned, and calling a
    ''' member on one before then throws a NullReferenceException.
    ''' </summary>
    Private m_Kreditliste As List(Of Konverter.Kreditkondition)
    Private m_AnzahlKredite As Integer
    Private m_KreditControls As List(Of List(Of Control))
    ''' <summary>
    ''' Liste aller Kredite (nur uebertragene)
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Credits As List(Of Kredit)
    ''' <summary>
    ''' Liste der Controls, die Geloescht weerden
    ''' </summary>
    ''' <remarks></remarks>
    Private m_ZuentfernendenControls As List(Of Control)

    Private m_Projekt As Projekt

    ''' <summary>
    ''' Wird eingestellt, wenn die Werte beim Initialisieren geladen werden
    ''' </summary>
    ''' <remarks></remarks>
    Private m_ByInit As Boolean

#End Region

    ''' <summary>
    ''' Dim at class level makes these fields Private. The yield and size start at zero until set;
    ''' m_WriteErtrag starts True, so the load shows the project's plant size and yield (checkAuslegung
    ''' turns it off once it has written the design's values itself).
    ''' </summary>
    Dim m_WSErtrag As Decimal
    Dim m_WSAnlagengroeße As Decimal
    Dim m_WriteErtrag As Boolean = True

End Class
End Namespace
