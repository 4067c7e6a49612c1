Imports Xunit

''' <summary>
''' Der CSV-Export der Stückliste (g_dlgMain_StartStuecklistenExport, ModPVscout.52): seine Zeilen
''' entstehen Spalte für Spalte in erzeugeZeileStueckliste, eine Zeile je Position.
''' </summary>
Public Class ExportTest

    Private Shared Function position(ByVal p_Artikel As Galnelio.Artikel.Artikel, ByVal p_Nummer As String, ByVal p_Text As String, ByVal p_Anzahl As Decimal) As Galnelio.Stueckliste.BillOfMaterialsItem
        p_Artikel.Artikelnummer = p_Nummer
        p_Artikel.Beschreibung1.Beschreibung_de_DE = p_Text
        Return New Galnelio.Stueckliste.BillOfMaterialsItem(-1, p_Anzahl, 1D, p_Artikel, 1)
    End Function

    ''' <summary>
    ''' Eine feste Stückliste (20 Module, 25 m Kabel ohne Einheit) gibt je Position eine Zeile mit
    ''' den eingestellten Spalten: Artikelnummer, Anzahl in Anführungszeichen, Bezeichnung ohne
    ''' Zeilenumbruch, Einheit (das Kabel bekommt Meter); POSITION gibt keine Spalte. Jede Zeile
    ''' beginnt mit ihrem ersten Wert, nicht mit einem Trennzeichen.
    ''' </summary>
    <Fact>
    Public Sub StuecklisteGibtJePositionEineZeile()
        Dim l_Kabel As New Galnelio.Artikel.Kabel
        l_Kabel.Einheit = Nothing
        Dim l_Positionen As New List(Of Galnelio.Stueckliste.BillOfMaterialsItem) From {
            position(New Galnelio.Artikel.Artikel, "M-300", "Modul 300 W", 20D),
            position(l_Kabel, "K-6", "Solarkabel" & vbCrLf & "6 mm²", 25D)}
        Dim l_Spalten As String() = {"ARTIKELNUMMER", "POSITION", "ANZAHL_STK", "BEZEICHNUNG", "EINHEIT"}

        ' wie die Schleife des Exports: alle Spalten einer Position, dann der Zeilenumbruch
        Dim l_Liste As String = ""
        For Each l_Position In l_Positionen
            For Each l_Spalte In l_Spalten
                ModPVscout.erzeugeZeileStueckliste(l_Liste, l_Spalte, ";", l_Position)
            Next
            l_Liste = l_Liste & Galnelio.Translations.C_NEWLINE
        Next

        Assert.Equal({"M-300;""20"";Modul 300 W;" & Galnelio.Typ.Unit.STUECK.ToString(),
                      "K-6;""25"";Solarkabel 6 mm²;" & Galnelio.Typ.Unit.METER_DREI_NKST.ToString(),
                      ""}, l_Liste.Split({Galnelio.Translations.C_NEWLINE}, StringSplitOptions.None))
    End Sub

End Class
