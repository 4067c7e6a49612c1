' Adds rail data to an Artikel, namely whether the piece is a bar, its length in millimetres and
' its rail type, and reads and writes that data as XML. ReadXml walks the child elements of the
' current element and passes each one to ReadXmlSelect. ReadXmlSelect fills the three rail fields,
' reads a nested istEinSet element into this same object, and hands all other elements to the base
' class. WriteXml writes the base data first and then the rail fields. The constructors, Copy and
' Equals all work on the base article data together with the same three fields.
Imports System.Xml
Imports Galnelio
Imports Galnelio.Helper

Namespace IXRATEC.Artikel
Partial Public Class Schiene
    Inherits Galnelio.Artikel.Artikel
    Implements PVscout.Interfaces.ITraegerprofil

    '*************************************************************
    '## Konstanten ##
    '*************************************************************
    Public Const c_ArtNrStandardProEprDeckKlemme = "GPV-02-0001-52"
    Public Const c_ArtNrStandardProEprDeckSchiene = "GPV-02-0001-44"
    Public Const c_ArtNrStandardPlusProEprDeckKlemme = "GPV-02-0001-45"
    Public Const c_ArtNrStandardPlusProEprDeckSchiene = "GPV-02-0001-46"
    Public Const c_ArtNrBigEprDeckKlemme = "GPV-02-0001-47"
    Public Const c_ArtNrBigEprDeckSchiene = "GPV-02-0001-48"


    '--------------- XML   -----------------------
    Protected Const c_XML_ELEMENT_SCHIENENTYP As String = "Schienentyp"
    ''' <summary>
    ''' ReadXmlSelect accepts this element name, but WriteXml never writes it.
    ''' </summary>
    Protected Const c_XML_ELEMENT_SET As String = "istEinSet"
    Protected Const c_XML_ELEMENT_STANGE As String = "IstStange"
    Protected Const c_XML_ELEMENT_LAENGE As String = "SchienenLaenge_mm"

#Region "KOPIE VON KME ########################################################################################"

#Region " Public (get set) "

    Private m_IstStange As Boolean
    Private m_SchienenLaenge_mm As Double
    Private m_Schienentyp As Typ.Schienentyp

    ''' <summary>
    ''' Gives the first description as the profile name, which is also what ToString returns.
    ''' </summary>
    Public Function getTraegerprofillName() As String Implements PVscout.Interfaces.ITraegerprofil.getTraegerprofillName
        Return Me.getBeschreibung1()
    End Function

#Region "XML"

    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
        Try
            Dim bezeichnung As String

            ' An empty element such as <Schiene/> is consumed and nothing else happens, so every
            ' field keeps its current value.
            If (p_reader.IsEmptyElement) Then
                p_reader.ReadElementString()
                Exit Sub
            End If

            ' Bezeichnung
            bezeichnung = p_reader.LocalName

            p_reader.ReadStartElement(bezeichnung)


            ' The loop ends at the end tag whose name matches the element that was opened. A
            ' nested element with another name cannot end it early.
            Do While Not (p_reader.LocalName = bezeichnung And p_reader.NodeType = System.Xml.XmlNodeType.EndElement)
                If p_reader.NodeType = System.Xml.XmlNodeType.Element Then
                    ' Unknown elements are skipped as a whole, including their children, so the
                    ' loop keeps its position in the stream.
                    If Not Me.ReadXmlSelect(p_reader) Then
                        p_reader.Skip()
                    End If
                ElseIf Not p_reader.Read() Then
                    Exit Sub
                End If
            Loop
            p_reader.ReadEndElement()
        Catch ex As System.Exception
            Throw
        End Try
    End Sub

    Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean

        Select Case (p_reader.LocalName)
            Case Schiene.c_XML_ELEMENT_SET
                ' Reads the nested set element recursively, so its children are written into this
                ' object's own fields rather than into a separate object.
                Me.ReadXml(p_reader)
            Case Schiene.c_XML_ELEMENT_STANGE
                ' Falls back to False if the text cannot be turned into a Boolean.
                Me.m_IstStange = XMLStringToBoolean(p_reader.ReadElementString, False)
            Case Schiene.c_XML_ELEMENT_LAENGE
                ' Falls back to 0 if the text cannot be turned into a Double.
                Me.m_SchienenLaenge_mm = XMLStringToDouble(p_reader.ReadElementString, 0)
            Case Schiene.c_XML_ELEMENT_SCHIENENTYP
                ' A new instance is created for each Schienentyp element, so a later element
                ' replaces an earlier one.
                Me.m_Schienentyp = New Typ.Schienentyp
                Me.m_Schienentyp.ReadXml(p_reader)
            Case Else
                ' The base class's result decides whether ReadXml skips the element.
                Return MyBase.ReadXmlSelect(p_reader) 'Liest die Eigenschaften der Hauptklasse
        End Select

        Return True
    End Function

    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

        ' Base properties come before the rail fields. Reading matches elements by name, so the
        ' rail fields are found wherever they appear inside the element.
        MyBase.WriteXml(writer)

        writer.WriteElementString(c_XML_ELEMENT_STANGE, XmlConvert.ToString(Me.m_IstStange))
        writer.WriteElementString(c_XML_ELEMENT_LAENGE, XmlConvert.ToString(Me.m_SchienenLaenge_mm))

        ' No element is written when the type is Nothing. Reading that XML into a new instance
        ' leaves m_Schienentyp as Nothing.
        If Me.Schienentyp IsNot Nothing Then
            writer.WriteStartElement(c_XML_ELEMENT_SCHIENENTYP)
            Me.m_Schienentyp.WriteXml(writer)
            writer.WriteEndElement()
        End If
    End Sub


