' Serializes one photovoltaic module article to XML for the article export. WriteXml writes the ID
' and Name attributes first, then the electrical and size values as child elements in a fixed
' order, and last the cell text keys and a derived module type. Attributes must come before child
' elements, so the caller has to open the enclosing element and call WriteXml straight after, as
' Manufacturer does for each module in its list. All values sit in plain fields behind
' pass-through properties, and nothing is computed until WriteXml runs.
Imports System.Xml
Imports Galnelio.Typ

Namespace Zaltanex.ArtikelExport
Public Class PVmodule
    Inherits Galnelio.Artikel.Artikel

#Region " Schema "
    ''' <remarks>
    ''' Reserved and should return Nothing. to provide schema extensibility use 
    ''' any element in your schema
    ''' </remarks>
    Public Overrides Function GetSchema() As System.Xml.Schema.XmlSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' Serialize Artikels to XML
    ''' </summary>
    ''' <param name="writer">the XmlWriter for serialization</param>
    ''' <remarks></remarks>
    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
        ' Both attributes are written before any WriteElementString call, because the writer
        ' cannot add an attribute once a child element has been started.
        writer.WriteAttributeString("ID", Me.Artikelnummer)
        writer.WriteAttributeString("Name", Me.getBeschreibung1())

        ' XmlConvert formats the Double culture-invariantly, so 1.5 is always written as "1.5" and
        ' never as "1,5".
        writer.WriteElementString("Pmpp_W", XmlConvert.ToString(m_Pmpp_W))

        ' A positive tolerance equal to Decimal.MinValue counts as "not set" and is exported as
        ' the text NaN, so the element is written in both cases.
        If m_Pmpp_PosTol <> Decimal.MinValue Then
            writer.WriteElementString("Pmpp_PosTol", XmlConvert.ToString(m_Pmpp_PosTol))
        Else
            writer.WriteElementString("Pmpp_PosTol", XmlConvert.ToString(Double.NaN))
        End If

        ' The negative tolerance uses the opposite sentinel, Decimal.MaxValue, to mean "not set";
        ' any other value, including 0, is written as it is.
        If m_Pmpp_NegTol <> Decimal.MaxValue Then
            writer.WriteElementString("Pmpp_NegTol", XmlConvert.ToString(m_Pmpp_NegTol))
        Else
            writer.WriteElementString("Pmpp_NegTol", XmlConvert.ToString(Double.NaN))
        End If

        writer.WriteElementString("Umpp_V", XmlConvert.ToString(m_Umpp_V))
        writer.WriteElementString("Impp_A", XmlConvert.ToString(m_Impp_A))
        writer.WriteElementString("Uoc_V", XmlConvert.ToString(m_Uoc_V))
        writer.WriteElementString("Isc_A", XmlConvert.ToString(m_Isc_A))
        writer.WriteElementString("TK_Uoc_VproK", XmlConvert.ToString(m_TK_Uoc_VproK))
        writer.WriteElementString("TK_Isc_AproK", XmlConvert.ToString(m_TK_Isc_AproK))
        writer.WriteElementString("Laenge_mm", XmlConvert.ToString(m_Laenge_mm))
        writer.WriteElementString("Breite_mm", XmlConvert.ToString(m_Breite_mm))

        ' Each cell text key is upper-cased, and its element is left out entirely when the field
        ' is Nothing.
        If m_Zelltechnologie IsNot Nothing Then
            writer.WriteElementString("Zelltechnologie", m_Zelltechnologie.TextKey.ToUpper())
        End If

        If m_Zellenmaterial IsNot Nothing Then
            writer.WriteElementString("Zellenmaterial", m_Zellenmaterial.TextKey.ToUpper())
        End If

        ' Typ sorts cell technologies into three classes: DUENNFILM, TANDEM, TRIJ and UNBEKANNT
        ' export as DUENNFILM, MONOKRISTALLIEN and POLYKRISTALLIEN export as KRISTALLIN, and any
        ' other technology exports as SONSTIGE. With no technology set, no Typ element is written.
        If m_Zelltechnologie IsNot Nothing Then
            If m_Zelltechnologie = Zellen.DUENNFILM OrElse m_Zelltechnologie = Zellen.TANDEM OrElse m_Zelltechnologie = Zellen.TRIJ OrElse m_Zelltechnologie = Zellen.UNBEKANNT Then
                writer.WriteElementString("Typ", "DUENNFILM")
            ElseIf m_Zelltechnologie = Zellen.MONOKRISTALLIEN OrElse m_Zelltechnologie = Zellen.POLYKRISTALLIEN Then
                writer.WriteElementString("Typ", "KRISTALLIN")
            Else
                writer.WriteElementString("Typ", "SONSTIGE")
            End If
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Zelltechnologie
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Zelltechnologie As Zellen
    ''' <summary>
    ''' Zellenmaterial
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Zellenmaterial As Zellenmaterial

    ''' <summary>
    ''' Length of the module in mm.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Laenge_mm As Double
    ''' <summary>
    ''' Width of the module in mm.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Breite_mm As Double

    ''' <summary>
    ''' Positve deviation of the Pmpp;  Pmpp * (1+Pmpp_PosTol)
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Pmpp_PosTol As Double
    ''' <summary>
    ''' Negative deviation of the Pmpp;  Pmpp * (1-Pmpp_NegTol)
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Pmpp_NegTol As Double
    ''' <summary>
    ''' Temperature coefficient of the open circuit voltage (V/K)
    ''' </summary>
    ''' <remarks></remarks>
    Private m_TK_Uoc_VproK As Double
    ''' <summary>
    ''' These values are exported unchanged and without sentinel checks, so a field that was never
    ''' set is written as 0.
    ''' </summary>
    Private m_TK_Isc_AproK As Double
    Private m_Uoc_V As Double
    Private m_Isc_A As Double
    Private m_Umpp_V As Double
    Private m_Impp_A As Double
    Private m_Pmpp_W As Double

    ''' <summary>
    ''' Besides filling its own Zelltechnologie element, this value decides which Typ element
    ''' WriteXml writes.
    ''' </summary>
    Public Property Zelltechnologie() As Zellen
        Get
            Return m_Zelltechnologie
        End Get
        Set(ByVal value As Zellen)
            m_Zelltechnologie = value
        End Set
    End Property

    Public Property Zellenmaterial() As Zellenmaterial
        Get
            Return m_Zellenmaterial
        End Get
        Set(ByVal value As Zellenmaterial)
            m_Zellenmaterial = value
        End Set
    End Property

    Public Property Laenge_mm() As Double
        Get
            Return m_Laenge_mm
        End Get
        Set(ByVal value As Double)
            m_Laenge_mm = value
        End Set
    End Property

    Public Property Breite_mm() As Double
        Get
            Return m_Breite_mm
        End Get
        Set(ByVal value As Double)
            m_Breite_mm = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this to Decimal.MinValue, and Pmpp_NegTol to Decimal.MaxValue, makes the export
    ''' write NaN for that tolerance instead of a number.
    ''' </summary>
    Public Property Pmpp_PosTol() As Double
        Get
            Return m_Pmpp_PosTol
        End Get
        Set(ByVal value As Double)
            m_Pmpp_PosTol = value
        End Set
    End Property

    Public Property Pmpp_NegTol() As Double
        Get
            Return m_Pmpp_NegTol
        End Get
        Set(ByVal value As Double)
            m_Pmpp_NegTol = value
        End Set
    End Property

    Public Property TK_Uoc_VproK() As Double
        Get
            Return m_TK_Uoc_VproK
        End Get
        Set(ByVal value As Double)
            m_TK_Uoc_VproK = value
        End Set
    End Property

    Public Property TK_Isc_AproK() As Double
        Get
            Return m_TK_Isc_AproK
        End Get
        Set(ByVal value As Double)
            m_TK_Isc_AproK = value
        End Set
    End Property

    Public Property Uoc_V() As Double
        Get
            Return m_Uoc_V
        End Get
        Set(ByVal value As Double)
            m_Uoc_V = value
        End Set
    End Property

    Public Property Isc_A() As Double
        Get
            Return m_Isc_A
        End Get
        Set(ByVal value As Double)
            m_Isc_A = value
        End Set
    End Property

    Public Property Umpp_V() As Double
        Get
            Return m_Umpp_V
        End Get
        Set(ByVal value As Double)
            m_Umpp_V = value
        End Set
    End Property

    Public Property Impp_A() As Double
        Get
            Return m_Impp_A
        End Get
        Set(ByVal value As Double)
            m_Impp_A = value
        End Set
    End Property

    Public Property Pmpp_W() As Double
        Get
            Return m_Pmpp_W
        End Get
        Set(ByVal value As Double)
            m_Pmpp_W = value
        End Set
    End Property

End Class

End Namespace
