Namespace Galnelio.ACAnschlussPlan

    ''' <summary>
    ''' Wie ein Wechselrichter das Einspeisemanagement nach EEG umsetzt: gar nicht, intern ohne
    ''' Zubehör oder mit einem Zubehörartikel.
    ''' </summary>
    Public Enum EinspeiseManagementNachEEGRealisierung
        NichtMoeglich
        InternOhneZubehoer
        Zubehoer
    End Enum

End Namespace
