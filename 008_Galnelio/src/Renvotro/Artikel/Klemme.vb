' Klemme is a clamp article built on Artikel. It adds the module thickness range the clamp fits,
' grounding, required module spacing, frame type, clamp kind, anodizing and a set flag. ReadXml
' walks the child elements of its own element and hands each one to ReadXmlSelect, which fills the
' matching field or passes unknown names to the base class. WriteXml writes the base data first
' and then these fields. Equals compares fields with a tolerance for lengths, and the = and <>
' operators delegate to it. getKlemmen builds the recommended list from database lookups.
Imports Galnelio.Typ

Namespace Renvotro.Artikel

    ''' <summary>
    ''' Elternklasse für alle Typklemmen (dadurch Vererbung aller Elemente/Funktionen leichter möglich, da Normklemmen keine eigene Klasse hat!)
    ''' Für die Klemmen gibt es in der Datenbank bereits ArtikelNr.!
    ''' (bsp. KMA10mm3, KN)
    ''' </summary>
    ''' <remarks>
    ''' Für die Klemmen gibt es in der Datenbank bereits ArtikelNR!
    ''' </remarks>
    <DebuggerDisplay("{KlemmenArt.toString()} aus {KlemmSystem.toString()} für {RahmenArt.toString()} von {MinModulDicke_mm} bis {MaxModulDicke_mm} mm Rahmen")>
    Public Class Klemme
        Inherits Artikel

        ''' <summary>
        ''' Lower bound, in millimetres, of the module thickness range; it is only stored and
        ''' serialized here, so nothing ensures it stays below MaxModulDicke_mm.
        ''' </summary>
        Private m_MinModulDicke_mm As Double
        ''' <summary>
        ''' Minimale Moduldicke für die die Klemme geeignet ist.
        ''' </summary>
        Public Property MinModulDicke_mm() As Double
            Get
                Return m_MinModulDicke_mm
            End Get
            Set(ByVal value As Double)
                m_MinModulDicke_mm = value
            End Set
        End Property

        Private m_MaxModulDicke_mm As Double
        ''' <summary>
        ''' Maximale Moduldicke für die die Klemme geeignet ist.
        ''' </summary>
        Public Property MaxModulDicke_mm() As Double
            Get
                Return m_MaxModulDicke_mm
            End Get
            Set(ByVal value As Double)
                m_MaxModulDicke_mm = value
            End Set
        End Property

        Private m_MitErdung As Boolean
        ''' <summary>
        ''' Gibt an, ob die Klemme Erdungsfähig ist.
        ''' </summary>
        Public Property MitErdung() As Boolean
            Get
                Return m_MitErdung
            End Get
            Set(ByVal value As Boolean)
                m_MitErdung = value
            End Set
        End Property

        ''' <summary>
        ''' Compared in Equals with the same 0.01 mm tolerance as the thickness limits.
        ''' </summary>
        Private m_AbstandPVModule_mm As Double
        ''' <summary>
        ''' Gibt den erforderlichen Abstand zwischen den Modulen/zum Rand an.
        ''' </summary>
        Public Property AbstandPVModule_mm() As Double
            Get
                Return m_AbstandPVModule_mm
            End Get
            Set(ByVal value As Double)
                m_AbstandPVModule_mm = value
            End Set
        End Property

        ''' <summary>
        ''' Reference to a nested object that may be Nothing; WriteXml then omits its element, and
        ''' reading leaves it Nothing unless a RahmenArt element appears.
        ''' </summary>
        Private m_RahmenArt As PVModulrahmen
        ''' <summary>
        ''' Gibt die Art des Modulrahmens an, für die die Klemme geeignet ist.
        ''' </summary>
        Public Property RahmenArt() As PVModulrahmen
            Get
                Return m_RahmenArt
            End Get
            Set(ByVal value As PVModulrahmen)
                m_RahmenArt = value
            End Set
        End Property

        ''' <summary>
        ''' Like RahmenArt, this may be Nothing and is then left out of the XML.
        ''' </summary>
        Private m_KlemmenArt As KlemmenArt
        ''' <summary>
        ''' Gibt die Art der Klemme, Normklemme oder Eigenklemme an.
        ''' </summary>
        Public Property KlemmenArt() As KlemmenArt
            Get
                Return m_KlemmenArt
            End Get
            Set(ByVal value As KlemmenArt)
                m_KlemmenArt = value
            End Set
        End Property

        Private m_Eloxiert As Boolean
        ''' <summary>
        ''' Gibt an, ob die Klemme eloxiert (Alu) ist.
        ''' </summary>
        Public Property Eloxiert() As Boolean
            Get
                Return m_Eloxiert
            End Get
            Set(ByVal value As Boolean)
                m_Eloxiert = value
            End Set
        End Property

        ''' <summary>
        ''' Set flag with no further meaning in this class; it is read, written, copied and compared
        ''' like the other fields.
        ''' </summary>
        Private m_ArtikelSet As Boolean
        Public Property ArtikelSet() As Boolean
            Get
                Return m_ArtikelSet
            End Get
            Set(ByVal value As Boolean)
                m_ArtikelSet = value
            End Set
        End Property

        ''' <summary>
        ''' Expects the reader to be positioned on this article's own start element, and leaves it
        ''' after the matching end element. Child elements may come in any order, because each one
        ''' is dispatched by name.
        ''' </summary>
        Public Overrides Sub ReadXml(ByVal p_Reader As System.Xml.XmlReader)
            ' Any exception ends reading and is passed on to the caller. Fields read before it keep
            ' their new values.
            Try
                ' A self-closing element is consumed and carries no data, so every field keeps its
                ' current value.
                If (p_Reader.IsEmptyElement) Then ' Element ist leer also lesen und raus!!!!
                    p_Reader.ReadElementString()
                    Return ' raus aus der Prozedur
                End If

                ' The element name is kept so that the loop stops at this element's own end tag,
                ' whatever the wrapper is called.
                Dim strNodeName As String = p_Reader.LocalName
                p_Reader.ReadStartElement(strNodeName)
                'die einzelnen Elemente aus dem XML-File lesen und die Membervariablen setzen
                While Not (p_Reader.LocalName = strNodeName And p_Reader.NodeType = Global.System.Xml.XmlNodeType.EndElement)
                    If (p_Reader.NodeType = Global.System.Xml.XmlNodeType.Element) Then
                        ' An element that neither this class nor the base class recognises is
                        ' skipped whole, including its children, so unknown or newer tags do not
                        ' break reading.
                        If (Not ReadXmlSelect(p_Reader)) Then
                            p_Reader.Skip()
                        End If
                    Else
                        ' Whitespace, comments and other non-element nodes are stepped over. If
                        ' Read reports the end of input, the method returns without reading an end
                        ' tag.
                        If (Not p_Reader.Read()) Then Return
                    End If
                End While
                p_Reader.ReadEndElement()

            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Returns True when it consumed the current element. A False result from the base class
        ''' makes ReadXml skip the element.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_Reader As System.Xml.XmlReader) As Boolean

            Select Case p_Reader.LocalName

                ' A nested Artikel element is read by this same overridden ReadXml, so its
                ' children go through this select again and land in this object's fields.
                Case Is = "Artikel"
                    Call Me.ReadXml(p_Reader)
                    Return True
                Case Is = "MinModulDicke_mm"
                    ' XmlConvert parses culture-independently, matching what WriteXml produces.
                    ' Text that is not a valid number throws, and ReadXml passes the exception on.
                    m_MinModulDicke_mm = Global.System.Xml.XmlConvert.ToDouble(p_Reader.ReadElementString)
                    Return True
                Case Is = "MaxModulDicke_mm"
                    m_MaxModulDicke_mm = Global.System.Xml.XmlConvert.ToDouble(p_Reader.ReadElementString)
                    Return True
                Case Is = "ArtikelSet"
                    ' XmlConvert.ToBoolean accepts "true", "false", "1" and "0".
                    m_ArtikelSet = Global.System.Xml.XmlConvert.ToBoolean(p_Reader.ReadElementString)
                    Return True
                Case Is = "MitErdung"
                    m_MitErdung = Global.System.Xml.XmlConvert.ToBoolean(p_Reader.ReadElementString)
                    Return True
                Case Is = "Eloxiert"
                    m_Eloxiert = Global.System.Xml.XmlConvert.ToBoolean(p_Reader.ReadElementString)
                    Return True
                Case Is = "AbstandPVModule_mm"
                    m_AbstandPVModule_mm = Global.System.Xml.XmlConvert.ToDouble(p_Reader.ReadElementString)
                    Return True
                Case Is = "RahmenArt"
                    ' A fresh object replaces any previous one. Its ReadXml receives the reader on
                    ' the RahmenArt wrapper element, mirroring WriteXml, which places the nested
                    ' data inside that wrapper.
                    m_RahmenArt = New PVModulrahmen
                    m_RahmenArt.ReadXml(p_Reader)
                    Return True
                Case Is = "KlemmenArt"
                    m_KlemmenArt = New KlemmenArt
                    m_KlemmenArt.ReadXml(p_Reader)
                    Return True
                Case Else
                    Return MyBase.ReadXmlSelect(p_Reader)
            End Select

            Return True ' es hat alles geklappt
        End Function

        ''' <summary>
        ''' Writes only child elements; the caller opens and closes the surrounding element. The
        ''' element names must stay identical to the cases in ReadXmlSelect, or the values are lost
        ''' on reading.
        ''' </summary>
        Public Overrides Sub WriteXml(ByVal p_Writer As System.Xml.XmlWriter)

            MyBase.WriteXml(p_Writer)

            p_Writer.WriteElementString("MinModulDicke_mm", Global.System.Xml.XmlConvert.ToString(m_MinModulDicke_mm))
            p_Writer.WriteElementString("MaxModulDicke_mm", Global.System.Xml.XmlConvert.ToString(m_MaxModulDicke_mm))
            p_Writer.WriteElementString("MitErdung", Global.System.Xml.XmlConvert.ToString(m_MitErdung))
            p_Writer.WriteElementString("AbstandPVModule_mm", Global.System.Xml.XmlConvert.ToString(m_AbstandPVModule_mm))
            p_Writer.WriteElementString("Eloxiert", Global.System.Xml.XmlConvert.ToString(m_Eloxiert))
            p_Writer.WriteElementString("ArtikelSet", Global.System.Xml.XmlConvert.ToString(m_ArtikelSet))

            ' The wrapper element is written only when an object is present, so a clamp without a
            ' frame type reads back with RahmenArt as Nothing.
            If (m_RahmenArt IsNot Nothing) Then
                p_Writer.WriteStartElement("RahmenArt")
                m_RahmenArt.WriteXml(p_Writer)
                p_Writer.WriteEndElement()
            End If

            If (m_KlemmenArt IsNot Nothing) Then
                p_Writer.WriteStartElement("KlemmenArt")
                m_KlemmenArt.WriteXml(p_Writer)
                p_Writer.WriteEndElement()
            End If

        End Sub

        ''' <summary>
        ''' All clamp fields start at their defaults: 0 for lengths, False for flags and Nothing for
        ''' RahmenArt and KlemmenArt.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Vergleicht zwei Klemmen ob sie gleich sind.
        ''' </summary>
        ''' <param name="objA">Klemme 1</param>
        ''' <param name="objB">Klemme 2</param>
        Public Overloads Shared Function Equals(objA As Klemme, objB As Klemme) As Boolean
            ' The shared Artikel comparison runs first, so two clamps whose clamp fields match
            ' still differ if their article data differ.
            If (Galnelio.Artikel.Artikel.Equals(objA, objB) = False) Then Return False
            ' Lengths count as equal within 0.01 mm. For example, 35.000 and 35.009 match, while
            ' 35.00 and 35.02 do not.
            If Math.Abs(objA.m_MinModulDicke_mm - objB.m_MinModulDicke_mm) > 0.01 Then Return False
            If Math.Abs(objA.m_MaxModulDicke_mm - objB.m_MaxModulDicke_mm) > 0.01 Then Return False
            If objA.m_MitErdung <> objB.m_MitErdung Then Return False
            If Math.Abs(objA.m_AbstandPVModule_mm - objB.m_AbstandPVModule_mm) > 0.01 Then Return False
            If (PVModulrahmen.Equals(objA.m_RahmenArt, objB.m_RahmenArt) = False) Then Return False
            If (Galnelio.Typ.KlemmenArt.Equals(objA.m_KlemmenArt, objB.m_KlemmenArt) = False) Then Return False

            If objA.m_Eloxiert <> objB.m_Eloxiert Then Return False
            If (objA.m_ArtikelSet <> objB.m_ArtikelSet) Then Return False

            Return True
        End Function

        ''' <summary>
        ''' Because this is Shadows, calling Copy through a variable typed as Artikel runs the base
        ''' Copy instead of this one.
        ''' </summary>
        Public Shadows Function Copy() As Klemme
            Dim klemme As New Klemme
            klemme.UpdateDatum = Me.UpdateDatum
            klemme.Artikelnummer = Me.Artikelnummer
            klemme.Hersteller = Me.Hersteller
            klemme.Einheit = Me.Einheit
            klemme.Image = Me.Image
            klemme.HerstellerID = Me.HerstellerID
            klemme.HerstellerWeb = Me.HerstellerWeb
            klemme.VersionsNummer = Me.VersionsNummer
            klemme.BestellNummer = Me.BestellNummer
            klemme.VersionsZusatzNummer = Me.VersionsZusatzNummer
            klemme.Preis = Me.Preis
            klemme.Beschreibung1 = Me.Beschreibung1
            klemme.Beschreibung2 = Me.Beschreibung2
            klemme.Verpackungseinheit = Me.Verpackungseinheit
            klemme.IstEigenerArtikel = Me.IstEigenerArtikel

            klemme.MinModulDicke_mm = Me.MinModulDicke_mm
            klemme.MaxModulDicke_mm = Me.MaxModulDicke_mm
            klemme.MitErdung = Me.MitErdung
            klemme.AbstandPVModule_mm = Me.AbstandPVModule_mm
            ' The setters store the reference, so the copy shares the same RahmenArt and
            ' KlemmenArt objects with the original; changing one of them affects both.
            klemme.RahmenArt = Me.RahmenArt
            klemme.KlemmenArt = Me.KlemmenArt
            klemme.Eloxiert = Me.Eloxiert
            klemme.ArtikelSet = Me.ArtikelSet
            Return klemme
        End Function

        ''' <summary>
        ''' Equality by value through Klemme.Equals, including the 0.01 mm tolerance, not by
        ''' reference.
        ''' </summary>
        Public Overloads Shared Operator =(objA As Klemme, objB As Klemme) As Boolean
            If (Klemme.Equals(objA, objB)) Then Return True
            Return False
        End Operator

        Public Overloads Shared Operator <>(objA As Klemme, objB As Klemme) As Boolean
            If (Klemme.Equals(objA, objB)) Then Return False
            Return True
        End Operator

        Public Overrides Function ToString() As String
            Return Me.getBeschreibung1()
        End Function

        ''' <summary>
        ''' Returns True only when the article number equals the KMAMontageklammer constant; every
        ''' other clamp, including one with no article number, gives False.
        ''' </summary>
        Public Function istVersion2() As Boolean
            Dim version As String
            version = Artikelnummer
            If version = ModArtikelkonstanten.Artikelnummern.KMAMontageklammer Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' retourniert eine Liste mit empfohlenen Klemmen
        ''' </summary>
        Public Shared Function getKlemmen() As List(Of Klemme)

            Dim kmaKlemme As Klemme
            Dim kmaMontageKlammer As Klemme

            ' Each lookup may return Nothing when the article number is not found in the database.
            kmaKlemme = Datenbank.ModDatenbank.GetDatabaseKlemmen(ModArtikelkonstanten.Artikelnummern.KMAKlemmebaseplus)
            kmaMontageKlammer = Datenbank.ModDatenbank.GetDatabaseKlemmen(ModArtikelkonstanten.Artikelnummern.KMAMontageklammer)

            Dim empfohleneArtikel As New List(Of Klemme)

            ' Missing articles are left out, so the list holds zero, one or two clamps; when both
            ' are present, the base-plus clamp comes first.
            If Not kmaKlemme Is Nothing Then empfohleneArtikel.Add(kmaKlemme)
            If Not kmaMontageKlammer Is Nothing Then empfohleneArtikel.Add(kmaMontageKlammer)

            Return empfohleneArtikel
        End Function

    End Class

End Namespace
