Partial Public Module ModPVscout

    ' Hardware-IDs dieses Rechners, von HardwareIDsEinlesen (Splash) gefüllt und bei der Lizenzprüfung verglichen.
    Public g_strRechnerID1_ProcessorID As String = String.Empty
    Public g_strRechnerID2_MotherboardSerialNumber As String = String.Empty
    Public g_strRechnerID3_LogicalDiskVolumeSerialNumber As String = String.Empty

    ''' <summary>
    ''' Seite der Aktivierung (deutsch). Die Adressen des Programms sind verborgen: Einstellung
    ''' "ServerAdresse" in den appSettings der .config des Programms, sonst dieser Rechner.
    ''' </summary>
    Public ReadOnly Property URL_AKTIVIERUNG_LANDANEX_DE As String
        Get
            Return getAktivierungsAdresse()
        End Get
    End Property

    ''' <summary>
    ''' Seite der Aktivierung (englisch), wie URL_AKTIVIERUNG_LANDANEX_DE.
    ''' </summary>
    Public ReadOnly Property URL_AKTIVIERUNG_LANDANEX_EN As String
        Get
            Return getAktivierungsAdresse()
        End Get
    End Property

    Private Function getAktivierungsAdresse() As String
        Dim l_Adresse As String = System.Configuration.ConfigurationManager.AppSettings("ServerAdresse")
        If String.IsNullOrEmpty(l_Adresse) Then l_Adresse = "http://127.0.0.1:8765/"
        Return l_Adresse
    End Function

End Module
