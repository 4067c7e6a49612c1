' Declares the public class FrmPVGeneratorInfo with an empty body, which adds no fields, methods
' or logic of its own and keeps no state.
Imports Galnelio.Interface.Auslegung
Imports Galnelio.Interface.Tools
Imports Galnelio.Lastberechnung
Imports Galnelio.Interface.Statik
Imports Galnelio.Auslegung
Imports Galnelio.Berechnung.VoruntersuchungModule
Imports Galnelio.Berechnung
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Druck
Imports Galnelio.Forms
Imports Galnelio.Artikel
Imports Galnelio.Interface.Artikel
Imports PVScout.Sprache.Sprache

Public Class FrmPVGeneratorInfo

End Class
