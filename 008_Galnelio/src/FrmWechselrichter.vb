' Partial form class derived from FrmDatabase: it frees its component container on disposal and
' holds the form's Wechselrichter lists, edit entry, default entry, Laenderfreigabe and counter.
Imports Galnelio
Imports Galnelio.DateiTools
Imports Galnelio.Datentypen
Imports Galnelio.Controls
Imports Galnelio.Allgemein

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmWechselrichter
    Inherits FrmDatabase

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is disposed only on an explicit Dispose call with an existing container,
        ' while the base disposal always runs.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer


#Region "Variablen"
    Private m_toString As FrmMain.delegateLanguageString
    ''' <summary>
    ''' Benutzer and MelvaTo entries are held in two separate lists.
    ''' </summary>
    Private m_WrListBenutzer As List(Of PVscout.Artikel.Wechselrichter)
    Private m_WrListMelvaTo As List(Of PVscout.Artikel.Wechselrichter)
    Private m_aktuelzuEditierendesWR As PVscout.Artikel.Wechselrichter

    Private m_Freigabe As Galnelio.Artikel.Laenderfreigabe.Laenderfreigabe


    ''' <summary>
    ''' Kept apart from m_aktuelzuEditierendesWR, so the default and the edited Wechselrichter never
    ''' share a field.
    ''' </summary>
    Private m_defaultWechselrichter As PVscout.Artikel.Wechselrichter
#End Region

#Region "MPP-Tracker"
#End Region

    Private m_counter As Integer

End Class
