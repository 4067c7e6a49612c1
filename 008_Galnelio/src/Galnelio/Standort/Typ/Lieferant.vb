' Represents a fixed set of supplier values as shared instances. Each instance holds a text key,
' which is turned into display text, and a short key. The shared constructor sets the text-lookup
' delegate and builds the seven instances before any shared member is used. XML serialization
' writes and reads the two keys, so a deserialized object is a new instance that equals a shared
' one by value. The getLieferant overloads map such an instance, or a key string, back to the
' shared object and fall back to LIEFERANT_ENECOLO when nothing matches.
Option Explicit On
Option Strict On

Imports System.Xml.Serialization
Imports System.Xml
Imports System.Xml.Schema


Namespace Galnelio.Standort.Typ
''' @exclude
Partial Public Class Lieferant
    Implements IXmlSerializable
    Implements IEquatable(Of Lieferant)

    ''' <summary>
    ''' The shared instances are created in the shared constructor. They are compared by the values
    ''' of both keys, not by reference.
    ''' </summary>
    Public Shared LIEFERANT_DWD As Lieferant
    Public Shared LIEFERANT_ENECOLO As Lieferant
    Public Shared LIEFERANT_ESRA As Lieferant
    Public Shared LIEFERANT_ZAMG As Lieferant
    Public Shared LIEFERANT_GALNELIO As Lieferant
    Public Shared LIEFERANT_METEOBLUE As Lieferant
    Public Shared LIEFERANT_GEOMODEL As Lieferant


    'Delegate Function for getText
    Public Delegate Function delegateGetText(p_key As String) As String
    ''' <summary>
    ''' ToString uses this delegate to turn the text key into display text. Because the field is
    ''' public and shared, code elsewhere can replace it.
    ''' </summary>
    Public Shared funcGetText As delegateGetText

    ''' <summary>
    ''' Runs once, before the first use of any shared member, so the fields below are already set
    ''' when getLieferant or ToString runs.
    ''' </summary>
    Shared Sub New()
        funcGetText = AddressOf Global.PVscout.Sprache.Sprache.getText
        LIEFERANT_DWD = New Lieferant("Lieferant.DWD", "DWD")
        LIEFERANT_ENECOLO = New Lieferant("Lieferant.enecolo", "enecolo")
        LIEFERANT_ESRA = New Lieferant("Lieferant.ESRA", "ESRA")
        LIEFERANT_ZAMG = New Lieferant("Lieferant.ZAMG", "ZAMG")
        LIEFERANT_GALNELIO = New Lieferant("Lieferant.Galnelio", "Galnelio")
        LIEFERANT_METEOBLUE = New Lieferant("Lieferant.meteoblue", "meteo&shy;blue")
        LIEFERANT_GEOMODEL = New Lieferant("Lieferant.GeoModel", "GeoModel")

    End Sub
    ''' <summary>
    ''' Builds a new array on each call, so callers can change the array without touching the
    ''' fields. The elements are still the shared instances themselves.
    ''' </summary>
    Public Shared Function getLieferant() As Lieferant()
        ' A VB array declaration gives the upper bound, so this array holds seven elements
        ' (indexes 0 to 6).
        Dim retLieferant(6) As Lieferant

        retLieferant(0) = LIEFERANT_DWD
        retLieferant(1) = LIEFERANT_ENECOLO
        retLieferant(2) = LIEFERANT_ESRA
        retLieferant(3) = LIEFERANT_ZAMG
        retLieferant(4) = LIEFERANT_GALNELIO
        retLieferant(5) = LIEFERANT_METEOBLUE
        retLieferant(6) = LIEFERANT_GEOMODEL
        Return retLieferant
    End Function

    ''' <summary>
    ''' m_TextKey is used for the display-text lookup. m_Key is the short key that
    ''' getLieferant(String) matches without regard to letter case.
    ''' </summary>
    Private m_TextKey As String
    Private m_Key As String

#Region "Implement IxmlSerialiszable"
    Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' Expects the reader to be on this object's wrapper element. An empty wrapper is consumed and
    ''' leaves both keys unchanged.
    ''' </summary>
    Public Sub ReadXml(reader As XmlReader) Implements IXmlSerializable.ReadXml
        Dim startVersion As String, strKey As String
        Try
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Return
            End If
            ' Stores the wrapper's name so the loop can tell when it reaches the matching end tag.
            startVersion = CType(reader.LocalName, String)
            reader.ReadStartElement(startVersion)

            Do While Not (reader.LocalName = startVersion And reader.NodeType = XmlNodeType.EndElement)
                ' Read property key.
                If reader.NodeType = XmlNodeType.Element Then
                    strKey = CType(reader.LocalName, String)
                Else
                    ' If node is not an element, move on to the next node.
                    If reader.Read() Then
                        Continue Do
                    End If
                    Return
                End If
                Select Case strKey
                    Case "textKey"
                        m_TextKey = CType(reader.ReadElementString, String)
                    Case "Key"
                        m_Key = CType(reader.ReadElementString, String)
                    ' Consumes an unknown element whole, so the loop still moves forward instead
                    ' of stopping on the same node.
                    Case Else
                        'Unbekannter Key
                        reader.ReadInnerXml()

                End Select

            Loop
            ' Consumes the wrapper's end tag, which leaves the reader after this object for the
            ' next read.
            reader.ReadEndElement()

        Catch ex As Exception
            ' Errors are logged and then passed on to the caller.
            System.Console.WriteLine("Exception beim parsen vom Lieferant:" & ex.Message & "" & ex.StackTrace)
            ' Throw with no argument rethrows the same exception and keeps its original stack
            ' trace.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Writes only the two child elements, because under IXmlSerializable the caller writes the
    ''' wrapper element. ReadXml matches children by name, so their order here is not required.
    ''' </summary>
    Public Sub WriteXml(writer As XmlWriter) Implements IXmlSerializable.WriteXml
        writer.WriteElementString("textKey", m_TextKey)
        writer.WriteElementString("Key", m_Key)
    End Sub
#End Region

    ''' <summary>
    ''' XmlSerializer needs a parameterless constructor. Both keys stay Nothing until ReadXml sets
    ''' them.
    ''' </summary>
    Public Sub New()
    End Sub


    ''' <summary>
    ''' Strings are immutable, so copying the references is enough. The result equals the source by
    ''' value but is a different object.
    ''' </summary>
    Public Function Copy() As Lieferant
        Try
            Dim retLieferant As New Lieferant
            retLieferant.m_TextKey = m_TextKey
            retLieferant.m_Key = m_Key
            Return retLieferant
        Catch ex As Exception
            System.Console.WriteLine("Exception beim parsen vom Lieferant:" & ex.Message & "" & ex.StackTrace)
            Return Nothing
        End Try
    End Function




    ''' <summary>
    ''' Compares Current instance with p_obj
    ''' </summary>
    ''' <param name="p_obj">the object to compare</param>
    ''' <returns>true if object have the same value</returns>
    ''' <remarks></remarks>
    Public Overloads Function Equals(p_obj As Lieferant) As Boolean Implements IEquatable(Of Lieferant).Equals
        Return Lieferant.Equals(Me, p_obj)
    End Function

    ''' <summary>
    ''' Compares p_objA with p_objB
    ''' </summary>
    ''' <param name="p_objA">the object to compare with</param>
    ''' <param name="p_objB">the object to compare</param>
    ''' <returns>true if objA equals ObjB </returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function Equals(p_objA As Lieferant, p_objB As Lieferant) As Boolean
        ' Two Nothing values are equal, and one Nothing is never equal to an instance. Otherwise
        ' both keys must match. VB's <> on strings treats Nothing and "" as equal.
        If p_objA Is Nothing And p_objB Is Nothing Then
            Return True
        ElseIf Not p_objA Is Nothing And p_objB Is Nothing Then
            Return False
        ElseIf p_objA Is Nothing And Not p_objB Is Nothing Then
            Return False
        ElseIf p_objA.m_TextKey <> p_objB.m_TextKey Then
            Return False
        ElseIf p_objA.m_Key <> p_objB.m_Key Then
            Return False
        End If
        Return True
    End Function

    Public Shared Operator =(ByVal objA As Lieferant, ByVal objB As Lieferant) As Boolean
        ' Both operators call the shared Equals, so a Nothing operand is handled without being
        ' dereferenced.
        If Lieferant.Equals(objA, objB) Then
            Return True
        End If
        Return False
    End Operator

    Public Shared Operator <>(ByVal objA As Lieferant, ByVal objB As Lieferant) As Boolean
        If Lieferant.Equals(objA, objB) Then
            Return False
        End If
        Return True
    End Operator

    Public Function getTextKey() As String
        Return m_TextKey
    End Function

    Public Function getKey() As String
        Return m_Key
    End Function

    ''' <summary>
    ''' Turns a value-equal object, such as one just read from XML, into the matching shared
    ''' instance. A Nothing or unmatched argument returns LIEFERANT_ENECOLO.
    ''' </summary>
    Public Shared Function getLieferant(p_lieferant As Lieferant) As Lieferant
        If p_lieferant = LIEFERANT_DWD Then
            Return LIEFERANT_DWD
        ElseIf p_lieferant = LIEFERANT_ENECOLO Then
            Return LIEFERANT_ENECOLO
        ElseIf p_lieferant = LIEFERANT_ESRA Then
            Return LIEFERANT_ESRA
        ElseIf p_lieferant = LIEFERANT_ZAMG Then
            Return LIEFERANT_ZAMG
        ElseIf p_lieferant = LIEFERANT_GALNELIO Then
            Return LIEFERANT_GALNELIO
        ElseIf p_lieferant = LIEFERANT_METEOBLUE Then
            Return LIEFERANT_METEOBLUE
        ElseIf p_lieferant = LIEFERANT_GEOMODEL Then
            Return LIEFERANT_GEOMODEL
        Else
            Return LIEFERANT_ENECOLO
        End If
    End Function

    Public Shared Function getLieferant(p_key As String) As Lieferant
        ' Compares with the current culture, ignoring case, so a key that differs only in letter
        ' case still matches. An unknown key or Nothing falls through to LIEFERANT_ENECOLO.
        If String.Equals(p_key, LIEFERANT_DWD.m_Key, StringComparison.CurrentCultureIgnoreCase) Then
            Return LIEFERANT_DWD
        ElseIf String.Equals(p_key, LIEFERANT_ENECOLO.m_Key, StringComparison.CurrentCultureIgnoreCase) Then
            Return LIEFERANT_ENECOLO
        ElseIf String.Equals(p_key, LIEFERANT_ESRA.m_Key, StringComparison.CurrentCultureIgnoreCase) Then
            Return LIEFERANT_ESRA
        ElseIf String.Equals(p_key, LIEFERANT_ZAMG.m_Key, StringComparison.CurrentCultureIgnoreCase) Then
            Return LIEFERANT_ZAMG
        ElseIf String.Equals(p_key, LIEFERANT_GALNELIO.m_Key, StringComparison.CurrentCultureIgnoreCase) Then
            Return LIEFERANT_GALNELIO
        ElseIf String.Equals(p_key, LIEFERANT_METEOBLUE.m_Key, StringComparison.CurrentCultureIgnoreCase) Then
            Return LIEFERANT_METEOBLUE
        ElseIf String.Equals(p_key, LIEFERANT_GEOMODEL.m_Key, StringComparison.CurrentCultureIgnoreCase) Then
            Return LIEFERANT_GEOMODEL
        Else
            Return LIEFERANT_ENECOLO
        End If
    End Function

    Public Overrides Function ToString() As String
        ' Display text always comes from the delegate, so changing funcGetText changes the output
        ' of every instance.
        Return CType(funcGetText(m_TextKey), String)
    End Function


End Class
End Namespace