#End Region
    ' ENDE
#End Region

#Region " Konstruktur"

    Public Sub New()
        MyBase.New()
        Me.m_SchienenLaenge_mm = 0
    End Sub
    Public Sub New(ByVal p_Base As Galnelio.Artikel.Artikel, ByVal p_IstStange As Boolean, ByVal p_SchienenLaenge_mm As Double, ByVal p_Schienentyp As Typ.Schienentyp)
        MyBase.New(p_Base)
        Me.m_SchienenLaenge_mm = 0
        Me.IstStange = p_IstStange
        Me.SchienenLaenge_mm = p_SchienenLaenge_mm

        Me.Schienentyp = p_Schienentyp

    End Sub

    ''' <summary>
    ''' Kopierkonstruktor (Copy): die Artikeldaten und die Schienenwerte von p_Schiene
    ''' </summary>
    Public Sub New(ByVal p_Schiene As Schiene)
        ' The Schienentyp reference is assigned as it is, so the copy and the source share the
        ' same type instance.
        Me.New(p_Schiene, p_Schiene.m_IstStange, p_Schiene.m_SchienenLaenge_mm, p_Schiene.m_Schienentyp)
    End Sub

#End Region

    Public Shared Shadows Function Equals(ByVal objA As Schiene, ByVal objB As Schiene) As Boolean

        ' Article data is compared first, and any difference there ends the check.
        If Not Galnelio.Artikel.Artikel.Equals(objA, objB) Then
            Return False
        End If

        If objA.IstStange <> objB.IstStange Then
            Return False
        End If

        ' The lengths are compared exactly, so 1000.0 and 1000.0000001 count as different.
        If objA.SchienenLaenge_mm <> objB.SchienenLaenge_mm Then
            Return False
        End If

        ' Delegates to Schienentyp's own shared Equals, which decides how Nothing values compare.
        If Not Typ.Schienentyp.Equals(objA.Schienentyp, objB.Schienentyp) Then
            Return False
        End If

        Return True
    End Function

    Public Shadows Function Copy() As Schiene
        ' Builds the copy with the copy constructor, so it holds the same values as this instance.
        Dim Me_2 As New Schiene(Me)
        Return Me_2
    End Function

#End Region

    ''' <summary>
    ''' Setzt / gibt zurück, ob die Schiene eine Stange ist.
    ''' </summary>
    ''' <value>True / False</value>
    ''' <returns>True / False</returns>

    Public Property IstStange() As Boolean
        Get
            Return Me.m_IstStange
        End Get
        Set(ByVal value As Boolean)
            Me.m_IstStange = value
        End Set
    End Property

    ''' <summary>
    ''' Setzt / gibt zurück, welche SchienenLänge die Schiene hat
    ''' </summary>
    ''' <value>Länge der Schiene</value>
    ''' <returns>Länge der Schiene</returns>

    Public Property SchienenLaenge_mm() As Double
        Get
            Return Me.m_SchienenLaenge_mm
        End Get
        Set(ByVal value As Double)
            Me.m_SchienenLaenge_mm = value
        End Set
    End Property

    ''' <summary>
    ''' Setzt / gibt zurück, welchen Schienentyp die Schiene hat.
    ''' </summary>
    ''' <value>Schienentyp</value>
    ''' <returns>Schienentyp</returns>

    Public Property Schienentyp() As IXRATEC.Typ.Schienentyp
        Get
            Return Me.m_Schienentyp
        End Get
        Set(ByVal value As IXRATEC.Typ.Schienentyp)
            Me.m_Schienentyp = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return Me.getBeschreibung1
    End Function

End Class
End Namespace
