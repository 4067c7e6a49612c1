Imports Galnelio.Interface.Statik
''' <summary>Klasse zur Berechnung der Schneelast</summary>
<System.Serializable(), System.Diagnostics.DebuggerDisplay("Standort = {m_Standort}, Formfaktorwert = {m_FormFaktorWert}")>
Friend MustInherit Class SchneeLast
    Implements System.Xml.Serialization.IXmlSerializable
    Implements IComparable
    Implements IEquatable(Of SchneeLast)
    Implements ICloneable

#Region "Felder"

    'MemberVariablen
    Protected m_Standort As Statik.Standort
    ''' <summary>
    ''' Equals and Copy use this field as stored; it is not recomputed.
    ''' </summary>
    Protected m_FormFaktorWert As Decimal
    ''' <summary>
    ''' Each subclass states the highest snow load zone it covers; checkSchneelastZone compares the
    ''' zone of the site against this value.
    ''' </summary>
    Protected MustOverride ReadOnly Property m_MaxSchneelastZone() As Integer

#End Region
#Region "Methoden"

#Region "Funktionen"
    ''' <summary>
    ''' Funktion berechnet die Schneelast unabhänig vom Bauteil
    ''' </summary>
    ''' <returns>Schneelast am Boden kN/qm</returns>
    ''' <remarks></remarks>
    Public MustOverride Function berechneSchneeLastAmBoden() As Decimal

    ''' <summary>
    ''' Funktion berechnet den Formfaktor und SchneeLast am Dach/Bauteil kN/qm
    ''' </summary>
    ''' <returns>Schneelast am Dach kn/m²</returns>
    ''' <remarks></remarks>
    Public MustOverride Function berechne() As Decimal
#End Region

#Region "Subs"
    ''' <summary>
    ''' Funktion prüft ob bei neuem Standort Schneelastzone überschritten wird die keine Zusatzlast verursachen
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub checkSchneelastZone()
        If CType(m_Standort, Statik.Standort).SchneelastZone > CType(Me, SchneeLast).m_MaxSchneelastZone Then
            Return
        End If
    End Sub


