' Stores one bill-of-materials line: a position, a quantity, a packaging unit, an optional article
' and the ID of the roof collection it belongs to. Item and article are saved to and loaded from
' XML through IXmlSerializable. When loading, the article's concrete class is resolved from a
' saved type name, created through reflection, and then left to read its own XML. Equality
' compares every field, including the article, while the hash code is a constant. New items store
' the result of the given article's Copy rather than the caller's instance.
Imports System.Xml
Imports System.Xml.Serialization

Imports Galnelio.Interface

Imports Galnelio.Artikel
Imports Galnelio.Helper


Namespace Galnelio.Stueckliste

    ''' <summary>
    ''' Stückliste
    ''' </summary>
    Partial Public Class BillOfMaterialsItem
        Inherits Object
        Implements Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem, IXmlSerializable, System.ICloneable


#Region "IXmlSerializable"

        Public Overridable Shadows Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema

            ' Returning Nothing is the usual IXmlSerializable answer when no schema is supplied.
            Return Nothing

        End Function


        Public Overridable Sub ReadXml(ByVal p_reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Try
                Dim name As String


                ' An empty element such as <Item/> has no children, so it is consumed in one read
                ' and every field keeps its initializer value.
                If p_reader.IsEmptyElement Then

                    p_reader.ReadElementString()

                    Exit Sub

                End If

                name = p_reader.LocalName
                ' The wrapper's own name is remembered, so the loop below knows which end tag
                ' closes this item.
                p_reader.ReadStartElement(name)


                Do While Not (p_reader.LocalName = name And (p_reader.NodeType = XmlNodeType.EndElement))

                    If p_reader.NodeType = XmlNodeType.Element Then

                        ' ReadXmlSelect consumes the elements it knows. For an unknown element, a
                        ' single Read steps into it, and the loop then walks its content node by
                        ' node.
                        If Not Me.ReadXmlSelect(p_reader) Then

                            p_reader.Read()

                        End If

                    Else

                        ' Read returns False at the end of the input, which ends parsing before a
                        ' closing tag is found.
                        If Not p_reader.Read() Then

                            Exit Sub

                        End If

                    End If

                Loop

                ' Consumes the item's end tag, which leaves the reader on the next sibling for the
                ' caller.
                p_reader.ReadEndElement()


            Catch ex As Exception

            End Try
        End Sub


        ''' <summary>
        ''' Returns True after consuming one recognised child element, and False without moving the
        ''' reader, so ReadXml can skip the element.
        ''' </summary>
        Public Overridable Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean

            Dim ArtType As System.Type
            Dim ElementName, Element As String


            ElementName = p_reader.LocalName

            If ElementName = "Position" Then

                ' The second argument passes 0 to the helper alongside the element text; Anzahl
                ' and Verpackungseinheit pass 0D the same way.
                Me.m_Position = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString, 0)

            ElseIf ElementName = "Anzahl" Then

                Me.m_Anzahl = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString, 0D)

            ElseIf ElementName = "Verpackungseinheit" Then

                Me.m_Verpackungseinheit = Galnelio.Helper.XML.XMLStringToDecimal(p_reader.ReadElementString, 0D)

            ElseIf ElementName = "Artikel" Then

                ' The Type attribute holds the full class name that WriteXml recorded from the
                ' article's runtime type.
                Element = p_reader.GetAttribute("Type")
                ArtType = Type.GetType(Element)

                ' When the exact name does not resolve, substring checks run in this fixed order
                ' and the first match wins. For example, a name containing "Artikel.Artikel" maps
                ' to the base Artikel class before the Modulverteiler check is reached.
                If ArtType Is Nothing AndAlso Element.Contains("PVModul") Then

                    ArtType = GetType(PVModul)

                End If

                If ArtType Is Nothing AndAlso Element.Contains("Wechselrichter") Then

                    ArtType = GetType(Global.PVscout.Artikel.Wechselrichter)

                End If

                If ArtType Is Nothing AndAlso Element.Contains("DCOptimizer") Then

                    ArtType = GetType(DCOptimizer)

                End If

                If ArtType Is Nothing AndAlso Element.Contains("Artikel.Artikel") Then

                    ArtType = GetType(Galnelio.Artikel.Artikel)

                End If

                If ArtType Is Nothing AndAlso Element.Contains("Modulverteiler") Then

                    ArtType = GetType(Modulverteiler)

                End If

                If ArtType Is Nothing AndAlso Element.Contains("Freischalter") Then

                    ArtType = GetType(Freischalter)

                End If

                If ArtType Is Nothing AndAlso Element.Contains("Haken") Then

                    ArtType = GetType(Haken)

                End If

                If ArtType Is Nothing AndAlso Element.Contains("Kabel") Then

                    ArtType = GetType(Kabel)

                End If

                If ArtType Is Nothing AndAlso Element.Contains("Schiene") Then

                    ArtType = GetType(Global.PVscout.Artikel.Schiene)

                End If

                If ArtType Is Nothing AndAlso Element.Contains("Verbindung") Then

                    ArtType = GetType(Verbindung)

                End If

                ' This retries with the "Galnelio.Sonstiges" text removed from the saved name. It
                ' runs before the PvSpeicher check, so a match here takes precedence.
                If ArtType Is Nothing Then 'stinkt aber geht

                    ArtType = Type.GetType(Element.Replace("Galnelio.Sonstiges", ""))

                End If

                If ArtType Is Nothing AndAlso Element.Contains("PvSpeicher") Then

                    ArtType = GetType(PvSpeicher)

                End If

                ' The resolved type must be Artikel or derive from it, so that the cast and the
                ' ReadXml call below are valid.
                If ArtType Is Nothing OrElse Not GetType(Galnelio.Artikel.Artikel).IsAssignableFrom(ArtType) Then

                    Throw New XmlException("Unbekannter Artikeltyp: " & Element)

                End If

                ' CreateInstance with no arguments calls the type's parameterless constructor. The
                ' new article then reads the Artikel element the reader is still positioned on.
                Me.m_Artikel = DirectCast(ArtType.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Galnelio.Artikel.Artikel)
                Me.m_Artikel.ReadXml(p_reader)

            ElseIf ElementName = "DachID" Then

                ' Unlike the fields above, this is parsed with XmlConvert directly and no fallback
                ' value.
                Me.m_DachID = XmlConvert.ToInt32(p_reader.ReadElementString)

            Else

                Return False

            End If

            Return True

        End Function



        ''' <summary>
        ''' Writes only the child elements; the enclosing element is written by the caller, as
        ''' IXmlSerializable requires. The element names and the Type attribute match what
        ''' ReadXmlSelect looks for.
        ''' </summary>
        Public Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

            p_writer.WriteElementString("Position", XmlConvert.ToString(Me.m_Position))
            p_writer.WriteElementString("Anzahl", XmlConvert.ToString(Me.m_Anzahl))
            p_writer.WriteElementString("Verpackungseinheit", XmlConvert.ToString(Me.m_Verpackungseinheit))


            ' Without an article no Artikel element is written, and reading such XML leaves the
            ' field Nothing.
            If Not Me.m_Artikel Is Nothing Then

                p_writer.WriteStartElement("Artikel")
                p_writer.WriteAttributeString("Type", Me.m_Artikel.GetType.FullName)
                Me.m_Artikel.WriteXml(p_writer)
                p_writer.WriteEndElement()

            End If

            p_writer.WriteElementString("DachID", XmlConvert.ToString(Me.m_DachID))

        End Sub

