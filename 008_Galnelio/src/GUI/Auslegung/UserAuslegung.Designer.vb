Namespace GUI.Auslegung
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserAuslegung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame, Galnelio.Controls.IReloadable

    Public Event schreibeKombinationInProjekt As schreibeKombinationInProjektEventHandler
    Public Event gruppiereKombination As gruppiereKombinationEventHandler
    Public Event schreibeProjektWerteAufDieGui As schreibeProjektWerteAufDieGuiEventHandler
    Public Event setStatusMonitorErtragProjekt_kWh As setStatusMonitorErtragProjekt_kWhEventHandler
    Public Event ansichtWechselrichterFilterAendern As ansichtWechselrichterFilterAendernEventHandler

    Private msg_FroniusStrom As Galnelio.Controls.StatusMonitor.Objekt
    Private msg_SolarMaxUmppMin As Galnelio.Controls.StatusMonitor.Objekt
    Protected m_frmDialogVerbrauchInfoOAkku As FrmBase
    Protected m_frmDialogVerbrauchInfoMAkku As FrmBase
    Protected m_frmDialogVerbrauchAkkuPie As Frm.Diagram.FrmErtragsDiagram
    Protected m_KombinationsList As Galnelio.Auslegung.Kombination.DataList
    Protected m_index As Integer
    Protected m_maxIndex As Integer
    Protected Const c_VerschaltungsTextKey As String = "VERSCHALTUNG"
    Protected m_item_sizeX As Integer
    Protected m_item_sizeY As Integer
    Protected m_frmDialogAuslegung As FrmBase
    Protected m_frmDialogVerschaltung As FrmBase
    Private msg_objKVAzuGrossUndNichtblindleistungsfaehigeWR As Galnelio.Controls.StatusMonitor.Objekt
    Private msg_objAusfallsicherungNichtGewaehrleistet As Galnelio.Controls.StatusMonitor.Objekt
    Private msg_objLeistungsfaktorNichtGueltig As Galnelio.Controls.StatusMonitor.Objekt
    Private msg_objWRCosPhiBenutzt As Galnelio.Controls.StatusMonitor.Objekt
    Private msg_objActensysHinweis As Galnelio.Controls.StatusMonitor.Objekt
    Protected m_startY As Integer

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnHelp As Galnelio.Controls.ButtonLanguage
    Friend WithEvents panAkkuErgebniss As Galnelio.Controls.Panel
    Friend WithEvents panAkkuErgebnissDetails As Galnelio.Controls.Panel
    Friend WithEvents btnDetailsMitAkku As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnDetailsOhneAkku As Galnelio.Controls.ButtonLanguage
End Class
End Namespace
