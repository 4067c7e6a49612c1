' Extends the base article with one extra attribute, a kind from EnumSchraubenTyp held in
' m_Schraubentyp. XML reading walks the element's children and routes each one through
' ReadXmlSelect, which handles Schraubentyp and passes other names to the base. Writing emits the
' base content first, then the kind. Copying and equality likewise run the base logic first and
' then handle the kind.
Namespace LANDANEX.Artikel
Public Class Schraube
    Inherits Artikel

    ''' <summary>
    ''' Unbekannt (0) is the field's default and is never written, so an absent Schraubentyp element
    ''' reads back as Unbekannt.
    ''' </summary>
    Public Enum EnumSchraubenTyp
        Unbekannt = 0
        HolzSchraube = 1
        Hammerkopfschraube = 2
        Mutter = 3
        Blechschraube = 4
        Zylinderkopfschraube = 5
        Niete = 6
        HolzSchraubeSelbstbohrend = 7
        Beilagscheibe = 8
        HolzSchraubeFuerBefestiger = 9

    End Enum

    Private m_Schraubentyp As EnumSchraubenTyp

#Region "xml"
    Public Overrides Sub ReadXml(ByVal p_Reader As System.Xml.XmlReader)
        Try
            ' An empty element has no children or end tag, so it is consumed whole and nothing
            ' changes.
            If (p_Reader.IsEmptyElement()) Then
                p_Reader.ReadElementString()
                Exit Sub
            End If
            Dim strName As String
            strName = p_Reader.LocalName()
            p_Reader.ReadStartElement(strName)
            ' Runs until the end tag whose name matches the start tag. Child elements go to
            ' ReadXmlSelect and are skipped if it does not handle them; other nodes are stepped
            ' over.
            Do While Not (p_Reader.LocalName = strName And p_Reader.NodeType = Xml.XmlNodeType.EndElement)
                If p_Reader.NodeType = Xml.XmlNodeType.Element Then
                    If Not (ReadXmlSelect(p_Reader)) Then p_Reader.Skip()
                Else
                    If Not p_Reader.Read() Then Exit Sub
                End If
            Loop
            p_Reader.ReadEndElement()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Overrides Function ReadXmlSelect(ByVal p_Reader As System.Xml.XmlReader) As Boolean
        Dim strName As String
        strName = p_Reader.LocalName()
        Select Case strName
            Case ""
                ReadXml(p_Reader)
            Case "Schraubentyp"
                ' ReadElementString takes the element's text and moves past its end tag; the
                ' helper's result goes through CInt into the enum field.
                m_Schraubentyp = CInt(Galnelio.Helper.Enum.getEnumFromName(GetType(EnumSchraubenTyp), p_Reader.ReadElementString))
            Case Else
                Return MyBase.ReadXmlSelect(p_Reader)
        End Select
        Return True
    End Function


    Public Overrides Sub WriteXml(ByVal p_Writer As System.Xml.XmlWriter)

        MyBase.WriteXml(p_Writer)
        If m_Schraubentyp = EnumSchraubenTyp.Unbekannt Then Exit Sub
        p_Writer.WriteElementString("Schraubentyp", Galnelio.Helper.Enum.getEnumName(GetType(EnumSchraubenTyp), m_Schraubentyp))

    End Sub
#End Region

#Region "Copy"
    Public Overridable Function Copy() As Schraube
        Dim newItem As New Schraube
        Try
            CopyTo(newItem, False)
            Return newItem
        Catch ex As Exception
            Console.WriteLine(ex.Message & "" & ex.StackTrace)
            Return Nothing
        End Try
    End Function

    Public Sub CopyTo(ByRef p_Obj As Object, ByVal p_OnlyBaseClass As Boolean)
        Dim cast As Schraube
        cast = TryCast(p_Obj, Schraube)
        If cast Is Nothing Then Exit Sub
        ' Base fields are copied first, with p_OnlyBaseClass passed on, and the kind is copied
        ' regardless of that flag; a target that is not a Schraube gets nothing at all.
        MyBase.CopyTo(p_Obj, p_OnlyBaseClass)
        cast.m_Schraubentyp = m_Schraubentyp
    End Sub
#End Region

#Region "Vergleich"
    Public Overloads Shared Function Equals(ByVal p_ObjA As Schraube, ByVal p_ObjB As Schraube) As Boolean
        If p_ObjA Is Nothing And p_ObjB Is Nothing Then Return True
        If p_ObjA Is Nothing Then Return False
        If p_ObjB Is Nothing Then Return False
        Equals = Galnelio.Artikel.Artikel.Equals(p_ObjA, p_ObjB)
        If Equals = False Then Exit Function
        ' For example, equal base data with HolzSchraube (1) against Mutter (3) gives False, while
        ' matching kinds keep the True from the base check.
        If p_ObjA.Schraubentyp <> p_ObjB.Schraubentyp Then Return False
    End Function

    Public Overloads Function Equals(ByVal p_Obj As Schraube) As Boolean
        Return Equals(Me, p_Obj)
    End Function

    Public Overrides Function ToString() As String
        Return getBeschreibung1()
    End Function
#End Region


#Region "Getter Setter"
    Property Schraubentyp() As EnumSchraubenTyp
        Get
            Return m_Schraubentyp
        End Get
        Set(ByVal value As EnumSchraubenTyp)
            m_Schraubentyp = value
        End Set
    End Property

#End Region
End Class
End Namespace
