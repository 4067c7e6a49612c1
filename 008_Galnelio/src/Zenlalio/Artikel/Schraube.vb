' Extends the Galnelio article with a screw type and carries that type through XML serialization,
' copying and equality. ReadXml walks the child elements of the current element and hands each one
' to ReadXmlSelect. ReadXmlSelect consumes the screw type itself and passes any other name to the
' base class; elements nobody claims are skipped. WriteXml writes the base content first and then
' the type, leaving it out when it is Unbekannt. Copy and CopyTo reuse the base copy and then copy
' the type field.
Namespace Zenlalio.Artikel
Public Class Schraube
    Inherits Galnelio.Artikel.Artikel
#Region "Enumerationen"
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
#End Region

#Region "Felder"
    Private m_Schraubentyp As enumSchraubenTyp
#End Region

#Region "Methoden"
#Region "Serialize-Methods"
    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
        Try
            Dim localname As String

            ' An empty element has no children, so ReadElementString consumes it and the reader
            ' moves past it.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Exit Sub
            Else
                localname = p_reader.LocalName
            End If

            p_reader.ReadStartElement(localname)
            Do While (True)
                ' The loop ends only at an end tag whose local name matches the element that was
                ' opened.
                If p_reader.LocalName = localname And p_reader.NodeType = Xml.XmlNodeType.EndElement Then
                    Exit Do
                ElseIf p_reader.NodeType = Xml.XmlNodeType.Element Then
                    ' True means the element was already consumed and the reader sits on the next
                    ' node, so Skip must not run; on False, Skip steps over the unhandled element.
                    If Me.ReadXmlSelect(p_reader) Then Continue Do
                    p_reader.Skip()
                Else
                    ' Text, whitespace and other non-element nodes are stepped over; at the end of
                    ' the stream the method returns without reading an end tag.
                    If p_reader.Read() = False Then Exit Sub
                End If
            Loop
            p_reader.ReadEndElement()
        Catch ex As Exception
            Throw
        End Try

    End Sub
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Select Case p_reader.LocalName
            Case ""
                Me.ReadXml(p_reader)
            Case "Schraubentyp"
                ' The element text is a member name, which the helper maps to its enum value.
                m_Schraubentyp = CType(CInt(Galnelio.Helper.Enum.getEnumFromName(GetType(enumSchraubenTyp), p_reader.ReadElementString)), enumSchraubenTyp)
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select
        Return True
    End Function
    Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)

        MyBase.WriteXml(p_writer)

        ' Unbekannt is the field's default value, so leaving it out still reads back as Unbekannt
        ' into a new object.
        If m_Schraubentyp <> enumSchraubenTyp.Unbekannt Then
            p_writer.WriteElementString("Schraubentyp", CStr(Galnelio.Helper.Enum.getEnumName(GetType(enumSchraubenTyp), m_Schraubentyp)))
        End If
    End Sub

#End Region

#Region "Copy-Method"
    ''' <summary>
    ''' Funktion zum Kopieren der Klasse
    ''' </summary>
    ''' <returns>Kopierte Klasse</returns>
    Public Overridable Function Copy() As Schraube
        Try
            Dim obj As New Schraube
            Me.CopyTo(obj, False)
            Return obj
        Catch ex As Exception
            Console.WriteLine("DBSolar - " & ex.Message & vbNewLine & ex.StackTrace)
            Return Nothing
        End Try
    End Function
    Public Overloads Sub CopyTo(ByRef p_obj As Object, ByVal onlyBaseClass As Boolean)
        Dim klass = TryCast(p_obj, Schraube)
        ' A target that is not a Schraube is left untouched, including its base fields.
        If klass Is Nothing Then Exit Sub
        MyBase.CopyTo(p_obj, onlyBaseClass)
        klass.m_Schraubentyp = Me.m_Schraubentyp
    End Sub
#End Region

#Region "Equals-Methods"
    ''' <summary>
    ''' Vergleicht die Übergabeobjekte
    ''' </summary>
    ''' <param name="p_objA">Erste Klasse</param>
    ''' <param name="p_objB">Zweite Klasse</param>
    ''' <returns>Boolean - True wenn beide Objekte glecih sind</returns>
    Public Overloads Shared Function Equals(ByVal p_objA As Schraube, ByVal p_objB As Schraube) As Boolean
        ' Two Nothing values count as equal, and a single Nothing counts as unequal.
        If (p_objA Is Nothing And p_objB Is Nothing) Then Return True
        If (p_objA Is Nothing And Not p_objB Is Nothing) Then Return False
        If (Not p_objA Is Nothing And p_objB Is Nothing) Then Return False

        ' Exit Function returns the default False.
        If Galnelio.Artikel.Artikel.Equals(p_objA, p_objB) = False Then Exit Function

        If p_objA.Schraubentyp <> p_objB.Schraubentyp Then Exit Function

        Return True
    End Function
    Public Overloads Function Equals(ByVal p_obj As Schraube) As Boolean
        Return Schraube.Equals(Me, p_obj)
    End Function
#End Region

    Public Overrides Function ToString() As String
        ' The display text is the result of getBeschreibung1.
        Return Me.getBeschreibung1
    End Function
#End Region

#Region "Properties"
    Public Property Schraubentyp() As enumSchraubenTyp
        Get
            Return m_Schraubentyp
        End Get
        Set(ByVal value As enumSchraubenTyp)
            m_Schraubentyp = value
        End Set
    End Property
#End Region
End Class
End Namespace
