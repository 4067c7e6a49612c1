Partial Public Class UserRoofComplete

    ''' <summary>Ob beim nächsten Aktivieren der Dachzeichnung neu generiert wird (aus den Aufrufern in 008 geschrieben): gehaltener Wert.</summary>
    Public Property Generieren As Boolean

    ''' <summary>Ob zu den Modulen dieses Dachs schon eine Auslegung besteht (dann wird vor dem Verwerfen gefragt): gehaltener Wert, nein bis die Auslegung ihn setzt.</summary>
    Public Property AuslegungVorhanden As Boolean

End Class
