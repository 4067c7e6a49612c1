' Adds a screw type to the base article and carries it through XML, copying and comparison.
' ReadXml walks the child elements and hands each one to ReadXmlSelect. That method reads the
' screw-type element itself and passes every other element to the base class. WriteXml writes the
' base content first and the type after it. Copy fills a new instance through CopyTo, and the
' shared Equals checks the base data before the type.
Imports Galnelio.Artikel

Namespace Calnovia.Artikel
    Public Class Schraube
        Inherits Galnelio.Artikel.Artikel

#Region "Enumerationen"
        Public Enum enumSchraubenTyp
            Unbekannt = 0
            HolzSchraube = 1
            InbusSchraube = 2
        End Enum
#End Region

#Region "Felder"
        ''' <summary>
        ''' Defaults to Unbekannt (0). WriteXml leaves the type out of the XML in that case, so
        ''' reading such XML keeps whatever value the instance already holds.
        ''' </summary>
        Private m_Schraubentyp As enumSchraubenTyp

#End Region

#Region "Methoden"
        Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
            Try
                If (p_reader.IsEmptyElement) Then
                    p_reader.ReadElementString()
                    Exit Sub
                End If
                Dim str_element As String = p_reader.LocalName

                p_reader.ReadStartElement(str_element)

                While True
                    ' Child elements are consumed whole by ReadXmlSelect or by Skip, so the first
                    ' end tag with this name that is reached here closes the element opened above.
                    If p_reader.LocalName = str_element And p_reader.NodeType = Xml.XmlNodeType.EndElement Then
                        Exit While
                    ElseIf (p_reader.NodeType = Xml.XmlNodeType.Element) Then
                        If Not ReadXmlSelect(p_reader) Then p_reader.Skip()
                    Else
                        ' Text, whitespace and other non-element nodes are stepped over. At the
                        ' end of the input the method returns without reading an end tag.
                        If Not p_reader.Read() Then Exit Sub
                    End If
                End While

                p_reader.ReadEndElement()
            Catch ex As Exception
                Throw
            End Try
        End Sub

        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Dim str_element As String = p_reader.LocalName

            Select Case str_element
                Case XmlHelper.XmlNames.Artikel
                    ReadXml(p_reader)
                Case XmlHelper.XmlNames.Schraube
                    ' The element text is a member name of enumSchraubenTyp, as written by
                    ' WriteXml. For example, InbusSchraube sets the field to 2.
                    m_Schraubentyp = Galnelio.Helper.[Enum].getEnumFromName(GetType(enumSchraubenTyp), p_reader.ReadElementString())
                Case Else
                    ' The base result tells ReadXml whether the element was consumed; False makes
                    ' ReadXml skip it.
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select

            Return True
        End Function

        Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
            MyBase.WriteXml(p_writer)

            If m_Schraubentyp <> enumSchraubenTyp.Unbekannt Then
                p_writer.WriteElementString(XmlHelper.XmlNames.Schraube, Galnelio.Helper.[Enum].getEnumName(GetType(enumSchraubenTyp), m_Schraubentyp))
            End If
        End Sub

        Public Overridable Function Copy() As Schraube
            Try
                Dim mySchraube As New Schraube
                ' The flag is only passed on to the base CopyTo; the screw type is copied in
                ' either case.
                CopyTo(CObj(mySchraube), False)
                Return mySchraube
            Catch ex As Exception
                Console.WriteLine("Copy" & ": " & ex.Message & " " & ex.StackTrace)
                Return Nothing
            End Try
        End Function

        Public Overloads Sub CopyTo(ByRef p_obj As Object, ByVal onlyBaseClass As Boolean)
            Dim destSchraube As Schraube

            destSchraube = TryCast(p_obj, Schraube)
            ' If the target is not a Schraube, nothing is copied, not even the base data.
            If Not destSchraube Is Nothing Then
                MyBase.CopyTo((p_obj), onlyBaseClass)
                destSchraube.m_Schraubentyp = m_Schraubentyp
            End If
        End Sub

        Public Overloads Shared Function Equals(ByVal p_objA As Schraube, ByVal p_objB As Schraube) As Boolean
            ' Two Nothing values count as equal, and Nothing against an instance counts as
            ' unequal.
            If p_objA Is Nothing And Not p_objB Is Nothing Then
                Return False
            ElseIf Not p_objA Is Nothing And p_objB Is Nothing Then
                Return False
            ElseIf p_objA Is Nothing And p_objB Is Nothing Then
                Return True
            End If

            If Not Galnelio.Artikel.Artikel.Equals(p_objA, p_objB) Then Return False
            If Not p_objA.Schraubentyp = p_objB.Schraubentyp Then Return False

            Return True
        End Function

        Public Overloads Function Equals(ByVal p_obj As Schraube) As Boolean
            Return Schraube.Equals(Me, p_obj)
        End Function

        Public Overrides Function ToString() As String
            Return MyBase.ToString
        End Function

#End Region

#Region "Eigenschaften"
        Public Property Schraubentyp() As enumSchraubenTyp
            Get
                Return m_Schraubentyp
            End Get
            Set(ByVal Value As enumSchraubenTyp)
                m_Schraubentyp = Value
            End Set
        End Property

#End Region
    End Class
End Namespace
