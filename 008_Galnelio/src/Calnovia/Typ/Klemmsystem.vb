' Holds the data of one clamp system: a text key shown through a language delegate, an icon
' resource name, the gap between modules, a frame type, and the article numbers of its fastening
' parts. A fixed set of shared instances is built once in the shared constructor, and the shared
' getter functions hand them out in arrays. Copy gives an independent instance, and Equals
' together with the = and <> operators compares a chosen subset of the fields. ReadXml and
' WriteXml carry the same fields through IXmlSerializable, nesting the frame type and letting
' PVModulrahmen serialize it. ToString depends on funcGetText, which the shared constructor
' assigns.
Imports Galnelio
Imports Galnelio.Typ
Imports System.Reflection
Imports System.Xml

Namespace Calnovia.Typ

    <System.Diagnostics.DebuggerDisplay("{TextKey}")> _
    Partial Public Class Klemmsystem
        Implements System.Xml.Serialization.IXmlSerializable
        ''' <summary>
        ''' XmlSerializer needs this parameterless constructor. Only TextKey and RahmenArt are set
        ''' here; the icon name and article numbers stay Nothing, and any of them missing from the
        ''' XML keeps these defaults after ReadXml.
        ''' </summary>
        Public Sub New()
            Me.m_TextKey = String.Empty
            Me.m_RahmenArt = PVModulrahmen.UNBEKANNT
        End Sub

        ''' <summary>
        ''' Legt ein Klemmsystem mit allen Werten an, in der Reihenfolge der Eigenschaften.
        ''' </summary>
        Public Sub New(ByVal p_TextKey As String, ByVal p_NameResourceStreamIcon As String, ByVal p_SpaltZwischenDenModulen_mm As Single,
                       ByVal p_RahmenArt As PVModulrahmen, ByVal p_ArtikelNummerVierkantmutterM8 As String, ByVal p_ArtikelNummerSperrkantring8 As String,
                       ByVal p_InbusschraubeM8Noetig As Boolean, ByVal p_ArtikelNummerSicherheitsHakenMitte As String,
                       ByVal p_ArtikelNummerSicherheitsHakenEndeLinks As String, ByVal p_ArtikelNummerSicherheitsHakenEndeRechts As String)
            Me.m_TextKey = p_TextKey
            Me.m_NameResourceStreamIcon = p_NameResourceStreamIcon
            Me.m_SpaltZwischenDenModulen_mm = p_SpaltZwischenDenModulen_mm
            Me.m_RahmenArt = p_RahmenArt
            Me.m_ArtikelNummerVierkantmutterM8 = p_ArtikelNummerVierkantmutterM8
            Me.m_ArtikelNummerSperrkantring8 = p_ArtikelNummerSperrkantring8
            Me.m_InbusschraubeM8Noetig = p_InbusschraubeM8Noetig
            Me.m_ArtikelNummerSicherheitsHakenMitte = p_ArtikelNummerSicherheitsHakenMitte
            Me.m_ArtikelNummerSicherheitsHakenEndeLinks = p_ArtikelNummerSicherheitsHakenEndeLinks
            Me.m_ArtikelNummerSicherheitsHakenEndeRechts = p_ArtikelNummerSicherheitsHakenEndeRechts
        End Sub

