Imports Galnelio.Controls.StatusMonitor

Partial Public Class FrmArtikelAnzahlAendern
    Inherits FrmBase

    ''' <summary>
    ''' Der Dialog über p_Parent, der die Anzahl eines Artikels der Stückliste ändert: Hersteller und
    ''' Bezeichnung werden gezeigt, p_Anzahl und p_Verpackungseinheit sind die Startwerte,
    ''' p_addArtikel übernimmt die Änderung für p_Artikelnummer (buOk_Click).
    ''' </summary>
    Public Sub New(ByVal p_Parent As Form, ByVal p_Title As String, ByVal p_Hersteller As String, ByVal p_Bezeichnung As String, ByVal p_Einheit As String, ByVal p_Anzahl As Integer, ByVal p_Verpackungseinheit As Decimal, ByVal p_addArtikel As addArtikelHinzufuegen, ByVal p_Artikelnummer As String)
        MyBase.New(p_Parent, p_Title)

        InitializeComponent()

        m_addArtikel = p_addArtikel
        m_artikelnummer = p_Artikelnummer
        ' buOk_Click takes the count typed less m_verpakungseinheit as the change of the count, and the
        ' packaging field less m_Startanzahl as that of the packaging unit: they hold the count and the unit.
        m_Startanzahl = p_Verpackungseinheit
        m_verpakungseinheit = p_Anzahl
        m_OrginalVPE = CInt(p_Verpackungseinheit)

        labArtikelHersteller.Value = p_Hersteller
        labBezeichnung.Value = p_Bezeichnung
        tbArtikelanzahl.TextKeyValue = CStr(p_Anzahl)
        tbVerpackungseinheit.setValueInBaseUnit(p_Verpackungseinheit)

        objLeerEingabe = New Objekt(Message.FALSCHEEINGABE_NUMMER_MISSED_STD, Farbe.TECHOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
        objEingabeZuHoch = New Objekt(Message.FALSCHEEINGABE_NUMMER_ZU_GROSS, Farbe.TECHOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)
        objFalscheEingabe = New Objekt(Message.FALSCHEEINGABE_NUMMER_STD, Farbe.TECHOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS)

        initHandler()
    End Sub

End Class
