Namespace Galnelio.Berechnung.Elektrik.Simulation

    ''' <summary>Die Art der Generatoranlage je MPP-Tracker, wie die Ertragsberechnung sie an die Simulation gibt.</summary>
    Public Enum GeneratroInstallation
        None = 0
        Netzgekoppelte_Photovoltaikanlage
    End Enum

End Namespace
