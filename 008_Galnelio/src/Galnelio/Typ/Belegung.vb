' Belegung pairs a text key with an integer step value and provides shared preset instances for
' Pfetten, Sparren, Sicken and Hochsicken per Modul. The getBelegungen_* functions choose which
' presets to offer from a spacing in metres. ReadXml and WriteXml carry both fields as TextKey and
' Value child elements. ToString turns the key into display text through the replaceable
' funcGetText delegate.
Imports System.Xml.Serialization

Namespace Galnelio.Typ

  Partial Public Class Belegung
    Implements IXmlSerializable

    ''' <summary>
    ''' Presets in each group step 1, 2, 3, except the Hochsicken group, which uses 2, 3, 4. These
    ''' shared fields are writable, and the arrays returned below hold these same instances, so
    ''' setting TextKey or Value on a returned entry changes the preset for every caller; Copy gives
    ''' an independent instance.
    ''' </summary>
    Public Shared JEDE_PFETTE As Belegung = New Belegung("BL_TXT_JE_PFETTE", 1)
    Public Shared JEDE_ZWEITE_PFETTE As Belegung = New Belegung("BL_TXT_JE_2_PFETTE", 2)
    Public Shared JEDE_DRITTEN_PFETTE As Belegung = New Belegung("BL_TXT_JE_3_PFETTE", 3)

    Public Shared JEDEN_SPARREN As Belegung = New Belegung("BL_TXT_JE_SPARREN", 1)
    Public Shared JEDEN_ZWEITEN_SPARREN As Belegung = New Belegung("BL_TXT_JE_2_SPARREN", 2)
    Public Shared JEDEN_DRITTEN_SPARREN As Belegung = New Belegung("BL_TXT_JE_3_SPARREN", 3)

    Public Shared JEDE_SICKE As Belegung = New Belegung("BL_TXT_JE_SICKE", 1)
    Public Shared JEDE_ZWEITE_SICKE As Belegung = New Belegung("BL_TXT_JE_2_SICKE", 2)
    Public Shared JEDE_DRITTE_SICKE As Belegung = New Belegung("BL_TXT_JE_3_SICKE", 3)

    Public Shared ZWEI_HOCHSICKEN_PRO_MODUL As Belegung = New Belegung("BL_TXT_2_HOCHSICKEN_MODUL", 2)
    Public Shared DREI_HOCHSICKEN_PRO_MODUL As Belegung = New Belegung("BL_TXT_3_HOCHSICKEN_MODUL", 3)
    Public Shared VIER_HOCHSICKEN_PRO_MODUL As Belegung = New Belegung("BL_TXT_4_HOCHSICKEN_MODUL", 4)

    Public Delegate Function delegateGetText(p_index As String) As String
    ''' <summary>
    ''' ToString calls whatever this field holds at that moment, so assigning another function
    ''' changes the display text of every Belegung.
    ''' </summary>
    Public Shared funcGetText As delegateGetText = AddressOf Global.PVscout.Sprache.Sprache.getText


    ''' <summary>
    ''' Fewer options are offered as the spacing grows: at most 0.5 gives three, above 0.5 up to
    ''' 0.75 gives two, and anything larger gives one. For example, 0.6 fails the first test and
    ''' passes the second, giving JEDEN_SPARREN and JEDEN_ZWEITEN_SPARREN. Zero or negative spacings
    ''' fall into the first branch.
    ''' </summary>
    Public Shared Function getBelegungen_Sparren(p_Abstand_m As Double) As Belegung()

      Dim Belegungen() As Belegung

      If (p_Abstand_m <= 0.5) Then
        Belegungen = New Belegung(2) {}
        Belegungen(0) = JEDEN_SPARREN
        Belegungen(1) = JEDEN_ZWEITEN_SPARREN
        Belegungen(2) = JEDEN_DRITTEN_SPARREN
      ElseIf (p_Abstand_m <= 0.75) Then
        Belegungen = New Belegung(1) {}
        Belegungen(0) = JEDEN_SPARREN
        Belegungen(1) = JEDEN_ZWEITEN_SPARREN
      Else
        Belegungen = New Belegung(0) {}
        Belegungen(0) = JEDEN_SPARREN
      End If

      Return Belegungen

    End Function

    ''' <summary>
    ''' Uses the same thresholds as getBelegungen_Sparren, applied to the Pfette presets.
    ''' </summary>
    Public Shared Function getBelegungen_Pfetten(p_Abstand_m As Double) As Belegung()
      Dim Belegungen() As Belegung

      If (p_Abstand_m <= 0.5) Then
        Belegungen = New Belegung(2) {}
        Belegungen(0) = JEDE_PFETTE
        Belegungen(1) = JEDE_ZWEITE_PFETTE
        Belegungen(2) = JEDE_DRITTEN_PFETTE
      ElseIf (p_Abstand_m <= 0.75) Then
        Belegungen = New Belegung(1) {}
        Belegungen(0) = JEDE_PFETTE
        Belegungen(1) = JEDE_ZWEITE_PFETTE
      Else
        Belegungen = New Belegung(0) {}
        Belegungen(0) = JEDE_PFETTE
      End If

      Return Belegungen
    End Function

    ''' <summary>
    ''' Uses the same thresholds as getBelegungen_Sparren, applied to the Sicke presets.
    ''' </summary>
    Public Shared Function getBelegungen_Sicken(p_Abstand_m As Double) As Belegung()
      Dim Belegungen() As Belegung

      If (p_Abstand_m <= 0.5) Then
        Belegungen = New Belegung(2) {}
        Belegungen(0) = JEDE_SICKE
        Belegungen(1) = JEDE_ZWEITE_SICKE
        Belegungen(2) = JEDE_DRITTE_SICKE
      ElseIf (p_Abstand_m <= 0.75) Then
        Belegungen = New Belegung(1) {}
        Belegungen(0) = JEDE_SICKE
        Belegungen(1) = JEDE_ZWEITE_SICKE
      Else
        Belegungen = New Belegung(0) {}
        Belegungen(0) = JEDE_SICKE
      End If

      Return Belegungen
    End Function

    ''' <summary>
    ''' Uses the same thresholds, but the options are counts of 2, 3 and 4 Hochsicken, so a larger
    ''' spacing keeps only the count of two.
    ''' </summary>
    Public Shared Function getBelegungen_SickenProModul(p_Abstand_m As Double) As Belegung()
      Dim Belegungen() As Belegung

      If (p_Abstand_m <= 0.5) Then
        Belegungen = New Belegung(2) {}
        Belegungen(0) = ZWEI_HOCHSICKEN_PRO_MODUL
        Belegungen(1) = DREI_HOCHSICKEN_PRO_MODUL
        Belegungen(2) = VIER_HOCHSICKEN_PRO_MODUL
      ElseIf (p_Abstand_m <= 0.75) Then
        Belegungen = New Belegung(1) {}
        Belegungen(0) = ZWEI_HOCHSICKEN_PRO_MODUL
        Belegungen(1) = DREI_HOCHSICKEN_PRO_MODUL
      Else
        Belegungen = New Belegung(0) {}
        Belegungen(0) = ZWEI_HOCHSICKEN_PRO_MODUL
      End If

      Return Belegungen
    End Function

    Private m_TextKey As String
    Private m_Value As Integer

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
      Return Nothing
    End Function


    ''' <summary>
    ''' An empty element leaves both fields as they were. Otherwise the children are read by name in
    ''' any order: an unknown element is skipped, any other node is stepped over, and a missing
    ''' child leaves its field unchanged. Reading stops at the end tag that matches the opening
    ''' element's name.
    ''' </summary>
    Public Sub ReadXml(reader As System.Xml.XmlReader) Implements IXmlSerializable.ReadXml

      Try
        If (reader.IsEmptyElement()) Then
          reader.ReadElementString()
          Exit Sub
        End If

        Dim elem As String = reader.LocalName

        reader.ReadStartElement(elem)

        Do While (True)

          If (reader.LocalName = elem And reader.NodeType = System.Xml.XmlNodeType.EndElement) Then
            Exit Do
          End If

          Dim strValue As String

          Select Case reader.NodeType
            Case System.Xml.XmlNodeType.Element
              strValue = reader.LocalName
              Select Case strValue
                Case "Value"
                  m_Value = System.Xml.XmlConvert.ToInt32(reader.ReadElementString())
                Case "TextKey"
                  m_TextKey = reader.ReadElementString()
                Case Else
                  reader.Skip()
              End Select
            Case Else
              ' The input has ended before the closing tag, so the method returns without
              ' consuming an end element.
              If (reader.Read() = False) Then
                Exit Sub
              End If
          End Select
        Loop
        reader.ReadEndElement()
      Catch exp As Exception

        ' Any failure, such as a non-integer Value, is logged and passed on to the caller.
        Console.WriteLine("INFO: " & exp.Message & " :: " & exp.StackTrace)
        Throw

      End Try
    End Sub

    ''' <summary>
    ''' Writes only the child elements, TextKey first and then Value, so the surrounding element
    ''' must come from the caller; ReadXml accepts the children in either order.
    ''' </summary>
    Public Sub WriteXml(writer As System.Xml.XmlWriter) Implements IXmlSerializable.WriteXml

      writer.WriteElementString("TextKey", m_TextKey)
      writer.WriteElementString("Value", System.Xml.XmlConvert.ToString(m_Value))

    End Sub

    ''' <summary>
    ''' A new instance has an empty key and a value of 0; ReadXml can then fill them in.
    ''' </summary>
    Public Sub New()

      m_TextKey = String.Empty
      m_Value = 0

    End Sub

    Public Function Copy() As Belegung
      Try
        Dim clone As Belegung = New Belegung()

        clone.m_TextKey = Me.m_TextKey
        clone.m_Value = Me.m_Value

        Return clone
      Catch exp As Exception
        Console.WriteLine("INFO: " & exp.Message & " :: " & exp.StackTrace)
        Return Nothing
      End Try
    End Function

    ''' <summary>
    ''' Two Nothing arguments count as equal and a single Nothing as unequal. Otherwise both fields
    ''' must match, and because VB's = treats a Nothing string like an empty one, a key of Nothing
    ''' equals "". A Copy therefore always equals its source.
    ''' </summary>
    Public Shared Function Equals(objA As Belegung, objB As Belegung) As Boolean

      'fängt ein möglichen vergleich von Nothing entgegen.
      If ((objA Is Nothing) And (objB Is Nothing)) Then
        Return True
      ElseIf ((Not (objA Is Nothing)) And (objB Is Nothing)) Then
        Return False
      ElseIf ((objA Is Nothing) And (Not (objB Is Nothing))) Then
        Return False
      End If

      If (Not (objA.m_TextKey = objB.m_TextKey)) Then Return False
      If (Not (objA.m_Value = objB.m_Value)) Then Return False

      Return True
    End Function

    Public Property TextKey As String
      Get
        Return m_TextKey
      End Get
      Set(value As String)
        m_TextKey = value
      End Set
    End Property

    Public Property Value As Integer
      Get
        Return m_Value
      End Get
      Set(value As Integer)
        m_Value = value
      End Set
    End Property

    Public Overrides Function ToString() As String
      Return funcGetText(m_TextKey)
    End Function

    ''' <summary>
    ''' The integer is returned converted to a string, for example 3 becomes "3".
    ''' </summary>
    Public Function getValue() As String
      Return m_Value
    End Function



  End Class
End Namespace