#End Region

#Region "Konstruktoren"


        ''' <summary>
        ''' Konstruktor
        ''' </summary>
        <Obsolete("Initialisierungskonstruktor mit DachID benutzen", True)>
        Public Sub New(ByVal p_Anzahl As Decimal, ByVal p_Verpackungseinheit As Decimal, ByVal p_Artikel As Artikel.Artikel)

            ' The Obsolete attribute's True flag makes every call a compile error. It would chain
            ' with -1 for both Position and DachID.
            Me.New(-1, p_Anzahl, p_Verpackungseinheit, p_Artikel, -1)

        End Sub

        ''' <summary>
        ''' Konstruktor
        ''' </summary>
        Public Sub New(ByVal p_Position As Integer, ByVal p_Anzahl As Decimal, ByVal p_Verpackungseinheit As Decimal, ByVal p_Artikel As Artikel.Artikel, ByVal p_DachID As Integer)

            Me.Position = p_Position
            Me.Anzahl = p_Anzahl
            Me.VerpackungsEinheit = p_Verpackungseinheit

            If Not p_Artikel Is Nothing Then
                ' The item stores the object returned by Copy rather than p_Artikel itself.
                Me.Artikel = DirectCast(p_Artikel.Copy, Artikel.Artikel)
            End If

            Me.DachID = p_DachID

        End Sub