#Region "XML Serialisation"

        ''' <summary>
        ''' IXmlSerializable expects Nothing here; the XML shape is defined only by ReadXml and
        ''' WriteXml.
        ''' </summary>
        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function

        Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Try
                ' An empty wrapper such as <Klemmsystem /> has no children. It is consumed so the
                ' caller's reader moves past it, and every field keeps its current value.
                If reader.IsEmptyElement = True Then
                    reader.ReadElementString()
                    Return
                End If
                ' The wrapper's own name is kept so the loop knows which end tag closes this
                ' object, so the class can be read under whatever element name the caller used.
                Dim readername As String = reader.LocalName
                ' Zeiger auf das nächste Element setzen
                reader.ReadStartElement(readername)

                ' Runs until the reader sits on the end tag of the wrapper. Each branch must
                ' advance the reader, or the loop would never end.
                While (reader.LocalName = readername _
                            And reader.NodeType = System.Xml.XmlNodeType.EndElement) = False
                    ' ReadElementString reads the text and moves past the element's end tag, so
                    ' matched cases need no extra Read.
                    If reader.NodeType = System.Xml.XmlNodeType.Element Then
                        Select Case CStr(reader.LocalName)
                            Case "TextKey"
                                Me.m_TextKey = CStr(reader.ReadElementString())
                            Case "NameResourceStreamIcon"
                                Me.m_NameResourceStreamIcon = CStr(reader.ReadElementString())
                            Case "SpaltZwischenDenModulen_mm"
                                Me.m_SpaltZwischenDenModulen_mm = Galnelio.Helper.XML.XMLStringToSingle(reader.ReadElementString(), 0)
                            Case "RahmenArt"
                                ' A new PVModulrahmen is created before reading, so the object
                                ' referenced until now is not overwritten in place. Its ReadXml
                                ' gets the reader positioned on <RahmenArt>.
                                Me.m_RahmenArt = New PVModulrahmen
                                Me.m_RahmenArt.ReadXml(reader)
                            Case "ArtikelNummerVierkantmutterM8"
                                Me.m_ArtikelNummerVierkantmutterM8 = CStr(reader.ReadElementString())
                            Case "ArtikelNummerSperrkantring8"
                                Me.m_ArtikelNummerSperrkantring8 = CStr(reader.ReadElementString())
                            Case "InbusschraubeM8Noetig"
                                Me.m_InbusschraubeM8Noetig = Galnelio.Helper.XML.XMLStringToBoolean(reader.ReadElementString(), False)
                            Case "ArtikelNummerSicherheitsHakenMitte"
                                Me.m_ArtikelNummerSicherheitsHakenMitte = CStr(reader.ReadElementString())
                            Case "ArtikelNummerSicherheitsHakenEndeLinks"
                                Me.m_ArtikelNummerSicherheitsHakenEndeLinks = CStr(reader.ReadElementString())
                            Case "ArtikelNummerSicherheitsHakenEndeRechts"
                                Me.m_ArtikelNummerSicherheitsHakenEndeRechts = CStr(reader.ReadElementString())
                            ' Skip passes over the whole subtree of an unknown element, so XML
                            ' that holds extra elements still loads.
                            Case Else
                                reader.Skip()
                        End Select
                    Else
                        ' Whitespace, comments and text between elements are stepped over here. If
                        ' Read returns False the input has ended: the method returns without
                        ' ReadEndElement and keeps the fields read so far.
                        If reader.Read = False Then Exit Sub
                    End If
                End While

                ' Consuming the closing tag leaves the reader on whatever follows this object,
                ' which the caller's own reading relies on.
                reader.ReadEndElement() ' </xxx>
            Catch ex As Exception
                ' Errors are written to the console and passed on to the caller. The object keeps
                ' whatever fields were read before the failure.
                Console.WriteLine("[" & MethodBase.GetCurrentMethod.DeclaringType.Name & "." & MethodBase.GetCurrentMethod.Name & "]" & ex.Message & vbCrLf & ex.StackTrace)
                ' Throw without an argument passes the original exception and its stack trace on
                ' to the caller.
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Writes only the child elements. The caller writes the surrounding start and end tags,
        ''' which matches the wrapper that ReadXml consumes.
        ''' </summary>
        Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            writer.WriteElementString("TextKey", Me.m_TextKey)
            writer.WriteElementString("NameResourceStreamIcon", Me.m_NameResourceStreamIcon)
            ' XmlConvert writes culture-independent text, so 21.5 becomes "21.5" even where the
            ' decimal separator is a comma, and a Boolean becomes "true" or "false".
            writer.WriteElementString("SpaltZwischenDenModulen_mm", XmlConvert.ToString(Me.m_SpaltZwischenDenModulen_mm))
            ' A Nothing frame type writes no element. Reading that XML back leaves m_RahmenArt at
            ' the constructor's default, which is UNBEKANNT for the parameterless constructor.
            If Me.m_RahmenArt Is Nothing = False Then
                ' The <RahmenArt> wrapper is written here around PVModulrahmen.WriteXml, the same
                ' way this class's own wrapper is written by its caller.
                writer.WriteStartElement("RahmenArt")
                Me.m_RahmenArt.WriteXml(writer)
                writer.WriteEndElement() ' </RahmenArt>
            End If
            writer.WriteElementString("ArtikelNummerVierkantmutterM8", Me.m_ArtikelNummerVierkantmutterM8)
            writer.WriteElementString("ArtikelNummerSperrkantring8", Me.m_ArtikelNummerSperrkantring8)
            writer.WriteElementString("InbusschraubeM8Noetig", XmlConvert.ToString(Me.m_InbusschraubeM8Noetig))
            writer.WriteElementString("ArtikelNummerSicherheitsHakenMitte", Me.m_ArtikelNummerSicherheitsHakenMitte)
            writer.WriteElementString("ArtikelNummerSicherheitsHakenEndeLinks", Me.m_ArtikelNummerSicherheitsHakenEndeLinks)
            writer.WriteElementString("ArtikelNummerSicherheitsHakenEndeRechts", Me.m_ArtikelNummerSicherheitsHakenEndeRechts)
        End Sub
