Option Explicit On
Option Infer On

Imports System.Xml
Imports Galnelio.Artikel
Imports Galnelio.Helper.XML
Imports Zenlalio.Typ

Namespace Zenlalio.Artikel

    Partial Public Class Schiene
        Inherits Galnelio.Artikel.Artikel
        Implements PVscout.Interfaces.ITraegerprofil

#Region "Konstanten"
        ''' <summary>
        ''' Artikelnummer des Standardsystems "STANDARD" ProEPR Decksystems.
        ''' </summary>
        ''' <remarks>Klemme</remarks>
        Public Const c_ArtNrStandardProEprDeckKlemme As String = "GPV-02-0001-52"

        ''' <summary>
        ''' Artikelnummer des Standardsystems "STANDARD" ProEPR Decksystems.
        ''' </summary>
        ''' <remarks>Schiene</remarks>
        Public Const c_ArtNrStandardProEprDeckSchiene As String = "GPV-02-0001-44"

        ''' <summary>
        ''' Artikelnummer des Standardsystems "STANDARD+" ProEPR Decksystems.
        ''' </summary>
        ''' <remarks>Klemme</remarks>
        Public Const c_ArtNrStandardPlusProEprDeckKlemme As String = "GPV-02-0001-45"

        ''' <summary>
        ''' Artikelnummer des Standardsystems "STANDARD+" ProEPR Decksystems.
        ''' </summary>
        ''' <remarks>Schiene</remarks>
        Public Const c_ArtNrStandardPlusProEprDeckSchiene As String = "GPV-02-0001-46"

        ''' <summary>
        ''' Artikelnummer des "BIG" ProEPR Decksystems.
        ''' </summary>
        ''' <remarks>Klemme</remarks>
        Public Const c_ArtNrBigEprDeckKlemme As String = "GPV-02-0001-47"

        ''' <summary>
        ''' Artikelnummer des "BIG" ProEPR Decksystems.
        ''' </summary>
        ''' <remarks>Schiene</remarks>
        Public Const c_ArtNrBigEprDeckSchiene As String = "GPV-02-0001-48"

#End Region 'Konstanten

#Region "XML-Konstanten"

        Protected Const c_XML_ELEMENT_SCHIENENTYP As String = "Schienentyp"

        ''' <summary>
        ''' XMLVeraltet (früher IstHalbschiene)
        ''' </summary>
        ''' <remarks></remarks>
        Protected Const c_XML_ELEMENT_SET As String = "istEinSet"
        Protected Const c_XML_ELEMENT_STANGE As String = "IstStange"
        Protected Const c_XML_ELEMENT_LAENGE As String = "SchienenLaenge_mm"

#End Region 'XML-Konstanten

#Region "Eigenschaften"


        Private m_IstStange As Boolean
        Private m_SchienenLaenge_mm As Double
        Private m_Schienentyp As Schienentyp


#End Region 'Eigenschaften

#Region "Methoden"

        Public Function getTraegerprofillName() As String Implements PVscout.Interfaces.ITraegerprofil.getTraegerprofillName
            Return getBeschreibung1()
        End Function

        Public Overrides Sub ReadXml(ByVal p_reader As XmlReader)
            ' Any exception ends reading and is passed on to the caller; values read before it stay set, the
            ' others keep what they held before.
            Try
                ' An empty element carries no data; it is consumed and all fields keep their
                ' values.
                If p_reader.IsEmptyElement Then
                    ' Element muss mit vollständigem End-Tag notiert werden
                    p_reader.ReadElementString()

                    Exit Sub
                End If

                Dim m_XMLText As String = p_reader.LocalName
                p_reader.ReadStartElement(m_XMLText)
                ' The loop stops at the end tag whose name matches the element opened by
                ' ReadStartElement.
                Do Until ((p_reader.LocalName = m_XMLText) And (p_reader.NodeType = XmlNodeType.EndElement))
                    Select Case p_reader.NodeType
                        Case XmlNodeType.Element
                            If Not ReadXmlSelect(p_reader) Then
                                ' Child elements this class does not handle must still be consumed
                                ' here; otherwise the reader stays on the same element and the
                                ' loop never advances.
                                p_reader.ReadElementString() 'Wichtig, wenn auswertung mehr macht als nötig, damit reader noch stimmt.
                            End If
                        Case Else
                            ' Read returns False at the end of the input; leaving here skips
                            ' ReadEndElement.
                            If Not p_reader.Read() Then
                                Exit Sub
                            End If
                    End Select
                Loop

                p_reader.ReadEndElement()
            Catch ex As Exception
                Throw
            End Try

        End Sub

        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Dim lokvar As String = p_reader.LocalName
            Select Case lokvar
                Case c_XML_ELEMENT_SET
                    ' veraltet
                    ReadXml(p_reader)
                Case c_XML_ELEMENT_STANGE
                    m_IstStange = XMLStringToBoolean(p_reader.ReadElementString(), False)
                Case c_XML_ELEMENT_LAENGE
                    m_SchienenLaenge_mm = XMLStringToDouble(p_reader.ReadElementString(), 0)
                Case c_XML_ELEMENT_SCHIENENTYP
                    ' Each Schienentyp element gets a fresh instance, replacing any type read or
                    ' set before.
                    m_Schienentyp = New Schienentyp
                    m_Schienentyp.ReadXml(p_reader)
                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            Return True
        End Function

        Public Overrides Sub WriteXml(ByVal writer As XmlWriter)
            MyBase.WriteXml(writer)
            ' These element names must stay identical to c_XML_ELEMENT_STANGE and
            ' c_XML_ELEMENT_LAENGE, or ReadXmlSelect no longer recognises them and passes them on
            ' to the base class.
            writer.WriteElementString("IstStange", XmlConvert.ToString(m_IstStange))
            ' XmlConvert writes culture-invariant text, e.g. 2500.5 stays "2500.5" even under a
            ' German decimal comma, and the boolean above as "true" or "false".
            writer.WriteElementString("SchienenLaenge_mm", XmlConvert.ToString(m_SchienenLaenge_mm))
            ' The Schienentyp element is written only when a type is set; reading a file without
            ' it leaves Schienentyp as Nothing.
            If Me.Schienentyp Is Nothing = False Then
                writer.WriteStartElement("Schienentyp")
                m_Schienentyp.WriteXml(writer)
                writer.WriteEndElement()
            End If
        End Sub

