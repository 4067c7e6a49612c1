Namespace Galnelio
''' <summary>
''' Die Galnelio.BasisKlasse stellt die Überlagerung für alle Klassen mit Serialisier-Möglichkeit dar.
''' Stellt Methoden zur Verfügung, welche in jeder Klasse und deren Vererbung benötigt werden.
''' </summary>
Public Class BasisKlasse
    Implements Xml.Serialization.IXmlSerializable, ICloneable

    Public Const c_XML_ATTRIBUT_ASSEMBLYQUALIFIEDNAME As String = "AssemblyQualifiedName"

    ''' <summary>
    ''' Standard Konsturktor
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Erstellt eine komplette Kopie des Objektes
    ''' </summary>
    ''' <param name="p_Basisklasse">zu kopierendes Objekt</param>
    Public Sub New(ByVal p_Basisklasse As BasisKlasse)
        Me.New()
    End Sub

    ''' <summary>
    ''' ermöglicht die XML-Serialisierung der Klasse
    ''' </summary>
    ''' <returns>XmlSchema</returns>
    Public Function GetSchema() As Xml.Schema.XmlSchema Implements Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function


    ''' <summary>
    ''' verbindet die Werte aus dem Value-Attribute aus Microsoft-XML-Code mit der Eigenschaft in VB.NET
    ''' </summary>
    ''' <param name="reader">System.Xml.XmlReader, der die Daten der Serialisierung enthält</param>
    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements Xml.Serialization.IXmlSerializable.ReadXml
        Dim localName As String
        Try
            ' An empty element has no children, so it is consumed in one step.
            If (reader.IsEmptyElement) Then
                reader.ReadElementString()
            Else
                localName = CStr(reader.LocalName)
                reader.ReadStartElement(localName)

                ' Child elements are read until the end tag whose name matches the start tag. A
                ' ReadXMLSelect override that returns True must have moved the reader past its
                ' element, because the loop continues without advancing.
                While Not (reader.LocalName = localName And reader.NodeType = Xml.XmlNodeType.EndElement)
                    If reader.NodeType = Xml.XmlNodeType.Element Then
                        If ReadXMLSelect(reader) Then Continue While
                        ' Child elements that ReadXMLSelect does not claim are skipped.
                        ' ReadElementString only accepts text content, so a child with nested
                        ' elements throws and ends up in the catch below.
                        reader.ReadElementString()
                    Else
                        ' If the stream ends before the closing tag, reading stops here and the
                        ' end element is never consumed.
                        If Not reader.Read() Then Return
                    End If
                End While
                reader.ReadEndElement()
            End If
        Catch ex As Exception
            ' Load errors are written to the console and passed on to the caller.
            System.Console.WriteLine(ex.Message & ex.StackTrace)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' schreibt die Eigenschaften ins Klasseneigene-Format im Value-Attribute in Microsoft-XML- schreibt Code.
    ''' </summary>
    ''' <param name="writer">zu beschreibender System.Xml.XmlWriter</param>
    ''' <remarks>Wird überlagert</remarks>
    Public Overridable Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements Xml.Serialization.IXmlSerializable.WriteXml

    End Sub

    ''' <summary>
    ''' überprüft ob die Variable dem Namen entspricht und liest den Wert 
    ''' </summary>
    ''' <returns>Ergebnis</returns>
    Public Overridable Function ReadXMLSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Prüft ob zwei Objektinstanzen gleich sind, kann bei Falsch umgekehrt aufgerufen werden.
    ''' </summary>
    ''' <param name="p_objA">erstes Objekt</param>
    ''' <param name="p_objB">zweites Objekt</param>
    ''' <returns>Boolean</returns>
    Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean
        If p_objA Is p_objB Then
            Return True
        ElseIf p_objA Is Nothing Or p_objB Is Nothing Then
            Return False
        End If

        'both objects have to have the same type
        Return p_objA.GetType.Equals(p_objB.GetType())
    End Function

    ''' <summary>
    ''' Erstellt eine Kopie des Objektes und gibt dieses als Objekt zurück. Es muss vom Type zurücktypisiert werden.
    ''' </summary>
    ''' <returns>Kopiertes Objekt</returns>
    Public Overridable Overloads Function Clone() As Object Implements ICloneable.Clone
        ' The result is always a plain BasisKlasse, so derived types override this to keep their
        ' own type.
        Return New BasisKlasse(Me)
    End Function

    ''' <summary>
    ''' prüft zwei Instanzen auf Gleichheit
    ''' </summary>
    ''' <param name="other">zu vergleichende Instanz</param>
    ''' <returns>boolean</returns>
    Public Overrides Function Equals(ByVal other As Object) As Boolean
        Return BasisKlasse.Equals(Me, other)
    End Function

    ''' <summary>
    ''' Algorithmus zur Berechnung des Hashwertes (nicht implementiert und überschrieben ohne Game-Changer)
    ''' </summary>
    ''' <returns>Hasvwert als Integer</returns>
    Public Overrides Function GetHashCode() As Integer
        ' A constant hash stays consistent with type-only equality. All instances share one hash
        ' bucket.
        Return 31
    End Function
End Class
End Namespace
