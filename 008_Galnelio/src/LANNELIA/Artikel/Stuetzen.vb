' Adds XML reading, writing, copying and equality to two article types. Schraube extends the base
' article with one screw-type value, and Stuetze extends the base support type without adding any
' state. Reading enters at ReadXml, which walks the child elements of the current element and
' hands each one to ReadXmlSelect; that method either consumes the element, passes it to the base
' class, or reports it as unknown so it gets skipped. Writing lets the base class write first,
' then appends the screw type. Equality compares null cases, then the base class, then any added
' state.
Imports Galnelio
Imports PVscout.Artikel

Namespace LANNELIA.Artikel
	Public Class Schraube
    Inherits Galnelio.Artikel.Artikel

#Region "Senderprozeduren"
    ''' <summary>
    ''' Values are written and read by their names through the enum helper, not by number; Unbekannt
    ''' = 0 is the value of a new Schraube.
    ''' </summary>
    Public Enum enumSchraubenTyp
      Unbekannt = 0
      HolzSchraube = 1
      InbusSchraube = 2
      Mutter = 3
      SechskantSchraube = 4
      SpezialSchraube = 5
      SenkKopf = 6
      Zylinderkopfschraube = 7
      Hammerkopf = 8
    End Enum
#End Region

#Region "Eigenschaften"
#Region "Private"
    Private m_Schraubentyp As enumSchraubenTyp
#End Region
#End Region

#Region "Funktionen"
#Region "Eigenschaften"
    Public Property Schraubentyp() As enumSchraubenTyp
      Get
        Return Me.m_Schraubentyp
      End Get
      Set(ByVal value As enumSchraubenTyp)
        Me.m_Schraubentyp = value
      End Set
    End Property
#End Region

#Region "Komponentenfunktionen"
    ''' <summary>
    ''' An empty element is consumed as a whole and leaves every field unchanged. Otherwise, when
    ''' ReadXmlSelect returns True it has consumed the element, and when it returns False the
    ''' element is skipped; text and whitespace are stepped over with Read.
    ''' </summary>
    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
      Try
        If p_reader.IsEmptyElement Then
          p_reader.ReadElementString()
          Return
        End If
        Dim Text As String = p_reader.LocalName
        'Entfernt die Namensreferenz zur Basisklasse
        p_reader.ReadStartElement(Text)
        ' The loop ends only at an end tag whose local name matches the start tag, so closing tags
        ' of differently named children do not stop it.
        Do Until (p_reader.LocalName = Text) And (p_reader.NodeType = Xml.XmlNodeType.EndElement)
          If p_reader.NodeType = Xml.XmlNodeType.Element Then
            If Not Me.ReadXmlSelect(p_reader) Then p_reader.Skip()
          Else
            ' At the end of the input the method returns without reading an end tag.
            If Not p_reader.Read() Then Return
          End If
        Loop
        p_reader.ReadEndElement()
      Catch ex As Exception
        Throw
      End Try
    End Sub
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
      Dim Name As String
      Select Case p_reader.LocalName
        Case Constants.cBasisklasse
          ' A nested base-class element is read into this same object by recursion, so its
          ' children are merged into the current fields; the recursive call consumes the element,
          ' so True is returned and no Skip follows.
          Me.ReadXml(p_reader)
        Case Constants.cSchraubentyp
          Name = p_reader.ReadElementString()
          Me.m_Schraubentyp = Galnelio.Helper.Enum.getEnumFromName(GetType(enumSchraubenTyp), Name)
        Case Else
          Return MyBase.ReadXmlSelect(p_reader)
      End Select
      Return True
    End Function
    Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
      MyBase.WriteXml(p_writer)
      ' Unbekannt is left out, so reading this output back leaves the field unchanged, which is
      ' Unbekannt for a new object.
      If Me.m_Schraubentyp <> enumSchraubenTyp.Unbekannt Then
        p_writer.WriteElementString(Constants.cSchraubentyp, Galnelio.Helper.Enum.getEnumName(GetType(enumSchraubenTyp), Me.m_Schraubentyp))
      End If
    End Sub

    ''' <summary>
    ''' Failures are printed to the console and give Nothing, so callers must check the result.
    ''' </summary>
    Public Overridable Function Copy() As Schraube
      Try
        Dim L_Schraube As New Schraube
        Me.CopyTo(L_Schraube, False)
        Return L_Schraube
      Catch ex As Exception
        Console.WriteLine(Constants.cErrorClone & ex.Message & vbCrLf & ex.StackTrace)
        Return Nothing
      End Try
    End Function
    Public Overloads Sub CopyTo(ByRef p_obj As Object, ByVal onlyBaseClass As Boolean)
      ' If the target is not a Schraube, nothing is copied, not even the base fields; with
      ' onlyBaseClass True, only the base fields are copied and the target keeps its screw type.
      Dim m_Schraube As Schraube = TryCast(p_obj, Schraube)
      If Not m_Schraube Is Nothing Then
        MyBase.CopyTo(p_obj, onlyBaseClass)
        If Not onlyBaseClass Then m_Schraube.m_Schraubentyp = Me.m_Schraubentyp
      End If
    End Sub
    Public Overloads Shared Function Equals(ByVal p_objA As Schraube, ByVal p_objB As Schraube) As Boolean
      ' Two Nothing values count as equal, and Nothing never equals an instance.
      If p_objA Is Nothing And Not p_objB Is Nothing Then Return False
      If Not p_objA Is Nothing And p_objB Is Nothing Then Return False
      If p_objA Is Nothing And p_objB Is Nothing Then Return True
      ' The screw type is compared only after the base article fields match.
      If Not Galnelio.Artikel.Artikel.Equals(p_objA, p_objB) Then Return False
      If p_objA.Schraubentyp <> p_objB.Schraubentyp Then Return False
      Return True
    End Function
    Public Overloads Function Equals(ByVal p_obj As Schraube) As Boolean
      Return Schraube.Equals(Me, p_obj)
    End Function
    Public Overrides Function ToString() As String
      Return MyBase.ToString
    End Function
