Namespace Galnelio.Typ

''' <summary>
''' Kapselt die Typen von Datenbanken.
''' </summary>
Public Class Datenbank
    Implements System.Xml.Serialization.IXmlSerializable
    Implements IEquatable(Of Datenbank)

#Region " - Variablen - "

    ''' <summary>
    ''' Mögliche Datenbanken.
    ''' <list type="bullet">
    ''' <item><c>Datenbank.EIGENE</c></item>
    ''' <item><c>Datenbank.NICHTEIGENE</c></item>
    ''' <item><c>Datenbank.ALLE</c></item>
    ''' <item><c>Datenbank.PVFORUM</c></item>
    ''' </list>
    ''' </summary>
    Public Shared ALLE As Datenbank

    ''' <summary>
    ''' Mögliche Datenbanken.
    ''' <list type="bullet">
    ''' <item><c>Datenbank.EIGENE</c></item>
    ''' <item><c>Datenbank.NICHTEIGENE</c></item>
    ''' <item><c>Datenbank.ALLE</c></item>
    ''' <item><c>Datenbank.PVFORUM</c></item>
    ''' </list>
    ''' </summary>
    Public Shared NICHTEIGENE As Datenbank

    ''' <summary>
    ''' Mögliche Datenbanken.
    ''' <list type="bullet">
    ''' <item><c>Datenbank.EIGENE</c></item>
    ''' <item><c>Datenbank.NICHTEIGENE</c></item>
    ''' <item><c>Datenbank.ALLE</c></item>
    ''' <item><c>Datenbank.PVFORUM</c></item>
    ''' </list>
    ''' </summary>
    Public Shared EIGENE As Datenbank

    ''' <summary>
    ''' Mögliche Datenbanken.
    ''' <list type="bullet">
    ''' <item><c>Datenbank.EIGENE</c></item>
    ''' <item><c>Datenbank.NICHTEIGENE</c></item>
    ''' <item><c>Datenbank.ALLE</c></item>
    ''' <item><c>Datenbank.PVFORUM</c></item>
    ''' </list>
    ''' </summary>
    Public Shared PVFORUM As Datenbank

    ''' <summary>
    ''' Der aktuell angezeigte <c>String</c>, sobald die Sprachzuweisung aktualisiert wird.
    ''' </summary>
    Public Shared funcGetText As delegateGetText

    ' <summary>
    ' Der benötigte Sprachschlüssel.
    ' </summary>
    Private m_TextKey As String

#End Region

