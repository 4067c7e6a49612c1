' Adds a screw kind to the base Artikel and hooks that one enum field into the base's XML reading
' and writing, copying and equality. ReadXml walks the children of the current element and hands
' each one to ReadXmlSelect. ReadXmlSelect handles "Schraubentyp" itself and passes every other
' name to the base class. WriteXml writes the base content before the screw kind. Copy builds a
' new instance and fills it through CopyTo.
Namespace Obrotor.Artikel
Public Class Schraube
    Inherits Artikel

    Public Enum enumSchraubenTyp
        Unbekannt
        HolzSchraube
        InbusSchraube
        Mutter
        SechskantSchraube
        SpezialSchraube
        SenkKopf
        Zylinderkopfschraube
    End Enum

    Private m_Schraubentyp As enumSchraubenTyp
    Public Property Schraubentyp() As enumSchraubenTyp
        Get
            Return m_Schraubentyp
        End Get
        Set(ByVal value As enumSchraubenTyp)
            m_Schraubentyp = value
        End Set
    End Property


    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
        Try

            ' An empty element such as <x/> has no children and no end tag, so it is consumed in
            ' one read and the field keeps its current value.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Return
            End If

            Dim name As String = p_reader.LocalName

            p_reader.ReadStartElement(name)

            ' Runs until the end tag with the same local name; if the reader runs out first, the
            ' method returns without reading an end element.
            While Not (p_reader.LocalName = name And p_reader.NodeType = System.Xml.XmlNodeType.EndElement)
                If p_reader.NodeType = System.Xml.XmlNodeType.Element Then
                    If Not ReadXmlSelect(p_reader) Then
                        ' When no handler claims the element, Skip consumes it with all its
                        ' children so the loop can move on to the next node.
                        p_reader.Skip()
                    End If
                ElseIf Not p_reader.Read() Then
                    Return
                End If
            End While

            p_reader.ReadEndElement()

        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Overrides Function ReadXmlSelect(p_reader As Xml.XmlReader) As Boolean
        Dim s As String = p_reader.LocalName
        Select Case s
            Case "PLACEHOLDER_ELEMENT"
                ReadXml(p_reader)
            Case "Schraubentyp"
                ' ReadElementString takes the element's text and moves the reader past its end
                ' tag.
                m_Schraubentyp = Galnelio.Helper.Enum.getEnumFromName(GetType(enumSchraubenTyp), p_reader.ReadElementString)
            Case Else
                ' Returning here lets the base class's answer decide whether the element counts as
                ' handled.
                Return MyBase.ReadXmlSelect(p_reader)
        End Select

        Return True
    End Function

    Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
        MyBase.WriteXml(p_writer)
        ' Unbekannt is never written, so reading the result back leaves the field at its default,
        ' which is also Unbekannt.
        If m_Schraubentyp <> enumSchraubenTyp.Unbekannt Then
            p_writer.WriteElementString("Schraubentyp", Galnelio.Helper.Enum.getEnumName(GetType(enumSchraubenTyp), m_Schraubentyp))
        End If
    End Sub

    Public Overridable Function Copy() As Schraube
        Try
            Dim objNew As Schraube = New Schraube()
            CopyTo(objNew, False)
            Return objNew
        Catch ex As Exception
            Console.WriteLine("Error in SolarPanel.Copy: " & ex.Message & " " & ex.StackTrace)
            ' On failure the caller gets Nothing instead of an exception.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' onlyBaseClass is only passed on to the base; the screw kind is copied either way.
    ''' </summary>
    Public Overloads Sub CopyTo(ByRef p_obj As Object, ByVal onlyBaseClass As Boolean)
        Dim obj As Schraube
        ' A target that is not a Schraube is left untouched, including its base fields.
        If TypeOf p_obj Is Schraube Then
            obj = DirectCast(p_obj, Schraube)
            MyBase.CopyTo((p_obj), onlyBaseClass)
            obj.m_Schraubentyp = m_Schraubentyp
        End If
    End Sub

    Public Overloads Shared Function Equals(ByVal p_objA As Schraube, ByVal p_objB As Schraube) As Boolean
        ' Two Nothing values count as equal and a single Nothing as unequal; otherwise the base
        ' fields must match before the screw kinds are compared.
        If p_objA Is Nothing And p_objB Is Nothing Then
            Return True
        ElseIf p_objA Is Nothing And Not p_objB Is Nothing Then
            Return False
        ElseIf Not p_objA Is Nothing And p_objB Is Nothing Then
            Return False
        ElseIf Not Artikel.Equals(p_objA, p_objB) Then
            Return False
        ElseIf p_objA.Schraubentyp <> p_objB.Schraubentyp Then
            Return False
        End If
        Return True
    End Function

    Public Overloads Function Equals(ByVal p_obj As Schraube) As Boolean
        Return Equals(Me, p_obj)
    End Function

    Public Overrides Function ToString() As String
        Return MyBase.getBeschreibung1()
    End Function

End Class
End Namespace
