Namespace Controls

Partial Class Rail

    ''' <summary>
    ''' Der senkrechte Modulabstand an der Schiene und das Standardmaß der Schiene (aus den Aufrufern in 008 geschrieben: eine
    ''' Schiene gilt als hochkant, wenn der Abstand das Standardmaß übersteigt); gehaltene Werte, 0 bis das Gestell sie setzt.
    ''' </summary>
    Public Property Modulabstand_Vertikal As Single
    Public Property Standarddimension As Single

End Class

End Namespace
