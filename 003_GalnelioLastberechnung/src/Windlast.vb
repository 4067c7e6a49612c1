Option Explicit On
Option Strict On
Option Infer Off

<Serializable()> _
<System.Diagnostics.DebuggerDisplay("Gelaendekategorie = {m_GelaendeKategorie}, Windlastzone = {m_WindLastZone} , GOK = {m_GOK_m}, Kuestenabstand = {m_AbstandKueste_km}, vereinfachteBerechnungDeutschland = {m_IstVereinfachteBerechnungDeutschland}")> _
Partial Friend MustInherit Class Windlast
    Implements System.Xml.Serialization.IXmlSerializable, IComparable, IEquatable(Of Windlast), ICloneable

#Region "Felder"

    Protected m_IstVereinfachteBerechnungDeutschland As Boolean
    Protected m_Dach As Statik.Dach
    Protected m_Standort As Statik.Standort

#End Region 'Felder

#Region "Methoden"

    ''' <summary>
    '''Berechnet die Winlast und speichert die Hauptwerte als Eigenschaften der Klasse
    ''' </summary>
    Public MustOverride Function berechne() As Decimal

#Region "Interface IXmlSerializable"

    ''' <summary>
    ''' Keine Umsetzung - immer <c>Nothing</c>
    ''' </summary>
    Public Overridable Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    ''' <summary>
    '''Import aus XML 
    ''' </summary>
    Public Overridable Sub ReadXml(ByVal p_reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        Dim l_StartElement As String

        ' A missing flag attribute makes XmlConvert.ToBoolean throw ArgumentNullException, and
        ' a non-boolean value throws FormatException. Both end reading silently, and the
        ' fields keep whatever was set before.
        Try
            ' simple types read here, abstract
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Return
            End If

            Dim l_str As String

            ' Lese Attribute
            m_IstVereinfachteBerechnungDeutschland = Xml.XmlConvert.ToBoolean(p_reader.GetAttribute(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5642)))

            ' The name is kept before ReadStartElement moves past it, because the loop stops
            ' at the end tag with this name.
            l_StartElement = CStr(p_reader.LocalName)

            p_reader.ReadStartElement(l_StartElement)

            Do While Not (p_reader.LocalName = l_StartElement And p_reader.NodeType = Xml.XmlNodeType.EndElement)

                If p_reader.NodeType = Xml.XmlNodeType.Element Then
                    l_str = CStr(p_reader.LocalName)
                    If l_str = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(4420) Then
                        m_Standort = New Statik.Standort
                        If Not m_Standort Is Nothing Then _
                        CType(m_Standort, Statik.Standort).ReadXml(p_reader)
                        ' Steps past the child element's end after Standort.ReadXml returns.
                        p_reader.Read()
                    ElseIf l_str = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1396) Then
                        m_Dach = New Statik.Dach
                        If Not m_Dach Is Nothing Then _
                        CType(m_Dach, Statik.Dach).ReadXml(p_reader)
                        p_reader.Read()
                    Else
                        p_reader.ReadElementString()
                    End If
                Else
                    ' Text, whitespace and other non-element nodes are skipped. At end of
                    ' input this returns without ReadEndElement.
                    If Not p_reader.Read() Then _
                    Return
                End If

            Loop
            p_reader.ReadEndElement()

        Catch Exception As ArgumentNullException
            ' doof. Skip unknown element
        Catch Exception As FormatException
            ' doof. Skip unknown element
        End Try
    End Sub

    ''' <summary>
    ''' Serialisieren in XML, abstrakte Klasse
    ''' </summary>
    Public Overridable Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

        ' simple types writen here, abstract
        p_writer.WriteAttributeString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5642), Xml.XmlConvert.ToString(m_IstVereinfachteBerechnungDeutschland))

        ' Only written, never read back by ReadXml; after loading, the load is calculated
        ' again from site and roof.
        p_writer.WriteAttributeString(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1932), Xml.XmlConvert.ToString(berechne()))

        If Not m_Standort Is Nothing Then

            p_writer.WriteStartElement(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(4420))
            CType(m_Standort, Statik.Standort).WriteXml(p_writer)
            p_writer.WriteEndElement()

        End If

        If Not m_Dach Is Nothing Then

            p_writer.WriteStartElement(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1396))
            CType(m_Dach, Statik.Dach).WriteXml(p_writer)
            p_writer.WriteEndElement()

        End If

    End Sub

#End Region ' Interface IxmlSerializable

#Region "Interface IClonable"

    ''' <summary>  
    ''' Implement IClonable to return a Cloned Object of Type Windlast  
    ''' </summary>  
    ''' <returns>Returns a Clone of Me.</returns>  
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return Windlast.Copy(Me)
    End Function

#End Region ' Interface IClonable