#End Region

#End Region
  End Class
  Public Class Stuetze
    Inherits PVscout.Artikel.Stuetzen

    'Senderprozeduren

    'Ereignisprozeduren

    'Private Prozeduren

    'Eigenschaften

    'Funktionen
    '---------------------------
    'Lesezugriff
    '---------------------------
    'Schreibzugriff
    '---------------------------
    'Komponentenfunktionen
    '---------------------------
    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
      Try
        If p_reader.IsEmptyElement Then
          p_reader.ReadElementString()
          Return
        End If
        Dim Text As String = p_reader.LocalName
        'Entfernt die Namensreferenz zur Basisklasse
        p_reader.ReadStartElement(Text)
        ' Same walk as in Schraube: it runs until the end tag matching the start tag, skips
        ' unknown children, and returns early at the end of the input.
        Do Until (p_reader.LocalName = Text) And (p_reader.NodeType = Xml.XmlNodeType.EndElement)
          If p_reader.NodeType = Xml.XmlNodeType.Element Then
            If Not Me.ReadXmlSelect(p_reader) Then p_reader.Skip()
          Else
            If Not p_reader.Read() Then Return
          End If
        Loop
        p_reader.ReadEndElement()
      Catch ex As Exception
        Throw
      End Try
    End Sub
    ''' <summary>
    ''' Stuetze has no elements of its own, so every name except the nested base-class element goes
    ''' to the base class.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
      Select Case p_reader.LocalName
        Case Constants.cBasisklasse
          Me.ReadXml(p_reader)
        Case Else
          Return MyBase.ReadXmlSelect(p_reader)
      End Select
      Return True
    End Function
    Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
      MyBase.WriteXml(p_writer)
    End Sub

    Sub New()
      MyBase.New()
    End Sub
    Sub New(ByVal p_Stuetze As Stuetze)
      MyBase.New(p_Stuetze)
    End Sub
    Sub New(ByVal p_Base As PVscout.Artikel.Stuetzen)
      MyBase.New(p_Base)
    End Sub
    Public Overrides Function Copy() As Object
      Return New Stuetze(Me)
    End Function
    Public Overloads Function Equals(ByVal p_obj As Stuetze) As Boolean
      Return Stuetze.Equals(Me, p_obj)
    End Function
    Public Overloads Shared Function Equals(ByVal p_objA As Stuetze, ByVal p_objB As Stuetze) As Boolean
      ' Stuetze adds no state, so the base type's <> operator decides equality in full.
      If CType(p_objA, PVscout.Artikel.Stuetzen) <> CType(p_objB, PVscout.Artikel.Stuetzen) Then Return False
      Return True
    End Function
    ''' <summary>
    ''' Both operators go through the shared Equals, so they agree with it on every input.
    ''' </summary>
    Public Shared Operator =(ByVal p_objA As Stuetze, ByVal p_objB As Stuetze) As Boolean
      Return Stuetze.Equals(p_objA, p_objB)
    End Operator
    Public Shared Operator <>(ByVal p_objA As Stuetze, ByVal p_objB As Stuetze) As Boolean
      Return Not Stuetze.Equals(p_objA, p_objB)
    End Operator
  End Class
End Namespace
