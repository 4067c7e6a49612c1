Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class Dachobjekt

    Public Property Position_m As System.Drawing.PointF

    Public Property StartPunktVonUntenLinks_m As System.Drawing.PointF

    Public Property Position As System.Drawing.PointF

End Class

End Namespace