#End Region

#Region "Konstanten"

        ''' <summary>
        ''' These predefined systems are public, mutable shared fields. Anything that changes one of
        ''' them, including through the arrays from the get functions, changes the single shared
        ''' instance. Use Copy to get an editable instance.
        ''' </summary>
        Public Shared ALUMINIUM_MIT_ERDUNG As Klemmsystem

        Public Shared LAMINAT_ECO As Klemmsystem

        Public Shared LAMINAT_PROFI_B As Klemmsystem
        Public Shared LAMINAT_PROFI_S As Klemmsystem

        Public Shared RAPID As Klemmsystem
        Public Shared RAPID_SW As Klemmsystem

        Public Shared RAPID_MIT_ERDUNG As Klemmsystem

        Public Shared KRALLE As Klemmsystem
        Public Shared ALUGRID As Klemmsystem

        Public Shared ALUMINIUM As Klemmsystem

        ''' <summary>
        ''' Runs once, before the first shared member access or instance creation. Arguments follow
        ''' the constructor: text key, icon name, gap, frame type, square-nut number, lock-ring
        ''' number, hex-screw flag, then the middle, left and right hook numbers.
        ''' </summary>
        Shared Sub New()
            ' The aluminium variants use a square nut and a hex screw and have no hook numbers.
            ALUMINIUM = New Klemmsystem("LAYOUT_LANG.Aluminiumrahmen", "LAYOUT_KURZ.Aluminiumrahmen", 20, PVModulrahmen.RAHMEN, "ALUVIER_SP3", String.Empty, True, String.Empty, String.Empty, String.Empty)

            ALUMINIUM_MIT_ERDUNG = New Klemmsystem("LAYOUT_LANG.AluminiumrahmenMitErdungsgehäuse", "LAYOUT_KURZ.AluminiumrahmenMitErdungsgehäuse", 20, PVModulrahmen.RAHMEN, "ALUVIER_SP3", String.Empty, True, String.Empty, String.Empty, String.Empty)
            ' The laminate and rapid variants have no square nut and no hex screw, and list hook
            ' numbers for the middle, left and right positions instead.
            LAMINAT_ECO = New Klemmsystem("LAYOUT_LANG.Laminatrahmen_Eco", "LAYOUT_KURZ.Laminatrahmen_Eco", 22, PVModulrahmen.RAHMENLOS, String.Empty, String.Empty, False, "AL_Sicherungsbügel_Eco_Mitte", "AL_Sicherungsbügel_Eco_Links", "AL_Sicherungsbügel_Eco_Rechts")

            LAMINAT_PROFI_B = New Klemmsystem("LAYOUT_LANG.LaminatrahmenProfi_artA", "LAYOUT_KURZ.LaminatrahmenProfi_artA", 21, PVModulrahmen.RAHMENLOS, String.Empty, String.Empty, False, "AL_Sicherungsbügel_Mitte", "AL_Sicherungsbügel_Links", "AL_Sicherungsbügel_Rechts")
            LAMINAT_PROFI_S = New Klemmsystem("LAYOUT_LANG.LaminatrahmenProfi_artB", "LAYOUT_KURZ.LaminatrahmenProfi_artB", 21, PVModulrahmen.RAHMENLOS, String.Empty, String.Empty, False, "AL_Sicherungsbügel_Mitte", "AL_Sicherungsbügel_Links", "AL_Sicherungsbügel_Rechts")

            RAPID = New Klemmsystem("LAYOUT_LANG.RapidSchlamm", "LAYOUT_KURZ.RapidSchlamm", 20, PVModulrahmen.RAHMEN, String.Empty, String.Empty, False, "AL_Sicherungsbügel_Mitte", "AL_Sicherungsbügel_Links", "AL_Sicherungsbügel_Rechts")
            RAPID_SW = New Klemmsystem("LAYOUT_LANG.RapidSw", "LAYOUT_KURZ.RapidSw", 20, PVModulrahmen.RAHMEN, String.Empty, String.Empty, False, "AL_Sicherungsbügel_Mitte", "AL_Sicherungsbügel_Links", "AL_Sicherungsbügel_Rechts")
            ' RAPID_MIT_ERDUNG uses the same second argument as RAPID.
            RAPID_MIT_ERDUNG = New Klemmsystem("LAYOUT_LANG.RapidMitErdungsgehäuse", "LAYOUT_KURZ.RapidSchlamm", 20, PVModulrahmen.RAHMEN, String.Empty, String.Empty, False, "AL_Sicherungsbügel_Mitte", "AL_Sicherungsbügel_Links", "AL_Sicherungsbügel_Rechts")

            ' KRALLE and ALUGRID have an empty icon name and an UNBEKANNT frame type. Equals
            ' therefore skips the frame comparison for them.
            KRALLE = New Klemmsystem("LAYOUT_LANG.Krallen", String.Empty, 20, PVModulrahmen.UNBEKANNT, "ALUVIER_SP3", String.Empty, True, String.Empty, String.Empty, String.Empty)

            ALUGRID = New Klemmsystem("LAYOUT_LANG.ALUGRID", String.Empty, 20, PVModulrahmen.UNBEKANNT, "ALUVIER_SP3", String.Empty, True, String.Empty, String.Empty, String.Empty)

            ' Assigned last. ToString on any instance calls this delegate to turn TextKey into
            ' display text.
            Klemmsystem.funcGetText = New Klemmsystem.delegateGetText(AddressOf PVscout.Sprache.Sprache.getText)
        End Sub


        ''' <summary>
        ''' Builds a new array on each call. Upper bound 5 gives six entries: the two aluminium
        ''' systems, the three laminate systems and RAPID. The entries are the shared instances, not
        ''' copies.
        ''' </summary>
        Public Shared Function getKlemmsysteme() As Klemmsystem()
            Dim klemmsysteme() As Klemmsystem = New Klemmsystem(5) {}

            klemmsysteme(0) = ALUMINIUM
            klemmsysteme(1) = ALUMINIUM_MIT_ERDUNG

            klemmsysteme(2) = LAMINAT_ECO
            klemmsysteme(3) = LAMINAT_PROFI_B
            klemmsysteme(4) = LAMINAT_PROFI_S
            klemmsysteme(5) = RAPID

            Return klemmsysteme
        End Function

        ''' <summary>
        ''' Returns the three predefined systems built with PVModulrahmen.RAHMEN: both aluminium
        ''' variants and RAPID.
        ''' </summary>
        Public Shared Function getKlemmsystemeRahmen() As Klemmsystem()
            Dim rahmen() As Klemmsystem = New Klemmsystem(2) {}
            rahmen(0) = ALUMINIUM
            rahmen(1) = ALUMINIUM_MIT_ERDUNG
            rahmen(2) = RAPID

            Return rahmen
        End Function

        ''' <summary>
        ''' Returns the three predefined systems built with PVModulrahmen.RAHMENLOS.
        ''' </summary>
        Public Shared Function getKlemmsystemeRahmenlos() As Klemmsystem()
            Dim rahmenlos() As Klemmsystem = New Klemmsystem(2) {}
            rahmenlos(0) = LAMINAT_ECO
            rahmenlos(1) = LAMINAT_PROFI_B
            rahmenlos(2) = LAMINAT_PROFI_S
            Return rahmenlos
        End Function

        ''' <summary>
        ''' A single-entry array (upper bound 0) holding only RAPID.
        ''' </summary>
        Public Shared Function getKlemmsystemeSingleFixH() As Klemmsystem()
            Dim rahmenlos() As Klemmsystem = New Klemmsystem(0) {}
            rahmenlos(0) = RAPID
            Return rahmenlos
        End Function

        ''' <summary>
        ''' A single-entry array holding only KRALLE.
        ''' </summary>
        Public Shared Function getKlemmsystemeKralle() As Klemmsystem()
            Dim rahmenlos() As Klemmsystem = New Klemmsystem(0) {}
            rahmenlos(0) = KRALLE
            Return rahmenlos
        End Function