#Region " - Statics - "

    ''' <exclude/>
    Shared Sub New()
        ALLE = New Datenbank With {.TextKey = "Datenbank_ALLE"}
        NICHTEIGENE = New Datenbank With {.TextKey = "Datenbank_NICHTEIGENE"}
        EIGENE = New Datenbank With {.TextKey = "Datenbank_EIGENE"}
        PVFORUM = New Datenbank With {.TextKey = "Datenbank_PVFORUM"}
        ' ToString resolves its display text through this delegate. It can be replaced on the
        ' public field, for example to change how keys are looked up.
        funcGetText = New delegateGetText(AddressOf Global.PVscout.Sprache.Sprache.getText)
    End Sub ' New

    ''' <summary>
    ''' Gibt eine Array der möglichen Datenbanken zurück.
    ''' </summary>
    ''' <returns>Ein <see cref="Datenbank" />-Array der möglichen Typen. Das erste Element ist immer für <see cref="Datenbank.ALLE" />.</returns>
    Public Shared Function getDatenbankTyp() As Datenbank()
        ' Bound 2 gives three elements. PVFORUM is not offered here.
        Dim modulTypenErgebnis(2) As Datenbank
        modulTypenErgebnis(0) = ALLE
        modulTypenErgebnis(1) = NICHTEIGENE
        modulTypenErgebnis(2) = EIGENE
        Return modulTypenErgebnis
    End Function ' getDatenbankTyp

    ''' <summary>
    ''' Gibt eine Array der Datenbanken zurück, die ohne Unterstützung des Benutzers entstehen.
    ''' </summary>
    ''' <returns>Ein <see cref="Datenbank" />-Array der möglichen Typen. Das erste Element ist immer für <see cref="Datenbank.ALLE" />.</returns>
    Public Shared Function getDatenbankTypOhneBenutzerDatenBanken() As Datenbank()
        ' Bound 1 gives two elements, leaving out the user's own database.
        Dim modulTypenErgebnis(1) As Datenbank
        modulTypenErgebnis(0) = ALLE
        modulTypenErgebnis(1) = NICHTEIGENE
        Return modulTypenErgebnis
    End Function ' getDatenbankTypOhneBenutzerDatenBanken

#End Region

#Region " - IXMLSerialization - "

    ''' <exclude/>
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function ' GetSchema

    ''' <exclude/>
    Public Sub ReadXml(reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        Dim name As String
        Dim elementName As String
        Try
            ' typ-Tag
            If reader.IsEmptyElement Then
                reader.ReadElementString()
            Else
                name = reader.LocalName
                reader.ReadStartElement(name)
                ' Loops until the end tag of the wrapper element read above. Only the "typ" child
                ' sets the key. Any other child element is read and dropped, so extra elements in
                ' a saved file are tolerated.
                While Not (reader.LocalName = name And reader.NodeType = Xml.XmlNodeType.EndElement)
                    If reader.NodeType = Xml.XmlNodeType.Element Then
                        elementName = reader.LocalName
                        If elementName = "typ" Then
                            m_TextKey = reader.ReadElementString()
                        Else
                            reader.Skip()
                        End If ' elementName = "typ"
                    ElseIf Not reader.Read() Then
                        Exit Sub
                    End If ' reader.NodeType = Xml.XmlNodeType.Element
                End While ' Not (reader.LocalName = name...
                reader.ReadEndElement()
            End If ' reader.IsEmptyElement
        Catch ex As Exception
            ' Read errors are logged and passed on to the caller.
            Console.WriteLine("Datenbank.ReadXml(System.Xml.XmlReader) -- " & ex.Message & " | " & ex.StackTrace)
            Throw
        End Try ' Try...

    End Sub ' ReadXml

    ''' <exclude/>
    Public Sub WriteXml(writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        ' Writes only the "typ" child. The enclosing element comes from the serializer and is what
        ' ReadXml steps into.
        writer.WriteElementString("typ", m_TextKey)
    End Sub

#End Region

    ''' <exclude/>
    Public Sub New()
        m_TextKey = String.Empty
    End Sub ' New

    ''' <summary>
    ''' Gibt den Namen der Enumeration zurück.
    ''' </summary>
    ''' <returns>Den Namen einer Enumeration.</returns>
    Public Function getEnumName() As String
        ' Split always returns at least one element. "Datenbank_ALLE" gives "ALLE", a key without
        ' "_" comes back whole, and an empty key gives "".
        Dim zerteilt() As String = m_TextKey.Split("_"c)
        If Not zerteilt Is Nothing Then
            If zerteilt.GetLength(0) > 0 Then
                Return zerteilt(zerteilt.GetLength(0) - 1)
            End If ' zerteilt.GetLength(0) > 0
        End If ' zerteilt Is Nothing
        Return m_TextKey
    End Function ' getEnumName

    ''' <summary>
    ''' Erstellt und gibt eine Kopie dieses <see cref="Datenbank" /> zurück.
    ''' </summary>
    ''' <returns>Die kopierte Datenbank.</returns>
    Public Function Copy() As Datenbank
        Try
            Dim modul As New Datenbank
            modul.m_TextKey = m_TextKey
            Return modul
        Catch ex As Exception
            Console.WriteLine("Datenbank.Copy() -- " & ex.Message & " | " & ex.StackTrace)
            Return Nothing
        End Try ' Try...
    End Function ' Copy

    ''' <inheritdoc/>
    Public Overloads Function Equals(p_obj As Datenbank) As Boolean Implements IEquatable(Of Datenbank).Equals
        ' Calls the shared two-argument overload, so a Nothing argument gives False instead of
        ' throwing.
        Return Equals(Me, p_obj)
    End Function ' Equals

    ''' <inheritdoc/>
    Public Overloads Shared Function Equals(p_objA As Datenbank, p_objB As Datenbank) As Boolean
        ' Identity is the text key alone. A copy or a deserialized instance is equal to the shared
        ' field with the same key even though it is a different object.
        If (p_objA Is Nothing And p_objB Is Nothing) Then
            Return True
        ElseIf (p_objA IsNot Nothing And p_objB Is Nothing) Then
            Return False
        ElseIf (p_objA Is Nothing And p_objB IsNot Nothing) Then
            Return False
        ElseIf (p_objA.m_TextKey <> p_objB.m_TextKey) Then
            Return False
        Else
            Return True
        End If ' (p_objA Is Nothing...
    End Function ' Equals

    ''' <inheritdoc/>
    Public Shared Operator =(objA As Datenbank, objB As Datenbank) As Boolean
        ' The operators go through the shared Equals, so comparing against Nothing is allowed on
        ' either side.
        If (Equals(objA, objB)) Then
            Return True
        Else
            Return False
        End If
    End Operator

    ''' <inheritdoc/>
    Public Shared Operator <>(objA As Datenbank, objB As Datenbank) As Boolean
        If (Equals(objA, objB)) Then
            Return False
        Else
            Return True
        End If
    End Operator


#Region " - Funktions-Zeiger - "
    ''' <summary>
    ''' Mit einem Schlüssel wird die Übersetzung des Textes in der aktuellen Sprache
    ''' übergeben.
    ''' </summary>
    ''' <param name="p_index">Der Schlüssel, mit dem der Text in <c>Sprache</c> 
    ''' nachgeschlagen wird.</param>
    ''' <returns>Der übersetzte Text oder der Schlüssel wenn keine Übersetzung möglich ist.</returns>
    Public Delegate Function delegateGetText(p_index As String) As String
#End Region

#Region " -  Properties - "

    ''' <summary>
    ''' Liest oder setzt den Namen der <see cref="Datenbank" /> über den Schlüssel für <see cref="Sprache"/>.
    ''' </summary>
    ''' <value>Der Schlüssel für <see cref="Sprache"/>.</value>
    ''' <returns>Der Schlüssel für <see cref="Sprache"/>.</returns>
    Public Property TextKey As String
        Get
            Return m_TextKey
        End Get
        Set(value As String)
            ' The four shared instances are mutable. Setting TextKey on one of them changes it for
            ' every holder and alters its equality.
            m_TextKey = value
        End Set
    End Property ' TextKey

#End Region

#Region " - ToString - "

    ''' <summary>
    ''' Gibt eine String zurück, die den aktuellen Namen als Text enthält.
    ''' </summary>
    ''' <returns>Die aktuelle Datenbank als String.</returns>
    Public Overrides Function ToString() As String
        ' The text follows the language current at call time, so it must not be used as a stored
        ' identifier. Use TextKey instead.
        Return funcGetText(m_TextKey)
    End Function ' ToString

#End Region

End Class ' Datenbank
End Namespace
