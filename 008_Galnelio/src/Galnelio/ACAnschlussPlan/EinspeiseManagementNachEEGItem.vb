' Pairs an EinspeiseManagementNachEEGRealisierung value with an article-number string for each of
' three size bands: Kleiner30kWp, Kleiner100kWp and Ab100kWp.
Namespace Galnelio.ACAnschlussplan

    Public Class EinspeiseManagementNachEEGItem

        Public Property Kleiner30kWp As EinspeiseManagementNachEEGRealisierung
        Public Property Kleiner30kWpArtikelnummer As String
        Public Property Kleiner100kWp As EinspeiseManagementNachEEGRealisierung
        Public Property Kleiner100kWpArtikelnummer As String
        Public Property Ab100kWp As EinspeiseManagementNachEEGRealisierung
        Public Property Ab100kWpArtikelnummer As String

    End Class

End Namespace
