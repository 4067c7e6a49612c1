#Region "Imports"

Imports System.Xml

#End Region

Namespace MiveTro.Artikel
    ''' <summary>
    ''' Repräsentiert eine Schiene.
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public Class Schiene
        Inherits Galnelio.Artikel.Artikel
        Implements PVscout.Interfaces.ITraegerprofil

#Region "Artikelnummer"

        ''' <summary>
        ''' Artikelnummer für die Schiene zusammen mit ProEP-Deckklemme.
        ''' </summary>
        ''' <remarks></remarks>
        Public Const c_ArtNrStandardProEprDeckKlemme = "GPV-02-0001-52"

        ''' <summary>
        ''' Artikelnummer für die Schiene zusammen mit ProEP-Deckklemme.
        ''' </summary>
        ''' <remarks></remarks>
        Public Const c_ArtNrStandardProEprDeckSchiene = "GPV-02-0001-44"

        ''' <summary>
        ''' Artikelnummer für die Schiene (PLUS-Ausführung) zusammen mit ProEP-Deckklemme.
        ''' </summary>
        ''' <remarks></remarks>
        Public Const c_ArtNrStandardPlusProEprDeckKlemme = "GPV-02-0001-45"

        ''' <summary>
        ''' Artikelnummer für die Schiene (PLUS-Ausführung) zusammen mit ProEP-Deckklemme.
        ''' </summary>
        ''' <remarks></remarks>
        Public Const c_ArtNrStandardPlusProEprDeckSchiene = "GPV-02-0001-46"

        ''' <summary>
        ''' Artikelnummer für die Big EP Deckklemme.
        ''' </summary>
        ''' <remarks></remarks>
        Public Const c_ArtNrBigEprDeckKlemme = "GPV-02-0001-47"

        ''' <summary>
        ''' Artikelnummer für die Schiene für die Big EP Deckklemme.
        ''' </summary>
        ''' <remarks></remarks>
        Public Const c_ArtNrBigEprDeckSchiene = "GPV-02-0001-48"

#End Region

#Region "Construction"

        ''' <summary>
        ''' Konstruktor - Initialisiert die neue Instanz.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Konstruktor.
        ''' </summary>
        ''' <param name="p_Base">Klassenname des Basisobjektes, von dem das neue Objekt
        '''     geerbt werden soll.</param>
        ''' <param name="p_IstStange">The IstStange to set.</param>
        ''' <param name="p_SchienenLaenge_mm">The SchienenLaenge_mm to set.</param>
        ''' <param name="p_Schienentyp">The Schienentyp to set.</param>
        ''' <remarks></remarks>
        Public Sub New _
        ( _
            ByVal p_Base As Galnelio.Artikel.Artikel, _
            ByVal p_IstStange As Boolean, _
            ByVal p_SchienenLaenge_mm As Double, _
            ByVal p_Schienentyp As Typ.Schienentyp)

            ' The base article data is taken from p_Base before the rail's own fields are set.
            MyBase.New(p_Base)
            ' Eigene Initialisierungen

            IstStange = p_IstStange
            SchienenLaenge_mm = p_SchienenLaenge_mm
            Schienentyp = p_Schienentyp
        End Sub

        ''' <summary>
        ''' Kopierkonstruktor (Copy): die Artikeldaten und die Schienenwerte von p_Schiene
        ''' </summary>
        Public Sub New(ByVal p_Schiene As Schiene)
            Me.New(p_Schiene, p_Schiene.m_IstStange, p_Schiene.m_SchienenLaenge_mm, p_Schiene.m_Schienentyp)
        End Sub

#End Region

#Region "Implementing Interface ITraegerprofil"

        Public Function getTraegerprofillName() As String Implements PVscout.Interfaces.ITraegerprofil.getTraegerprofillName
            ' The profile name is the first description of the article.
            Return MyBase.getBeschreibung1()
        End Function

#End Region

#Region "Constants"

        Protected Const c_XML_ELEMENT_SCHIENENTYP As String = "Schienentyp"
        Protected Const c_XML_ELEMENT_STANGE As String = "IstStange"
        Protected Const c_XML_ELEMENT_LAENGE As String = "SchienenLaenge_mm"
        Protected Const c_XML_ELEMENT_SET As String = "istEinSet"

#End Region