#End Region


#Region "Properties"


        Private m_Position As Integer = 0
        Public Property Position() As Integer Implements Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem.Position
            Get
                Return Me.m_Position
            End Get
            Set(ByVal value As Integer)
                Me.m_Position = value
            End Set
        End Property

        Private m_Anzahl As Decimal = 0
        Public Property Anzahl() As Decimal Implements Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem.Anzahl
            Get
                Return Me.m_Anzahl
            End Get
            Set(ByVal value As Decimal)
                Me.m_Anzahl = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the same field as Anzahl.
        ''' </summary>
        Public Function getAnzahlOriginal() As Decimal
            Return Me.m_Anzahl
        End Function

        Private m_Verpackungseinheit As Decimal = 0
        Public Property VerpackungsEinheit() As Decimal
            Get
                Return Me.m_Verpackungseinheit
            End Get
            Set(ByVal value As Decimal)
                Me.m_Verpackungseinheit = value
            End Set
        End Property

        Private m_Artikel As Artikel.Artikel
        Public Property Artikel() As Artikel.Artikel
            Get
                Return Me.m_Artikel
            End Get
            Set(ByVal Value As Artikel.Artikel)
                Me.m_Artikel = Value
            End Set
        End Property
        ''' <summary>
        ''' Private explicit implementation that exposes the same m_Artikel field to interface
        ''' callers as the IArtikel type.
        ''' </summary>
        Private Property ArtikelIBillOfMaterialsItem() As Galnelio.Interface.Artikel.IArtikel Implements Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem.Artikel
            Get
                Return Me.m_Artikel
            End Get
            Set(ByVal Value As Galnelio.Interface.Artikel.IArtikel)
                Me.m_Artikel = Value
            End Set
        End Property

        Private m_DachID As Integer = 0
        ''' <summary>
        ''' ID des DachCollections, wo diese Position liegt.
        ''' </summary>
        Public Property DachID() As Integer Implements Galnelio.Interface.BillOfMaterials.IBillOfMaterialsItem.DachID
            Get
                Return Me.m_DachID
            End Get
            Set(ByVal value As Integer)
                Me.m_DachID = value
            End Set
        End Property

#End Region


#Region "Overrides"

        ''' <summary>
        ''' Two non-Nothing items are equal only when they share the same runtime type and their
        ''' position, quantity, packaging unit, article (via Artikel.Equals) and DachID all match.
        ''' An instance of a subclass with identical fields is therefore unequal to a base item.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean
            Dim v1 As BillOfMaterialsItem
            Dim v2 As BillOfMaterialsItem


            If p1 Is p2 Then
                Return True
            ElseIf (Not p1 Is Nothing) Then
                If Not p2 Is Nothing Then
                    If p1.GetType Is p2.GetType Then
                        If TypeOf p1 Is BillOfMaterialsItem Then
                            v1 = CType(p1, BillOfMaterialsItem)
                            v2 = CType(p2, BillOfMaterialsItem)

                            If v1.m_Position = v2.m_Position Then

                                If v1.m_Anzahl = v2.m_Anzahl Then

                                    If v1.m_Verpackungseinheit = v2.m_Verpackungseinheit Then

                                        If Galnelio.Artikel.Artikel.Equals(v1.m_Artikel, v2.m_Artikel) Then

                                            If v1.DachID = v2.DachID Then

                                                Return True

                                            End If

                                        End If

                                    End If

                                End If

                            End If

                        Else

                            Return True

                        End If

                    End If
                End If
            End If

            Return False
        End Function


        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Routes instance comparisons through the shared overload so both entry points apply
            ' the same rules.
            Return BillOfMaterialsItem.Equals(Me, obj)
        End Function


        Public Overrides Function GetHashCode() As Integer

            ' Every instance returns 113, so equal items always have equal hash codes, and the
            ' hash never changes when fields are mutated. In hash-based collections all items fall
            ' into the same bucket.
            Return 113

        End Function


#End Region


#Region "ICopy"


        Private Function Copy1() As Object Implements Galnelio.Interface.Object.IObject.Copy

            ' Interface copies go through Clone, so both paths produce the same kind of new item.
            Return Me.Clone

        End Function

        Public Overridable Function Clone() As Object Implements System.ICloneable.Clone

            Return New BillOfMaterialsItem(Me)

        End Function

#End Region

    End Class

End Namespace
