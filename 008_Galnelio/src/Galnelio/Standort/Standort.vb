' Holds one site record for a partial Standort class: a four-part location code, values for
' irradiation, module temperature, and snow and wind load, and custom XML serialization. The
' XmlSerializer calls ReadXml. ReadXml first tries to fill the code parts through
' readSchluesseltabellen and getKlartextStream using the shared PfadStandorte, then reads
' attributes and hands child content to ReadSTDXmlData and an optional Lieferant. WriteXml writes
' the matching attributes plus the supplier element. The constructor has to run before ReadXml,
' because it sets PfadStandorte, which all instances share.
Imports System.Xml
Imports System.Xml.Serialization

Imports Galnelio.Standort.Typ

Namespace Galnelio.Standort
Partial Public Class Standort
    Implements IXmlSerializable

    Private m_Type As String    'Typ des Standortes Landwirtschaft, Industrie, Berg
    Public Property Type() As String
        Get
            Return m_Type
        End Get
        Set(ByVal Value As String)
            m_Type = Value
        End Set
    End Property

    ''' <summary>
    ''' Shared across all instances; every constructor call overwrites it, so ReadXml on any
    ''' instance uses the path passed to the most recently constructed one.
    ''' </summary>
    Private Shared m_PfadStandorte As String = Nothing
    Private Shared Property PfadStandorte() As String
        Get
            Return m_PfadStandorte
        End Get
        Set(ByVal Value As String)
            m_PfadStandorte = Value
        End Set
    End Property

    Private Shared m_StandorteCrypted As Boolean = False
    Public Shared Property StandorteCrypted() As Boolean
        Get
            Return m_StandorteCrypted
        End Get
        Set(ByVal Value As Boolean)
            m_StandorteCrypted = Value
        End Set
    End Property

    Private m_ID As String
    Public ReadOnly Property ID() As String
        Get

            ' The getter rebuilds m_ID from the four parts on every read. With the constructor
            ' defaults, "EU" + "DE000" + "000" + "0000" gives the 14-character "EUDE0000000000".
            m_ID = Me.IDKontinent + Me.IDLand + Me.IDRegion + Me.IDOrt

            Return m_ID
        End Get
    End Property

    Private m_KontinentID As String
    Public Property IDKontinent() As String
        Get
            Return m_KontinentID
        End Get
        Set(ByVal Value As String)
            m_KontinentID = Value
        End Set
    End Property

    Private m_LandID As String
    Public Property IDLand() As String
        Get
            Return m_LandID
        End Get
        Set(ByVal Value As String)
            m_LandID = Value
        End Set
    End Property

    Private m_RegionID As String
    Public Property IDRegion() As String
        Get
            Return m_RegionID
        End Get
        Set(ByVal Value As String)
            m_RegionID = Value
        End Set
    End Property

    Private m_OrtID As String
    Public Property IDOrt() As String
        Get
            Return m_OrtID
        End Get
        Set(ByVal Value As String)
            m_OrtID = Value
        End Set
    End Property

    Private m_JahresSummeEinstrahlung_kWh_pro_qm As Single
    Public Property JahresSummeEinstrahlung_kWh_pro_qm() As Single
        Get
            Return m_JahresSummeEinstrahlung_kWh_pro_qm
        End Get
        Set(ByVal Value As Single)
            m_JahresSummeEinstrahlung_kWh_pro_qm = Value
        End Set
    End Property

    Private m_Auslegungsreferenzwert_W_pro_qm As Single
    Public Property Auslegungsreferenzwert_W_pro_qm() As Single
        Get
            Return m_Auslegungsreferenzwert_W_pro_qm
        End Get
        Set(ByVal Value As Single)
            m_Auslegungsreferenzwert_W_pro_qm = Value
        End Set
    End Property

    Private m_minTemperaturModul_grad As Single
    Public Property minTemperaturModul_grad() As Single
        Get
            Return m_minTemperaturModul_grad
        End Get
        Set(ByVal Value As Single)
            m_minTemperaturModul_grad = Value
        End Set
    End Property

    Private m_maxTemperaturModul_grad As Single
    Public Property maxTemperaturModul_grad() As Single
        Get
            Return m_maxTemperaturModul_grad
        End Get
        Set(ByVal Value As Single)
            m_maxTemperaturModul_grad = Value
        End Set
    End Property

    Private m_Regelschneelast_kN_pro_qm As Single
    Public Property Regelschneelast_kN_pro_qm() As Single
        Get
            Return m_Regelschneelast_kN_pro_qm
        End Get
        Set(ByVal Value As Single)
            m_Regelschneelast_kN_pro_qm = Value
        End Set
    End Property

    Private m_Windlast_Zone As String
    ''' <summary>
    ''' Read-only from outside; it is set here only by ReadXml from the Windlastzone attribute,
    ''' otherwise it keeps the constructor's "-1".
    ''' </summary>
    Public ReadOnly Property Windlast_Zone() As String
        Get
            Return m_Windlast_Zone
        End Get
    End Property

    Private m_Regelschneelast_Zone As String

    Private m_Hoehe_NN_m As Integer

    Private m_GeoBreite_grad As Single

    Private m_GeoLaenge_grad As Single

    Private m_IDKomplett As String
    Private m_filename As String
    Private Shared m_fileEndung As String
    Private m_wetSynVersion As Version

    Private m_lieferant As Lieferant
    Private m_Quelle As Quelle

    Private m_lieferdatum As DateTime
    Private m_zeitraum_y As Integer
    Private m_startjahr As DateTime

    Private m_eingangsdatenEinstrahlungMonatsmittel_W() As Decimal
    Private m_eingangsdatenTemperaturMonatsmittel_Grad() As Decimal

    Private m_zeitZone, m_truebungsZone, m_temperaturZone As Integer
    Private m_jahresSummeEinstrahlung_kWhProQm As Decimal
    Private m_AuslegungsReferenzWert As Decimal

