' Defines a value identified only by a text key, with six shared predefined instances whose keys
' come from resources. Equality, copying and XML round-tripping all work on that key alone, so two
' separately created instances with the same key count as equal. Display text is not stored:
' ToString passes the key through a shared, replaceable delegate.
Imports System.Xml.Serialization

Namespace Galnelio.Typ

  Partial Public Class GestellsystemArt
    Implements IXmlSerializable

    ''' <summary>
    ''' The only instance state; equality, Copy, XML reading and writing and ToString all go through
    ''' it.
    ''' </summary>
    Private m_TextKey As String

    Public Shared UNBEKANNT As GestellsystemArt
    Public Shared STARFIX_I As GestellsystemArt
    Public Shared STARFIX_II As GestellsystemArt
    Public Shared STARFIX_III As GestellsystemArt
    Public Shared CIS35 As GestellsystemArt
    Public Shared SOLO05 As GestellsystemArt
    Public Delegate Function delegateGetText(p_index As String) As String
    ''' <summary>
    ''' Shared by all instances, so reassigning it changes ToString everywhere at once.
    ''' </summary>
    Public Shared funcGetText As delegateGetText

#Region " CONSTRUCTOR "

    ''' <summary>
    ''' Runs before the first use of any shared member or instance, so UNBEKANNT exists before the
    ''' parameterless constructor reads its key.
    ''' </summary>
    Shared Sub New()
      UNBEKANNT = New GestellsystemArt(My.Resources.GestellsystemArt_unbekannt)
      STARFIX_I = New GestellsystemArt(My.Resources.GestellsystemArt_Starfix1)
      STARFIX_II = New GestellsystemArt(My.Resources.GestellsystemArt_Starfix2)
      STARFIX_III = New GestellsystemArt(My.Resources.GestellsystemArt_Starfix3)
      CIS35 = New GestellsystemArt(My.Resources.GestellsystemArt_CIS35)
      SOLO05 = New GestellsystemArt(My.Resources.GestellsystemArt_SOLO05)
      funcGetText = AddressOf Global.PVscout.Sprache.Sprache.getText
    End Sub

    ''' <summary>
    ''' Gives the key of UNBEKANNT; XmlSerializer needs this public parameterless constructor, and
    ''' ReadXml keeps this key when the element is empty.
    ''' </summary>
    Public Sub New()
      Me.TextKey = GestellsystemArt.UNBEKANNT.TextKey
    End Sub

    Public Sub New(p_TextKey As String)
      Me.TextKey = p_TextKey
    End Sub

    ''' <summary>
    ''' Eine Kopie mit demselben Textschlüssel.
    ''' </summary>
    Public Sub New(p_GestellsystemArt As GestellsystemArt)
      Me.TextKey = p_GestellsystemArt.TextKey
    End Sub

#End Region

#Region " METHODEN "

    ''' <summary>
    ''' Prüfung auf Gleichheit
    ''' </summary>
    ''' <param name="p_obj">Objekt zum Vergleich.</param>
    ''' <returns>True, wenn beide Objekte die gleiche Werte enthalten.</returns>
    Public Overloads Function Equals(ByVal p_obj As GestellsystemArt) As Boolean
      ' Resolves to the shared overload, so a Nothing argument yields False instead of throwing.
      Return Equals(Me, p_obj)
    End Function

    ''' <summary>
    ''' Prüfung auf Gleichheit
    ''' </summary>
    ''' <param name="p_objA">Objekt 1</param>
    ''' <param name="p_objB">Objekt 2</param>
    ''' <returns>True, wenn beide Objekte die gleiche Werte enthalten.</returns>
    Public Overloads Shared Function Equals(ByVal p_objA As GestellsystemArt, ByVal p_objB As GestellsystemArt) As Boolean
      ' Two Nothing values are equal, and exactly one Nothing is unequal; only then are the keys
      ' compared.
      If p_objA Is Nothing Then
        If p_objB Is Nothing Then
          Return True
        End If
        Return False
      ElseIf p_objB Is Nothing Then
        Return False
      End If

      If p_objA.TextKey = p_objB.TextKey Then Return True

      Return False
    End Function

    Public Function Copy() As Object
      Return New GestellsystemArt(Me)
    End Function

    ''' <summary>
    ''' Uses the shared Equals, so comparing a variable with Nothing via = does not throw.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal p_objA As GestellsystemArt, ByVal p_objB As GestellsystemArt) As Boolean
      Return Equals(p_objA, p_objB)
    End Operator

    Public Overloads Shared Operator <>(ByVal p_objA As GestellsystemArt, ByVal p_objB As GestellsystemArt) As Boolean
      Return Not Equals(p_objA, p_objB)
    End Operator

    Public Property TextKey As String
      Get
        Return m_TextKey
      End Get
      Set(value As String)
        m_TextKey = value
      End Set
    End Property

#End Region

#Region " STATIC "

    Public Shared Function getGestellsystemArtn() As GestellsystemArt()
      ' Upper bound 5 gives six slots; a new array is built on every call, with UNBEKANNT always
      ' at index 0.
      Dim returnval(5) As GestellsystemArt
      returnval(0) = UNBEKANNT
      returnval(1) = STARFIX_I
      returnval(2) = STARFIX_II
      returnval(3) = STARFIX_III
      returnval(4) = CIS35
      returnval(5) = SOLO05
      Return returnval
    End Function
#End Region

#Region " IXmlSerializable "

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
      Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
      Dim elementName As String
      Dim childName As String
      Try
        ' An empty wrapper element is consumed and the key stays as the constructor set it.
        If reader.IsEmptyElement Then
          reader.ReadElementString()
          Return
        End If

        ' Remembering the wrapper name lets the loop stop at its own end tag even if the
        ' serializer chose another name.
        elementName = reader.LocalName
        reader.ReadStartElement(elementName)

        ' Child elements named GESTELLSYSTEMART set the key, so with several of them the last one
        ' wins; other elements are skipped with their subtree.
        Do Until reader.LocalName = elementName And reader.NodeType = Xml.XmlNodeType.EndElement
          If reader.NodeType = Xml.XmlNodeType.Element Then
            childName = reader.LocalName
            If childName = "GESTELLSYSTEMART" Then
              m_TextKey = reader.ReadElementString()
            Else
              reader.Skip()
            End If
          Else
            ' At the end of the stream this returns without reading an end element.
            If Not reader.Read() Then Return
          End If
        Loop

        '-> den Namen des End-Elements erkenne ich am Anfang: localName
        '   würde sonst beim schreiben was anderes machen als beim lesen und sich daher verfranzen
        reader.ReadEndElement()

      Catch ex As Exception
        ' Errors are written to the console and then passed on to the caller.
        Console.WriteLine("Fehler beim Einlesen: " + ex.Message + " " + ex.StackTrace)
        ' Rethrows with the original stack trace after logging.
        Throw
      End Try
    End Sub

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
      ' Writes only the child element; the serializer supplies the surrounding wrapper that
      ' ReadXml expects.
      writer.WriteElementString("GESTELLSYSTEMART", Me.TextKey)
    End Sub

#End Region

#Region " OVERRIDES "

    Public Overrides Function ToString() As String
      ' The shown text depends entirely on whatever function funcGetText currently holds.
      Return funcGetText(m_TextKey)
    End Function
#End Region

  End Class

End Namespace
