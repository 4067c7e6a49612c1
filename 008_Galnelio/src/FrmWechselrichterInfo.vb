' Fills an inverter info dialog from a Verschaltung and then shows it modally. The showDialog
' overload runs initData first, so every label is set before the form opens. Each label gets a
' localized caption from getText, a unit and a formatted value.
Imports Galnelio.Sprache
Imports Galnelio.Controls
Imports Galnelio.Interface.Elektrik
Imports Galnelio.Auslegung
Imports Galnelio.Globals

Public Class FrmWechselrichterInfo

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

    End Sub


    ''' <summary>
    ''' Power values are stored in W or VA and divided by 1000 for display, so 5000 W shows as 5.
    ''' </summary>
    Private Sub initData(pVerschaltung As Verschaltung)
        labNennleistungDC.setDescription(getText(10251))
        labNennleistungDC.setUnit(getText(10252))
        labNennleistungDC.setValue(pVerschaltung.Wechselrichter.PdcNenn_W / 1000, Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen)

        ' The maximum AC power label is filled only when DC nominal power exceeds AC nominal
        ' power. For example, 6000 W against 5000 VA fills it, while 5000 against 5000 leaves
        ' labMaxACLeistung unchanged.
        If pVerschaltung.Wechselrichter.PdcNenn_W > pVerschaltung.Wechselrichter.PacNenn_VA Then
            labNennleistungAC.setDescription(getText(10253))
            labNennleistungAC.setUnit(getText(10252))
            labNennleistungAC.setValue(pVerschaltung.Wechselrichter.PacNenn_VA / 1000, Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen)
            labMaxACLeistung.setDescription(getText(10266))
            labMaxACLeistung.setUnit(getText(10252))
            labMaxACLeistung.setValue(pVerschaltung.Wechselrichter.PacMax_VA / 1000, Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen)
        Else
            labNennleistungAC.setDescription(getText(10253))
            labNennleistungAC.setUnit(getText(10252))
            labNennleistungAC.setValue(pVerschaltung.Wechselrichter.PacNenn_VA / 1000, Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen)
        End If
        labSchutzart.setDescription(getText(10254))
        labSchutzart.setUnit("IP")
        labSchutzart.setValue(pVerschaltung.Wechselrichter.SchutzartIP, Enums.Maske.ZahlOhneNachkommaStellen)
        labMaxWirkungsgrad.setDescription(getText(10268) & " (" & getText(10269) & ")")
        labMaxWirkungsgrad.setUnit("%")
        ' EtaMax_Absolute is a fraction, so 0.975 is shown as 97.5 %.
        labMaxWirkungsgrad.setValue(pVerschaltung.Wechselrichter.EtaMax_Absolute * 100, Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen)
        labWechselrichterherstellerWert.Text = pVerschaltung.Wechselrichter.Hersteller
        ' Typ must start with Hersteller plus one separator character, which are cut off:
        ' Hersteller "ABC" and Typ "ABC X-5000" give "X-5000". A shorter Typ throws
        ' ArgumentOutOfRangeException.
        labWechselrichtertypWert.Text = pVerschaltung.Wechselrichter.Typ.Substring(pVerschaltung.Wechselrichter.Hersteller.Length + 1, pVerschaltung.Wechselrichter.Typ.Length - pVerschaltung.Wechselrichter.Hersteller.Length - 1)
    End Sub


    ''' <summary>
    ''' initData must run before MyBase.showDialog, because the base call blocks until the dialog
    ''' closes.
    ''' </summary>
    Public Overloads Sub showDialog(pVerschaltung As Verschaltung)
        initData(pVerschaltung)
        MyBase.showDialog()
    End Sub


End Class
