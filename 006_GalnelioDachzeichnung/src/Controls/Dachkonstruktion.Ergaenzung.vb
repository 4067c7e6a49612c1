Imports Galnelio.Dachzeichnung.Controls

Namespace Controls

Partial Class Dachkonstruktion

    Public Property GetRealPosition As System.Drawing.Point()

    Public Shared Property SPARRENDACH As Global.Galnelio.Typ.Dachkonstruktion

    Public Shared Property PFETTENDACH As Global.Galnelio.Typ.Dachkonstruktion

    Public Sub initEntsprechendKontextMenü()
    End Sub

    Public Property GetSizeFinDrawing As System.Drawing.SizeF

    Public Sub SetSizeFinDrawing(ByVal p1 As System.Drawing.SizeF)
    End Sub

    Public Property Achse_cm As Integer

    Public Property AusrichtungVertikal As Boolean

    Public Property IsSelected As Boolean

    Public Property VertikaleDkAusrichtung As Boolean

    Public Sub DachkonstruktionZeichnen()
    End Sub

    Public Property Oben_cm As Object

    Public Property Location_cm As Object

    Public Property Nummer As Integer

    Public Property GetAuskragungVorne_m As Single

    Public Property GetAuskragungLinks_cm As Single

    Public Sub ReCreateGraphicsPath_inPixel_zurAenderungDerTitelzeileRelativZumVaterelement()
    End Sub

    Public Sub updateLocation(ByVal p1 As Boolean)
    End Sub

    Public Property getObererSchnittPunkt_cm As Single

    Public Property getRechterSchnittPunkt_cm As Single

    Public Property getLinkerSchnittPunkt_cm As Single

    Public Property getUntererSchnittPunkt_cm As Integer

    Public Property Nr As Integer

    Public Property Sichtbar As Boolean

    Public Sub Berechnen()
    End Sub

    Public Property Left_mm As Single

    Public Property Right_mm As Single

    Public Property Image As System.Drawing.Image

    Public Property Groesse As System.Drawing.SizeF

    Public Property isPfette As Boolean

    Public Property Bearbeitbar As Boolean


End Class

End Namespace
