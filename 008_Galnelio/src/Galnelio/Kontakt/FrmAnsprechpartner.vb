' Designer-generated part of a contact-person form built on the shared database form: it keeps the
' designer's component container, releases it on disposal, declares the list views, labelled
' fields and buttons as event-bound fields, and declares two public events.
Imports Galnelio.Helper
Imports System.Xml.Serialization
Imports Galnelio.CAD
Imports System.Data.Common
Imports System.ComponentModel

Namespace Galnelio.Kontakt
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmAnsprechpartner
    Inherits Galnelio.FrmDatabase

    ''' <summary>
    ''' Stays Nothing unless the designer adds non-control components, hence the null check in
    ''' Dispose.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose, and only if the container exists.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs in both cases, so the base form always frees its own resources.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' WithEvents lets Handles clauses attach to these controls' events.
    ''' </summary>
    Friend WithEvents lvListeOverview As Galnelio.Controls.ListView
    Friend WithEvents lvListeCopy As Galnelio.Controls.ListView
    Friend WithEvents labNachName As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labVorName As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labPhone As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labMobile As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labEmail As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents buSave As Galnelio.Controls.ButtonLanguage
    Friend WithEvents lvListeImportExport As Galnelio.Controls.ListView
    Friend WithEvents buReset As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buNewClose As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buNew2Close As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buExport As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buImport As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buDelete As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buEdit As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buCopy As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buUebernehmeAnsprechpartner As Galnelio.Controls.ButtonLanguage

    ''' <summary>
    ''' RaiseEvent with no subscriber does nothing.
    ''' </summary>
    Public Event SchreibeAnsprechpartnerListeInBenutzerDatenbank As SchreibeAnsprechpartnerListeInBenutzerDatenbankEventHandler
    Public Event uebernehmeAnsprechpartner As uebernehmeAnsprechpartnerEventHandler

#Region "Lokale Deklarationen"

    Private m_toString As FrmMain.delegateLanguageString
    ''' <summary>
    ''' Stays Nothing until assigned.
    ''' </summary>
    Private m_AnsprechpartnerListe As List(Of Galnelio.Kontakt.Ansprechpartner)

#End Region

End Class
End Namespace
