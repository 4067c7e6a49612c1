Namespace Galnelio.Auslegung

    ''' <summary>
    ''' Datensatz einer Verschaltung für die Auslegung: ein Wechselrichter mit seinen
    ''' Anschlussklemmen (Stränge und Module je MPP-Tracker) und dem berechneten Ertrag.
    ''' Hält nur die Felder, die Kombination.Data liest.
    ''' </summary>
    Public Class Verschaltung
        Public Property Wechselrichter As Global.PVscout.Artikel.Wechselrichter
        Public Property ArrAnschlussklemmen As Galnelio.Auslegung.Anschlussklemme.DataList
        Public Property EnergieErtrag_kWh As Double
        Public Property EnergieErtrag_Gedaempft_kWh As Double
    End Class

End Namespace
