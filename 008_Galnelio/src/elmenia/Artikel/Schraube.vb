' Represents a screw article that adds a screw type to the base article data and carries it
' through XML reading and writing, copying and equality. ReadXml walks the child elements of its
' own element and hands each one to ReadXmlSelect. ReadXmlSelect handles the screw-type element
' itself and passes any other element to the base class. WriteXml writes the base data first and
' then the screw type. Copy, CopyTo and the shared Equals each extend the base-class version with
' this one extra field.
Option Explicit On

Imports Galnelio.Artikel

Namespace elmenia.Artikel
Public Class Schraube
    Inherits Galnelio.Artikel.Artikel

#Region "Declarations"
    Public Enum enumSchraubenTyp
        Unbekannt
        HolzSchraube
        InbusSchraube
        Mutter
        SechskantSchraube
        SpezialSchraube
        SenkKopf
        Zylinderkopfschraube
        Hammerkopfschraube
    End Enum

    ''' <summary>
    ''' Holds the screw type; a new instance starts at Unbekannt, the first enum member with value
    ''' 0.
    ''' </summary>
    Private m_Schraubentyp As enumSchraubenTyp
#End Region


#Region "XML Serialization"
    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
        ' Sub ReadXml dient zum Einlesen der Projektdaten aus einer XML Datei
        ' Input: SystemReader als XML formatiertes File

        Dim data As String
        Try
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
            Else
                data = p_reader.LocalName

                p_reader.ReadStartElement(data)

                ' The loop runs until the end tag whose local name matches the start tag read
                ' above. Child elements that ReadXmlSelect declines are skipped whole, and other
                ' nodes such as text or whitespace are stepped over one at a time.
                While (Not (p_reader.LocalName = data _
                   And p_reader.NodeType = Xml.XmlNodeType.EndElement))
                    If p_reader.NodeType = Xml.XmlNodeType.Element Then
                        If Not Me.ReadXmlSelect(p_reader) Then
                            ' wenn readXmlSelect() false zurückgibt, hat es den aktuellen
                            ' Knoten nicht gelesen, um die Ursache zu beseitigen, müssen wir selbst weiterlesen
                            p_reader.Skip()
                        End If
                    Else
                        If Not p_reader.Read() Then
                            ' If the reader runs out of input before the closing tag, the method
                            ' returns without calling ReadEndElement.
                            Return
                        End If
                    End If
                End While

                p_reader.ReadEndElement()
            End If
        Catch ex As Exception
            Throw
        End Try

    End Sub

    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean

        Dim myValue As String

        myValue = p_reader.LocalName
        ' An element with this name is read as a whole nested record by ReadXml on this same
        ' object.
        If myValue = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(190) Then
            Me.ReadXml(p_reader)
        ElseIf myValue = r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1026) Then
            ' The element text is turned into an enum member by its name; ReadElementString also
            ' moves the reader past the element.
            Me.m_Schraubentyp = CType(CInt(Galnelio.Helper.[Enum].getEnumFromName(GetType(enumSchraubenTyp), p_reader.ReadElementString())), enumSchraubenTyp)
        Else
            ' Returning the base result lets ReadXml skip elements that neither class handles.
            Return MyBase.ReadXmlSelect(p_reader)
        End If

        Return True

    End Function

    Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)

        MyBase.WriteXml(p_writer)

        ' Unbekannt is not written; reading a record without this element leaves the field
        ' untouched, so on a new object Unbekannt reads back as Unbekannt.
        If Me.m_Schraubentyp <> enumSchraubenTyp.Unbekannt Then
            p_writer.WriteElementString( _
            r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1026), CStr(Galnelio.Helper.[Enum].getEnumName(GetType(enumSchraubenTyp), m_Schraubentyp)))
        End If

    End Sub
#End Region


#Region "Subs and Functions"
    Public Overridable Overloads Function Copy() As Schraube

        Try

            Dim objSchraube As New Schraube

            Me.CopyTo(objSchraube, False)
            Return objSchraube

        Catch ex As Exception
            ' On any exception the message and stack trace go to the console and Nothing is
            ' returned, so callers must check for Nothing.
            Console.WriteLine(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(277574) & ex.Message & r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(1120) & ex.StackTrace)
            Copy = Nothing

        End Try

    End Function

    Public Overloads Sub CopyTo(ByRef p_obj As Object, ByVal onlyBaseClass As Boolean)

        Dim objSchraube As Schraube

        ' If the target is not a Schraube, nothing is copied at all, not even the base-class data.
        objSchraube = TryCast(p_obj, Schraube)
        If Not (objSchraube Is Nothing) Then
            objSchraube.m_Schraubentyp = Me.m_Schraubentyp
            ' The onlyBaseClass flag is only passed to the base; the screw type above is copied
            ' whatever its value.
            MyBase.CopyTo((p_obj), onlyBaseClass)
        End If

    End Sub

    Public Overloads Shared Function Equals(ByVal p_objA As Schraube, ByVal p_objB As Schraube) As Boolean
        ' Compares two screws
        ' Input:
        '   p_objA As Schraube
        '   p_objB As Schraube
        ' Returns:
        '   True if equal, false otherwise

        If p_objA Is Nothing And Not p_objB Is Nothing Then
            Return False
        ElseIf Not p_objA Is Nothing And p_objB Is Nothing Then
            Return False
        ElseIf p_objA Is Nothing And p_objB Is Nothing Then
            Return True
        ElseIf Galnelio.Artikel.Artikel.Equals(p_objA, p_objB) Then
            If p_objA.Schraubentyp = p_objB.Schraubentyp Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If

    End Function

    Public Overloads Function Equals(ByVal p_obj As Schraube) As Boolean
        ' Compares this object and another screw
        ' Input:
        '   p_obj As Schraube
        ' Returns:
        '   True if equal, false otherwise

        Return Equals(Me, p_obj)

    End Function

    Public Overrides Function ToString() As String

        ' The text comes only from the base description, so screws with different types can show
        ' the same string.
        Return CStr(Me.getBeschreibung1())

    End Function
#End Region


#Region "Properties"
    Public Property Schraubentyp() As enumSchraubenTyp
        Get
            Return Me.m_Schraubentyp
        End Get
        Set(ByVal Value As enumSchraubenTyp)
            Me.m_Schraubentyp = Value
        End Set
    End Property
#End Region

End Class
End Namespace