#End Region


#Region "Methoden"

        ''' <summary>
        ''' The frame type is copied through its own Copy, so changing the copy's frame leaves the
        ''' original untouched. The strings are shared references, and Spannmittel is not copied, so
        ''' the copy keeps its initial "".
        ''' </summary>
        Public Function Copy() As Klemmsystem
            Try
                Dim pobjKlemmsystem As New Klemmsystem
                pobjKlemmsystem.m_TextKey = Me.m_TextKey
                pobjKlemmsystem.m_NameResourceStreamIcon = Me.m_NameResourceStreamIcon
                pobjKlemmsystem.m_SpaltZwischenDenModulen_mm = Me.m_SpaltZwischenDenModulen_mm
                If Me.m_RahmenArt Is Nothing = False Then
                    pobjKlemmsystem.m_RahmenArt = CType(Me.m_RahmenArt.Copy(), PVModulrahmen)
                Else
                    pobjKlemmsystem.m_RahmenArt = Nothing
                End If
                pobjKlemmsystem.m_ArtikelNummerVierkantmutterM8 = Me.m_ArtikelNummerVierkantmutterM8
                pobjKlemmsystem.m_ArtikelNummerSperrkantring8 = Me.m_ArtikelNummerSperrkantring8
                pobjKlemmsystem.m_InbusschraubeM8Noetig = Me.m_InbusschraubeM8Noetig
                pobjKlemmsystem.m_ArtikelNummerSicherheitsHakenMitte = Me.m_ArtikelNummerSicherheitsHakenMitte
                pobjKlemmsystem.m_ArtikelNummerSicherheitsHakenEndeLinks = Me.m_ArtikelNummerSicherheitsHakenEndeLinks
                pobjKlemmsystem.m_ArtikelNummerSicherheitsHakenEndeRechts = Me.m_ArtikelNummerSicherheitsHakenEndeRechts
                Return pobjKlemmsystem
            Catch ex As Exception
                Console.WriteLine("[" & MethodBase.GetCurrentMethod.DeclaringType.Name & "." & MethodBase.GetCurrentMethod.Name & "]" & ex.Message & vbCrLf & ex.StackTrace)
            End Try
            ' Reached only after an exception has been written to the console, so callers must be
            ' ready for Nothing.
            Return Nothing
        End Function

        ''' <summary>
        ''' Compares TextKey, gap, frame type, the trimmed square-nut and lock-ring numbers, and the
        ''' hex-screw flag. The icon name, the hook numbers and Spannmittel do not count.
        ''' </summary>
        Public Shared Shadows Function Equals(ByVal p_objA As Klemmsystem, ByVal p_objB As Klemmsystem) As Boolean

            ' Two Nothing values are equal, and exactly one Nothing makes them unequal. After
            ' these lines both arguments are set.
            If p_objA Is Nothing And p_objB Is Nothing Then Return True
            If p_objA Is Nothing = False And p_objB Is Nothing Then Return False
            If p_objA Is Nothing And p_objB Is Nothing = False Then Return False

            ' TextKey is compared exactly and case-sensitively. The Single gap must match exactly
            ' as well, so 20 and 20.0001 differ.
            If p_objA.m_TextKey <> p_objB.m_TextKey Then Return False
            If p_objA.m_SpaltZwischenDenModulen_mm <> p_objB.m_SpaltZwischenDenModulen_mm Then Return False
            ' The frame comparison is skipped if either side is UNBEKANNT, using PVModulrahmen's
            ' <> operator. Frames that PVModulrahmen.Equals rejects still count as equal when both
            ' TextKeys are RAHMEN or RAHMEN_MIT_MULDE. Example: RAHMEN against RAHMEN_MIT_MULDE
            ' passes on, while RAHMEN against RAHMENLOS returns False at the B check.
            If p_objA.m_RahmenArt <> PVModulrahmen.UNBEKANNT Then
                If p_objB.m_RahmenArt <> PVModulrahmen.UNBEKANNT Then
                    If PVModulrahmen.Equals(p_objA.m_RahmenArt, p_objB.m_RahmenArt) = False Then
                        If p_objA.m_RahmenArt.TextKey <> PVModulrahmen.RAHMEN_MIT_MULDE.TextKey Then
                            If p_objA.m_RahmenArt.TextKey <> PVModulrahmen.RAHMEN.TextKey Then Return False
                        End If
                        If p_objB.m_RahmenArt.TextKey <> PVModulrahmen.RAHMEN_MIT_MULDE.TextKey Then
                            If p_objB.m_RahmenArt.TextKey <> PVModulrahmen.RAHMEN.TextKey Then Return False
                        End If
                    End If
                End If
            End If
            ' Trim removes surrounding spaces, so " ALUVIER_SP3 " matches "ALUVIER_SP3".
            ' String.Equals then compares ordinally and is case-sensitive.
            If String.Equals(Trim(p_objA.m_ArtikelNummerVierkantmutterM8), Trim(p_objB.m_ArtikelNummerVierkantmutterM8)) = False Then Return False
            If String.Equals(Trim(p_objA.m_ArtikelNummerSperrkantring8), Trim(p_objB.m_ArtikelNummerSperrkantring8)) = False Then Return False
            If p_objA.m_InbusschraubeM8Noetig <> p_objB.m_InbusschraubeM8Noetig Then Return False

            Return True
        End Function
        ''' <summary>
        ''' Me is never Nothing, so a Nothing argument returns False.
        ''' </summary>
        Public Shadows Function Equals(ByVal p_obj As Klemmsystem) As Boolean
            Return Klemmsystem.Equals(Me, p_obj)
        End Function


        ''' <summary>
        ''' = is a value comparison through Equals. Use Is to test whether two references point to
        ''' the same instance.
        ''' </summary>
        Public Shared Operator =(ByVal p_objA As Klemmsystem, ByVal p_objB As Klemmsystem) As Boolean
            Return Klemmsystem.Equals(p_objA, p_objB)
        End Operator

        Public Shared Operator <>(ByVal p_objA As Klemmsystem, ByVal p_objB As Klemmsystem) As Boolean
            Return Not Klemmsystem.Equals(p_objA, p_objB)
        End Operator

        Public Property TextKey() As String
            Get
                Return Me.m_TextKey
            End Get
            Set(ByVal value As String)
                Me.m_TextKey = value
            End Set
        End Property
        ''' <summary>
        ''' Uses the shared funcGetText for every instance, so it fails if that delegate has been
        ''' set to Nothing.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return funcGetText(Me.m_TextKey)
        End Function

        Public Delegate Function delegateGetText(ByVal p_index As String) As String
        ''' <summary>
        ''' Shared by all instances. Replacing it changes the ToString output of every Klemmsystem
        ''' at once.
        ''' </summary>
        Public Shared funcGetText As delegateGetText

        Public Property NameResourceStreamIcon() As String
            Get
                Return Me.m_NameResourceStreamIcon
            End Get
            Set(ByVal value As String)
                Me.m_NameResourceStreamIcon = value
            End Set
        End Property

        Public Property SpaltZwischenDenModulen_mm() As Single
            Get
                Return Me.m_SpaltZwischenDenModulen_mm
            End Get
            Set(ByVal value As Single)
                Me.m_SpaltZwischenDenModulen_mm = value
            End Set
        End Property

        ''' <summary>
        ''' Accepts Nothing. WriteXml then writes no RahmenArt element, and Copy keeps Nothing.
        ''' </summary>
        Public Property RahmenArt() As PVModulrahmen
            Get
                Return Me.m_RahmenArt
            End Get
            Set(ByVal value As PVModulrahmen)
                Me.m_RahmenArt = value
            End Set
        End Property

        Public Property ArtikelNummerVierkantmutterM8() As String
            Get
                Return Me.m_ArtikelNummerVierkantmutterM8
            End Get
            Set(ByVal value As String)
                Me.m_ArtikelNummerVierkantmutterM8 = value
            End Set
        End Property

        Public Property ArtikelNummerSperrkantring8() As String
            Get
                Return Me.m_ArtikelNummerSperrkantring8
            End Get
            Set(ByVal value As String)
                Me.m_ArtikelNummerSperrkantring8 = value
            End Set
        End Property

        Public Property InbusschraubeM8Noetig() As Boolean
            Get
                Return Me.m_InbusschraubeM8Noetig
            End Get
            Set(ByVal value As Boolean)
                Me.m_InbusschraubeM8Noetig = value
            End Set
        End Property

        Public Property ArtikelNummerSicherheitsHakenMitte() As String
            Get
                Return Me.m_ArtikelNummerSicherheitsHakenMitte
            End Get
            Set(ByVal value As String)
                Me.m_ArtikelNummerSicherheitsHakenMitte = value
            End Set
        End Property

        Public Property ArtikelNummerSicherheitsHakenEndeLinks() As String
            Get
                Return Me.m_ArtikelNummerSicherheitsHakenEndeLinks
            End Get
            Set(ByVal value As String)
                Me.m_ArtikelNummerSicherheitsHakenEndeLinks = value
            End Set
        End Property


        Public Property ArtikelNummerSicherheitsHakenEndeRechts() As String
            Get
                Return Me.m_ArtikelNummerSicherheitsHakenEndeRechts
            End Get
            Set(ByVal value As String)
                Me.m_ArtikelNummerSicherheitsHakenEndeRechts = value
            End Set
        End Property

