' Designer-generated part of the offer-data form, deriving from FrmBase. It declares the form's
' controls and three public events for passing price, availability and user article number data on
' to the database. It also holds the lists of articles, prices and unavailable entries, plus a
' string-keyed dictionary. Dispose frees the designer component container before handing off to
' the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmAngebotdaten
    Inherits FrmBase

    'Wird vom Windows Form-Designer benötigt.

    Friend WithEvents lvListeOverview As Galnelio.Controls.ListView
    Friend WithEvents tb_Artikelnummer As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents cbVerfuegbar As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labVerfuegbar As Galnelio.Controls.LabelLanguage
    Friend WithEvents tb_Preis As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents btnDatensatzUebernehmen As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnSave As Galnelio.Controls.ButtonLanguage
    Friend WithEvents upSuche As UserpartArtikelsuche
    Friend WithEvents upProduktgruppenfilter As UserpartProduktgruppenfilter
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents buCopyDBTOCentralDB As Galnelio.Controls.ButtonLanguage
    Friend WithEvents labBeschreibung As Galnelio.Controls.LabelLanguage

    Public Event SchreibeDbPreiseDatenbank As SchreibeDbPreiseDatenbankEventHandler
    Public Event SchreibeNichtVerfuegbarDatenbank As SchreibeNichtVerfuegbarDatenbankEventHandler
    Public Event SchreibeBenutzerartikelnummernDatenbank As SchreibeBenutzerartikelnummernDatenbankEventHandler

    Private m_EditingArtikel As Galnelio.Artikel.Artikel
    Private m_ArtikelListe As List(Of Galnelio.Artikel.Artikel)
    Private m_PreiseListe As List(Of Galnelio.DbPreise)
    Private m_NichtVerfuegbarListe As List(Of Galnelio.Verfuegbarkeit)
    ''' <summary>
    ''' Dictionary rejects duplicate keys, so all strings for one key must share that key's single
    ''' list.
    ''' </summary>
    Private m_BenutzerartikelnummernDict As Dictionary(Of String, List(Of String))

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components stays Nothing unless the designer created it, and disposing is False on
        ' finalizer calls, so both checks prevent touching managed objects that are missing or
        ' unsafe to use then.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs whether or not disposing is True, so FrmBase always gets to release its own
        ' resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
