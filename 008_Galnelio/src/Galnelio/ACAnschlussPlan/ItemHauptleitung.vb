' Extends Item with two Decimal values and two Sicherungstyp values, one pair named VorZaehler and
' one named NachZaehler, and carries them through XML. WriteXml writes the base content and then
' four elements in a fixed order. ReadXml accepts those child elements in any order by local name
' and hands an Item child element to the base reader. Equals compares the base cable fields and
' the four values one by one, and Copy builds a new instance from them. WriteXml fills a Nothing
' Sicherungstyp field before writing it, so writing can change the object.
Imports System.Xml
Imports Galnelio.Typ

Namespace Galnelio.ACAnschlussPlan
Public Class ItemHauptleitung
    Inherits Item

#Region "XML"
    ''' <summary>
    ''' Returning Nothing follows the IXmlSerializable convention of not supplying a schema.
    ''' </summary>
    Public Overrides Function GetSchema() As System.Xml.Schema.XmlSchema
        Return Nothing
    End Function
    ''' <summary>
    ''' Any exception while reading is written to the console and passed on to the caller, so a
    ''' malformed element is not taken as a partially read item.
    ''' </summary>
    Public Overrides Sub ReadXml(ByVal reader As System.Xml.XmlReader)
        Dim parentNodeName As String
        Dim nodeName As String
        Try
            ' An empty element such as <X/> has no children, so it is consumed and the item keeps
            ' its current field values.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Return
            End If
            ' The outer element's name is remembered so the loop can find its matching end tag,
            ' whatever name the caller used.
            parentNodeName = reader.LocalName
            reader.ReadStartElement(parentNodeName)
            ' Runs until the end tag whose local name matches the outer element, so every branch
            ' below must advance the reader or the loop would not progress.
            While Not (reader.LocalName = parentNodeName And reader.NodeType = XmlNodeType.EndElement)
                ' neuen Node einlesen
                Select Case reader.NodeType
                    Case XmlNodeType.Element
                        nodeName = reader.LocalName
                        Select Case nodeName
                            Case "Item"
                                MyBase.ReadXml(reader)
                            Case "SicherungStufeVorZaehler"
                                ' XmlConvert parses the culture-invariant format, so "35.5" is
                                ' read as 35.5 while "35,5" raises an exception, which the Catch
                                ' passes on.
                                m_SicherungStufeVorZaehler = XmlConvert.ToDecimal(reader.ReadElementString)
                            Case "SicherungArtVorZaehler"
                                ' A fresh instance is created before reading, so the object held
                                ' earlier is replaced rather than changed.
                                m_SicherungArtVorZaehler = New Sicherungstyp
                                m_SicherungArtVorZaehler.ReadXml(reader)
                            Case "SicherungStufeNachZaehler"
                                m_SicherungStufeNachZaehler = XmlConvert.ToDecimal(reader.ReadElementString)
                            Case "SicherungArtNachZaehler"
                                m_SicherungArtNachZaehler = New Sicherungstyp
                                m_SicherungArtNachZaehler.ReadXml(reader)
                            Case Else
                                ' Unknown elements are consumed and ignored, so extra child
                                ' elements do not stop the read.
                                reader.ReadElementString()
                        End Select
                    ' Whitespace, comments and text are skipped one node at a time, and if the
                    ' stream ends first the method returns without reading an end tag.
                    Case Else
                        ' weitere "Handler" für z.B. Comments, Whitespace, Text
                        If Not reader.Read() Then Return
                End Select
            End While
            ' Consumes the outer end tag, so the caller's reader stands just after this item.
            reader.ReadEndElement()
        Catch ex As Exception
            Console.WriteLine("Struktur: " & ex.Message & " " & ex.StackTrace)
            Throw
        End Try
    End Sub

#End Region
    ''' <summary>
    ''' Written with XmlConvert, so the text form does not depend on the current culture.
    ''' </summary>
    Private m_SicherungStufeVorZaehler As Decimal
    Public Property SicherungStufeVorZaehler() As Decimal
        Get
            Return m_SicherungStufeVorZaehler
        End Get
        Set(ByVal value As Decimal)
            m_SicherungStufeVorZaehler = value
        End Set
    End Property

    ''' <summary>
    ''' Can be Nothing until it is set or read, and WriteXml and Copy both handle that case.
    ''' </summary>
    Private m_SicherungArtVorZaehler As Sicherungstyp
    Public Property SicherungArtVorZaehler() As Sicherungstyp
        Get
            Return m_SicherungArtVorZaehler
        End Get
        Set(ByVal value As Sicherungstyp)
            m_SicherungArtVorZaehler = value
        End Set
    End Property

    Private m_SicherungStufeNachZaehler As Decimal
    Public Property SicherungStufeNachZaehler() As Decimal
        Get
            Return m_SicherungStufeNachZaehler
        End Get
        Set(ByVal value As Decimal)
            m_SicherungStufeNachZaehler = value
        End Set
    End Property

    Private m_SicherungArtNachZaehler As Sicherungstyp
    Public Property SicherungArtNachZaehler() As Sicherungstyp
        Get
            Return m_SicherungArtNachZaehler
        End Get
        Set(ByVal value As Sicherungstyp)
            m_SicherungArtNachZaehler = value
        End Set
    End Property

#Region "Methoden EQUALS"
    ''' <summary>
    ''' Output order is the base content, then SicherungStufeVorZaehler, SicherungArtVorZaehler,
    ''' SicherungStufeNachZaehler and SicherungArtNachZaehler; ReadXml does not depend on this
    ''' order.
    ''' </summary>
    Public Overrides Sub WriteXml(ByVal writer As XmlWriter)
        MyBase.WriteXml(writer)

        writer.WriteElementString("SicherungStufeVorZaehler", XmlConvert.ToString(m_SicherungStufeVorZaehler))

        writer.WriteStartElement("SicherungArtVorZaehler")
        ' A missing value is replaced by a new default Sicherungstyp and kept in the field, so the
        ' object changes by being written.
        If Me.m_SicherungArtVorZaehler Is Nothing Then
            m_SicherungArtVorZaehler = New Sicherungstyp()
        End If
        m_SicherungArtVorZaehler.WriteXml(writer)
        writer.WriteEndElement()

        writer.WriteElementString("SicherungStufeNachZaehler", XmlConvert.ToString(m_SicherungStufeNachZaehler))

        writer.WriteStartElement("SicherungArtNachZaehler")
        ' A missing value here ends up as Sicherungstyp.SCHMELZSICHERUNG, which is stored in the
        ' field and then written.
        If Me.m_SicherungArtNachZaehler Is Nothing Then
            ' neu Hauptsicherung selektiert
            m_SicherungArtNachZaehler = New Sicherungstyp()
            m_SicherungArtNachZaehler = Sicherungstyp.SCHMELZSICHERUNG
        End If
        m_SicherungArtNachZaehler.WriteXml(writer)
        writer.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Delegates to the shared overload, so a Nothing argument yields False instead of an
    ''' exception.
    ''' </summary>
    Public Overloads Function Equals(ByVal obj As ItemHauptleitung) As Boolean
        Return Equals(Me, obj)
    End Function

    ''' <summary>
    ''' The checks run in a fixed order and the first difference returns False; for example, two
    ''' items that differ only in KabelLaenge_m (10 against 12) return False at that check and their
    ''' fuse values are never compared.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal objA As ItemHauptleitung, ByVal objB As ItemHauptleitung) As Boolean
        ' A and B both Nothing = equals, only one of them Nothing = not equals
        If (objA Is Nothing And objB Is Nothing) Then
            Return True
        ElseIf ((Not objA Is Nothing) And (objB Is Nothing)) Then
            Return False
        ElseIf ((objA Is Nothing) And (Not objB Is Nothing)) Then
            Return False
        Else
            ' equals Object will now compare all fields of both
            If Not objA.ID = objB.ID Then
                Return False
            End If
            If Not Kabelmaterial.Equals(objA.KabelMaterial, objB.KabelMaterial) Then
                Return False
            End If
            If Not KabelVerlegeart.Equals(objA.KabelVerlegeart, objB.KabelVerlegeart) Then
                Return False
            End If
            If Not (objA.KabelLaenge_m = objB.KabelLaenge_m) Then
                Return False
            End If
            If Not (objA.KabelQuerschnitt_qmm = objB.KabelQuerschnitt_qmm) Then
                Return False
            End If
            If Not (objA.Spannungsabfall_prozent = objB.Spannungsabfall_prozent) Then
                Return False
            End If
            If Not (objA.SicherungStufeVorZaehler = objB.SicherungStufeVorZaehler) Then
                Return False
            End If
            ' Relies on the <> operator of Sicherungstyp for this comparison.
            If (objA.SicherungArtVorZaehler <> objB.SicherungArtVorZaehler) Then
                Return False
            End If
            If Not (objA.SicherungStufeNachZaehler = objB.SicherungStufeNachZaehler) Then
                Return False
            End If
            If (objA.SicherungArtNachZaehler <> objB.SicherungArtNachZaehler) Then
                Return False
            End If
            Return True
        End If
    End Function

    ''' <summary>
    ''' Value fields are assigned directly. KabelMaterial, KabelVerlegeart and both Sicherungstyp
    ''' members are duplicated through their own Copy methods when set, and stay at the new object's
    ''' defaults when Nothing.
    ''' </summary>
    Public Overloads Function Copy() As ItemHauptleitung
        Dim newObj As New ItemHauptleitung
        newObj.KabelLaenge_m = Me.KabelLaenge_m
        newObj.KabelQuerschnitt_qmm = Me.KabelQuerschnitt_qmm
        newObj.Spannungsabfall_prozent = Me.Spannungsabfall_prozent
        newObj.ID = Me.ID
        If Not Me.KabelMaterial Is Nothing Then
            newObj.KabelMaterial = Me.KabelMaterial.Copy()
        End If
        If Not Me.KabelVerlegeart Is Nothing Then
            newObj.KabelVerlegeart = Me.KabelVerlegeart.Copy()
        End If
        newObj.SicherungStufeVorZaehler = Me.SicherungStufeVorZaehler
        If Not Me.SicherungArtVorZaehler Is Nothing Then
            newObj.SicherungArtVorZaehler = Me.SicherungArtVorZaehler.Copy()
        End If
        newObj.SicherungStufeNachZaehler = Me.SicherungStufeNachZaehler
        If Not Me.SicherungArtNachZaehler Is Nothing Then
            newObj.SicherungArtNachZaehler = Me.SicherungArtNachZaehler.Copy()
        End If
        Return newObj
    End Function

#End Region

End Class
End Namespace