#End Region

#Region "Felder"

        ''' <summary>
        ''' Key passed to funcGetText by ToString. It is also the first field Equals compares.
        ''' </summary>
        Private m_TextKey As String
        Private m_NameResourceStreamIcon As String
        ''' <summary>
        ''' The predefined systems use 20, 21 or 22. Equals compares it exactly.
        ''' </summary>
        Private m_SpaltZwischenDenModulen_mm As Single
        ''' <summary>
        ''' Set to UNBEKANNT by the parameterless constructor. It can become Nothing only through
        ''' the property, the full constructor or copying a Nothing value.
        ''' </summary>
        Private m_RahmenArt As PVModulrahmen

        ''' <summary>
        ''' Compared by Equals after trimming. It is the only article number set for the aluminium,
        ''' KRALLE and ALUGRID systems.
        ''' </summary>
        Private m_ArtikelNummerVierkantmutterM8 As String
        Private m_ArtikelNummerSperrkantring8 As String
        ''' <summary>
        ''' True for the systems that also carry a square-nut number, and part of the Equals
        ''' comparison.
        ''' </summary>
        Private m_InbusschraubeM8Noetig As Boolean

        ''' <summary>
        ''' The three hook numbers are serialized and copied but ignored by Equals.
        ''' </summary>
        Private m_ArtikelNummerSicherheitsHakenMitte As String
        Private m_ArtikelNummerSicherheitsHakenEndeLinks As String
        Private m_ArtikelNummerSicherheitsHakenEndeRechts As String

#End Region

        ' Aus den Aufrufern (Anzeige der Modulklemmen): das Spannmittel der Klemmen, gehalten wie gesetzt.
        Public Property Spannmittel As String = ""

    End Class

End Namespace
