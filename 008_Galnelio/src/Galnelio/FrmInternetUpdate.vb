' Declares the state of the update form (login data, error and abort flags, download results,
' local target folders, proxy, license, per-item codes and file names), plus a public event and
' the web folder names as constants.
Imports System.Net

Imports Galnelio.Controls
Imports Galnelio.InternetFiles
Imports Galnelio.IniDateien
Imports Galnelio.Datenbank
Imports Galnelio.Datenbank.DT_Standort

Namespace Galnelio
''' <summary>
''' Form die die Updates durchführt.
''' </summary>
''' <remarks>
''' </remarks>
Partial Public Class FrmInternetUpdate

#Region "Daten"

    Private m_LoginCorrect As Boolean
    ''' <summary>
    ''' Both strings are Nothing until assigned, because String fields have no other default value.
    ''' </summary>
    Private m_LoginUser, m_LoginPass As String

    Private m_meldung As String
    Private m_FehlerNummer As Integer
    Private m_setFehlervorhanden As Boolean
    Private m_FehlerVorhanden As Boolean

    Private m_Abbruch As Boolean


    Private m_remoteVersionsString As String

    ''' <summary>
    ''' These Boolean flags all start as False until set.
    ''' </summary>
    Private m_EsWurdeEineNeueSetupEXEherruntergeladen As Boolean
    Private m_EsLiegtKeineNeueSetupDateiVor As Boolean
    Private m_EsWurdenNeueStandorteHerrunterGeladen As Boolean
    Private m_EsWurdenNeueDatenbankHerrunterGeladen As Boolean

    Private m_LocalDirSetupEXE As String
    Private m_LocalDirStandorte As String
    Private m_LocalDirDatenbank As String

    Private m_LocalDirTempInternetUpdateFiles As String

    Private m_WebProxy As WebProxy

    ''' <summary>
    ''' Shared, so every instance of the form uses this one license object rather than holding its
    ''' own.
    ''' </summary>
    Private Shared s_license As Galnelio.Lizenz.Lizenz

    Private m_licenseFileName As String

    Private m_HTTPSdownloadScript As String

    Private m_AnzahlStandorte As String

    ''' <summary>
    ''' All three integers are declared in one statement and start at zero.
    ''' </summary>
    Private m_fcodeProgramm, m_fcodeStandort, m_fcodeDatenbank As Integer

    Private m_filenameProgramm As String
    Private m_filenameStandort As String
    Private m_filenameDatenbank As String

    Private m_lstLastUpdatedDBs As List(Of String)

#End Region
#Region "Ereignisse"

    ''' <summary>
    ''' Public, so code holding a reference to the form can attach a handler that matches the
    ''' declared delegate type.
    ''' </summary>
    Public Event StarteDasSetupUndBeendeDasProgramm As StarteDasSetupUndBeendeDasProgrammEventHandler

#End Region
#Region "Eigenschaften"

    ''' <summary>
    ''' Public constants, so both folder names can be read without a form instance and are fixed at
    ''' compile time.
    ''' </summary>
    Public Const nameOrdnerStandorteImWeb As String = "standorte"
    Public Const nameOrdnerDatenbankImWeb As String = "datenbanken"

#End Region

End Class
End Namespace