#End Region 'Methoden

#Region "ctor"


        ''' <summary>
        ''' Initialisiert eine Neue Instanz der <see cref="Schiene"></see>-Klasse die leer ist.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            m_SchienenLaenge_mm = 0.0
        End Sub

        ''' <summary>
        ''' Initialisiert eine Neue Instanz der <see cref="Schiene"></see>-Klasse mit Daten vom p_Base Objekt.
        ''' </summary>
        ''' <param name="p_Base">The p_ base.</param>
        ''' <param name="p_IstStange">if set to <c>true</c> [p_ is stange].</param>
        ''' <param name="p_SchienenLaenge_mm">The p_ schienen laenge_mm.</param>
        ''' <param name="p_Schienentyp">The p_ schienentyp.</param>
        Public Sub New(ByVal p_Base As Galnelio.Artikel.Artikel, ByVal p_IstStange As Boolean, ByVal p_SchienenLaenge_mm As Double, ByVal p_Schienentyp As Schienentyp)
            MyBase.New(p_Base)

            m_SchienenLaenge_mm = 0.0

            Me.IstStange = p_IstStange
            Me.SchienenLaenge_mm = p_SchienenLaenge_mm
            Me.Schienentyp = p_Schienentyp
        End Sub

        ''' <summary>
        ''' Kopierkonstruktor (Copy): die Artikeldaten und die Schienenwerte von p_Schiene
        ''' </summary>
        Public Sub New(ByVal p_Schiene As Schiene)
            Me.New(p_Schiene, p_Schiene.m_IstStange, p_Schiene.m_SchienenLaenge_mm, p_Schiene.m_Schienentyp)
        End Sub


#End Region '

#Region "Funktionen"

        Public Overloads Shared Function Equals(ByVal objA As Schiene, ByVal objB As Schiene) As Boolean
            ' The base article fields are compared first; the rail fields are checked only when
            ' those match.
            If Not Galnelio.Artikel.Artikel.Equals(objA, objB) Then
                Return False
            End If

            If objA.IstStange <> objB.IstStange Then
                Return False
            End If

            ' Lengths are compared as exact Double values, so 2500.0 and 2500.0000001 count as
            ' different rails.
            If objA.SchienenLaenge_mm <> objB.SchienenLaenge_mm Then
                Return False
            End If

            If Not Zenlalio.Typ.Schienentyp.Equals(objA.Schienentyp, objB.Schienentyp) Then
                Return False
            End If

            Return True
        End Function

        Public Function Copy() As Schiene
            Return New Schiene(Me)
        End Function

#End Region 'Funktionen

#Region "Funktionen"


#End Region 'Funktionen

#Region "Eigenschaften"


        Public Property IstStange() As Boolean
            Get
                Return m_IstStange
            End Get
            Set(ByVal value As Boolean)
                m_IstStange = value
            End Set
        End Property

#Disable Warning BC40000 ' Typ oder Element ist veraltet.
#Disable Warning BC40000 ' Typ oder Element ist veraltet.
#Disable Warning BC40000 ' Typ oder Element ist veraltet.
        Public Property SchienenLaenge_mm() As Double
            Get
                Return m_SchienenLaenge_mm
            End Get
            Set(ByVal value As Double)
                m_SchienenLaenge_mm = value
            End Set
        End Property

#Enable Warning BC40000 ' Typ oder Element ist veraltet.
#Enable Warning BC40000 ' Typ oder Element ist veraltet.
#Enable Warning BC40000 ' Typ oder Element ist veraltet.
        Public Property Schienentyp() As Schienentyp
            Get
                Return m_Schienentyp
            End Get
            Set(ByVal value As Schienentyp)
                m_Schienentyp = value
            End Set
        End Property


#End Region '

#Region "Überschreibungen"


#Region "To String"

        Public Overrides Function ToString() As String
            Return getBeschreibung1()
        End Function


#End Region


#End Region

    End Class

End Namespace
