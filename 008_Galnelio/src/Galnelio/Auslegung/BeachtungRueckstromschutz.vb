' Represents a module manufacturer's rule on reverse-current protection as a language key whose
' display text is looked up at run time. Three shared instances cover the supported cases, and
' getbeachtungrueckstromschutz hands them out as a selection list. Equality, the = and <>
' operators, Copy and XML serialization all work only on the stored key. So a deserialized or
' copied object compares equal to the matching shared instance even though it is a different
' reference.
#Region " Imports "

Imports System.Xml.Serialization
Imports PVscout.Sprache

#End Region

Namespace Galnelio.Auslegung
''' ===========================================================================
''' <summary>
''' Der Hersteller von Solarmodulen kann vorschreiben, ob und wie 
''' Reihenschaltungs- und Parallelschaltungssicherungen/-dioden installiert 
''' werden müssen.
''' </summary>
''' ===========================================================================
<System.Diagnostics.DebuggerDisplay("Typ = {TYP}")> _
Partial Public Class BeachtungRueckstromschutz
    Implements IXmlSerializable

#Region "Konstante Eigenschaften"

    ''' <summary> Es ist kein Sicherung vorgeschrieben. </summary>
    Public Shared KEIN As BeachtungRueckstromschutz

    ''' <summary> Einpolige Absicherung vorgeschrieben. </summary>
    Public Shared EINPOLIG As BeachtungRueckstromschutz

    ''' <summary> Zweipolige Absicherung vorgeschrieben. </summary>
    Public Shared ZWEIPOLIG As BeachtungRueckstromschutz

#End Region

#Region " Konstruktor "

    ''' <summary>
    ''' Runs once before the class is first used, so the three shared instances exist before any
    ''' caller reads them or the option list.
    ''' </summary>
    Shared Sub New()
        KEIN = New BeachtungRueckstromschutz(SprachSchluessel.ID_KEINE)
        EINPOLIG = New BeachtungRueckstromschutz(SprachSchluessel.INSB_EINPOLIG)
        ZWEIPOLIG = New BeachtungRueckstromschutz(SprachSchluessel.INSB_ZWEIPOLIG)
    End Sub

#End Region

#Region " Produktion "

    ''' <summary>
    ''' Liefert eine Liste aller unterstützten Varianten des Rückstromschutzes.
    ''' </summary>
    ''' <returns> Liste der unterstützten Möglichkeiten. </returns>
    Public Shared Function getbeachtungrueckstromschutz() As BeachtungRueckstromschutz()

        ' Declares an array with upper bound 2, giving three elements. Each call builds a new
        ' array, but the elements are the shared instances themselves.
        Dim bsOptions(2) As BeachtungRueckstromschutz
        bsOptions(0) = KEIN
        bsOptions(1) = EINPOLIG
        bsOptions(2) = ZWEIPOLIG

        Return bsOptions

    End Function

#End Region

#Region " xml-Serialisierung "

    Public Function GetSchema() As System.Xml.Schema.XmlSchema _
        Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) _
        Implements System.Xml.Serialization.IXmlSerializable.ReadXml

        Dim name As String
        Dim strXMLKey As String
        Const fixXMLKey As String = SprachSchluessel.NAME

        ' An empty element such as <X/> is consumed and leaves m_TextKey unchanged, which is
        ' Nothing on a freshly constructed object.
        If reader.IsEmptyElement Then
            reader.ReadElementString()
            Return
        End If

        name = reader.LocalName
        reader.ReadStartElement(name)

        ' Loops until the end tag whose name matches the opening element, so the reader ends up
        ' positioned on that object's closing tag.
        Do While Not (reader.LocalName = name And _
                      reader.NodeType = System.Xml.XmlNodeType.EndElement)

            If reader.NodeType = System.Xml.XmlNodeType.Element Then
                strXMLKey = reader.LocalName

                ' Only the NAME child supplies the key. Any other child element is read and
                ' discarded, so unknown content does not stop the loop.
                If strXMLKey = fixXMLKey Then
                    m_TextKey = reader.ReadElementString()
                Else
                    reader.ReadElementString()
                End If
            ElseIf Not reader.Read() Then
                Return
            End If

        Loop

        reader.ReadEndElement()

    End Sub

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) _
        Implements System.Xml.Serialization.IXmlSerializable.WriteXml

        ' Writes only the key, which is exactly what ReadXml restores.
        writer.WriteElementString(SprachSchluessel.NAME, m_TextKey)

    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Gibt den Typ als Zeichenkette zurück
    ''' </summary>
    ''' <value>Typ als String</value>
    Public ReadOnly Property Typ() As String
        Get
            ' The result depends on the current language, so it can differ between runs for the
            ' same object.
            Return Me.ToString()
        End Get
    End Property

    Private m_TextKey As String

#End Region

#Region " Methoden "

    ''' <summary>
    ''' The parameterless constructor lets XmlSerializer create an instance that ReadXml then fills.
    ''' </summary>
    Sub New()

    End Sub

    Public Function Copy() As BeachtungRueckstromschutz

        ' The copy has a new reference but compares equal to the original under = and Equals.
        Return New BeachtungRueckstromschutz(m_TextKey)

    End Function

#End Region

#Region " Overrides "

    Public Overloads Function Equals(ByVal p_obj As BeachtungRueckstromschutz) As Boolean

        Return Equals(Me, p_obj)

    End Function

    Public Overloads Shared Function Equals(ByVal p_objA As BeachtungRueckstromschutz, ByVal p_objB As BeachtungRueckstromschutz) As Boolean

        ' With two Nothing arguments the result is True. With one Nothing argument it is False.
        ' With two objects, only their keys are compared.
        If (p_objA Is Nothing And p_objB Is Nothing) Then
            Return True
        ElseIf (Not p_objA Is Nothing And p_objB Is Nothing) Then
            Return False
        ElseIf (p_objA Is Nothing And Not p_objB Is Nothing) Then
            Return False
        ElseIf (Not String.Equals(p_objA.m_TextKey, p_objB.m_TextKey)) Then
            Return False
        Else
            Return True
        End If

    End Function

    Public Overloads Shared Operator =(ByVal p_objA As BeachtungRueckstromschutz, ByVal p_objB As BeachtungRueckstromschutz) As Boolean

        Return Equals(p_objA, p_objB)

    End Operator

    Public Overloads Shared Operator <>(ByVal p_objA As BeachtungRueckstromschutz, ByVal p_objB As BeachtungRueckstromschutz) As Boolean

        Return Not Equals(p_objA, p_objB)

    End Operator

    Public Overrides Function ToString() As String

        ' The display text is resolved from the key each time it is requested; it is not stored.
        Return Global.PVscout.Sprache.Sprache.GetText(m_TextKey)

    End Function

#End Region

End Class
End Namespace
