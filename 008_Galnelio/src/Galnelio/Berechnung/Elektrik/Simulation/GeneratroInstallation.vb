Namespace Galnelio.Berechnung.Elektrik.Simulation

    ''' <summary>Die Art der Generatoranlage je MPP-Tracker, wie die Ertragsberechnung sie an die Simulation gibt.</summary>
    Public Enum GeneratroInstallation
        None = 0
        Netzgekoppelte_Photovoltaikanlage
        ''' <summary>Auslegung einer Anlage, deren Größe schon feststeht (die Erzeugungsabschätzung des Speichers).</summary>
        AUSLEGUNG_BEI_BEKANNTER_ANLAGENGROESSE
    End Enum

End Namespace
