' Declares the events this price-calculation user control uses to exchange data with the code that
' hosts it; the other parts of the partial class hold the logic. The set-style event pushes values
' out as plain arguments, while the get-style events pass ByRef arguments that a subscribed
' handler fills in before the raise returns.
Imports Galnelio
Imports infraWinChart = Infragistics.Win.UltraWinChart

Namespace GUI.Warenkorb
Partial Public Class UserPreiskalkulation_PVscout
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame,
               Galnelio.Controls.IReloadable


#Region "Delegates definieren"
    ''' <summary>
    ''' The dictionary is a reference type, so handlers receive the same instance the raiser holds
    ''' rather than a copy.
    ''' </summary>
    Public Delegate Sub setPreiskalkulationWerteEventHandler(ByVal p_sender As Object, ByVal p_ZeilenExtras As Dictionary(Of Integer, List(Of String)), ByVal p_summe As Decimal, ByVal r_rabatt As Decimal)
    Public Event setPreiskalkulationWerte As setPreiskalkulationWerteEventHandler

    ''' <summary>
    ''' If no handler is attached, RaiseEvent does nothing and the caller's variable keeps whatever
    ''' value it held before the raise.
    ''' </summary>
    Public Delegate Sub getStuecklisteEventHandler(ByVal p_sender As Object, ByRef r_liste As Galnelio.Stueckliste.BillOfMaterials)
    Public Event getStueckliste As getStuecklisteEventHandler

    Public Delegate Sub getStuecklisteGesamtpreisEventHandler(ByVal p_sender As Object, ByRef r_StuecklisteGesamtpreis As Decimal, ByVal p_NeuBerechnen As Boolean)
    Public Event getStuecklisteGesamtpreis As getStuecklisteGesamtpreisEventHandler

    ''' <summary>
    ''' With several handlers attached, each runs in subscription order and writes to the same ByRef
    ''' variables, so the last handler's values win.
    ''' </summary>
    Public Delegate Sub getPreiskalkulationWerteEventHandler(ByVal p_sender As Object, ByRef r_ZeilenExtras As Dictionary(Of Integer, List(Of String)), ByRef r_summe As Decimal, ByRef r_rabatt As Decimal)
    Public Event getPreiskalkulationWerte As getPreiskalkulationWerteEventHandler

    Public Delegate Sub getAnlagengroesseByStuecklisteEventHandler(ByVal p_sender As Object, ByRef r_Anlagengroesse As Decimal)
    Public Event getAnlagengroesseByStueckliste As getAnlagengroesseByStuecklisteEventHandler

    ''' <summary>
    ''' Die Datenbankzeiger auf den obersten Repositorys der Calnovia- bzw. Unirac-Montagesysteme
    ''' </summary>
    Public Delegate Sub SetzeDatenbankenenAngebotdatenEventHandler(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Uses the standard EventArgs signature and carries no data, so handlers react only to the
    ''' signal itself.
    ''' </summary>
    Public Event SetzeDatenbankenenAngebotdaten As SetzeDatenbankenenAngebotdatenEventHandler
#End Region

#Region "Enums"

#End Region

#Region "Klassenspezifische Variablen"

#End Region

#Region "Properties"


#End Region

#Region "Bind Daten Zeichnung in Druckvorschau"

#End Region

#Region "addNaviButtonLeiste"

#End Region
        
#Region "Stückliste aktualisieren"
#End Region

#Region "Preiskalkulation aktualisieren"

#End Region

#Region "Load und Unload einer kompletten Druckvorlage"

#End Region


#Region "Legenden Symbole zweitschreiben"
#End Region

#Region "Querprofil, DBItem nachschlagen"

#End Region

#Region "Stücklisten den Projekten zuordnen"

#End Region

#Region "Projektsystembausteine"
#End Region

#Region "Menüpunkte + Pfeiltasten, Ansicht ändern"

#End Region


End Class
End Namespace
