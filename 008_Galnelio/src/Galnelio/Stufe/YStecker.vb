' Holds a Y-plug stage as a Stufe with two optional Verbindung values, one for the plug side and
' one for the socket side. ReadXml and WriteXml carry them as child elements next to the base
' stage data. Equals compares both connections and Anzahl. Copy and KonvertiereZuYSS build new
' objects from the same Verbindung values and count.
Imports System.Xml.Serialization
Imports System.Xml

Imports Galnelio.Artikel
Imports Galnelio.Helper
Imports Galnelio.Sprache

Namespace Galnelio.Stufe
Partial Public Class YStecker
  Inherits Stufe

#Region " Member "

  Private m_YSteckerStecker As Verbindung
  Private m_YSteckerBuchse As Verbindung

#End Region ' Member

#Region " Serialisator (IXmlSerializable) "

  Public Overrides Function GetSchema() As System.Xml.Schema.XmlSchema
    Return Nothing
  End Function

  Public Overrides Sub ReadXml(ByVal reader As System.Xml.XmlReader)
    Dim name As String
    Dim element As String
    Try

      If reader.IsEmptyElement Then
        reader.ReadElementString()
      Else

        name = reader.LocalName
        reader.ReadStartElement(name)

        ' Loops until the end tag whose local name matches the opening element, so nested elements
        ' with other names do not stop it.
        While Not (reader.LocalName = name And reader.NodeType = System.Xml.XmlNodeType.EndElement)

          If reader.NodeType = System.Xml.XmlNodeType.Element Then

            element = reader.LocalName

            ' The base element is passed on whole so Stufe can read its own fields, such as
            ' Anzahl.
            If element = Tag(450272) Then
              MyBase.ReadXml(reader)
            ElseIf element = Tag(451184) Then
              m_YSteckerStecker = New Verbindung
              m_YSteckerStecker.ReadXml(reader)
            ElseIf element = Tag(451218) Then
              m_YSteckerBuchse = New Verbindung
              m_YSteckerBuchse.ReadXml(reader)
            Else
              ' Unknown elements are skipped together with their children, so newer or foreign
              ' content does not break reading.
              reader.Skip()
            End If

          Else
            ' Non-element nodes such as whitespace are stepped over. At end of input the method
            ' returns without reading an end tag.
            If Not reader.Read() Then
              Return
            End If
          End If

        End While

        reader.ReadEndElement()

      End If

    Catch ex As Exception
      ' Errors are only written to the console. Fields already read stay set.
      System.Console.WriteLine(Tag(451250) & ex.Message & Tag(1120) & ex.StackTrace)
    End Try
  End Sub

  Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

    'Ausgabe im XML - File
    MyBase.WriteXml(writer)

    ' A missing connection writes no element, so reading the output back leaves that field
    ' Nothing.
    If Not m_YSteckerStecker Is Nothing Then
      writer.WriteStartElement(Tag(451184))
      m_YSteckerStecker.WriteXml(writer)
      writer.WriteEndElement()
    End If

    If Not m_YSteckerBuchse Is Nothing Then
      writer.WriteStartElement(Tag(451218))
      m_YSteckerBuchse.WriteXml(writer)
      writer.WriteEndElement()
    End If

  End Sub

#End Region ' Serialisator (IXmlSerializable)

  Public Overloads Shared Function Equals(ByVal objA As YStecker, _
                                          ByVal objB As YStecker) _
                                    As Boolean

    ' Two Nothing values count as equal, and exactly one Nothing as unequal.
    If objA Is Nothing AndAlso objB Is Nothing Then Return True
    If objA Is Nothing OrElse objB Is Nothing Then Return False

    If Not Verbindung.Equals(objA.YSteckerStecker, objB.YSteckerStecker) Then Return False
    If Not Verbindung.Equals(objA.YSteckerBuchse, objB.YSteckerBuchse) Then Return False
    ' Of the base fields, only Anzahl is compared.
    If objA.Anzahl <> objB.Anzahl Then Return False

    Return True

  End Function

  Public Shadows Function Copy() As YStecker
    Try
      If Not Me Is Nothing Then
        Return New YStecker(Me.YSteckerStecker, _
                            Me.YSteckerBuchse, _
                            Me.Anzahl)
      End If
    Catch ex As System.Exception
      System.Console.WriteLine(Tag(450428) & ex.Message & Tag(1120) & ex.StackTrace)
    End Try
    Return Nothing
  End Function

#Region " Properties "

  Public Property YSteckerStecker() As Verbindung
    Get
      Return m_YSteckerStecker
    End Get
    Set(ByVal value As Verbindung)
      m_YSteckerStecker = value
    End Set
  End Property

  Public Property YSteckerBuchse() As Verbindung
    Get
      Return m_YSteckerBuchse
    End Get
    Set(ByVal value As Verbindung)
      m_YSteckerBuchse = value
    End Set
  End Property

#End Region ' Properties

  ''' <summary>
  ''' Konvertiert diese Stufe in eine Stufe der Auslegung
  ''' </summary>
  Public Function KonvertiereZuYSS() As Galnelio.Auslegung.Stufe.YStecker
    Dim n As Galnelio.Auslegung.Stufe.YStecker

    ' Maps this stage to the Auslegung type field by field, passing over both connections and the
    ' count.
    n = New Galnelio.Auslegung.Stufe.YStecker

    n.Anzahl = Me.Anzahl
    n.YSteckerBuchse = Me.YSteckerBuchse
    n.YSteckerStecker = Me.YSteckerStecker

    Return n
  End Function

End Class
End Namespace
