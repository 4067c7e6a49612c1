''' <summary>
''' Feste Farben der Dachzeichnung.
''' </summary>
Public Module Colors
    ''' <summary>Farbe der ersten Linie der Dacheinteilung.</summary>
    Public ReadOnly EinteilungFirst As System.Drawing.Color = System.Drawing.Color.Red
End Module