#Region "XmlSerializer"

        ''' <summary>
        ''' Erzeugt eine Ausgabe der Instanzdaten als XML-Data-Stream.
        ''' </summary>
        ''' <param name="writer">Der Writer (Zieldatenstream).</param>
        ''' <remarks></remarks>
        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

            'Basisklasse ausgeben
            MyBase.WriteXml(writer)

            'Ist Stange 
            writer.WriteElementString(c_XML_ELEMENT_STANGE, XmlConvert.ToString(m_IstStange))

            ' XmlConvert formats the length without regard to the current culture, so 2400.5 is
            ' always written as "2400.5".
            writer.WriteElementString(c_XML_ELEMENT_LAENGE, XmlConvert.ToString(m_SchienenLaenge_mm))

            ' The type element is written only when a Schienentyp is set. On reading, a missing
            ' element leaves m_Schienentyp unchanged, which is Nothing for a new instance.
            If (Schienentyp Is Nothing = False) Then

                writer.WriteStartElement(c_XML_ELEMENT_SCHIENENTYP)
                m_Schienentyp.WriteXml(writer)
                writer.WriteEndElement()

            End If

        End Sub

        ''' <summary>
        ''' Liest Daten aus dem übergebenen XML-Stream in die Properties der 
        ''' Instanz ein. Die Methode wird in der Regel von 
        ''' "ReadXML" der Basisklasse aufgerufen.
        ''' </summary>
        ''' <param name="p_reader">XMLReader, der die Instanzdaten enthält.</param>
        ''' <remarks></remarks>
        Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
            Try
                If p_reader.IsEmptyElement = False Then

                    Dim strName As String

                    strName = p_reader.LocalName

                    p_reader.ReadStartElement(strName)

                    ' The loop ends only at the closing tag whose local name matches the element
                    ' opened above, and every branch must move the reader forward.
                    While Not ((p_reader.LocalName = strName) And (p_reader.NodeType = XmlNodeType.EndElement))

                        If p_reader.NodeType = XmlNodeType.Element Then

                            ' Elements that ReadXmlSelect does not handle return False and are
                            ' consumed here, so the loop still moves past them.
                            If (ReadXmlSelect(p_reader) = False) Then
                                'Unbekanntes Element überspringen
                                p_reader.Skip()
                            End If

                        ElseIf p_reader.Read() = False Then
                            ' Read returns False at the end of the input, so the method returns
                            ' without reading a closing tag.
                            Exit Sub

                        End If
                    End While

                    ' This consumes the closing tag, leaving the caller's reader just after this
                    ' element.
                    p_reader.ReadEndElement()

                Else

                    ' For an empty element such as <Schiene/>, the element is consumed and every
                    ' field keeps its current value.
                    p_reader.ReadElementString()

                End If
            Catch ex As Exception
                Throw
            End Try
        End Sub

        Public Overloads Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean

            Select Case p_reader.LocalName

                Case c_XML_ELEMENT_SET
                    ' An "istEinSet" element is read by calling ReadXml on this same instance, so
                    ' its child elements overwrite the fields of this rail and are not kept as a
                    ' separate object.
                    ReadXml(p_reader)

                Case c_XML_ELEMENT_STANGE
                    ' If the value cannot be converted, False is passed as the fallback.
                    m_IstStange = Galnelio.Helper.XML.XMLStringToBoolean(p_reader.ReadElementString(), False)

                Case c_XML_ELEMENT_LAENGE
                    ' If the value cannot be converted, 0 is passed as the fallback length.
                    m_SchienenLaenge_mm = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)

                Case c_XML_ELEMENT_SCHIENENTYP
                    ' A new instance is created every time, so a Schienentyp read earlier is
                    ' replaced rather than merged.
                    m_Schienentyp = New Typ.Schienentyp()
                    CType(m_Schienentyp, Galnelio.BasisKlasse).ReadXml(p_reader)

                Case Else
                    ' Element names not listed here go to the Artikel base, and its result decides
                    ' whether the element is skipped.
                    Return MyBase.ReadXmlSelect(p_reader)

            End Select

            ' Handled elements report True so the caller does not skip them a second time.
            Return True
        End Function

#End Region

#Region "Eingeschlossenes Schienes Set"

        ''' <summary>
        ''' The general article data is compared first, then the rail's own fields.
        ''' </summary>
        Public Shared Function Equals(ByVal objA As Schiene, ByVal objB As Schiene) As Boolean

            If Galnelio.Artikel.Artikel.Equals(objA, objB) = False Then Return False

            If objA.IstStange <> objB.IstStange Then Return False
            ' Lengths are compared for exact Double equality, so 2000.0 and 2000.0000001 count as
            ' different.
            If objA.SchienenLaenge_mm <> objB.SchienenLaenge_mm Then Return False

            If MiveTro.Typ.Schienentyp.Equals(objA.Schienentyp, objB.Schienentyp) = False Then Return False

            'Sonst sind wir Gleich ;)
            Return True
        End Function


        Public Function Copy() As Schiene
            Return New Schiene(Me)
        End Function

#End Region

#Region "Properties"

        Private m_IstStange As Boolean
        Private m_SchienenLaenge_mm As Double = 0
        Private m_Schienentyp As Typ.Schienentyp

        ''' <summary>
        ''' Sagt aus ob es sich bei dieser Stange um ein Set handelt, oder um eine
        ''' Einzelschiene.
        ''' </summary>
        ''' <value>The IstStange to set.</value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property IstStange() As Boolean
            Get
                Return m_IstStange
            End Get
            Set(ByVal value As Boolean)
                m_IstStange = value
            End Set
        End Property

        ''' <summary>
        ''' Die Länge der Schienen.
        ''' </summary>
        ''' <value>The SchienenLaenge_mm to set.</value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property SchienenLaenge_mm() As Double
            Get
                Return m_SchienenLaenge_mm
            End Get
            Set(ByVal value As Double)
                m_SchienenLaenge_mm = value
            End Set
        End Property

        ''' <summary>
        ''' Der Schienentyp.
        ''' </summary>
        ''' <value>The Schienentyp to set.</value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Schienentyp() As Typ.Schienentyp
            Get
                Return m_Schienentyp
            End Get
            Set(ByVal value As Typ.Schienentyp)
                m_Schienentyp = value
            End Set
        End Property

#End Region

    End Class

End Namespace
