Imports PVscout.Gestellsystem
Imports Galnelio.Dachzeichnung.Controls
Imports Renvotro.Gestellsystem
Imports System.Math
Imports Renvotro.Gestellsystem.WindlastBerechnungen
Imports Sytezo.Translation
Namespace Renvotro.Modulfeld


  Partial Public Class TritonSuedAufstaenderung : Inherits StatischesModulfeld

  End Class
End Namespace
