' Shows the results of a PV storage design in a user control, as one part of a partial class. The
' fields hold the group box, value labels, scroll panels and buttons that present totals, ratios
' and battery figures. setLanguage translates the control's texts. setAktiv, called through the
' navigation interface, keeps the control and several buttons hidden, raises an event that hands
' out a callback for writing project values onto the GUI, and then sets fixed sizes and positions.
Imports Galnelio.Controls.SpaltenControl
Imports Galnelio.Windows.Forms
Imports Galnelio.Datenspeicher
Imports Galnelio.Projektdaten
Imports Galnelio.NeueProjekt
Imports Galnelio.Anlagendaten
Imports Galnelio.Forms
Imports Galnelio.Navigation
Imports Galnelio.Wechselrichter
Imports Galnelio.Verschattung
Imports Galnelio.Statik
Imports Galnelio.Helper
Imports Galnelio.Controls

Namespace GUI.PVSpeicher
Partial Public Class UserPVSpeicherErgebnis
    Inherits Galnelio.UserControl

    ''' <summary>
    ''' Declaring the controls WithEvents lets handlers bound with Handles clauses follow whichever
    ''' instance is assigned to each field.
    ''' </summary>
    Protected WithEvents grpAuslegungErgebnis As Galnelio.Controls.GroupBoxLanguage
    Protected WithEvents labHelpMessage As Galnelio.Controls.LabelLanguage
    Protected WithEvents labGesamtLeistung As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents labPhasenschieflast As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents labLeistungsverhaeltnis As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents labPR As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents labSpezErtrag As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents labAnzahlWR As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents labAnzahlModule As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents labCosPhi As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents pScrollerForItems As Galnelio.Controls.Panel
    Protected WithEvents pDummyScrollingInner As Galnelio.Controls.Panel
    ''' <summary>
    ''' Protected Friend makes these two buttons reachable from other code in the same assembly, not
    ''' only from subclasses.
    ''' </summary>
    Protected Friend WithEvents btnDiagramm_Ertrag As Galnelio.Controls.ButtonLanguage
    Protected Friend WithEvents btnAkkuPie As Galnelio.Controls.ButtonLanguage
    Protected WithEvents labErtragOhneAriegelung As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents labAkkuIntegriert As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents labAutarkiequote As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents labEigenverbrauchsquote As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents labAkkuGroesse As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents labAkkuTyp As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents labAkkuHersteller As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Protected WithEvents labGesamtertrag As Galnelio.Controls.LabelDescriptionValueUnitLanguage

#Region "Properties"
    ''' <summary>
    ''' Passes the whole control to the language file, which translates its texts.
    ''' </summary>
    Public Overrides Sub setLanguage()
        CtlSprache.SprachDatei.Translate(Me)
    End Sub
#End Region

#Region "Public Methods"

    Public Overridable Sub setAktiv() Implements Galnelio.Navigation.IControlUserMainFrame.setAktiv

        ' The control stays hidden through the value writing and layout below, and this method
        ' never makes it visible again.
        Me.Visible = False
        btnAkkuPie.Visible = False
        btnDetailsOhneAkku.Visible = True
        btnDetailsOhneAkku.Visible = False
        Me.Visible = False
        btnAkkuPie.Visible = False
        ' The event carries a delegate to schreibeWerteAufGui, so a handler can call back into
        ' this control to fill in the values.
        RaiseEvent schreibeProjektWerteAufDieGui(Me, New schreibeWerte(AddressOf schreibeWerteAufGui))
        ' Positions and sizes are fixed pixel values. Both buttons share top 170 so they sit on
        ' one row.
        labHelpMessage.Width = 210
        labHelpMessage.Height = 35
        labHelpMessage.Left = 31
        grpAuslegungErgebnis.Text = ""
        panAkkuErgebniss.Height = 70
        btnDetailsMitAkku.Top = 170
        btnDiagramm_Ertrag.Top = 170
        btnDiagramm_Ertrag.Width = 210
        ' AutoScroll adds scroll bars when the control is smaller than this fixed layout.
        Me.AutoScroll = True
        ' Moves the button to the top of the z-order so it draws above any sibling it overlaps.
        btnDetailsOhneAkku.BringToFront()

    End Sub
#End Region

End Class
End Namespace
