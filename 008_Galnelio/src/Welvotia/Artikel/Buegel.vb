' Models a bracket article that extends Artikel with a surface type and a variant value, and
' carries both through custom XML, copying, equality and a generated description. WriteXml nests
' the base-class data in a "c" element, then writes Oberflaeche and BuegelVariante. ReadXml walks
' the child elements and passes each to ReadXmlSelect. For "c", ReadXmlSelect re-enters ReadXml,
' and it hands names it does not know to the base class. getBeschreibung1 uses the base text for
' Profilblech and Sandwichelement and builds a request-from-manufacturer text for the other
' variants.
Option Strict On
Option Explicit On 

Imports System.Xml.Serialization

Namespace Welvotia.Artikel
Partial Public Class Buegel
    Inherits Artikel

#Region "Fields"

    Private m_BuegelVariante As Galnelio.Dachzeichnung.BuegelVariante
    ''' <summary>
    ''' Can stay Nothing; WriteXml then omits the Oberflaeche element, and a read without one leaves
    ''' the field as it was.
    ''' </summary>
    Private m_Oberflaeche As Welvotia.Typ.GarlerenOberflaeche

#End Region 'Fields

#Region "Public Methods"

    ''' <summary>
    ''' Reads the element the reader is positioned on, whatever its name, so the same method handles
    ''' the outer element and the nested "c" element. An empty element is consumed and the fields
    ''' are left unchanged.
    ''' </summary>
    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
        Try
            If p_reader.IsEmptyElement = True Then
                p_reader.ReadElementString()
                Return
            End If

            Dim propName As String
            propName = CType(p_reader.LocalName, String)
            p_reader.ReadStartElement(propName)
            ' Stops at the end tag whose local name matches the opening one. If Read reports end
            ' of input first, the method returns without consuming an end tag.
            While Not (p_reader.LocalName = propName And p_reader.NodeType = Xml.XmlNodeType.EndElement) 'aktualisiere Version 1.1.1
                If p_reader.NodeType = Xml.XmlNodeType.Element Then
                    ' True means ReadXmlSelect consumed the element. Otherwise Read advances by
                    ' one node only, so the children of an unknown element are visited in turn as
                    ' elements of their own.
                    If Me.ReadXmlSelect(p_reader) = True Then
                    Else
                        p_reader.Read()
                    End If
                ElseIf Not p_reader.Read() Then
                    Return
                End If
            End While
            ' Consumes the closing tag so the caller's reader sits just past this element.
            p_reader.ReadEndElement()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Select Case p_reader.LocalName
            ' "c" holds the base-class data. Re-entering ReadXml dispatches its children through
            ' this same method, where names not matched here fall to MyBase.ReadXmlSelect.
            Case "c"
                Me.ReadXml(p_reader)
            Case "Oberflaeche"
                m_Oberflaeche = New Welvotia.Typ.GarlerenOberflaeche
                CType(m_Oberflaeche, Galnelio.Typ.Base).ReadXml(p_reader)
            Case "BuegelVariante"
                ' Enum.Parse takes the element text. Text that is not a member name or number of
                ' BuegelVariante throws ArgumentException, which propagates out of ReadXml.
                m_BuegelVariante = CType([Enum].Parse(GetType(Galnelio.Dachzeichnung.BuegelVariante), p_reader.ReadElementString), Galnelio.Dachzeichnung.BuegelVariante)
            Case Else
                ' The base result is returned unchanged, so a False from the base makes ReadXml
                ' skip that node.
                Return MyBase.ReadXmlSelect(p_reader)
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Element order does not matter to ReadXml, because ReadXmlSelect dispatches by name.
    ''' </summary>
    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
        writer.WriteStartElement("c")
        MyBase.WriteXml(writer)
        writer.WriteEndElement()
        If Not Me.Oberflaeche Is Nothing Then
            writer.WriteStartElement("Oberflaeche")
            Me.Oberflaeche.WriteXml(writer)
            writer.WriteEndElement()
        End If
        writer.WriteElementString("BuegelVariante", Galnelio.Helper.Enum.getEnumName(GetType(Galnelio.Dachzeichnung.BuegelVariante), CInt(Me.BuegelVariante)))
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>Kopieren, wie Artikel.New(Artikel): die Felder dieser Klasse kommen mit CopyTo.</summary>
    Public Sub New(ByVal p_Buegel As Buegel)
        ' MyClass.New runs this class's parameterless constructor. CopyTo with onlyBaseClass False
        ' then fills the fields from the source.
        MyClass.New()
        p_Buegel.CopyTo(Me, False)
    End Sub

    ''' <summary>Neuer Bügel aus der Garleren-Artikeltabelle, mit Oberfläche und Bauform.</summary>
    Public Sub New(ByVal p_ArtNr As String, ByVal p_Bezeichnung As Galnelio.Datentypen.ArtikelText, ByVal p_Format As Galnelio.Datentypen.ArtikelText, ByVal p_Einheit As Galnelio.Typ.Unit, ByVal p_Hersteller As String, ByVal p_Lieferant As String, ByVal p_Einbauanleitung As String, ByVal p_Oberflaeche As Welvotia.Typ.GarlerenOberflaeche, ByVal p_Variante As Galnelio.Dachzeichnung.BuegelVariante)
        MyBase.New(p_ArtNr, p_Bezeichnung, p_Format, p_Einheit, p_Hersteller, p_Lieferant, p_Einbauanleitung)
        Me.Oberflaeche = p_Oberflaeche
        Me.BuegelVariante = p_Variante
    End Sub

    ''' <summary>
    ''' Shadows hides the base Copy, so a call made through an Artikel-typed reference does not
    ''' reach this method.
    ''' </summary>
    Public Shadows Function Copy() As Buegel
        Return New Buegel(Me)
    End Function

    ''' <summary>
    ''' onlyBaseClass chooses between CopySpezial (passed an extra Nothing argument) and
    ''' CopySpezial2. The target is passed ByRef as Object.
    ''' </summary>
    Public Overloads Sub CopyTo(ByRef p_MelvaToArtikel As Object, ByVal onlyBaseClass As Boolean)
        If Not onlyBaseClass Then
            CopySpezial(Me, p_MelvaToArtikel, onlyBaseClass, Nothing)
        Else
            CopySpezial2(Me, p_MelvaToArtikel, onlyBaseClass)
        End If
    End Sub

    ''' <summary>
    ''' The same reference, including both Nothing, is equal. One Nothing, or different runtime
    ''' types such as a derived class against a plain Buegel, is unequal. Otherwise the base fields
    ''' are compared first and then the fields of this class.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p_objA As Buegel, ByVal p_objB As Buegel) As Boolean
        If p_objA Is p_objB Then
            Return True
        ElseIf p_objA Is Nothing Then
            Return False
        ElseIf p_objB Is Nothing Then
            Return False
        ElseIf Not p_objA.GetType().Equals(p_objB.GetType()) Then
            Return False
        Else
            If TypeOf p_objA Is Artikel Then
                Dim sI As Buegel = p_objA
                Dim sC As Buegel = p_objB

                If p_objA.Artikelnummer <> p_objB.Artikelnummer Then
                    Return False
                End If
                If p_objA.Hersteller <> p_objB.Hersteller Then
                    Return False
                End If
                If Not Galnelio.Datentypen.ArtikelText.Equals(p_objA.Beschreibung1, p_objB.Beschreibung1) Then
                    Return False
                End If
                If Not Galnelio.Typ.Unit.Equals(p_objA.Einheit, p_objB.Einheit) Then
                    Return False
                End If
                ' For Image, one set and the other Nothing is unequal, both Nothing passes, and
                ' both set defers to Image.Equals.
                If Not p_objA.Image Is Nothing And p_objB.Image Is Nothing Then
                    Return False
                End If
                If p_objA.Image Is Nothing And Not p_objB.Image Is Nothing Then
                    Return False
                End If
                If Not p_objA.Image Is Nothing And Not p_objB.Image Is Nothing Then
                    If Not p_objA.Image.Equals(p_objB.Image) Then
                        Return False
                    End If
                End If
                If sI.Suchbegriff <> sC.Suchbegriff Then
                    Return False
                End If
                If sI.Garleren <> sC.Garleren Then
                    Return False
                End If
                ' Uses whatever <> operator GarlerenOberflaeche defines.
                If sI.Oberflaeche <> sC.Oberflaeche Then
                    Return False
                End If
                If sI.BuegelVariante <> sC.BuegelVariante Then
                    Return False
                End If
                Return True
            End If

            Return True
        End If
    End Function

    ''' <summary>
    ''' Overloads only adds a Buegel-typed version, so a call with an Object-typed argument still
    ''' goes to the inherited Equals(Object).
    ''' </summary>
    Public Overloads Function Equals(ByVal p_obj As Buegel) As Boolean
        Return Buegel.Equals(Me, p_obj)
    End Function

    ''' <summary>
    ''' Because this routes through the shared Equals, two Nothing operands compare as equal rather
    ''' than throwing.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal p_objA As Buegel, ByVal p_objB As Buegel) As Boolean
        Return Buegel.Equals(p_objA, p_objB)
    End Operator

    Public Overloads Shared Operator <>(ByVal p_objA As Buegel, ByVal p_objB As Buegel) As Boolean
        Return Not Buegel.Equals(p_objA, p_objB)
    End Operator

