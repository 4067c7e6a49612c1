''' <summary>
''' Die Farben der Reihen im Speicherdiagramm (Ladung, Abgabe, PV, Fehlbetrag, Verbrauch, Wärmepumpe), aus den Aufrufern in
''' UserPVSpeicherPraesentation geschrieben: gehaltene Werte, leer (Color.Empty), bis das Farbschema sie setzt; keine Farbe
''' ist hier erfunden.
''' </summary>
Friend Module ColorWerte
    Public columnSeries_Load As System.Drawing.Color
    Public columnSeries_WStationNetzAbzug As System.Drawing.Color
    Public columnSeries_PV As System.Drawing.Color
    Public columnSeries_Fehl As System.Drawing.Color
    Public columnSeries_Verbrauch As System.Drawing.Color
    Public columnSeries_WP As System.Drawing.Color
End Module
