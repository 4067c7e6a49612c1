Option Strict On
Option Explicit On

Imports Galnelio.Statik
Imports Galnelio.Typ
Imports System.Xml.Serialization
Imports System.Reflection

''' -----------------------------------------------------------------------------
''' Project	 : Lastberechnung
''' Class	 : FormFaktor
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' Abstrakte Klasse für den Formfaktor.
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
<Serializable()> _
<DebuggerDisplay("Dach = {m_Dach}")> _
Partial Public MustInherit Class FormFaktor
    Implements IXmlSerializable, IComparable, IEquatable(Of FormFaktor), ICloneable

#Region "Konstanten"

    Protected Const c_XML_AttributName_Dachtyp As String = "Dachtyp"
    Protected Const c_XML_AttributName_BerechnungsErgebnis As String = "BerechnungsErgebnis"

    Protected Const c_XML_AttributName_obereGrenze As String = "obereGrenze"
    Protected Const c_XML_AttributName_untereGrenze As String = "untereGrenze"

    Protected Const c_XML_ElementName_Dach As String = "Dach"

#End Region


#Region "Membervariablen"

    ''' <summary>
    ''' Die obere Grenze steht für das Verhältnis vom Stauwinkel zur Dachneigung.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Shared c_ObereGrenze As Decimal = 60D

    ''' <summary>
    ''' Die mittlere Grenze steht für den Wert, bei dem der Formfaktor geändert wird.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Shared c_MittlereGrenze As Decimal = 30D

    ''' <summary>
    ''' Die untere Grenze steht für das Ende des Formfaktors 8%. Diese Abhängigkeit gibt aber auch das Ende
    ''' der Destortion des Schnees an.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Shared c_UntereGrenze As Decimal = 15D

    ''' <summary>
    ''' Hier wird der Formfaktor festgelegt. Dieser ist gesetzlich, somit nicht änderbar.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Shared c_Faktor As Decimal = 0.8D

    ''' <summary>
    ''' m_Dach is the only state that Equals compares and that Copy duplicates.
    ''' </summary>
    Protected m_Dach As Dach

#End Region


#Region "Konstruktoren"

    ''' <summary>
    ''' Default-Konstruktor
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub New()
        Me.InitClass()
    End Sub

    ''' <summary>
    ''' Konstruktor mit Dach
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByVal p_Dach As Galnelio.[Interface].Statik.IDach)
        Me.InitClass()
        ' A Nothing argument stays Nothing. Any IDach that is not a Dach throws
        ' InvalidCastException.
        m_Dach = CType(p_Dach, Dach)
    End Sub

#End Region


#Region "Methoden"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Methode zur Berechnung des Formfaktors.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public MustOverride Function berechne() As Decimal

    Public Overridable Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' The Result and limit attributes written by WriteXml are not read back; only the Dach
    ''' child element restores state. An empty element leaves m_Dach unchanged.
    ''' </summary>
    Public Overridable Sub ReadXml(ByVal p_reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        Try
            If p_reader.IsEmptyElement Then
                ' leeres Element
                p_reader.ReadElementString()
            Else
                ' not an empty element
                Dim elementName As String = p_reader.LocalName
                p_reader.ReadStartElement(elementName)

                ' die Elemente herauslesen
                While Not (p_reader.LocalName = elementName And p_reader.NodeType = System.Xml.XmlNodeType.EndElement)
                    ' Every Dach child element replaces m_Dach with a new Dach, so the last
                    ' one wins. Other child elements are skipped whole with ReadElementString.
                    If p_reader.NodeType = System.Xml.XmlNodeType.Element Then
                        Select Case p_reader.LocalName
                            Case FormFaktor.c_XML_ElementName_Dach
                                m_Dach = New Dach
                                If Not m_Dach Is Nothing Then
                                    m_Dach.ReadXml(p_reader)
                                End If
                                ' Advances one node after Dach.ReadXml returns, so the loop
                                ' condition tests the next node.
                                p_reader.Read()

                            Case Else
                                p_reader.ReadElementString()
                        End Select
                    Else
                        ' If the input ends before the closing tag, this leaves without
                        ' ReadEndElement.
                        If Not p_reader.Read Then
                            Exit Sub
                        End If
                    End If
                End While

                ' Consumes the closing tag, so the caller's reader is left behind this
                ' element.
                p_reader.ReadEndElement()

            End If
        Catch ex As System.ArgumentNullException
            Throw
        Catch ex As System.FormatException
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Attributes must be written before the Dach child element, because XmlWriter rejects
    ''' attributes after element content. berechne is evaluated here even when m_Dach is
    ''' Nothing.
    ''' </summary>
    Public Overridable Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        ' Ergebnis der Berechnung
        p_writer.WriteAttributeString(FormFaktor.c_XML_AttributName_BerechnungsErgebnis, System.Xml.XmlConvert.ToString(Me.berechne))

        ' obere Grenze
        p_writer.WriteAttributeString(FormFaktor.c_XML_AttributName_obereGrenze, System.Xml.XmlConvert.ToString(FormFaktor.c_ObereGrenze))

        p_writer.WriteAttributeString(FormFaktor.c_XML_AttributName_untereGrenze, System.Xml.XmlConvert.ToString(FormFaktor.c_UntereGrenze))

        If Not m_Dach Is Nothing Then

            p_writer.WriteStartElement(FormFaktor.c_XML_ElementName_Dach)
            m_Dach.WriteXml(p_writer)
            p_writer.WriteEndElement()
        End If
    End Sub

    ''' <summary>
    ''' Nothing and objects of other types sort after this one and always return 1.
    ''' </summary>
    Public Function CompareTo(ByVal p_obj As Object) As Integer Implements System.IComparable.CompareTo
        If Not TypeOf p_obj Is FormFaktor Then
            If p_obj Is Nothing Then
                Return 1
            Else
                Return 1
            End If
        End If

        Dim obj As FormFaktor = TryCast(p_obj, FormFaktor)

        ' The = operator compares only m_Dach, so equal roofs give 0 whatever berechne
        ' returns. If the roofs differ but both results are equal, no branch returns and the
        ' function yields 0.
        If Me = obj Then
            Return 0
        ElseIf Me < obj Then
            Return -1
        ElseIf Me > obj Then
            Return 1
        End If
    End Function

    Public Overloads Function Equals(ByVal p_other As FormFaktor) As Boolean Implements System.IEquatable(Of FormFaktor).Equals
        ' Calls the Shared two-argument overload, not Object.Equals.
        Return Equals(Me, p_other)
    End Function

    Public Function Clone() As Object Implements System.ICloneable.Clone
        ' Copy creates the runtime subclass, not the abstract base.
        Return Copy(Me)
    End Function

#End Region


#Region "Eigenschaften"

    Friend Property Dach As Dach
        Set(ByVal value As Dach)
            m_Dach = value
        End Set
        Get
            Return m_Dach
        End Get
    End Property

#End Region


#Region "Operatoren"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Zwei Objekte auf Gleichheit prüfen.
    ''' </summary>
    ''' <param name="p_ObjA"></param>
    ''' <param name="p_ObjB"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overloads Shared Operator =(ByVal p_ObjA As FormFaktor, ByVal p_ObjB As FormFaktor) As Boolean
        Return Equals(p_ObjA, p_ObjB)
    End Operator

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Zweiter Objekte auf Ungleichheit prüfen.
    ''' </summary>
    ''' <param name="p_ObjA"></param>
    ''' <param name="p_ObjB"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overloads Shared Operator <>(ByVal p_ObjA As FormFaktor, ByVal p_ObjB As FormFaktor) As Boolean
        Return Not p_ObjA = p_ObjB
    End Operator

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Prüfen ob Objekt A kleiner als Objekt B ist.
    ''' </summary>
    ''' <param name="p_ObjA"></param>
    ''' <param name="p_ObjB"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overloads Shared Operator <(ByVal p_ObjA As FormFaktor, ByVal p_ObjB As FormFaktor) As Boolean
        ' Both operands must be non-Nothing, because berechne is called on each.
        Return Decimal.Compare(p_ObjA.berechne, p_ObjB.berechne) < 0
    End Operator

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Prüfen ob Objekt A größer als Objekt B ist.
    ''' </summary>
    ''' <param name="p_ObjA"></param>
    ''' <param name="p_ObjB"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overloads Shared Operator >(ByVal p_ObjA As FormFaktor, ByVal p_ObjB As FormFaktor) As Boolean
        Return Decimal.Compare(p_ObjA.berechne, p_ObjB.berechne) > 0
    End Operator

#End Region


#Region "Shared Methoden"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Statische Methode zum Vergleich zweier Objekte.
    ''' </summary>
    ''' <param name="p_ObjA"></param>
    ''' <param name="p_ObjB"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overloads Shared Function Equals(ByVal p_ObjA As FormFaktor, ByVal p_ObjB As FormFaktor) As Boolean

        ' And does not short-circuit, but these operands are only Is Nothing tests and cannot
        ' throw.
        If p_ObjA Is Nothing And p_ObjB Is Nothing Then Return True
        If Not p_ObjA Is Nothing And p_ObjB Is Nothing Then Return False
        If p_ObjA Is Nothing And Not p_ObjB Is Nothing Then Return False

        ' Reached only with both objects set. Either m_Dach may be Nothing here.
        If Not Object.Equals(p_ObjA.m_Dach, p_ObjB.m_Dach) Then Return False

        Return True

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Statische Methode zum klonen dieses Objektes.
    ''' </summary>
    ''' <param name="p_ObjA"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overloads Shared Function Copy(ByVal p_ObjA As FormFaktor) As FormFaktor
        If p_ObjA Is Nothing Then Return Nothing

        Dim obj As FormFaktor
        Dim ArtDesObjektes As System.Type = p_ObjA.GetType
        ' Calls the parameterless constructor of the runtime type, so every subclass needs
        ' one.
        obj = CType(ArtDesObjektes.InvokeMember(Nothing, BindingFlags.CreateInstance, Nothing, Nothing, Nothing), FormFaktor)
        ' The Dach is cloned so the copy and the original never share it. A Nothing m_Dach
        ' stays Nothing.
        If Not p_ObjA.m_Dach Is Nothing Then obj.m_Dach = CType(p_ObjA.m_Dach.Clone, Dach)

        Return obj
    End Function

#End Region


#Region "Überlagerte Methoden"

    Public Overrides Function ToString() As String
        ' Bound 5 gives six elements, 0 to 5.
        Dim minoVioString(5) As String
        minoVioString(0) = "FormFaktor("
        minoVioString(1) = Me.GetType.ToString
        minoVioString(2) = ".m_Dach="
        minoVioString(3) = m_Dach.ToString
        minoVioString(4) = "max. Last="
        ' CStr formats with the current culture, unlike XmlConvert in WriteXml.
        minoVioString(5) = CStr(Me.berechne)

        Return String.Concat(minoVioString)
    End Function

#End Region


End Class
