Namespace PVscout.BaseGestellsystem

    ' Aus dem Aufrufer (Obrotor.ReadXmlSelect): die Lage und das Raster der Felderbelegung, wie sie
    ' die Attribute X, Y und Raster eines "Element"-Knotens angeben.
    Partial Public Class Obrotor

        Public Property X As Double
        Public Property Y As Double
        Public Property Raster As Double

    End Class

End Namespace
