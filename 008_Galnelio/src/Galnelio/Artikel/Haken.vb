' Represents a roof hook article built on Artikel, adding a set flag, permitted load, own weight
' and maximum inclination, and reads and writes these values as XML child elements. ReadXml walks
' the children of the current element, hands two element names to the base reader, reads the four
' own values directly and passes any other element to the base ReadXmlSelect. WriteXml writes the
' base content first and then the four values. Copy builds on the base copy, Clone and the
' IEquatable Equals reuse Copy and the shared Equals, and the four type checks answer False unless
' a derived type overrides them.
Imports System.Xml.Serialization
Imports System.Xml
Imports System.Xml.Schema
Imports Galnelio.Helper.XML
Imports GalneLio.Interface
Imports Galnelio.Interface.Statik
Imports Galnelio.Artikel
Imports Galnelio.Statik

Namespace Galnelio.Artikel

    Public Class Haken
        Inherits Artikel
        Implements IHaken

        ''' <summary>Schluessel der XML-Elemente, die die Haken der Hersteller in ReadXmlSelect erkennen (Schluessel mit eigenem Namen als Wert).</summary>
        Protected Const c_XML_ELEMENT_ARTIKEL As String = "c_XML_ELEMENT_ARTIKEL"
        Protected Const c_XML_ELEMENT_HAKEN As String = "c_XML_ELEMENT_HAKEN"
        Protected Const c_XML_ELEMENT_SYSTEM As String = "c_XML_ELEMENT_SYSTEM"

        Private m_istEinSet As Boolean
        Public Property istEinSet As Boolean
            Get
                Return m_istEinSet
            End Get
            Set(value As Boolean)
                m_istEinSet = value
            End Set
        End Property
        ''' <summary>
        ''' Protected so that derived types can read and set the load without going through the
        ''' Overridable property.
        ''' </summary>
        Protected m_ZulaessigesGewicht_kg As Double
        Public Overridable Property ZulaessigesGewicht_kg As Double Implements IHaken.ZulaessigesGewicht_kg
            Get
                Return m_ZulaessigesGewicht_kg
            End Get
            Set(value As Double)
                m_ZulaessigesGewicht_kg = value
            End Set
        End Property
        ''' <summary>
        ''' The getter is fixed at False and the setter discards its value, so the flag only means
        ''' something in a type that overrides it.
        ''' </summary>
        Public Overridable Property istGewichtDynamischBerechnet As Boolean Implements IHaken.istGewichtDynamischBerechnet
            Get
                Return False
            End Get
            Set(value As Boolean)
            End Set
        End Property
        Private m_MaximaleNeigung_Grad As Double
        Public Property MaximaleNeigung_Grad As Double Implements IHaken.MaximaleNeigung_Grad
            Get
                Return m_MaximaleNeigung_Grad
            End Get
            Set(value As Double)
                m_MaximaleNeigung_Grad = value
            End Set
        End Property

        Protected m_Gewicht_kg As Double
        Public Property Gewicht_kg As Double Implements IHaken.Gewicht_kg
            Get
                Return m_Gewicht_kg
            End Get
            Set(value As Double)
                m_Gewicht_kg = value
            End Set
        End Property

        ''' <summary>
        ''' Returning Nothing is the usual answer for IXmlSerializable, so no schema is supplied.
        ''' </summary>
        Public Overrides Function GetSchema() As System.Xml.Schema.XmlSchema
            Return Nothing
        End Function

        Public Overrides Sub ReadXml(reader As System.Xml.XmlReader)
            Dim startElementName As String
            Dim elementCurrent As String
            Try
                ' An empty element has no children, so it is consumed whole and every field keeps
                ' its current value.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Exit Sub
                Else
                    startElementName = reader.LocalName
                    reader.ReadStartElement(startElementName)
                    ' Loops until the closing tag of the element that was opened. Each element
                    ' branch must move the reader past its element, or the same node is seen
                    ' again.
                    While Not (reader.LocalName = startElementName And reader.NodeType = XmlNodeType.EndElement)
                        If reader.NodeType = XmlNodeType.Element Then
                            elementCurrent = reader.LocalName
                            Select Case elementCurrent
                                ' Element names are looked up from resources by index. These two
                                ' names are handed to the base reader as a whole.
                                Case My.Resources.getValue(190)
                                    MyBase.ReadXml(reader)
                                Case My.Resources.getValue(208)
                                    MyBase.ReadXml(reader)
                                Case My.Resources.getValue(5046)
                                    ' Own values are written straight into the fields, bypassing
                                    ' the property setters, including the Overridable
                                    ' ZulaessigesGewicht_kg.
                                    m_istEinSet = XMLStringToBoolean(reader.ReadElementString(), False)
                                Case My.Resources.getValue(5068)
                                    m_ZulaessigesGewicht_kg = XMLStringToDouble(reader.ReadElementString(), 0)
                                Case My.Resources.getValue(5114)
                                    m_Gewicht_kg = XMLStringToDouble(reader.ReadElementString(), 0)
                                Case My.Resources.getValue(5138)
                                    m_MaximaleNeigung_Grad = XMLStringToDouble(reader.ReadElementString(), 0)
                                Case Else
                                    ' Any other name goes to the base selector, which has to
                                    ' consume the element for the loop to move on.
                                    MyBase.ReadXmlSelect(reader)
                            End Select

                        Else
                            ' Text, whitespace or comment nodes are skipped one at a time. At end
                            ' of input the method returns without reading an end element.
                            If Not reader.Read() Then
                                Exit Sub
                            End If
                        End If
                    End While
                    reader.ReadEndElement()
                End If
            Catch ex As Exception
                ' Rethrow keeps the original stack trace for the caller.
                Throw
            End Try
        End Sub


        Public Overrides Sub WriteXml(writer As System.Xml.XmlWriter)
            ' Base content comes first. ReadXml matches by name, so it does not depend on the
            ' order of the four elements, but these names must match the ones it looks up.
            MyBase.WriteXml(writer)
            ' XmlConvert writes culture-independent text, for example True as "true" and 12.5 kg
            ' as "12.5", so the XML reads the same under any locale.
            writer.WriteElementString(My.Resources.getValue(5046), XmlConvert.ToString(m_istEinSet))
            writer.WriteElementString(My.Resources.getValue(5068), XmlConvert.ToString(m_ZulaessigesGewicht_kg))
            writer.WriteElementString(My.Resources.getValue(5114), XmlConvert.ToString(m_Gewicht_kg))
            writer.WriteElementString(My.Resources.getValue(5138), XmlConvert.ToString(m_MaximaleNeigung_Grad))
        End Sub

        ''' <summary>
        ''' Konstrukor
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Beyond the base comparison, only the permitted load is checked, and only when neither
        ''' side is NaN. For example, with A at NaN and B at 5, the result is True whenever
        ''' Artikel.Equals agrees.
        ''' </summary>
        Public Shared Overloads Function Equals(objA As Haken, objB As Haken) As Boolean
            If Not Artikel.Equals(objA, objB) Then
                Return False
            End If
            If Not Double.IsNaN(objA.m_ZulaessigesGewicht_kg) Then
                If Not Double.IsNaN(objB.m_ZulaessigesGewicht_kg) Then
                    If objA.m_ZulaessigesGewicht_kg <> objB.m_ZulaessigesGewicht_kg Then
                        Return False
                    End If
                End If
            End If
            Return True
        End Function

        Public Overloads Function Copy() As Haken
            Dim objN As Haken
            ' The base copy is assigned to a Haken variable, so it must be a Haken at run time.
            ' The own values are then set through the properties, so any overridden setters run.
            objN = MyBase.Copy()
            objN.istEinSet = Me.istEinSet
            objN.Gewicht_kg = Me.Gewicht_kg
            objN.ZulaessigesGewicht_kg = Me.ZulaessigesGewicht_kg
            objN.MaximaleNeigung_Grad = Me.MaximaleNeigung_Grad
            Return objN
        End Function

        ''' <summary>
        ''' The displayed text is whatever getBeschreibung1 returns.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Me.getBeschreibung1
        End Function

        ''' <summary>
        ''' Shadows hides the base Clone, so a call made through a base-typed reference does not
        ''' reach this version.
        ''' </summary>
        Public Overridable Shadows Function Clone() As Object
            Return Me.Copy
        End Function

        Public Overloads Function Equals(other As Galnelio.Interface.Statik.IDachbefestigung) As Boolean Implements System.IEquatable(Of Galnelio.Interface.Statik.IDachbefestigung).Equals
            ' A fastening that is not a Haken is never equal to this one.
            Dim otherHaken As Haken = TryCast(other, Haken)
            If otherHaken Is Nothing Then
                Return False
            End If
            ' Derived hook types pass the TryCast and are then compared by the shared Equals.
            Return Equals(Me, otherHaken)
        End Function

        ''' <summary>
        ''' Gibt wahr zurueck, wenn die Dachbefestigung eine Platte ist
        ''' </summary>
        ''' <returns>False</returns>
        ''' <remarks>49HPBD4AJ</remarks>
        Public Overridable Function istPlatte() As Boolean Implements IDachbefestigung.istPlatte
            Return False
        End Function
        ''' <summary>
        ''' Gibt wahr zurueck, wenn die Dachbefestigung eine Stockschraube ist
        ''' </summary>
        ''' <returns>False</returns>
        ''' <remarks>49UL824BU</remarks>
        Public Overridable Function istStockSchraube() As Boolean Implements IDachbefestigung.istStockSchraube
            Return False
        End Function

        ''' <summary>
        ''' Gibt wahr zurueck, wenn die Dachbefestigung ein Haken ist.
        ''' </summary>
        ''' <returns>False</returns>
        ''' <remarks>49WL8E4I4</remarks>
        Public Overridable Function istHaken() As Boolean Implements IDachbefestigung.istHaken
            Return False
        End Function
        ''' <summary>
        ''' Ueberschreibt die Funktion istKlemme mit False, muss von Klemme ueberschrieben werden
        ''' </summary>
        ''' <returns>False</returns>
        ''' <remarks>49W71U454</remarks>
        Public Overridable Function istKlemme() As Boolean Implements IDachbefestigung.istKlemme
            Return False
        End Function

    End Class
End Namespace
