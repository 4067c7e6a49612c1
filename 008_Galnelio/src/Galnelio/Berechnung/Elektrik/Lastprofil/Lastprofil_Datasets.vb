Namespace Galnelio.Berechnung.Elektrik.Lastprofil
    ''' <summary>
    ''' Die Verbrauchslastgänge (Vorlagen) eines Jahres
    ''' </summary>
    <Serializable()> _
    Public Class Lastprofil_Datasets
        Public Property Jahr As String
        Public Property ArrayLastprofil As Lastprofil_Data()
    End Class
End Namespace
