' Designer part of the customer data form, which derives from FrmDatabase. It releases the
' designer's component container when the form is disposed, and declares the buttons and labelled
' text controls with WithEvents so that handlers can be attached. It also publishes three events
' for outside code and holds a list of customer records and the record currently being edited.
Imports Galnelio.Kontakt
Imports Galnelio.Helper
Imports System.Net.Mail
Imports System.Xml.Serialization
Imports Galnelio.WetterdatenSynthese
Imports Galnelio.Dachzeichnung
Imports Galnelio.Interface

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmKundendaten

    Inherits FrmDatabase

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit dispose, and only if the designer created
        ' one; when disposing is False, managed objects are left untouched.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form's cleanup runs in every case, and only after the container has been
        ' released.
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents buEdit As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buUebernehmeKundendaten As Galnelio.Controls.ButtonLanguage
    Friend WithEvents labKundenNr As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labAnrede As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labTitel As Galnelio.Controls.TextBoxDescValueUnitLanguage

#Region "Events und Delegaten"

    ''' <summary>
    ''' VB raises these with RaiseEvent, and raising one that has no subscribers does nothing.
    ''' </summary>
    Public Event schreibeKundendatenInBenutzerDatenbank As schreibeKundendatenInBenutzerDatenbankEventHandler
    Public Event uebernehmeKundendaten As uebernehmeKundendatenEventHandler
    Public Event schreibeKundendatenListeInBenutzerDatenbank As schreibeKundendatenListeInBenutzerDatenbankEventHandler
#End Region

#Region "member"

    'delegate für die Übersetzung
    Private m_toString As FrmMain.delegateLanguageString

    Private m_kundendatenListe As List(Of Kundendaten)

    Private m_aktuellZuEditierenderKontakt As Kundendaten

#End Region

End Class
