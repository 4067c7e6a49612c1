''' <summary>
''' Basis der länderspezifischen Lastgruppen (Kombinationsbeiwerte nach EN 1990 A1.2.1.2).
''' </summary>
Class LastGruppe

End Class