#End Region 'Methods

#Region "Properties"

    Public Property BuegelVariante() As Galnelio.Dachzeichnung.BuegelVariante
        Get
            Return m_BuegelVariante
        End Get
        Set(ByVal value As Galnelio.Dachzeichnung.BuegelVariante)
            m_BuegelVariante = value
        End Set
    End Property

    Public Property Oberflaeche() As Welvotia.Typ.GarlerenOberflaeche
        Get
            Return m_Oberflaeche
        End Get
        Set(ByVal value As Welvotia.Typ.GarlerenOberflaeche)
            m_Oberflaeche = value
        End Set
    End Property


#End Region 'Properties

#Region "Delegates and Events"


#Region "Methods"
#End Region 'Methods

#End Region


    ''' <summary>
    ''' Example: with Garleren "S" and Dachziegel, the result is "S-" followed by the
    ''' BeiHerstellerAnfordern text, then ";Code:" and the Dachziegel text. Any variant not handled
    ''' by the Select below leaves oTx empty, so the text ends at ";Code:" or "-".
    ''' </summary>
    Public Overrides Function getBeschreibung1() As String
        Dim oTx As String, nmC As String, nmE As String
        If Me.BuegelVariante = Galnelio.Dachzeichnung.BuegelVariante.Profilblech Then
            Return CType(MyBase.getBeschreibung1(), String)
        End If
        If Me.BuegelVariante = Galnelio.Dachzeichnung.BuegelVariante.Sandwichelement Then
            Return CType(MyBase.getBeschreibung1(), String)
        End If
        ' With Garleren "S", the result is "S-<request text>;Code:<variant text>"; with no Garleren it
        ' is "<request text>-<variant text>".
        nmC = "{2}-{0};Code:{1}"
        nmE = "{0}-{1}"
        oTx = ""
        Select Case Me.BuegelVariante
            Case Galnelio.Dachzeichnung.BuegelVariante.unbekannt
                oTx = CType(Galnelio.Sprache.Sprache.getText("BuegelVariante.Unbestimmt"), String)
            Case Galnelio.Dachzeichnung.BuegelVariante.Dachziegel
                oTx = CType(Galnelio.Sprache.Sprache.getText("BuegelVariante.Dachziegel"), String)
            Case Galnelio.Dachzeichnung.BuegelVariante.Trapezblech
                oTx = CType(Galnelio.Sprache.Sprache.getText("BuegelVariante.Trapezblech"), String)
        End Select
        ' VB string comparison treats Nothing like "", so an unset Garleren also takes the shorter
        ' format.
        If Not Me.Garleren = "" Then
            Return String.Format(nmC, CType(Galnelio.Sprache.Sprache.getText("BeiHerstellerAnfordern"), String), oTx, Me.Garleren)
        Else
            Return String.Format(nmE, CType(Galnelio.Sprache.Sprache.getText("BeiHerstellerAnfordern"), String), oTx)
        End If
    End Function
End Class
End Namespace
