' Adds position and size in mm to a roof beam; both stay at their defaults until written.
Imports Galnelio.Dachzeichnung.Controls

Namespace Controls

Partial Class Roofbeam

    Public Property Position_mm As Object

    Public Property Size_mm As System.Drawing.SizeF

End Class

End Namespace
