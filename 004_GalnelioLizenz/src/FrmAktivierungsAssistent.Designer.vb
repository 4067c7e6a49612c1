<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAktivierungsAssistent
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents buWeiter As System.Windows.Forms.Button
    Friend WithEvents buZurueck As System.Windows.Forms.Button
    Friend WithEvents grpProduktinformation As System.Windows.Forms.GroupBox
    Friend WithEvents tbProduktfirma As System.Windows.Forms.TextBox
    Friend WithEvents labProduktfirma As System.Windows.Forms.Label
    Friend WithEvents tbProduktversion As System.Windows.Forms.TextBox
    Friend WithEvents tbProduktname As System.Windows.Forms.TextBox
    Friend WithEvents labProduktversion As System.Windows.Forms.Label
    Friend WithEvents labProduktname As System.Windows.Forms.Label
    Friend WithEvents grpHinweise As System.Windows.Forms.GroupBox
    Friend WithEvents labHinweise As System.Windows.Forms.TextBox
    Friend WithEvents grpOptionen As System.Windows.Forms.GroupBox
    Friend WithEvents AssistentStart1 As AssistentStart
    Friend WithEvents AssistentEingabeSeriennummer1 As AssistentEingabeSeriennummer
    Friend WithEvents AssistentWarteAufErgebnisDerOnlineAktivitaeten1 As AssistentWarteAufErgebnisDerOnlineAktivitaeten
    Friend WithEvents AssistentOfflineAktivierung1 As AssistentOfflineAktivierung
    Friend WithEvents AssistentErgebnisOfflineAktivierung1 As AssistentErgebnisOfflineAktivierung
    Friend WithEvents AssistentAuswahlAnforderungsMethode1 As AssistentAuswahlAnforderungsMethode
    Friend WithEvents AssistentAnforderungPerEmail1 As AssistentAnforderungPerEmail
    Friend WithEvents AssistentAnforderungPerFax1 As AssistentAnforderungPerFax
    Friend WithEvents AssistentAnforderungPerTelefon1 As AssistentAnforderungPerTelefon
    Friend WithEvents AssistentOfflineAktivierungPerTelefon1 As AssistentOfflineAktivierungPerTelefon
    Friend WithEvents AssistentTestzeitraum1 As AssistentTestzeitraum
    Friend WithEvents tbRestlicheTageBisEndeTest As System.Windows.Forms.TextBox
    Friend WithEvents labRestlicheTageBisEndeTest As System.Windows.Forms.Label
    Friend WithEvents AssistentProxy1 As AssistentProxy
    Friend WithEvents AssistentLizenzGueltig1 As AssistentLizenzGueltig
    Friend WithEvents AssistentAnforderungErfolgreich1 As AssistentAnforderungErfolgreich
    Friend WithEvents AssistentErgebnisOnlineAktivierung1 As AssistentErgebnisOnlineAktivierung
    Friend WithEvents AssistentAusgabeSeriennummer1 As AssistentAusgabeSeriennummer
    Friend WithEvents AssistentErgebnisOnlineDeaktivierung1 As AssistentErgebnisOnlineDeaktivierung
    Friend WithEvents AssistentLizenzUngueltig1 As AssistentLizenzUngueltig
    Friend WithEvents AssistentVerbindenErgebnisDerOnlineAktivität1 As AssistentVerbindenErgebnisDerOnlineAktivität
    Friend WithEvents labAssemblyVersion As System.Windows.Forms.Label

    Public Event GoToWebShop As GoToWebShopEventHandler
    Public Event SaveFaxToGetActivationCode As SaveFaxToGetActivationCodeEventHandler
    Public Event SendEmailToGetActivationCode As SendEmailToGetActivationCodeEventHandler
    Public Event StartOfflineActivation As StartOfflineActivationEventHandler
    Public Event WeiterTesten As WeiterTestenEventHandler
    Public Event SaveSerienNummer As SaveSerienNummerEventHandler

    Friend WithEvents m_currentAssistentBase As AssistentBase
    Private m_verlaufAssistentBase As List(Of AssistentBase)
    Private m_funcMsgBox As ModSplashScreen.delegateMsgBox
    Private m_funcMsgBoxTimer As ModSplashScreen.delegateMsgBoxTimer
    Private m_isNeverEndingDemo As Boolean
    Private m_InstallationsDatum As DateTime
    Private m_CPU As String
    Private m_Motherboard As String
    Private m_HDD1 As String
    Private m_SpeicherortFuerDieFaxAktivierung As String
    Private m_SpeicherortFuerDieSerienNummer As String
    Private m_Seriennummer As String
    Private m_SeriennummerMuster As String
    Private m_Aktivierungscode As String
    Private m_Email As String
    Private m_Telefon As String
    Private m_TelefonnummerKostenHinweise As String
    Private m_Faxnummer As String
    Private m_ProxyServer As System.Net.WebProxy
    Private m_WebShopLink As String
    Private m_funcGetText As ModFrmAktivierungsAssistent.delegateGetText
End Class
