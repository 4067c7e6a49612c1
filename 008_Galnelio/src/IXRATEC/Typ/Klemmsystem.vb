' Describes a clamp system for mounting PV modules: a text key for the display name, an icon
' resource name, the gap between modules in millimetres and the frame type it fits. It is compiled
' only when the CONFIG constant is not "Velterex". A shared constructor creates four fixed
' instances and sets funcGetText, which ToString needs to turn TextKey into display text. The
' shared list functions hand out those same instances, so changing one through a list changes it
' everywhere. ReadXml and WriteXml use the same element names, and Equals, the operators and Copy
' work on the four stored values but not on ArtikelNummer.
Option Strict On

Imports System.Xml
Imports System.Xml.Serialization
Imports Galnelio


#If CONFIG <> "Velterex" Then

Namespace IXRATEC.Typ

    <DebuggerDisplay("{TextKey}")> _
    Partial Public Class Klemmsystem
        Implements IXmlSerializable

        '--------------------------------------------------------------------------
        ' Klemmsysteme
        '--------------------------------------------------------------------------
        Public Shared ALUMINIUM As Klemmsystem
        Public Shared ALUMINIUM_ELOXIERT As Klemmsystem
        Public Shared LAMINAT_ALUMINIUM As Klemmsystem
        Public Shared LAMINAT_ALUMINIUM_ELOXIERT As Klemmsystem

        '--------------------------------------------------------------------------
        ' statischer Konstruktor
        '--------------------------------------------------------------------------
        Shared Sub New()

            ' All four start with no icon name and an 18 mm gap; the first two fit framed modules
            ' (RAHMEN), the laminate ones frameless modules (RAHMENLOS).
            ALUMINIUM = New Klemmsystem(PVscout.Sprache.cstText_Klemmsystem_Aluminium_Press, String.Empty, 18, Galnelio.Typ.PVModulrahmen.RAHMEN)
            ALUMINIUM_ELOXIERT = New Klemmsystem(PVscout.Sprache.cstText_Klemmsystem_Aluminium_Eloxiert, String.Empty, 18, Galnelio.Typ.PVModulrahmen.RAHMEN)
            LAMINAT_ALUMINIUM = New Klemmsystem(PVscout.Sprache.cstText_Klemmsystem_Aluminium, String.Empty, 18, Galnelio.Typ.PVModulrahmen.RAHMENLOS)
            LAMINAT_ALUMINIUM_ELOXIERT = New Klemmsystem(PVscout.Sprache.cstText_Klemmsystem_Aluminium_Lami_Eloxiert, String.Empty, 18, Galnelio.Typ.PVModulrahmen.RAHMENLOS)
            ' Set here, so ToString works on any instance once the class is in use; invoking the
            ' delegate while it is Nothing would throw.
            funcGetText = AddressOf PVscout.Sprache.Sprache.getText

        End Sub


        Private m_TextKey As String
        Public Property TextKey() As String
            Get
                Return m_TextKey
            End Get
            Set(ByVal value As String)
                m_TextKey = value
            End Set
        End Property

        ''' <summary>
        ''' Display text comes from the shared funcGetText lookup applied to TextKey, so it follows
        ''' whatever text source that lookup serves.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return funcGetText(m_TextKey)
        End Function
        ''' <summary>
        ''' Maps a text key to its display text; funcGetText can be reassigned to use another
        ''' lookup.
        ''' </summary>
        Public Delegate Function delegateGetText(ByVal p_index As String) As String
        Public Shared funcGetText As delegateGetText


        Private m_NameResourceStreamIcon As String
        Public Property NameResourceStreamIcon() As String
            Get
                Return m_NameResourceStreamIcon
            End Get
            Set(ByVal value As String)
                m_NameResourceStreamIcon = value
            End Set
        End Property

        ''' <summary>
        ''' Gap left between neighbouring modules, in millimetres; 18 for each built-in instance.
        ''' </summary>
        Private m_SpaltZwischenDenModulen_mm As Single 'mm
        Public Property SpaltZwischenDenModulen_mm() As Single
            Get
                Return m_SpaltZwischenDenModulen_mm
            End Get
            Set(ByVal value As Single)
                m_SpaltZwischenDenModulen_mm = value
            End Set
        End Property


        Private m_RahmenArt As Galnelio.Typ.PVModulrahmen
        Public Property RahmenArt() As Galnelio.Typ.PVModulrahmen
            Get
                Return m_RahmenArt
            End Get
            Set(ByVal value As Galnelio.Typ.PVModulrahmen)
                m_RahmenArt = value
            End Set
        End Property

        ''' <summary>
        ''' Returns a new four-element array on each call (upper bound 3 means indices 0 to 3) in
        ''' the order framed, framed anodised, laminate, laminate anodised; the elements are the
        ''' shared instances, not copies.
        ''' </summary>
        Public Shared Function getKlemmsysteme() As Klemmsystem()
            Dim loc_pSortierung() As Klemmsystem = New Klemmsystem(3) {}
            loc_pSortierung(0) = ALUMINIUM
            loc_pSortierung(1) = ALUMINIUM_ELOXIERT
            loc_pSortierung(2) = LAMINAT_ALUMINIUM
            loc_pSortierung(3) = LAMINAT_ALUMINIUM_ELOXIERT
            getKlemmsysteme = loc_pSortierung
        End Function

        Public Shared Function getKlemmsystemeRahmen() As Klemmsystem()
            ' (the function's own name with an index calls it again: the list is filled in a local)
            Dim l_Rahmen(1) As Klemmsystem
            l_Rahmen(0) = ALUMINIUM
            l_Rahmen(1) = ALUMINIUM_ELOXIERT
            Return l_Rahmen
        End Function
        Public Shared Function getKlemmsystemeRahmenlos() As Klemmsystem()
            ' Upper bound 0 gives a one-element array holding only LAMINAT_ALUMINIUM.
            Dim l_Rahmenlos(0) As Klemmsystem
            l_Rahmenlos(0) = LAMINAT_ALUMINIUM
            Return l_Rahmenlos
        End Function


        ''' <summary>
        ''' Copy starts from this constructor; the icon name stays Nothing and the gap 0 until set.
        ''' </summary>
        Public Sub New()
            m_TextKey = String.Empty
            m_RahmenArt = Galnelio.Typ.PVModulrahmen.UNBEKANNT
        End Sub

        ''' <summary>
        ''' Legt ein Klemmsystem mit allen Werten an, in der Reihenfolge der Eigenschaften.
        ''' </summary>
        Public Sub New(ByVal p_TextKey As String, ByVal p_NameResourceStreamIcon As String, ByVal p_SpaltZwischenDenModulen_mm As Single, ByVal p_RahmenArt As Galnelio.Typ.PVModulrahmen)
            Me.m_TextKey = p_TextKey
            Me.m_NameResourceStreamIcon = p_NameResourceStreamIcon
            Me.m_SpaltZwischenDenModulen_mm = p_SpaltZwischenDenModulen_mm
            Me.m_RahmenArt = p_RahmenArt
        End Sub


#Region " Implementierung IXmlSerializeable "
        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            ' No schema is supplied; ReadXml and WriteXml define the format themselves.
            Return Nothing
        End Function

        Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Try

                Dim typ As String
                Dim wert As String

                ' An empty wrapper element is consumed and leaves all values as they were.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Exit Sub
                End If

                ' The wrapper's name is remembered so the loop stops at its matching end tag,
                ' whatever the caller named it.
                typ = CStr(reader.LocalName)
                reader.ReadStartElement(typ)

                Do
                    'Lesen bis Ende des Groupelementes erreicht
                    If (CStr(reader.LocalName) = typ And reader.NodeType = Xml.XmlNodeType.EndElement) Then
                        Exit Do
                    End If

                    If reader.NodeType = XmlNodeType.Element Then
                        wert = CStr(reader.LocalName)

                        Select Case wert

                            ' The text key is stored under the element name Nr.
                            Case "Nr"
                                m_TextKey = CStr(reader.ReadElementString())

                            Case "NameResourceStreamIcon"
                                m_NameResourceStreamIcon = CStr(reader.ReadElementString())

                            Case "ITM.SPE.SPP.WID"
                                ' Parsed by the shared XML helper; WriteXml produces this text
                                ' with XmlConvert.
                                m_SpaltZwischenDenModulen_mm = Galnelio.Helper.XML.XMLStringToSingle(CStr(reader.ReadElementString), 0)

                            Case "ITM.SPE.RAN.RST"
                                ' A fresh PVModulrahmen reads its own element; it has to leave the
                                ' reader past that element, because the loop checks the next node
                                ' without reading again.
                                m_RahmenArt = New Galnelio.Typ.PVModulrahmen()
                                m_RahmenArt.ReadXml(reader)

                            Case Else
                                'Unbekanntes Element, ganz überspringen
                                '-> Fehler beim Lesen tolerieren, damit bei Erweiterungen abwärtskompatibel bleibt
                                reader.Skip()

                        End Select
                    Else
                        ' Whitespace, comments and other non-element nodes are stepped over one at
                        ' a time; if the input ends first, the method returns without reading an
                        ' end tag.
                        If Not reader.Read() Then
                            Exit Sub
                        End If
                    End If
                Loop
                ' Consumes the wrapper's end tag so the caller's reader is positioned after this
                ' object.
                reader.ReadEndElement()

            Catch ex As Exception
                ' A read error is only written to the console; values read before it stay set and
                ' the reader may be left inside the element.
                Console.WriteLine("Fehler:" + ex.Message + vbCrLf + ex.StackTrace)
            End Try
        End Sub

        ''' <summary>
        ''' Writes only the child elements; under the IXmlSerializable contract the wrapper element
        ''' is written by the caller.
        ''' </summary>
        Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            writer.WriteElementString("Nr", m_TextKey)

            writer.WriteElementString("NameResourceStreamIcon", m_NameResourceStreamIcon)

            ' XmlConvert writes the Single culture-independently, so 18.5 becomes "18.5" whatever
            ' the machine's decimal separator.
            writer.WriteElementString("ITM.SPE.SPP.WID", XmlConvert.ToString(m_SpaltZwischenDenModulen_mm))

            'Alle anderen Werte nur schreiben, wenn nicht Null
            If Not m_RahmenArt Is Nothing Then
                ' With no frame type, no ITM.SPE.RAN.RST element is written, and ReadXml then
                ' keeps the frame type set by the constructor used.
                writer.WriteStartElement("ITM.SPE.RAN.RST")
                m_RahmenArt.WriteXml(writer)
                writer.WriteEndElement()
            End If
        End Sub
#End Region

        ''' <summary>
        ''' Strings and the gap are assigned and the frame type is cloned through its own Copy, so
        ''' changing it on the copy leaves the original alone; ArtikelNummer is not assigned and
        ''' stays empty on the copy, and on any exception the error goes to the console and Nothing
        ''' is returned.
        ''' </summary>
        Public Function Copy() As Klemmsystem
            Try
                Dim info As New Klemmsystem()
                info.m_TextKey = m_TextKey
                info.m_NameResourceStreamIcon = m_NameResourceStreamIcon
                info.m_SpaltZwischenDenModulen_mm = m_SpaltZwischenDenModulen_mm
                If Not m_RahmenArt Is Nothing Then
                    info.m_RahmenArt = m_RahmenArt.Copy()
                Else
                    info.m_RahmenArt = Nothing
                End If

                Return info
            Catch ex As Exception
                Console.WriteLine("Fehler:" + ex.Message + vbCrLf + ex.StackTrace)
                Copy = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Two Nothing values are equal and one Nothing is unequal; otherwise TextKey, icon name,
        ''' gap and frame type must all match, and ArtikelNummer is not compared.
        ''' </summary>
        Public Shared Overloads Function Equals(ByVal p_objA As Klemmsystem, ByVal p_objB As Klemmsystem) As Boolean
            If p_objA Is Nothing And p_objB Is Nothing Then
                Return True
            ElseIf Not p_objA Is Nothing And p_objB Is Nothing Then
                Return False
            ElseIf p_objA Is Nothing And Not p_objB Is Nothing Then
                Return False
            End If

            ' The VB string operator treats Nothing and an empty string as equal here.
            If p_objA.m_TextKey <> p_objB.m_TextKey Then Return False

            ' Icon names are compared after trimming, with Nothing taken as empty, so " icon.png"
            ' equals "icon.png" and Nothing equals "".
            If If(p_objA.m_NameResourceStreamIcon, String.Empty).Trim() <> If(p_objB.m_NameResourceStreamIcon, String.Empty).Trim() Then Return False

            ' Exact Single comparison: 18 and 18.0001 count as different.
            If p_objA.m_SpaltZwischenDenModulen_mm <> p_objB.m_SpaltZwischenDenModulen_mm Then Return False

            If Not Galnelio.Typ.PVModulrahmen.Equals(p_objA.m_RahmenArt, p_objB.m_RahmenArt) Then Return False

            Return True
        End Function

        Public Overloads Function Equals(ByVal p_obj As Klemmsystem) As Boolean
            Return Klemmsystem.Equals(Me, p_obj)
        End Function

        ''' <summary>
        ''' Both operators go to the shared Equals, so comparing with Nothing through = or &lt;&gt;
        ''' does not throw.
        ''' </summary>
        Public Shared Operator =(ByVal p_objA As Klemmsystem, ByVal p_objB As Klemmsystem) As Boolean
            Return Klemmsystem.Equals(p_objA, p_objB)
        End Operator

        Public Shared Operator <>(ByVal p_objA As Klemmsystem, ByVal p_objB As Klemmsystem) As Boolean
            Return Not Klemmsystem.Equals(p_objA, p_objB)
        End Operator
        '--------------------------------------------------------------------------
        ' Aus den Aufrufern (Bildschirm IXRATEC): die Artikelnummer der Klemme; leer, bis die Daten sie setzen.
        Public Property ArtikelNummer As String = String.Empty

        ''' <summary>
        ''' Gives the same value as the ArtikelNummer property, as a method.
        ''' </summary>
        Public Function getArtikelNummer() As String
            Return Me.ArtikelNummer
        End Function

    End Class

End Namespace

#End If