#End Region
#Region "IXmlSerializable"

    ''' <summary>
    ''' Gibt eine XML Schema Definition für die Klasse zurück - Wird nicht verwendet.
    ''' </summary>
    ''' <returns>IXmlSchema</returns>
    ''' <remarks></remarks>
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        ' No schema is given, so XmlSerializer relies only on ReadXml and WriteXml.
        Return Nothing
    End Function
    ''' <summary>
    ''' Createed die Klasse aus XML
    ''' </summary>
    ''' <param name="p_reader">XmlReader zum Lesen</param>
    ''' <remarks></remarks>
    Public Sub ReadXml(ByVal p_reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml

        ' Holds the local name of the opening element, so the loop stops at its matching end tag
        ' whatever the namespace prefix.
        Dim strDummy As String
        Try
            'Attribut "Formfaktor" lesen
            If p_reader.GetAttribute("FormFaktorWert") IsNot Nothing Then
                m_FormFaktorWert = Xml.XmlConvert.ToDecimal(p_reader.GetAttribute("FormFaktorWert"))
            End If
            'Wenn das Element leer ist
            If p_reader.IsEmptyElement Then
                ' An empty element has no end tag; reading it moves past it, and the other fields keep
                ' their defaults.
                p_reader.ReadElementString()
                Return
                'Wenn nicht
            Else
                'loacl name (ohne Namespace)
                strDummy = p_reader.LocalName
                'StartTagerkennen - Namespace jetzt hier mitangeben
                p_reader.ReadStartElement(CType(strDummy, String))
                'bis zum EndTag auslesen
                While Not (((p_reader.LocalName = strDummy) And (p_reader.NodeType = Xml.XmlNodeType.EndElement)))
                    ' Only elements are dispatched here; whitespace, text and comments go to the
                    ' Read branch below.
                    If p_reader.NodeType = Xml.XmlNodeType.Element Then
                        Select Case p_reader.LocalName
                            ' Every Standort element creates a new site, so if the input holds
                            ' several, the last one wins.
                            Case "Standort"
                                'die Mebervariable Location initialisieren
                                m_Standort = New Statik.Standort
                                If Not m_Standort Is Nothing Then
                                    CType(m_Standort, Statik.Standort).ReadXml(p_reader)
                                End If
                                'Lesen bis zum nächsten Tag
                                p_reader.Read()
                            Case Else
                                ' Other elements with simple content are consumed and their text
                                ' is discarded.
                                p_reader.ReadElementString()
                        End Select
                    Else
                        'nächstes Tag
                        If Not p_reader.Read() Then : Return : End If
                    End If
                End While
                'xml Tag abschliessen wenn end tag erreicht wurde
                p_reader.ReadEndElement()
            End If
        Catch ex As ArgumentNullException
            'Catch-Block für eventuell auftretende Exeptions
            Throw
        Catch ex As FormatException
            'Catch-Block für eventuell auftretende Exeptions
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Serialisiert die Klasse nach XML
    ''' </summary>
    ''' <param name="p_writer">XmlWriter zum schreiben</param>
    ''' <remarks>Achtung in diesem Code wird nicht die erschöpfende Überprüfung aller Felder der Klasse durchgeführt, so ist es möglich das inkonsistente Daten gespeichert/gelesen werden.</remarks>
    Public Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        'Tag schreiben "Formfaktor"
        p_writer.WriteAttributeString("FormFaktorWert", Xml.XmlConvert.ToString(m_FormFaktorWert))

        ' The attribute above must come before this child element, because an XmlWriter accepts
        ' attributes only while the start tag is still open. Without a site only the attribute is
        ' written.
        If m_Standort IsNot Nothing Then
            'Tag schreiben
            p_writer.WriteStartElement("Standort")
            'Objekt speichern
            CType(m_Standort, Statik.Standort).WriteXml(p_writer)
            'Endelement schreiben
            p_writer.WriteEndElement()
        End If
    End Sub

#End Region


#Region "ICloneable"
    ''' <summary>
    ''' Erstellt eine Kopie des Objektes über die Methode Copy
    ''' </summary>
    ''' <returns>Kopie des Objektes</returns>
    ''' <remarks></remarks>
    Public Function Clone() As Object Implements ICloneable.Clone
        ' Copy creates an instance of the runtime subclass, so Clone keeps the concrete type.
        Return Copy(Me)
    End Function
#End Region

#Region "IComparable"
    ''' <remarks>Klasse Schneelast muss hier überschreiben, da die Werte von FormFaktorwies neu berechnet werden</remarks>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo

        Dim p_Schneelast As SchneeLast
        'Bei Nothing ist das übergebene Object kleiner
        If obj Is Nothing Then Return 1
        'bei Object nicht vom übertragenen Typ
        If Not TypeOf obj Is SchneeLast Then : Return 1 : End If
        ' After the TypeOf check this cast always succeeds.
        p_Schneelast = TryCast(obj, SchneeLast)
        ' Ordering is by the result of berechne(), smallest load first.
        If op_Equality(Me, p_Schneelast) Then
            Return 0
        ElseIf op_LessThan(Me, p_Schneelast) Then
            Return -1
        ElseIf op_GreaterThan(Me, p_Schneelast) Then
            Return 1
        End If

    End Function
#End Region

#Region "IEquatable"

    ''' <summary>
    ''' IEquatable.Equals-Implementierung
    ''' </summary>
    ''' <remarks></remarks>
    Public Overloads Function Equals(ByVal other As SchneeLast) As Boolean Implements IEquatable(Of SchneeLast).Equals
        ' Delegates to the shared Equals. Nothing gives False, and site, form factor and computed
        ' load are all compared.
        Return Equals(Me, other)
    End Function

#End Region

#End Region
#Region "Konstruktoren"
    ''' <summary>
    ''' Standardkonstruktor für Datenstream und XMLSerialisierung
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Konstruktor
    ''' </summary>
    ''' <param name="p_Standort">Der Standort für die Berechnung</param>
    ''' <param name="p_FormFaktorWert">Der Formfaktorwert</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal p_Standort As IStandort, ByVal p_FormFaktorWert As Decimal)
        ' The site is kept as Statik.Standort; an IStandort of another type makes this cast throw
        ' InvalidCastException.
        m_Standort = CType(p_Standort, Statik.Standort)
        m_FormFaktorWert = p_FormFaktorWert
        checkSchneelastZone()
    End Sub
