Namespace Galnelio.Berechnung.Elektrik.Lastprofil
    ''' <summary>
    ''' Die Verbrauchslastgänge (Vorlagen) eines Jahres
    ''' </summary>
    <Serializable()> _
    Public Class Lastprofil_Datasets
        Public Property Jahr As String
        Public Property ArrayLastprofil As Lastprofil_Data()

        ''' <summary>Die Lastgänge des Jahres (ArrayLastprofil), wie der Lastgangimport sie setzt.</summary>
        Public Property Lastprofil As Lastprofil_Data()
            Get
                Return ArrayLastprofil
            End Get
            Set(value As Lastprofil_Data())
                ArrayLastprofil = value
            End Set
        End Property

        ''' <summary>Die Lastgänge des Jahres (ArrayLastprofil), wie die Verbrauchsseite sie liest (UserVerbrauch.3, initStandardProfile).</summary>
        Public ReadOnly Property Lastprofil_Data As Lastprofil_Data()
            Get
                Return ArrayLastprofil
            End Get
        End Property
    End Class
End Namespace
