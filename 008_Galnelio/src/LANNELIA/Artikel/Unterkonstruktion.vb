' Unterkonstruktion is an article type that reads its own XML element and otherwise relies on the
' base Artikel class. ReadXml walks the children of the current element and hands each one to
' ReadXmlSelect. ReadXmlSelect recurses on a nested Unterkonstruktion element, otherwise falls
' back to the base class, and any element neither handles is skipped. Writing, equality and
' copying add nothing beyond the base class.
Imports System.Xml.Serialization
Imports Galnelio.Artikel


Namespace LANNELIA.Artikel
   Public Class Unterkonstruktion
      Inherits Galnelio.Artikel.Artikel


      ''' <summary>Name des XML-Elements, unter dem ein Artikel dieser Klasse verschachtelt steht (der Klassenname).</summary>
      Public Const ClassName As String = "Unterkonstruktion"
      Public Const c_ARTNR_ProfilverbinderP1 As String = "GPV-02-0003-15"
      Public Const c_ARTNR_ProfilverbinderP2 As String = "GPV-02-0003-17"
      Public Const c_ARTNR_ProfilverbinderP3 As String = "GPV-02-0003-19"
      Public Const c_ARTNR_KreuzverbinderZ1 As String = "GPV-02-0003-11"
      Public Const c_ARTNR_KreuzverbinderA2 As String = "GPV-01-0010-52"
      Public Const c_ARTNR_KreuzverbinderA3 As String = "GPV-01-0010-110"


#Region "XML Serialization"

      Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
         Try
            ' An empty element has no children and no end tag, so it is consumed whole and the
            ' method returns before ReadStartElement and ReadEndElement could misplace the reader.
            If p_reader.IsEmptyElement Then
               p_reader.ReadElementString()
               Return
            End If

            ' The name is captured first so the loop stops at the matching end tag, whatever name
            ' the element was written under.
            Dim elementName = p_reader.LocalName

            p_reader.ReadStartElement(elementName)

            ' A nested child with the same name is consumed by its own ReadXml call, so its end
            ' tag never reaches this check.
            While Not (p_reader.LocalName = elementName And p_reader.NodeType = Xml.XmlNodeType.EndElement)
               If p_reader.NodeType = Xml.XmlNodeType.Element Then
                  ' Elements handled neither here nor by the base class are skipped together with
                  ' their whole subtree.
                  If Not Me.ReadXmlSelect(p_reader) Then
                     p_reader.Skip()
                  End If
               Else
                  ' Text, whitespace and other non-element nodes are stepped over; at end of input
                  ' the method returns without reading the end element.
                  If Not p_reader.Read Then
                     Return
                  End If
               End If
            End While
            p_reader.ReadEndElement()
         Catch ex As Exception
            Throw
         End Try
      End Sub

      Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean

         Select Case p_reader.LocalName
            Case Unterkonstruktion.ClassName
               ' The nested element is read into this same instance, so its children set this
               ' object's values.
               ReadXml(p_reader)
               Return True

         End Select
         Return MyBase.ReadXmlSelect(p_reader)
      End Function

      Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
         MyBase.WriteXml(p_writer)
      End Sub

#End Region


#Region "New Stuff & Sub New"

      Public Sub New()
         MyBase.New()
      End Sub


#End Region

#Region "Vergleiche"

      Public Shared Overloads Function Equals(ByVal p_p_objA As Unterkonstruktion, ByVal p_p_objB As Unterkonstruktion) As Boolean
         ' Equality is exactly the base Artikel comparison, since this class declares only
         ' constants.
         If Not Galnelio.Artikel.Artikel.Equals(p_p_objA, p_p_objB) Then Return False
         Return True
      End Function

      Public Overloads Function Equals(ByVal p_obj As Unterkonstruktion) As Boolean
         Return Unterkonstruktion.Equals(Me, p_obj)
      End Function

      Public Shared Overloads Operator =(ByVal p_objA As Unterkonstruktion, ByVal p_objB As Unterkonstruktion) As Boolean
         Return Unterkonstruktion.Equals(p_objA, p_objB)
      End Operator

      Public Shared Overloads Operator <>(ByVal p_objA As Unterkonstruktion, ByVal p_objB As Unterkonstruktion) As Boolean
         Return Not Unterkonstruktion.Equals(p_objA, p_objB)
      End Operator

#End Region

#Region "Clone & Copy"


      Public Shadows Function Copy() As Unterkonstruktion
         Dim objCopy As Unterkonstruktion
         ' CType throws InvalidCastException if the base copy is not a Unterkonstruktion.
         objCopy = CType(MyBase.Copy, Unterkonstruktion)
         Return objCopy
      End Function


#End Region

   End Class
End Namespace
