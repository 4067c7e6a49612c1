' Wraps one text value, kept in m_Show and exposed as TextKey, that can be written to and read
' from XML through IXmlSerializable, copied, and compared by value. Two shared instances, ALWAYS
' and NOTALWAYS, are built once in the shared constructor through a Boolean constructor, and
' getShow hands them out as a two-element list. WriteXml emits only the inner m_Show element,
' while ReadXml also consumes the surrounding wrapper element, matching how XmlSerializer calls
' these methods.
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports System.Xml.XPath

Namespace Galnelio.Controls.StatusMonitor
   Partial Public Class Show
      Implements IXmlSerializable

      Public Shared ALWAYS As Show
      Public Shared NOTALWAYS As Show

      Shared Sub New()
         ALWAYS = New Show(True)
         NOTALWAYS = New Show(False)
      End Sub

      'IXmlSerializeable Methods
      Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
         Return Nothing
      End Function

      Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements IXmlSerializable.ReadXml
         Try
            Dim hold As String
            Dim name As String
            ' An empty wrapper such as <x/> carries no value, so it is consumed and m_Show keeps
            ' what it had.
            If reader.IsEmptyElement Then
               reader.ReadElementString()
            Else
               hold = reader.LocalName
               reader.ReadStartElement(hold)
               ' Loops until the end tag whose name matches the wrapper. Unknown child elements
               ' are skipped whole, and other nodes such as text or whitespace advance one step.
               ' If the input ends first, the method returns early without reading the end tag.
               While Not (reader.LocalName = hold And reader.NodeType = System.Xml.XmlNodeType.EndElement)
                  If reader.NodeType = System.Xml.XmlNodeType.Element Then
                     name = reader.LocalName
                     Select Case name
                        Case "m_Show"
                           Me.m_Show = reader.ReadElementString()
                        Case Else
                           reader.Skip()
                     End Select
                  Else
                     If Not reader.Read() Then Return
                  End If
               End While
               reader.ReadEndElement()
            End If
         Catch ex As Exception
            ' Read errors are written to the console and then passed on to the caller.
            Console.WriteLine("Show.ReadXml: " + ex.Message + "\n" + ex.StackTrace)
            Throw
         End Try

      End Sub

      Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements IXmlSerializable.WriteXml
         writer.WriteElementString("m_Show", Me.m_Show)
      End Sub

      Public Sub New()
         Me.m_Show = String.Empty
      End Sub

      Public Function Copy() As Show
         Try
            Dim cpy As New Show
            cpy.m_Show = Me.m_Show
            Return cpy
         Catch ex As Exception
            Console.WriteLine("Show.Copy: " + ex.Message + "\n" + ex.StackTrace)
            Return Nothing
         End Try
      End Function

      Public Shared Function Equals(ByVal objA As Show, ByVal objB As Show) As Boolean
         Dim bRet As Boolean = False

         If objA Is Nothing And objB Is Nothing Then Return True
         If (Not objA Is Nothing And objB Is Nothing) Then Return False
         If objA Is Nothing And Not objB Is Nothing Then Return False
         ' The strings are compared with VB's = operator, under which Nothing and an empty string
         ' count as equal.
         If Not objA.m_Show = objB.m_Show Then Return False

         Return True
      End Function

      ' Eigenschaften
      Private m_Show As String

      Public Property TextKey() As String
         Get
            Return m_Show
         End Get
         Set(ByVal value As String)
            m_Show = value
         End Set
      End Property

      Public Shared Function getShow() As Show()
         Dim findList(1) As Show
         ' The shared instances themselves go into the list, not copies, so setting TextKey on an
         ' element changes ALWAYS or NOTALWAYS for every user.
         findList(0) = Show.ALWAYS
         findList(1) = Show.NOTALWAYS
         Return findList
      End Function
   End Class
End Namespace
