Imports Galnelio.Artikel
Imports System.Xml
Imports Galnelio.Sprache
Imports Galnelio.Interface

Namespace Zenlalio.Artikel

  Public Class Unterkonstruktion
    Inherits Galnelio.Artikel.Artikel


#Region "Constants"
    Protected Const c_XML_Artikelstamm As String = "c_XML_Artikelstamm"
    Public Const c_ARTNR_ProfilverbinderP1 As String = "GPV-02-0003-15"
    Public Const c_ARTNR_ProfilverbinderP2 As String = "GPV-02-0003-17"
    Public Const c_ARTNR_ProfilverbinderP3 As String = "GPV-02-0003-19"
    Public Const c_ARTNR_KreuzverbinderZ1 As String = "GPV-02-0003-11"
    Public Const c_ARTNR_KreuzverbinderA2 As String = "GPV-01-0010-52"
    Public Const c_ARTNR_KreuzverbinderA3 As String = "GPV-01-0010-110"
#End Region


#Region "XML-Serialisation"

    ''' <summary>
    ''' Einlesen eines Artikels
    ''' </summary>
    ''' <param name="p_reader">der XML-Reader</param>
    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)

      ' Any exception ends reading without a message; values already read stay set and the rest
      ' keep their reset defaults.
      Try
        Dim name As String
        If p_reader.IsEmptyElement = True Then
          p_reader.ReadElementString()
        Else

          name = p_reader.LocalName
          p_reader.ReadStartElement(name)

          ' Stops at the end tag whose local name matches the start tag; a nested element with the
          ' same name is consumed whole by ReadXmlSelect first, so it cannot end the loop early.
          Do Until ((p_reader.LocalName = name) And (p_reader.NodeType = XmlNodeType.EndElement))

            If p_reader.NodeType = XmlNodeType.Element Then
              'wenn Knoten
              If Me.ReadXmlSelect(p_reader) Then
                'Einlesen des speziellen Elements
              Else
                ' Unrecognised elements are skipped so that unknown content does not stop the rest
                ' of the article from loading.
                p_reader.Skip()
              End If
            Else
              'wenn kein Knoten, gehen zum nächsten
              If Not p_reader.Read() Then
                ' Input ended before the closing tag, so the end element is not read.
                Return
              End If
            End If
          Loop

          p_reader.ReadEndElement()
        End If
      Catch ex As System.Exception
      End Try


    End Sub


    ''' <summary>
    ''' Liest ein Element aus
    ''' </summary>
    ''' <param name="p_reader">der Reader</param>
    ''' <returns>True, wenn das Element erkannt wurde</returns>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
      Dim name As String
      name = p_reader.LocalName

      Select Case name
        ' The article master element is read by calling ReadXml again, which consumes it up to and
        ' including its end tag, so True is returned.
        Case c_XML_Artikelstamm
          Me.ReadXml(p_reader)
        Case Else
          Return MyBase.ReadXmlSelect(p_reader)
      End Select

      Return True
    End Function


    ''' <summary>
    ''' Schreiben des Artikels
    ''' </summary>
    ''' <param name="p_writer">der XML-Writer</param>
    Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
      MyBase.WriteXml(p_writer)

    End Sub


#End Region


#Region "Konstrukor"
    ''' <summary>
    ''' Konstrukor
    ''' </summary>
    Public Sub New()
      MyBase.New()
      ' MyClass runs this class's reset, not an override in a further derived class.
      MyClass.reset()
    End Sub

#End Region


#Region "Gleichheit"
#Region "Equals"
    ''' <summary>
    ''' Vergleich zweier Module
    ''' </summary>
    ''' <param name="p_p_objA">das erste Modul</param>
    ''' <param name="p_p_objB">das zweite Modul</param>
    ''' <returns>True, wenn gleich</returns>
    Public Overloads Shared Function Equals(ByVal p_p_objA As Unterkonstruktion, ByVal p_p_objB As Unterkonstruktion) As Boolean

      ' This type has no fields of its own, so equality rests entirely on the base comparison.
      If Galnelio.Artikel.Artikel.Equals(p_p_objA, p_p_objB) = False Then
        Return False
      End If

      Return True
    End Function


    ''' <summary>
    ''' Vergleich dieses Artikels mit einem anderen Artikel
    ''' </summary>
    ''' <param name="p_obj">Vergleichsartikel</param>
    ''' <returns>True, wenn gleich</returns>
    Public Overloads Function Equals(ByVal p_obj As Unterkonstruktion) As Boolean
      Return Unterkonstruktion.Equals(Me, p_obj)
    End Function

    ''' <summary>
    ''' Vergleich zweier Artikel
    ''' </summary>
    ''' <param name="p_objA">Artikel 1</param>
    ''' <param name="p_objB">Artikel 2</param>
    ''' <returns>True, wenn gleich</returns>
    Public Overloads Shared Operator =(ByVal p_objA As Unterkonstruktion, ByVal p_objB As Unterkonstruktion) As Boolean
      ' Compares content through Equals, not object identity.
      Return Unterkonstruktion.Equals(p_objA, p_objB)
    End Operator

    ''' <summary>
    ''' Vergleich zweier Artikel
    ''' </summary>
    ''' <param name="p_objA">Artikel 1</param>
    ''' <param name="p_objB">Artikel 2</param>
    ''' <returns>True, wenn nicht gleich</returns>
    Public Overloads Shared Operator <>(ByVal p_objA As Unterkonstruktion, ByVal p_objB As Unterkonstruktion) As Boolean
      Return Not Unterkonstruktion.Equals(p_objA, p_objB)
    End Operator
#End Region
#End Region


#Region "Kopieren"

    ''' <summary>
    ''' kopieren dieses Moduls
    ''' </summary>
    ''' <returns>die Kopie</returns>
    Public Shadows Function Copy() As Unterkonstruktion
      Dim objCopy As Unterkonstruktion

      ' DirectCast throws if the base copy is not an Unterkonstruktion.
      objCopy = DirectCast(MyBase.Copy(), Unterkonstruktion)

      Return objCopy
    End Function

#End Region


#Region "ToString"
    ''' <summary>
    ''' Gibt eine Kurzbeschreibung des Moduls
    ''' </summary>
    Public Overrides Function ToString() As String
      Return Me.getBeschreibung1()
    End Function
#End Region


#Region "Events"

#End Region

    ' Aus den Aufrufern: setzt die Werte des neuen Artikels zurück (wie init des Artikels).
    Private Sub reset()
      Me.init()
    End Sub

  End Class


End Namespace
