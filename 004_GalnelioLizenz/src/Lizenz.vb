Imports System.Xml.Serialization

''' <summary>
''' Die Lizenz eines Programms auf einem Rechner: Seriennummer, Schlüssel (Antwort des Servers),
''' die drei Hardware-IDs, Stufe und Update-Berechtigung. Wird als XML-Datei gespeichert.
''' </summary>
Public Class Lizenz

    Public Enum enumlizenzArt
        lizenzArt_Online_Aktivierung
        lizenzArt_Offline_Aktivierung
    End Enum

    Public Property SoftwareName As String
    Public Property SoftwareVersion As String
    Public Property MaxSoftwareName As String
    Public Property MaxSoftwareVersion As String
    Public Property SoftwareLevel As Integer
    Public Property UpdateBerechtigt As Boolean
    Public Property LizenzArt As enumlizenzArt
    Public Property dateOfActivation As Date
    Public Property AktualisierungsDatum As Date
    Public Property ServerAntwort As String
    Public Property Seriennummer As String
    Public Property Win32_Processor_ProcessorId As String
    Public Property Win32_BaseBoard_SerialNumber As String
    Public Property Win32_LogicalDisk_VolumeSerialNumber As String

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Lizenz aus einer Online-Aktivierung; p_MaxSoftwareVersion ist die höchste lizenzierte Version (leer: keine Grenze).
    ''' </summary>
    Public Sub New(ByVal p_SoftwareName As String, ByVal p_SoftwareVersion As String, ByVal p_Level As Integer, ByVal p_UpdateBerechtigt As Boolean,
                   ByVal p_Datum As Date, ByVal p_ServerAntwort As String, ByVal p_Seriennummer As String,
                   ByVal p_CPU As String, ByVal p_Motherboard As String, ByVal p_HDD1 As String, ByVal p_MaxSoftwareVersion As String)
        Me.New(p_SoftwareName, p_Level, p_UpdateBerechtigt, p_Datum, p_ServerAntwort, p_Seriennummer, p_CPU, p_Motherboard, p_HDD1)
        Me.SoftwareVersion = p_SoftwareVersion
        Me.MaxSoftwareName = p_SoftwareName
        Me.MaxSoftwareVersion = p_MaxSoftwareVersion
    End Sub

    Public Sub New(ByVal p_SoftwareName As String, ByVal p_Level As Integer, ByVal p_UpdateBerechtigt As Boolean,
                   ByVal p_Datum As Date, ByVal p_ServerAntwort As String, ByVal p_Seriennummer As String,
                   ByVal p_CPU As String, ByVal p_Motherboard As String, ByVal p_HDD1 As String)
        Me.New(p_SoftwareName, enumlizenzArt.lizenzArt_Online_Aktivierung, p_UpdateBerechtigt, p_Datum, p_ServerAntwort, p_Seriennummer, p_CPU, p_Motherboard, p_HDD1)
        Me.SoftwareLevel = p_Level
    End Sub

    Public Sub New(ByVal p_SoftwareName As String, ByVal p_LizenzArt As enumlizenzArt, ByVal p_UpdateBerechtigt As Boolean,
                   ByVal p_Datum As Date, ByVal p_ServerAntwort As String, ByVal p_Seriennummer As String,
                   ByVal p_CPU As String, ByVal p_Motherboard As String, ByVal p_HDD1 As String)
        Me.SoftwareName = p_SoftwareName
        Me.LizenzArt = p_LizenzArt
        Me.UpdateBerechtigt = p_UpdateBerechtigt
        Me.dateOfActivation = p_Datum
        Me.AktualisierungsDatum = p_Datum
        Me.ServerAntwort = p_ServerAntwort
        Me.Seriennummer = p_Seriennummer
        Me.Win32_Processor_ProcessorId = p_CPU
        Me.Win32_BaseBoard_SerialNumber = p_Motherboard
        Me.Win32_LogicalDisk_VolumeSerialNumber = p_HDD1
    End Sub

#Region "Datei"
    ''' <summary>
    ''' Liest eine Lizenzdatei; Nothing, wenn es die Datei nicht gibt. Eine unlesbare Datei ergibt LicenseNotValid.
    ''' </summary>
    Public Shared Function fromFile(ByVal p_Dateiname As String) As Lizenz
        If Not IO.File.Exists(p_Dateiname) Then Return Nothing
        Try
            Return LadeXml(Of Lizenz)(p_Dateiname)
        Catch ex As System.Exception
            Throw New LicenseNotValid()
        End Try
    End Function

    ''' <summary>
    ''' Schreibt die Lizenz als XML-Datei; False, wenn sie nicht geschrieben werden konnte.
    ''' </summary>
    Public Function toFile(ByVal p_Dateiname As String) As Boolean
        Try
            Using l_Writer As New IO.StreamWriter(p_Dateiname, False, System.Text.Encoding.UTF8)
                Dim l_Serializer As New XmlSerializer(GetType(Lizenz))
                l_Serializer.Serialize(l_Writer, Me)
            End Using
            Return True
        Catch ex As System.Exception
            Return False
        End Try
    End Function
#End Region

#Region "Prüfung"
    ''' <summary>
    ''' Prüft einen Schlüssel offline gegen Seriennummer und Hardware-IDs. Die Regel, nach der ein
    ''' Schlüssel gültig wäre, ist nicht Teil des Programms: es wird kein Schlüssel angenommen.
    ''' </summary>
    Public Shared Function isValid(ByVal p_Key As String, ByVal p_Seriennummer As String, ByVal p_CPU As String,
                                   ByVal p_Motherboard As String, ByVal p_HDD1 As String) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' True, wenn die Lizenz zum Produkt passt und ihr Schlüssel für diesen Rechner gilt.
    ''' </summary>
    Public Function checkForValidLicense(ByVal p_SeriennummerMuster As String, ByVal p_Produkt As String,
                                         ByVal p_HDD1 As String, ByVal p_Motherboard As String, ByVal p_CPU As String) As Boolean
        Return fitsTo(p_Produkt) AndAlso isValid(Me.ServerAntwort, Me.Seriennummer, p_CPU, p_Motherboard, p_HDD1)
    End Function

    Public Function fitsTo(ByVal p_SoftwareName As String) As Boolean
        Return String.Equals(Me.SoftwareName, p_SoftwareName, StringComparison.OrdinalIgnoreCase)
    End Function