#End Region
#Region "Eigenschaften"

    ''' <summary>
    ''' Standort, an dem die Q0k Last berechnet wird
    ''' </summary>
    ''' <returns>Standort</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Standort() As Object
        Get
            'location returnen
            Return m_Standort
        End Get
    End Property
    ''' <summary>
    ''' FormfaktorWert
    ''' </summary>
    ''' <returns>Formfaktorwert</returns>
    ''' <remarks></remarks>
    Public Property FormFaktorWert() As Decimal
        Get
            Return m_FormFaktorWert
        End Get
        Set(ByVal value As Decimal)
            m_FormFaktorWert = value
        End Set
    End Property

#End Region


#Region "Operatoren"

#Region "Equality Operators"
    ''' <summary>
    ''' Implementierung des Equality Operators -  statisch nach C# Richtlinine ;-)  ==
    ''' </summary>
    ''' <returns>True wenn beide Objecte dem selben referenzierte Objekten entsprechen bzw. von Equals true zurückgeben</returns>
    ''' <remarks></remarks>
    Public Shared Shadows Function op_Equality(ByVal p_ObjA As Object, ByVal p_ObjB As Object) As Boolean
        ' Inside this class, Equals resolves to the shared two-argument overload declared below.
        Return Equals(p_ObjA, p_ObjB)
    End Function
    ''' <summary>
    ''' Implementierung des Inequality Operators -  statisch nach C# Richtlinine ;-)  !=
    ''' </summary>
    ''' <returns>True wenn beide Objecte nicht dem selben referenzierte Objekten entsprechen</returns>
    ''' <remarks></remarks>
    Public Shared Shadows Function op_Inequality(ByVal p_ObjA As Object, ByVal p_ObjB As Object) As Boolean
        Return Not op_Equality(p_ObjA, p_ObjB)
    End Function
    ''' <summary>
    ''' Implementierung des GreaterThan Operators -  statisch nach C# Richtlinine ;-)  &gt;
    ''' </summary>
    ''' <returns>True wenn die berechnete Schneelast von Objekt A größer ist als die von Objekt B</returns>
    ''' <remarks></remarks>
    Public Shared Shadows Function op_GreaterThan(ByVal p_ObjA As Object, ByVal p_ObjB As Object) As Boolean
        ' Both arguments must be SchneeLast instances; Nothing makes the berechne() call throw
        ' NullReferenceException.
        Return (CType(p_ObjA, SchneeLast).berechne() > CType(p_ObjB, SchneeLast).berechne())
    End Function
    ''' <summary>
    ''' Implementierung des Lessthan Operators -  statisch nach C# Richtlinine ;-)  &lt;
    ''' </summary>
    ''' <returns>True wenn die berechnete Schneelast von Objekt A kleiner ist als die von Objekt B</returns>
    ''' <remarks>Für Sortierung in einer Liste</remarks>
    Public Shared Shadows Function op_LessThan(ByVal p_ObjA As Object, ByVal p_ObjB As Object) As Boolean
        Return (CType(p_ObjA, SchneeLast).berechne() < CType(p_ObjB, SchneeLast).berechne())
    End Function

#End Region
#Region "Statische Methoden"
    ''' <summary>
    ''' Eigene spezielle Equals Methode.
    ''' </summary>
    ''' <param name="p_ObjA">Object 1 zu vergleichen</param>
    ''' <param name="p_ObjB">Object 2 zu vergleichen</param>
    ''' <returns>True wenn Objekte dem selben Objekt entsprechen bzw. die selben Werte haben</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function Equals(ByVal p_ObjA As Object, ByVal p_ObjB As Object) As Boolean
        ' Two Nothing values are equal; a single Nothing is not.
        If p_ObjA Is Nothing And p_ObjB IsNot Nothing Then
            Return False
        ElseIf p_ObjA Is Nothing And p_ObjB Is Nothing Then
            Return True
        ElseIf p_ObjA IsNot Nothing And p_ObjB Is Nothing Then
            Return False
        Else
            'Standorte nur vergleichen wenn beide gesetzt sind
            If Not CType(p_ObjA, SchneeLast).m_Standort Is Nothing Then
                ' A missing site on either side does not count as a difference; only two set sites
                ' are compared.
                If Not CType(p_ObjB, SchneeLast).m_Standort Is Nothing Then
                    If Not CType(p_ObjA, SchneeLast).m_Standort.Equals(CType(p_ObjB, SchneeLast).m_Standort) Then
                        Return False
                    End If
                End If
            End If
            ' The stored factor and the computed load must both match. Subclasses with a different
            ' berechne() are therefore unequal even with the same site and factor.
            If CType(p_ObjA, SchneeLast).m_FormFaktorWert <> CType(p_ObjB, SchneeLast).m_FormFaktorWert Then
                Return False
            End If
            'Berechnete Schneelast überprüfen wenn nicht gleich geben Objekte nicht den selben Wert zurück
            If (CType(p_ObjA, SchneeLast).berechne() <> CType(p_ObjB, SchneeLast).berechne()) Then : Return False : End If
        End If

        Return True
    End Function
    ''' <summary>
    ''' Kopiert ein Objekt vom Typ Schneelast
    ''' </summary>
    ''' <param name="p_ObjA">Quell Member des Typs Schneelast</param>
    ''' <returns>Kopie des Objektes</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function Copy(ByVal p_ObjA As Object) As SchneeLast
        'Neues Objekt bilden
        Dim MyType As Type = p_ObjA.GetType()
        ' The runtime type needs a parameterless constructor, which InvokeMember with
        ' CreateInstance calls by reflection.
        Dim p_ObjB As SchneeLast
        'Neue instanz des Objectes erzeugen
        p_ObjB = CType(MyType.InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), SchneeLast)
        'Object kopieren
        p_ObjB.m_FormFaktorWert = CType(p_ObjA, SchneeLast).m_FormFaktorWert
        'Kopie
        If CType(p_ObjA, SchneeLast).m_Standort IsNot Nothing Then
            p_ObjB.m_Standort = CType(CType(CType(p_ObjA, SchneeLast).m_Standort, Statik.Standort).Clone(), Statik.Standort)
        End If
        ' A site is copied only if the source has one.
        Return (p_ObjB)
    End Function
#End Region
#Region "überschriebene Methoden"
    ''' <summary>
    ''' ToString überschrieben
    ''' </summary>
    ''' <returns>Enthaltene String Eigenschaften in Kurzform</returns>
    ''' <remarks></remarks>
    Public Overrides Function ToString() As String
        ' Eight parts, index 0 to 7, are joined without separators into one RTF string.
        Dim p_RTF(7) As String
        p_RTF(0) = "{\rtf1\ansi\deff0{\fonttbl{\f0\fnil Tahoma;}"


        p_RTF(1) = Me.GetType.ToString
        ' Closes the RTF group right after the type name; the later parts follow outside it.
        p_RTF(2) = "\par}"
        p_RTF(3) = CStr(m_FormFaktorWert)
        p_RTF(4) = "LeerStringEinfügen"
        ' Requires a site; Nothing here throws NullReferenceException.
        p_RTF(5) = m_Standort.ToString
        p_RTF(6) = "LeerStringEinfügen"
        ' Calls berechne() each time, so the text shows the current computed load.
        p_RTF(7) = CStr(berechne())

        Return String.Concat(p_RTF)

    End Function

#End Region
#End Region
End Class
