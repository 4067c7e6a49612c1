' A cart page in the main frame that lets the user enter up to five extra products with prices on
' top of a calculated system price. When the frame activates it, the control enables itself,
' clears its inputs and totals, and calls berechnePreise. Deactivating it calls the empty ResetMe
' and disables the control. SaveMe gathers the extra price list and raises
' setPreiskalkulationWerte with the system size and surcharge parsed from their texts. The other
' events let the host supply parts lists, sizes and totals.
Imports Galnelio
Imports Galnelio.Navigation
Imports Galnelio.Artikel
Namespace GUI.Warenkorb
''' <summary>
''' Modul zur Erstellung eines Angebotes.
''' </summary>
Partial Public Class UserPreiskalkulation_WelroNo
    Inherits Galnelio.UserControl
    Implements IControlUserMainFrame
    Implements Controls.IReloadable

    Friend WithEvents lblAnlagenpreisVerkauf_Wert_Euro As Galnelio.Controls.LabelMaskedLanguage
    Friend WithEvents txtRabatt As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents labRabattEinheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblEndpreisEinheit As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblEndpreisText As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblEndpreis As Galnelio.Controls.LabelMaskedLanguage

    ' ===================================================================================
    ' = Methodendeklaration 
    ' ===================================================================================
#Region "METHODENDEKLARIONEN"
    ''' <summary>
    ''' ReloadMe runs before berechnePreise, so the calculation starts from empty extra-price
    ''' fields. The two width settings are applied again on every activation.
    ''' </summary>
    Public Overridable Sub setAktiv() Implements IControlUserMainFrame.setAktiv
        Me.Enabled = True
        Me.ReloadMe()
        Me.berechnePreise()
        Me.lblGesamtaufpreis_Einheit.Width = 497
        Me.lblGesamtaufpreis_Wert_Euro.Width = 497
    End Sub
    ''' <summary>
    ''' Because ResetMe does nothing, deactivating only disables the control and leaves the
    ''' displayed values in place until the next setAktiv clears them.
    ''' </summary>
    Protected Sub setDeaktiv()
        Me.ResetMe()
        Me.Enabled = False
    End Sub
    Private Sub IControlUserMainFrame_setDeaktiv() Implements IControlUserMainFrame.setDeaktiv
        Me.setDeaktiv()
    End Sub

    ''' <summary>
    ''' Always returns True, so this page never blocks leaving it.
    ''' </summary>
    Public Function allowToNavigate() As Boolean Implements IControlUserMainFrame.allowToNavigate
        Return True
    End Function
    Public Overridable Function getDescription() As Controls.StatusMonitor.Message Implements IControlUserMainFrame.getDescription
        Return Galnelio.Controls.StatusMonitor.Message.DESCPREISKALKULATION
    End Function


    Public Function showMenuItemMehrereDaecher() As Boolean Implements IControlUserMainFrame.showMenuItemMehrereDaecher
        Return False
    End Function

    ''' <summary>
    ''' Control names are built by appending 1 to 5 to txtProduktName and txtPreisName, for example
    ''' txtPreisName &amp; 3. The search also covers nested containers inside pnlZusatzpreise.
    ''' </summary>
    Public Sub ReloadMe() Implements Galnelio.Controls.IReloadable.ReloadMe
        Dim ctlProdukt As Control
        Dim ctlPreis As Control
        For i As Integer = 1 To 5
            ctlProdukt = Nothing
            ctlProdukt = Me.pnlZusatzpreise.Controls.Find(txtProduktName & i, True)(0)
            ctlPreis = Nothing
            ctlPreis = Me.pnlZusatzpreise.Controls.Find(txtPreisName & i, True)(0)
            If ctlProdukt IsNot Nothing Then
                CType(ctlProdukt, Galnelio.Controls.TextBoxMaskedLanguage).Text = ""
            End If
            If ctlPreis IsNot Nothing Then
                CType(ctlPreis, Galnelio.Controls.TextBoxMaskedLanguage).Text = ""
            End If
        Next
        ' The size, extra-cost and total labels are also emptied, so any total shown later comes
        ' from a new calculation.
        Me.lblAnlagengroesse_Wert_kWp.Text = ""
        Me.lblZusatzkosten_Wert_Euro.Text = ""
        Me.lblGesamtaufpreis_Wert_Euro.Text = ""
    End Sub

    Public Sub ResetMe() Implements Galnelio.Controls.IReloadable.ResetMe
    End Sub

    Public Sub SaveMe() Implements Galnelio.Controls.IReloadable.SaveMe
        Dim auswahlListen As Dictionary(Of Integer, List(Of String)) = getZusatzpreisListe()
        ' CDbl converts using the current culture, so both texts must hold numbers when SaveMe
        ' runs.
        RaiseEvent setPreiskalkulationWerte(auswahlListen, CDbl(Me.lblAnlagengroesse_Wert_kWp.Text), CDbl(Me.txtAufpreis.Text))
    End Sub


#End Region

#Region "Properties"
    ''' <summary>
    ''' EVENT TO UPDATE DIE WARENKORBPREISKALKULATION
    ''' </summary>
    Public Event setPreiskalkulationWerte As setPreiskalkulationWerteEventHandler
    Public Event getPreiskalkulationWerte As getPreiskalkulationWerteEventHandler
    Public Event getStueckliste As getStuecklisteEventHandler
    Public Event getAnlagengroesseByStueckliste As getAnlagengroesseByStuecklisteEventHandler
    Public Event getStuecklisteGesamtpreis As getStuecklisteGesamtpreisEventHandler


#End Region
End Class
End Namespace