#End Region

#Region "Verborgene Texte"
    ''' <summary>
    ''' Entschlüsselt nichts: gibt die Nummer des Textes als Text zurück, als gültiger XML-Name (XmlConvert.EncodeLocalName),
    ''' denn elmenias zweilagiges System schreibt seine Elemente unter ihm.
    ''' </summary>
    Public Shared Function getLokalisierteText(ByVal p_Nummer As Integer) As String
        Return Global.System.Xml.XmlConvert.EncodeLocalName(CStr(p_Nummer))
    End Function

    ''' <summary>
    ''' Entschlüsselt nichts: gibt die Nummer der Id als Text zurück.
    ''' </summary>
    Public Shared Function getLokalisierteLizenzId(ByVal p_Nummer As Integer) As String
        Return CStr(p_Nummer)
    End Function
#End Region

#Region "Setzen"
    Public Sub setSoftware(ByVal p_SoftwareName As String, ByVal p_SoftwareVersion As String)
        Me.SoftwareName = p_SoftwareName
        Me.SoftwareVersion = p_SoftwareVersion
    End Sub

    Public Sub setMaxSoftware(ByVal p_SoftwareName As String, ByVal p_SoftwareVersion As String)
        Me.MaxSoftwareName = p_SoftwareName
        Me.MaxSoftwareVersion = p_SoftwareVersion
    End Sub

    Public Sub setLevel(ByVal p_Level As Integer)
        Me.SoftwareLevel = p_Level
    End Sub

    Public Sub setUpdateBerechtigt(ByVal p_UpdateBerechtigt As Boolean)
        Me.UpdateBerechtigt = p_UpdateBerechtigt
    End Sub

    ''' <summary>
    ''' Setzt das Datum der letzten Online-Prüfung.
    ''' </summary>
    Public Sub refresh(ByVal p_Datum As Date)
        Me.AktualisierungsDatum = p_Datum
    End Sub
#End Region

End Class