#Region "Interface IComparable"

    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo

        ' Nothing sorts before any instance. A non-Windlast object also gives 1.
        If obj Is Nothing Then Return 1

        If TypeOf obj Is Windlast Then
            Dim p_Windlast As Windlast
            p_Windlast = TryCast(obj, Windlast)

            If Me = p_Windlast Then Return 0
            If Me < p_Windlast Then Return -1
            If Me > p_Windlast Then Return 1

        Else
            Return 1
        End If

        ' Reached when both loads are equal but flag, roof or site differ, so such objects
        ' sort as 0 even though = returns False.
        Return 0

    End Function

#End Region ' Interface IComparable

#Region "Interface IEquatable"

    Public Overloads Function Equals(ByVal other As Windlast) As Boolean Implements System.IEquatable(Of Windlast).Equals

        Return Windlast.Equals(Me, other)

    End Function

#End Region ' Interface IEquatable

#Region "New"

    Public Sub New()

        Call MyBase.New()
        Me.initialize()

    End Sub

    ''' <summary>
    '''INIT mit den Eingabeparametern.
    ''' </summary>
    Public Sub New(ByVal p_Standort As Galnelio.[Interface].Statik.IStandort, _
                   ByVal p_Dach As Galnelio.[Interface].Statik.IDach, _
                   ByVal p_IstVereinfachteBerechnungDeutschland As Boolean)

        ' initialize runs first, so the passed site, roof and flag replace whatever it set.
        Me.initialize()

        ' Only the concrete Statik.Standort and Statik.Dach types are accepted. Other
        ' implementations of the interfaces throw InvalidCastException.
        m_Standort = CType(p_Standort, Statik.Standort)
        m_Dach = CType(p_Dach, Statik.Dach)
        m_IstVereinfachteBerechnungDeutschland = p_IstVereinfachteBerechnungDeutschland

    End Sub

#End Region ' New

#Region "Public Properties"

    Public Property IstVereinfachteBerechnungDeutschland() As Boolean
        Get
            Return Me.m_IstVereinfachteBerechnungDeutschland
        End Get
        Set(ByVal value As Boolean)
            Me.m_IstVereinfachteBerechnungDeutschland = value
        End Set
    End Property ' IstVereinfachteBerechnungDeutschland

    ''' <summary>
    ''' Zugriff auf inkorporiertes Typ-Objekt vom Dach des Berechnungsobjekts. 
    ''' </summary>
    ''' <returns><c>Dach</c>-Objekt vom Typ <see cref="Statik.Dach"/>.</returns>
    Public ReadOnly Property Dach() As Statik.Dach
        Get
            ' Returns Nothing when no roof was given or read.
            Return CType(m_Dach, Statik.Dach)
        End Get
    End Property

    ''' <summary>
    '''  Zugriff auf inkorporiertes Typ-Objekt vom Standort des Berechnungsobjekts. 
    ''' </summary> 
    ''' <returns><c>Standort</c>-Objekt vom Typ <see cref="Statik.Standort"/>.</returns>
    Public ReadOnly Property Standort() As Statik.Standort
        Get
            Return CType(m_Standort, Statik.Standort)
        End Get
    End Property

#End Region ' Public Properties

#Region "OPs"

    ''' <summary>
    ''' Equalsmethode, ob objekte vom typ Windlast gleich sind.
    ''' </summary>
    ''' <param name="p_ObjA">Objekt1</param>
    ''' <param name="p_ObjB">Objekt2</param>
    ''' <returns>True, wenn Objekte gleich sind, False wenn Objekte nicht gleich sind.</returns>
    Public Shared Overloads Operator =(ByVal p_ObjA As Windlast, ByVal p_ObjB As Windlast) As Boolean
        Return Windlast.Equals(p_ObjA, p_ObjB)
    End Operator

    ''' <summary>
    ''' Equalsmethode, ob objekte vom typ Windlast ungleich sind.
    ''' </summary>
    ''' <param name="p_ObjA">Objekt1</param>
    ''' <param name="p_ObjB">Objekt2</param>
    ''' <returns>True, wenn Objekte ungleich sind, False wenn Objekte nicht ungleich sind.</returns>
    Public Shared Overloads Operator <>(ByVal p_ObjA As Windlast, ByVal p_ObjB As Windlast) As Boolean
        Return Not Windlast.Equals(p_ObjA, p_ObjB)
    End Operator

    ''' <summary>
    ''' Prüft ob Objekt <paramref name="p_ObjA">A</paramref>
    ''' kleiner ist als Objekt <paramref name="p_ObjB">B</paramref>
    ''' </summary>
    ''' <param name="p_ObjA">Objekt1</param>
    ''' <param name="p_ObjB">Objekt2</param>
    ''' <returns>True wenn Objekt <paramref name="p_ObjA"></paramref>
    '''  kleiner als <paramref name="p_ObjB"></paramref> ist.</returns>
    Public Shared Overloads Operator <(ByVal p_ObjA As Windlast, ByVal p_ObjB As Windlast) As Boolean

        ' Each comparison runs berechne on both operands, so sorting repeats the full
        ' calculation many times. A Nothing operand throws.
        Return CType(p_ObjA, Windlast).berechne() < CType(p_ObjB, Windlast).berechne()

    End Operator

    Public Shared Overloads Operator >(ByVal p_ObjA As Windlast, ByVal p_ObjB As Windlast) As Boolean

        Return CType(p_ObjA, Windlast).berechne() > CType(p_ObjB, Windlast).berechne()

    End Operator

    ''' <summary>
    ''' Equals-Methode, ob Objekte vom Typ Windlast als gleich gelten.
    ''' </summary>
    ''' <param name="p_ObjA">Objekt der Klasse <see cref="Windlast"/> (oder 'Nothing")</param>
    ''' <param name="p_ObjB">Objekt der Klasse <see cref="Windlast"/> (oder 'Nothing")</param>
    ''' <returns>True wenn Windlast-Objekte gleich sind.
    ''' Anderfalls False.</returns>
    Public Shared Overloads Function Equals(ByVal p_ObjA As Object, ByVal p_ObjB As Object) As Boolean

        ' Two Nothing values are equal, and one Nothing value against an instance is unequal.
        If p_ObjA Is Nothing OrElse p_ObjB Is Nothing Then
            If p_ObjA Is Nothing AndAlso p_ObjB Is Nothing Then Return True
            If Not p_ObjA Is Nothing AndAlso p_ObjB Is Nothing Then Return False
            If p_ObjA Is Nothing AndAlso Not p_ObjB Is Nothing Then Return False

        End If


        ' A non-Nothing argument that is not a Windlast throws InvalidCastException here.
        Dim l_Windlast_A As Windlast = CType(p_ObjA, Windlast)
        Dim l_Windlast_B As Windlast = CType(p_ObjB, Windlast)

        If l_Windlast_A.m_IstVereinfachteBerechnungDeutschland <> l_Windlast_B.m_IstVereinfachteBerechnungDeutschland Then Return False

        ' The roofs are compared only when both are set; if either roof is Nothing, it does
        ' not make the objects unequal.
        If Not l_Windlast_A.m_Dach Is Nothing Then

            If Not l_Windlast_B.m_Dach Is Nothing Then

                If Not l_Windlast_A.m_Dach.Equals(l_Windlast_B.m_Dach) Then Return False

            End If

        End If


        ' The same rule as for the roof applies: a missing site on either side skips this
        ' check.
        If Not l_Windlast_A.m_Standort Is Nothing Then

            If Not l_Windlast_B.m_Standort Is Nothing Then

                If Not l_Windlast_A.m_Standort.Equals(l_Windlast_B.m_Standort) Then Return False

            End If

        End If

        ' The load is compared last, so berechne only runs when flag, roof and site already
        ' match.
        If l_Windlast_A.berechne() <> l_Windlast_B.berechne() Then Return False

        Return True

    End Function

#End Region ' OPs

#Region "New"

    ''' <summary>
    ''' The runtime type needs a parameterless constructor for CreateInstance. Only the three
    ''' base fields are copied, and a Nothing argument throws.
    ''' </summary>
    Public Shared Function Copy(ByVal p_ObjA As Object) As Windlast

        Dim objtype As Type = p_ObjA.GetType
        Dim p_copy As Windlast = CType(objtype.InvokeMember(Nothing, _
                                         Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Windlast)


        p_copy.m_IstVereinfachteBerechnungDeutschland = CType(p_ObjA, Windlast).m_IstVereinfachteBerechnungDeutschland

        ' Roof and site must both be set, or Clone is called on Nothing and throws.
        p_copy.m_Dach = CType(CType(CType(p_ObjA, Windlast).m_Dach, Statik.Dach).Clone, Statik.Dach)
        p_copy.m_Standort = CType(CType(CType(p_ObjA, Windlast).m_Standort, Statik.Standort).Clone, Statik.Standort)

        Return p_copy

    End Function

#End Region ' New

#Region "ToString"

    ''' <summary>
    ''' Site and roof must be set, and berechne runs once. The ten parts alternate between label
    ''' and value.
    ''' </summary>
    Public Overrides Function ToString() As String

        Dim l_str(9) As String
        l_str(0) = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5718)
        l_str(1) = Me.GetType.ToString
        l_str(2) = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5464)

        l_str(3) = m_Standort.ToString

        l_str(4) = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1532)
        l_str(5) = m_Dach.ToString
        l_str(6) = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5762)

        l_str(7) = m_IstVereinfachteBerechnungDeutschland.ToString()


        l_str(8) = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(5844)
        l_str(9) = CStr(berechne())

        Return String.Concat(l_str)

    End Function

#End Region ' ToString

#End Region 'Methoden

End Class ' Windlast
