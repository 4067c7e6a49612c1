''' <summary>
''' Basis der länderspezifischen Windkraftbeiwerte für Fachwerke.
''' </summary>
Class WindkraftbeiwertFachwerk

End Class
