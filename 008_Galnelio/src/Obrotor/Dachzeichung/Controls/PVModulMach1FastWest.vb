Imports System.Drawing.Drawing2D
Imports Galnelio
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Controls

Namespace Obrotor.Dachzeichung.Controls
''' <summary>
''' Kontrolle für die Anzeige der Symbole
''' </summary>
Public Class PVModulMach1FastWest
  Inherits PVModul

End Class

End Namespace
