Namespace Zenlalio.Dachzeichnung.Controls

    ''' <summary>
    ''' Abstand einer Generatoreinheit zur Nachbareinheit auf einer Seite. Die Werte steigen mit dem
    ''' Abstand; die TRICF-Modulfelder vergleichen sie mit &lt; und &gt;.
    ''' </summary>
    Public Enum EnumStatusAbstaende
        Unbekannt
        Normal
        Kleiner1Meter
        GleichModulEinheitAbmessung
        Groesser1MeterKleinerGleich5Meter
        Groesser5Meter
    End Enum

End Namespace
