Imports Galnelio.Dachzeichnung.Controls

Partial Class Farbeinstellungen

    Public Property getFarbeDach As System.Drawing.Color

    Public Property getFarbeFlachdach As System.Drawing.Color

    Public Property getFarbeFassade As System.Drawing.Color

    Public Property getFarbeDachLinie As System.Drawing.Color

    Public Property getFarbeFlachdachLinie As System.Drawing.Color

    Public Property getFarbeFassadeLinie As System.Drawing.Color

    Public Property getFarbeDachkonstruktion As System.Drawing.Color

    Public Property getFarbePV As System.Drawing.Color

    Public Property getFarbePVLinie As Object

    Public Property getFarbeDachobjekt As System.Drawing.Color

End Class
