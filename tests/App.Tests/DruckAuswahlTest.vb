Imports System.IO
Imports System.Xml.Serialization
Imports Xunit

''' <summary>
''' Die Auswahl der zu druckenden Teile, wie das Projekt sie speichert (XML) und wieder liest.
''' </summary>
Public Class DruckAuswahlTest

    <Fact>
    Public Sub ZweiTeileGewaehlt_GespeichertUndGelesen()
        Dim auswahl As New DruckAuswahl()
        auswahl.setAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungPVGenerator, True)
        auswahl.setAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteMaterialliste, True)
        auswahl.setAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeMonitoring, False)

        Dim serializer As New XmlSerializer(GetType(DruckAuswahl))
        Dim text As New StringWriter()
        serializer.Serialize(text, auswahl)
        Dim gelesen As DruckAuswahl = DirectCast(serializer.Deserialize(New StringReader(text.ToString())), DruckAuswahl)

        Assert.True(gelesen.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungPVGenerator))
        Assert.True(gelesen.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteMaterialliste))
        ' Abgewählt und nie gesetzt lesen sich gleich; gezählt wird nur die Abwahl.
        Assert.False(gelesen.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeMonitoring))
        Assert.False(gelesen.getAuswahl(DruckAuswahl.enumWasIstZuDrucken.DruckeZusammenfassung))
        Assert.Equal(2, gelesen.countTrue())
        Assert.Equal(1, gelesen.countFalse())
        Assert.True(DruckAuswahl.Equals(auswahl, gelesen))
    End Sub

End Class
