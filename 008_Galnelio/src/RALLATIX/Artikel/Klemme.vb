' Holds a clamp article: the general Artikel data plus its own seven fields (the MinModulDicke_mm
' to MaxModulDicke_mm range, MitErdung, AbstandPVModule_mm, Eloxiert, and RahmenArt and KlemmenArt
' objects). ReadXml walks the children of its own element and hands each one to ReadXmlSelect,
' which sets the matching field or passes unknown names to the base class. WriteXml writes the
' base content first and then this class's elements. Equals, the = and <> operators and Copy all
' work on these seven fields together with the base data.
Imports System.Xml

Namespace RALLATIX.Artikel

  <Global.System.Diagnostics.DebuggerDisplay("{KlemmenArt.toString()} aus {KlemmSystem.toString()} für {RahmenArt.toString()} von {MinModulDicke_mm} bis {MaxModulDicke_mm} mm Rahmen")> _
  Public Class Klemme
    Inherits Galnelio.Artikel.Artikel

    Public Const c_ArtNrLaminatMittelklemme As String = "GPV-01-0003-26"
    Public Const c_ArtNrLaminatEndklemme As String = "GPV-01-0003-27"

    Public Const c_ArtNrLaminatMittelklemmePro As String = "GPV-01-0003-43"
    Public Const c_ArtNrLaminatEndklemmePro As String = "GPV-01-0003-42"

    ''' <summary>
    ''' Each of these fields is read, written and compared by the methods below, and copied through
    ''' its property in Copy.
    ''' </summary>
    Private m_MinModulDicke_mm As Decimal
    Private m_MaxModulDicke_mm As Decimal
    Private m_MitErdung As Boolean
    Private m_AbstandPVModule_mm As Decimal
    Private m_RahmenArt As Galnelio.Typ.PVModulrahmen
    Private m_KlemmenArt As Galnelio.Typ.KlemmenArt
    Private m_Eloxiert As Boolean

    Private Const c_XmlTag_Klemme As String = "Klemme"
    Private Const c_XmlTag_Klemme_MinModulDicke_mm As String = "MinModulDicke_mm"
    Private Const c_XmlTag_Klemme_MaxModulDicke_mm As String = "MaxModulDicke_mm"
    Private Const c_XmlTag_Klemme_MitErdung As String = "MitErdung"
    Private Const c_XmlTag_Klemme_AbstandPVModule_mm As String = "AbstandPVModule_mm"
    Private Const c_XmlTag_Klemme_RahmenArt As String = "RahmenArt"
    Private Const c_XmlTag_Klemme_KlemmenArt As String = "KlemmenArt"
    Private Const c_XmlTag_Klemme_ModulAusfuehrungEloxiert As String = "ModulAusfuehrungEloxiert"

    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)

      Try

        ' An empty element such as <Klemme/> has no children and no end tag. ReadElementString
        ' consumes it so the reader stands after it, and all fields keep their current values.
        If (p_reader.IsEmptyElement) Then

          p_reader.ReadElementString()

          Exit Sub

        End If

        ' The outer name is kept so the loop stops only at the end tag of that name, not at the
        ' end tag of any child.
        Dim begin As String = p_reader.LocalName

        p_reader.ReadStartElement(begin)

        While (Not (p_reader.LocalName = begin And p_reader.NodeType = Xml.XmlNodeType.EndElement))

          If (p_reader.NodeType = Xml.XmlNodeType.Element) Then

            ' The cases in this class read their child element through to its end, so the loop
            ' next sees the following sibling.
            If (ReadXmlSelect(p_reader)) Then

              ' nothing to do !!!

            Else

              ' Elements that neither this class nor the base class knows are skipped whole, with
              ' any nested content, so reading can go on.
              p_reader.Skip()

            End If

          Else

            ' Text, whitespace and comments between children are stepped over. If the stream ends
            ' before the closing tag, the method returns without reading an end element.
            If (Not p_reader.Read()) Then

              Exit Sub

            End If

          End If

        End While

        ' Consumes the closing tag so the caller's reader stands after this element.
        p_reader.ReadEndElement()

      Catch ex As Exception

        Throw

      End Try

    End Sub

    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean

      ' Dispatch uses the local name only, so a namespace prefix on a child does not change which
      ' case is taken.
      Dim Name As String = p_reader.LocalName

      Select Case Name
        Case c_XmlTag_Klemme
          ' A Klemme element met as a child is read in place by recursion and fills the same
          ' fields of this instance.
          ReadXml(p_reader)
        Case c_XmlTag_Klemme_MinModulDicke_mm
          ' XmlConvert uses the culture-independent XML format, so "0.5" parses on any locale.
          ' Malformed text throws, and the exception leaves ReadXml unchanged.
          m_MinModulDicke_mm = XmlConvert.ToDecimal(p_reader.ReadElementString())
        Case c_XmlTag_Klemme_MaxModulDicke_mm
          m_MaxModulDicke_mm = XmlConvert.ToDecimal(p_reader.ReadElementString())
        Case c_XmlTag_Klemme_MitErdung
          ' XmlConvert.ToBoolean accepts true, false, 1 and 0.
          m_MitErdung = XmlConvert.ToBoolean(p_reader.ReadElementString())
        Case c_XmlTag_Klemme_AbstandPVModule_mm
          m_AbstandPVModule_mm = XmlConvert.ToDecimal(p_reader.ReadElementString())
        Case c_XmlTag_Klemme_RahmenArt
          ' A fresh object replaces any earlier one. The reader is still on the RahmenArt element,
          ' and PVModulrahmen.ReadXml is given that position to read from.
          m_RahmenArt = New Galnelio.Typ.PVModulrahmen()
          m_RahmenArt.ReadXml(p_reader)
        Case c_XmlTag_Klemme_KlemmenArt
          m_KlemmenArt = New Galnelio.Typ.KlemmenArt()
          m_KlemmenArt.ReadXml(p_reader)
        Case c_XmlTag_Klemme_ModulAusfuehrungEloxiert
          m_Eloxiert = XmlConvert.ToBoolean(p_reader.ReadElementString())
        Case Else
          ' For names this class does not handle, the base class's result tells ReadXml whether
          ' the element must be skipped.
          Return (MyBase.ReadXmlSelect(p_reader))
      End Select

      Return (True)

    End Function

    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

      ' Base content comes first, then this class's elements, all inside whatever element the
      ' caller has opened; no Klemme element is written here. Because ReadXmlSelect matches by
      ' name, the writing order need not match the reading order.
      MyBase.WriteXml(writer)

      writer.WriteElementString(c_XmlTag_Klemme_MinModulDicke_mm, XmlConvert.ToString(m_MinModulDicke_mm))
      writer.WriteElementString(c_XmlTag_Klemme_MaxModulDicke_mm, XmlConvert.ToString(m_MaxModulDicke_mm))
      writer.WriteElementString(c_XmlTag_Klemme_MitErdung, XmlConvert.ToString(m_MitErdung))
      writer.WriteElementString(c_XmlTag_Klemme_AbstandPVModule_mm, XmlConvert.ToString(m_AbstandPVModule_mm))
      writer.WriteElementString(c_XmlTag_Klemme_ModulAusfuehrungEloxiert, XmlConvert.ToString(m_Eloxiert))

      ' RahmenArt and KlemmenArt are written only when set. On reading, a missing element leaves
      ' the field as it was, which is Nothing for a new Klemme.
      If m_RahmenArt IsNot Nothing Then
        writer.WriteStartElement(c_XmlTag_Klemme_RahmenArt)
        m_RahmenArt.WriteXml(writer)
        writer.WriteEndElement()
      End If

      If m_KlemmenArt IsNot Nothing Then
        writer.WriteStartElement(c_XmlTag_Klemme_KlemmenArt)
        m_KlemmenArt.WriteXml(writer)
        writer.WriteEndElement()
      End If

    End Sub

    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>
    ''' Compares the base data first, then each own field. If the base check passes and either
    ''' argument is Nothing, the result is True only when both are Nothing.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal objA As Klemme, ByVal objB As Klemme) As Boolean

      If (Not Galnelio.Artikel.Artikel.Equals(CObj(objA), CObj(objB))) Then
        Return (False)
      End If

      If (objA Is Nothing OrElse objB Is Nothing) Then
        Return (objA Is objB)
      End If

      If (objA.m_MinModulDicke_mm <> objB.m_MinModulDicke_mm) Then
        Return (False)
      End If

      If (objA.m_MaxModulDicke_mm <> objB.m_MaxModulDicke_mm) Then
        Return (False)
      End If

      If (objA.m_MitErdung <> objB.m_MitErdung) Then
        Return (False)
      End If

      If (objA.m_AbstandPVModule_mm <> objB.m_AbstandPVModule_mm) Then
        Return (False)
      End If

      ' The nested objects are compared with their own shared Equals rather than by reference.
      If (Not Galnelio.Typ.PVModulrahmen.Equals(objA.m_RahmenArt, objB.m_RahmenArt)) Then
        Return (False)
      End If

      If (Not Galnelio.Typ.KlemmenArt.Equals(objA.m_KlemmenArt, objB.m_KlemmenArt)) Then
        Return (False)
      End If

      If (Not objA.m_Eloxiert = objB.m_Eloxiert) Then
        Return (False)
      End If

      Return (True)

    End Function

    ''' <summary>
    ''' Builds a new Klemme through the public properties. RahmenArt and KlemmenArt are reference
    ''' assignments, so the copy and the original share those two objects. Because it is declared
    ''' Shadows, a call through an Artikel-typed variable does not reach this method.
    ''' </summary>
    Public Shadows Function Copy() As Klemme

      Dim l_Copy As New Klemme

      ' Artikel 
      l_Copy.UpdateDatum = Me.UpdateDatum
      l_Copy.Artikelnummer = Me.Artikelnummer
      l_Copy.Hersteller = Me.Hersteller
      l_Copy.Einheit = Me.Einheit
      l_Copy.Image = Me.Image
      l_Copy.HerstellerID = Me.HerstellerID
      l_Copy.HerstellerWeb = Me.HerstellerWeb
      l_Copy.VersionsNummer = Me.VersionsNummer
      l_Copy.BestellNummer = Me.BestellNummer
      l_Copy.VersionsZusatzNummer = Me.VersionsZusatzNummer
      l_Copy.Preis = Me.Preis
      l_Copy.Beschreibung1 = Me.Beschreibung1
      l_Copy.Beschreibung2 = Me.Beschreibung2
      l_Copy.Verpackungseinheit = Me.Verpackungseinheit
      l_Copy.IstEigenerArtikel = Me.IstEigenerArtikel

      ' Klemme
      l_Copy.MinModulDicke_mm = Me.MinModulDicke_mm
      l_Copy.MaxModulDicke_mm = Me.MaxModulDicke_mm
      l_Copy.MitErdung = Me.MitErdung
      l_Copy.AbstandPVModule_mm = Me.AbstandPVModule_mm
      l_Copy.RahmenArt = Me.RahmenArt
      l_Copy.KlemmenArt = Me.KlemmenArt
      l_Copy.Eloxiert = Me.Eloxiert

      Return (l_Copy)

    End Function

    Public Shadows Shared Operator =(ByVal objA As Klemme, ByVal objB As Klemme) As Boolean

      ' Equals here binds to the Klemme overload above, so Klemme operands are compared field by
      ' field.
      If Equals(objA, objB) Then
        Return (True)
      Else
        Return (False)
      End If

    End Operator

    Public Shadows Shared Operator <>(ByVal objA As Klemme, ByVal objB As Klemme) As Boolean

      ' The result is always the negation of the = operator for the same operands.
      If Equals(objA, objB) Then
        Return (False)
      Else
        Return (True)
      End If

    End Operator

    Public Property MinModulDicke_mm() As Decimal
      Get
        Return m_MinModulDicke_mm
      End Get
      Set(ByVal value As Decimal)
        m_MinModulDicke_mm = value
      End Set
    End Property

    Public Property MaxModulDicke_mm() As Decimal
      Get
        Return m_MaxModulDicke_mm
      End Get
      Set(ByVal value As Decimal)
        m_MaxModulDicke_mm = value
      End Set
    End Property

    Public Property MitErdung() As Boolean
      Get
        Return m_MitErdung
      End Get
      Set(ByVal value As Boolean)
        m_MitErdung = value
      End Set
    End Property

    Public Property AbstandPVModule_mm() As Decimal
      Get
        Return m_AbstandPVModule_mm
      End Get
      Set(ByVal value As Decimal)
        m_AbstandPVModule_mm = value
      End Set
    End Property

    Public Property RahmenArt() As Galnelio.Typ.PVModulrahmen
      Get
        Return m_RahmenArt
      End Get
      Set(ByVal value As Galnelio.Typ.PVModulrahmen)
        m_RahmenArt = value
      End Set
    End Property

    Public Property KlemmenArt() As Galnelio.Typ.KlemmenArt
      Get
        Return m_KlemmenArt
      End Get
      Set(ByVal value As Galnelio.Typ.KlemmenArt)
        m_KlemmenArt = value
      End Set
    End Property

    Public Property Eloxiert() As Boolean
      Get
        Return m_Eloxiert
      End Get
      Set(ByVal value As Boolean)
        m_Eloxiert = value
      End Set
    End Property

  End Class

End Namespace
