' Adds a screw type to an Artikel and carries it through XML reading and writing, copying and
' equality. ReadXml walks the children of the current element and hands each one to ReadXmlSelect.
' ReadXmlSelect reads the Schraubentyp element itself and passes every other element to the base
' class. WriteXml writes the base content first and then the screw type. Copy builds a new
' instance and fills it through CopyTo.
Imports Galnelio


Namespace welvinex.Artikel
Public Class Schraube
    Inherits Artikel

#Region "Properites"

    Private m_Schraubentyp As enumSchraubenTyp

    Public Property Schraubentyp As enumSchraubenTyp
        Get
            Return m_Schraubentyp
        End Get
        Set(ByVal value As enumSchraubenTyp)
            m_Schraubentyp = value
        End Set
    End Property

#End Region

#Region "Constructor & Destructor"

#End Region

#Region "Methods"

    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
        Try
            ' An empty element has no children, so it is consumed whole and the method returns.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Exit Sub
            End If
            ' The wrapper's name is kept so the loop can stop at its matching end tag.
            Dim p_xmlChildName As String = p_reader.LocalName
            p_reader.ReadStartElement(p_xmlChildName)
            Do
                If p_reader.LocalName = p_xmlChildName And p_reader.NodeType = Xml.XmlNodeType.EndElement Then
                    Exit Do
                ElseIf p_reader.NodeType = Xml.XmlNodeType.Element Then
                    ' False means neither this class nor the base class handled the element, so
                    ' Skip moves past it and its subtree and the loop keeps advancing.
                    If Not Me.ReadXmlSelect(p_reader) Then
                        p_reader.Skip()
                    End If
                Else
                    ' When Read returns False the input has ended, so the method leaves without
                    ' reading an end tag.
                    If Not p_reader.Read() Then
                        Exit Sub
                    End If
                End If
            Loop
            p_reader.ReadEndElement()
        Catch ex As Exception
            'Ignore.
        End Try
    End Sub

    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Select Case p_reader.LocalName
            Case ""
                Me.ReadXml(p_reader)
            Case "Schraubentyp"
                ' ReadElementString consumes the whole element, so the loop resumes at the next
                ' node.
                m_Schraubentyp = Helper.Enum.getEnumFromName(GetType(enumSchraubenTyp), p_reader.ReadElementString())
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select
        Return True
    End Function

    Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
        MyBase.WriteXml(p_writer)
        ' Unbekannt is not written, so reading that output back leaves a new instance at its
        ' default value, Unbekannt.
        If m_Schraubentyp <> enumSchraubenTyp.Unbekannt Then
            p_writer.WriteElementString("Schraubentyp", Helper.Enum.getEnumName(GetType(enumSchraubenTyp), m_Schraubentyp))
        End If
    End Sub

    Public Overridable Function Copy() As Schraube
        Try
            Dim p_schraube As New Schraube
            ' False is passed as onlyBaseClass to the base copy.
            Me.CopyTo(p_schraube, False)
            Return p_schraube
        Catch ex As Exception
            Console.WriteLine("Schraube::Copy()" & ex.Message & ex.StackTrace)
            Return Nothing
        End Try
    End Function

    Public Overloads Sub CopyTo(ByRef p_obj As Object, ByVal onlyBaseClass As Boolean)
        ' A target that is not a Schraube gets nothing copied, not even the base fields.
        Dim p_schraube As Schraube = TryCast(p_obj, Schraube)
        If p_schraube IsNot Nothing Then
            MyBase.CopyTo(p_obj, onlyBaseClass)
            p_schraube.m_Schraubentyp = m_Schraubentyp
        End If
    End Sub

    Overloads Shared Function Equals(ByVal p_objA As Schraube, ByVal p_objB As Schraube) As Boolean
        ' Two Nothing values are equal and a single Nothing is unequal; otherwise the base fields
        ' and the screw type must both match.
        If p_objA Is Nothing And Not p_objB Is Nothing Then
            Return False
        ElseIf Not p_objA Is Nothing And p_objB Is Nothing Then
            Return False
        ElseIf p_objA Is Nothing And p_objB Is Nothing Then
            Return True
        ElseIf Artikel.Equals(p_objA, p_objB) Then
            If p_objA.Schraubentyp = p_objB.Schraubentyp Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    Overloads Function Equals(ByVal p_obj As Schraube) As Boolean
        Return Schraube.Equals(Me, p_obj)
    End Function

    Public Overrides Function ToString() As String
        Return Me.getBeschreibung1
    End Function

#End Region

#Region "eigene Typen"

    Enum enumSchraubenTyp
        ''' <summary>
        ''' As the first member, Unbekannt has the value 0, which is the default for the field.
        ''' </summary>
        Unbekannt

        HolzSchraube
        InbusSchraube
        Mutter
        SechskantSchraube
        SpezialSchraube
        SenkKopf
        Zylinderkopfschraube
    End Enum

#End Region

End Class
End Namespace