#Region "IXmlSerializable Members"
    ''' <summary>
    ''' Returning Nothing is the usual IXmlSerializable pattern; no schema is described.
    ''' </summary>
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        Try

            Dim sKontinent As String = String.Empty
            Dim sLand As String = String.Empty

            ' A missing attribute yields Nothing rather than an exception; any exception here is
            ' ignored, leaving the variable at String.Empty.
            Try
                sKontinent = DirectCast(reader.GetAttribute("IDOrt"), String)
                sLand = DirectCast(reader.GetAttribute("IDKomplett"), String)

            Catch exc As Exception
            End Try

            Dim s As String = PfadStandorte

            ' If the key tables cannot be read from the archive, the four code parts are taken
            ' from the stored ID (continent 2, country 5, region 3, place 4 characters).
            If Not (Me.readSchluesseltabellen(getKlartextStream(s, sKontinent, sLand))) Then

                ' Mid counts from 1 and returns an empty string when the start lies past the end,
                ' so a short ID leaves the later parts empty instead of throwing.
                Me.m_KontinentID = Mid(sKontinent, 1, 2)
                Me.m_LandID = Mid(sKontinent, 3, 5)
                Me.m_RegionID = Mid(sKontinent, 8, 3)
                Me.m_OrtID = Mid(sKontinent, 11)

            End If

            ' The element name is captured before any Read moves the reader, then passed to
            ' ReadSTDXmlData.
            Dim sZeitreihe As String = CType(reader.Name, String)
            If reader.IsStartElement Then

                ' m_ID receives the raw attribute, but the ID property recomputes it from the four
                ' parts on each access.
                Me.m_ID = CType(reader.GetAttribute("IDOrt"), String)
                ' An absent or empty IDKomplett keeps the earlier value, which is Nothing right
                ' after construction.
                If Not String.IsNullOrEmpty(CType(reader.GetAttribute("IDKomplett"), String)) Then Me.m_IDKomplett = CType(reader.GetAttribute("IDKomplett"), String)
                changeStandortID(Me.m_ID, Me.m_IDKomplett)
                Me.m_Type = CType(reader.GetAttribute("Typ"), String)
                Me.m_Regelschneelast_Zone = CType(reader.GetAttribute("Schneelastzone"), String)
                Me.m_Windlast_Zone = CType(reader.GetAttribute("Windlastzone"), String)

                ' For an element with content, ReadSTDXmlData consumes it, and a successful Read
                ' then positions the reader for the supplier. An empty element has no end tag, so
                ' a single Read moves past it and hands control back to the serializer.
                If Not CBool(reader.IsEmptyElement) Then
                    ReadSTDXmlData(reader, sZeitreihe)

                    If reader.Read() Then
                        Me.m_lieferant = New Lieferant()
                        Me.m_lieferant.ReadXml(reader)
                    End If
                Else
                    reader.Read()
                End If
            End If

        Catch ex As Exception

            ' Any failure is shown to the user and not rethrown, so the instance keeps whatever
            ' fields were set before the error.
            MessageBox.Show("Standort: " & ex.Message & vbCrLf & ex.StackTrace)

        End Try
    End Sub

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

        ' Attributes go on the element the serializer has already opened and must precede the
        ' child element. IDOrt is written from the computed ID, so ReadXml can split it back with
        ' the 2/5/3/4 lengths.
        writer.WriteAttributeString("IDOrt", Me.ID)
        writer.WriteAttributeString("Typ", Me.Type)
        writer.WriteAttributeString("Schneelastzone", Me.m_Regelschneelast_Zone)
        writer.WriteAttributeString("Windlastzone", Me.m_Windlast_Zone)
        writer.WriteAttributeString("IDKomplett", Me.m_IDKomplett)
        ' XmlConvert formats the numbers independently of culture, so decimal separators survive a
        ' change of locale.
        writer.WriteAttributeString("GeoBreite_grad", System.Xml.XmlConvert.ToString(Me.m_GeoBreite_grad))
        writer.WriteAttributeString("GeoLaenge_grad", System.Xml.XmlConvert.ToString(Me.m_GeoLaenge_grad))
        writer.WriteAttributeString("ZeitZone", System.Xml.XmlConvert.ToString(Me.m_zeitZone))
        ' The supplier element is written only when m_lieferant is set, since the constructor
        ' leaves it Nothing.
        If m_lieferant IsNot Nothing Then
            writer.WriteStartElement("Lieferant")
            m_lieferant.WriteXml(writer)
            writer.WriteEndElement()
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Assigning Nothing to the Single and Integer fields below gives 0, and to the DateTime gives
    ''' DateTime.MinValue.
    ''' </summary>
    Public Sub New(ByVal p_PfadStandorte As String)

        Me.m_filename = Nothing
        Me.m_LandID = "DE000"

        Me.m_Type = Nothing
        Me.m_RegionID = "000"
        Me.m_lieferdatum = Nothing


        Me.m_Hoehe_NN_m = Nothing
        Me.m_IDKomplett = Nothing

        ' Sets the shared path, which changes it for every existing instance as well.
        PfadStandorte = p_PfadStandorte

        Me.m_wetSynVersion = Nothing
        Me.m_minTemperaturModul_grad = -10
        Me.m_OrtID = "0000"
        Me.m_Regelschneelast_Zone = CStr(-1)


        ' Both monthly arrays get upper bound 11, that is, twelve elements indexed 0 to 11.
        ReDim Me.m_eingangsdatenEinstrahlungMonatsmittel_W(11)

        Me.m_lieferant = Nothing
        Me.m_KontinentID = "EU"
        ' This value is replaced on the first read of ID, which rebuilds it from the code parts.
        Me.m_ID = "80001"
        Me.m_eingangsdatenTemperaturMonatsmittel_Grad = New Decimal(11) {}

        Me.m_GeoLaenge_grad = Nothing


        Me.m_Windlast_Zone = CStr(-1)


        Me.m_maxTemperaturModul_grad = 70
        Me.m_GeoBreite_grad = 0
        Me.m_Regelschneelast_kN_pro_qm = 1.25
        Me.m_JahresSummeEinstrahlung_kWh_pro_qm = Nothing
        Me.m_Auslegungsreferenzwert_W_pro_qm = Nothing


    End Sub

End Class
End Namespace
