' Describes rail profile types as value objects that hold a text key, an icon resource name,
' several article numbers and a flag, and builds a fixed set of them once as shared instances in
' the shared constructor. Static getters return arrays of selected shared instances.
' getSchienentyp maps an instance to a database rail type by comparing its TextKey with those
' shared instances. Instances round-trip through XmlSerializer via ReadXml and WriteXml, compare
' by value through Equals and the = and <> operators, and display their text through the
' replaceable funcGetText delegate. The shared instances are mutable and handed out by reference,
' so changing one changes it for every caller.
Namespace Calnovia.Typ
<System.Diagnostics.DebuggerDisplay("{TextKey}")> _
Partial Public Class TraegerProfilArt
    Implements System.Xml.Serialization.IXmlSerializable
    ''' <summary>
    ''' Signature of the text lookup that ToString calls; funcGetText holds the current target.
    ''' </summary>
    Delegate Function delegateGetText(ByVal p_index As String) As String

    ''' <summary>
    ''' Connector values used only while the shared constructor builds the instances.
    ''' PROFIPLUS_VERBINDER holds the same text as SOLO_05_VERBINDER, so SOLO_05, SOLO_LIGHT,
    ''' SOLO_PLUS and PROFIPLUS all end up with the same connector value.
    ''' </summary>
    Private Shared ECO_VERBINDER As String
    Private Shared SOLO_05_VERBINDER As String
    Private Shared PROFI_05_VERBINDER As String
    Private Shared PROFIPLUS_VERBINDER As String
    ''' <summary>
    ''' Public shared fields assigned once in Shared Sub New; reassigning one from outside changes
    ''' what the getters return and what getSchienentyp compares against.
    ''' </summary>
    Public Shared ECO_05 As TraegerProfilArt
    Public Shared SOLO_05 As TraegerProfilArt

    Public Shared SOLO_LIGHT As TraegerProfilArt
    Public Shared SOLO_PLUS As TraegerProfilArt

    Public Shared PROFI_05 As TraegerProfilArt
    Public Shared PROFIPLUS As TraegerProfilArt

    Public Shared ALUGRID_DURCHLAUFTRAEGER As TraegerProfilArt
    Public Shared ALUGRID_DURCHLAUFTRAEGER_FUER_BAUTENSCHUTZ As TraegerProfilArt
    Public Shared FIXZ7_OBEN As TraegerProfilArt
    Public Shared FIXZ7_UNTEN As TraegerProfilArt
    Public Shared FIXZ15_OBEN As TraegerProfilArt
    Public Shared FIXZ15_UNTEN20 As TraegerProfilArt
    Public Shared FIXZ15_UNTEN25 As TraegerProfilArt

    ''' <summary>
    ''' The connector strings must be set before the instances that take them are built; otherwise
    ''' Nothing would be passed in. Arguments follow the eight-parameter constructor: text key,
    ''' icon, 4 m, 6 m, cut piece, connector, end cap, flag. Every instance here gets the flag True.
    ''' </summary>
    Shared Sub New()
        ECO_VERBINDER = "ecoVerbinder"
        SOLO_05_VERBINDER = "SoloVerbinder"
        PROFI_05_VERBINDER = "ProfiVerbinder"
        PROFIPLUS_VERBINDER = "SoloVerbinder"

        ECO_05 = New TraegerProfilArt("eco05", "eco05.png", "4.159.1-001", "4.159.1-002", "4.159.7-001", ECO_VERBINDER, "", True)
        SOLO_05 = New TraegerProfilArt("Solo05", "Solo05.png", "41336", "41337", "41332", SOLO_05_VERBINDER, "NK9000065", True)
        SOLO_LIGHT = New TraegerProfilArt("SoloLight", "Solo05.png", "4.90418", "", "", SOLO_05_VERBINDER, "NK9000065", True)
        SOLO_PLUS = New TraegerProfilArt("SoloPlus", "SoloPlus.png", "4.133359", "4.133360", "4.133336", PROFIPLUS_VERBINDER, "", True)
        PROFI_05 = New TraegerProfilArt("Profi05", "Profi05.png", "361724", "361725", "361723", PROFI_05_VERBINDER, "NK9000065", True)
        PROFIPLUS = New TraegerProfilArt("ProfiPlus", "SoloPlus.png", "4.99714", "4.99715", "4.133345", PROFIPLUS_VERBINDER, "", True)
        ' Both ALUGRID instances use the text key "ProfiPlus", the same as PROFIPLUS.
        ' getSchienentyp and ToString look only at TextKey, so they treat these instances exactly
        ' like PROFIPLUS.
        ALUGRID_DURCHLAUFTRAEGER = New TraegerProfilArt("ProfiPlus", "", "", "KU389 070N", "KU389 070N", "4.133345", "", True)
        ALUGRID_DURCHLAUFTRAEGER_FUER_BAUTENSCHUTZ = New TraegerProfilArt("ProfiPlus", "", "", "4.99830", "4.99830", "4.133345", "", True)
        FIXZ7_OBEN = New TraegerProfilArt("Schnellmontageplatte Z7 oben", "", "4.92240", "4.92244", "4.92243", "SoloVerbinder", "", True)
        ' FIXZ7_UNTEN carries the same text key as FIXZ7_OBEN, so getSchienentyp resolves it to
        ' "Z7_oben" and ToString shows the same text.
        FIXZ7_UNTEN = New TraegerProfilArt("Schnellmontageplatte Z7 oben", "", "4.92240", "4.92241", "4.92242", "SoloVerbinder", "", True)
        FIXZ15_OBEN = New TraegerProfilArt("Schnellmontageplatte Z15 oben", "", "4.89162", "4.92656", "4.92657", "SoloVerbinder", "", True)
        FIXZ15_UNTEN20 = New TraegerProfilArt("Schnellmontageplatte Z15 unten", "", "4.89162", "4.89164", "4.89165", "SoloVerbinder", "", True)
        FIXZ15_UNTEN25 = New TraegerProfilArt("Schnellmontageplatte Z15 unten", "", "4.133308", "4.133307", "4.133306", "SoloVerbinder", "", True)
    End Sub

    ''' <summary>
    ''' Dim arr(3) sets the upper bound, not the length, so the array has four slots. Each call
    ''' builds a new array, but the elements are the shared objects themselves; call Copy before
    ''' editing one.
    ''' </summary>
    Public Shared Function getTraegerProfilArten() As TraegerProfilArt()
        Dim arr(3) As TraegerProfilArt
        arr(0) = ECO_05
        arr(1) = SOLO_05
        arr(2) = PROFI_05
        arr(3) = PROFIPLUS
        Return arr
    End Function

    ''' <summary>
    ''' One-element array holding the shared SOLO_05 instance.
    ''' </summary>
    Public Shared Function getTraegerProfilArtenSingleFixMontageKit() As TraegerProfilArt()
        Dim arr(0) As TraegerProfilArt
        arr(0) = SOLO_05
        Return arr
    End Function

    ''' <summary>
    ''' Two elements; only the Z7 and Z15 "oben" instances are offered.
    ''' </summary>
    Public Shared Function getTraegerProfilArtenFixZ() As TraegerProfilArt()
        Dim arr(1) As TraegerProfilArt
        arr(0) = FIXZ7_OBEN
        arr(1) = FIXZ15_OBEN
        Return arr
    End Function

#Region " Serialisation "
    ''' <summary>
    ''' No schema is supplied; XmlSerializer relies on ReadXml and WriteXml alone.
    ''' </summary>
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' The reader arrives on the wrapper element. An empty wrapper is consumed, and every field
    ''' keeps its current value; under XmlSerializer those are the defaults from the parameterless
    ''' constructor.
    ''' </summary>
    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        Try
            If (reader.IsEmptyElement = True) Then
                reader.ReadElementString()
                Return
            End If
            ' Stores the wrapper's local name so the loop can recognise the end tag that closes
            ' it.
            Dim strEndTag As String = reader.LocalName
            reader.ReadStartElement(strEndTag)
            While Not (reader.LocalName = strEndTag And reader.NodeType = System.Xml.XmlNodeType.EndElement)
                ' Known children are read with ReadElementString, which moves the reader past the
                ' element, so no extra Read is needed. Child order does not matter, and a missing
                ' child leaves its field unchanged.
                If (reader.NodeType = Xml.XmlNodeType.Element) Then
                    Select Case reader.LocalName
                        Case "TextKey"
                            Me.m_TextKey = reader.ReadElementString
                        Case "NameResourceStreamIcon"
                            Me.m_NameResourceStreamIcon = reader.ReadElementString
                        Case "ArtikelNummerStange4m"
                            Me.m_ArtikelNummerStange4m = reader.ReadElementString
                        Case "ArtikelNummerStange6m"
                            Me.m_ArtikelNummerStange6m = reader.ReadElementString
                        Case "ArtikelNummerZuschnitt"
                            Me.m_ArtikelNummerZuschnitt = reader.ReadElementString
                        Case "ArtikelNummerVerbinder"
                            Me.m_ArtikelNummerVerbinder = reader.ReadElementString
                        Case "ArtikelNummerKunststoffEndkappe"
                            Me.m_ArtikelNummerKunststoffEndkappe = reader.ReadElementString
                        Case "KlickInSchraubKanalVorhanden"
                            ' XmlConvert.ToBoolean accepts "true"/"false" and also "1"/"0". Any
                            ' other text throws, is logged in the catch below and passed on.
                            Me.m_KlickInSchraubKanalVorhanden = System.Xml.XmlConvert.ToBoolean(reader.ReadElementString)
                        ' Unknown elements are consumed by reading their text, so the loop moves
                        ' on instead of stalling on them.
                        Case Else
                            reader.ReadElementString()
                    End Select
                Else
                    ' Whitespace, comments and other non-element nodes are stepped over. If the
                    ' input ends, the method returns without calling ReadEndElement.
                    If Not reader.Read() Then
                        Return
                    End If
                End If
            End While
            ' Consumes the wrapper's end tag so the caller's reader sits on whatever follows.
            reader.ReadEndElement()
        Catch ex As Exception
            ' Logs the error, then rethrows with Throw, which keeps the original stack trace.
            ' Fields read before the failure keep their new values.
            Console.WriteLine("TraegerProfilArt.ReadXml " + ex.Message + " " + ex.StackTrace)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Writes eight children in a fixed order inside the wrapper that the serializer has already
    ''' opened; ReadXml matches them by name. XmlConvert writes the flag as "true" or "false", which
    ''' ReadXml accepts.
    ''' </summary>
    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        writer.WriteElementString("TextKey", Me.m_TextKey)
        writer.WriteElementString("NameResourceStreamIcon", Me.m_NameResourceStreamIcon)
        writer.WriteElementString("ArtikelNummerStange4m", Me.m_ArtikelNummerStange4m)
        writer.WriteElementString("ArtikelNummerStange6m", Me.m_ArtikelNummerStange6m)
        writer.WriteElementString("ArtikelNummerZuschnitt", Me.m_ArtikelNummerZuschnitt)
        writer.WriteElementString("ArtikelNummerVerbinder", Me.m_ArtikelNummerVerbinder)
        writer.WriteElementString("ArtikelNummerKunststoffEndkappe", Me.m_ArtikelNummerKunststoffEndkappe)
        writer.WriteElementString("KlickInSchraubKanalVorhanden", System.Xml.XmlConvert.ToString(Me.m_KlickInSchraubKanalVorhanden))
    End Sub
#End Region

    ''' <summary>
    ''' XmlSerializer needs this parameterless constructor. Strings start empty and the flag starts
    ''' False, and these are the values a field keeps when ReadXml finds no child for it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.m_TextKey = String.Empty
        Me.m_NameResourceStreamIcon = String.Empty
        Me.m_ArtikelNummerStange4m = String.Empty
        Me.m_ArtikelNummerStange6m = String.Empty
        Me.m_ArtikelNummerZuschnitt = String.Empty
        Me.m_ArtikelNummerVerbinder = String.Empty
        Me.m_ArtikelNummerKunststoffEndkappe = String.Empty
        Me.m_KlickInSchraubKanalVorhanden = False
    End Sub
    ''' <summary>
    ''' Takes the eight values in field order and does no checks; the shared table passes ""
    ''' wherever it has no article number.
    ''' </summary>
    Public Sub New(ByVal p_TextKey As String, ByVal p_NameResourceStreamIcon As String, ByVal p_ArtikelNummerStange4m As String, ByVal p_ArtikelNummerStange6m As String, ByVal p_ArtikelNummerZuschnitt As String, ByVal p_ArtikelNummerVerbinder As String, ByVal p_ArtikelNummerKunststoffEndkappe As String, ByVal p_KlickInSchraubKanalVorhanden As Boolean)
        MyBase.New()
        Me.m_TextKey = p_TextKey
        Me.m_NameResourceStreamIcon = p_NameResourceStreamIcon
        Me.m_ArtikelNummerStange4m = p_ArtikelNummerStange4m
        Me.m_ArtikelNummerStange6m = p_ArtikelNummerStange6m
        Me.m_ArtikelNummerZuschnitt = p_ArtikelNummerZuschnitt
        Me.m_ArtikelNummerVerbinder = p_ArtikelNummerVerbinder
        Me.m_ArtikelNummerKunststoffEndkappe = p_ArtikelNummerKunststoffEndkappe
        Me.m_KlickInSchraubKanalVorhanden = p_KlickInSchraubKanalVorhanden
    End Sub
    ''' <summary>
    ''' The New call gives neu its own fresh SonderfallDaten from the property initializer, and only
    ''' the eight fields below are carried over. Strings are immutable, so sharing their references
    ''' is harmless. On an exception the method logs and returns Nothing, so callers must handle
    ''' Nothing.
    ''' </summary>
    Public Overloads Function Copy() As TraegerProfilArt
        Try
            Dim neu As New TraegerProfilArt
            neu.m_TextKey = Me.m_TextKey
            neu.m_NameResourceStreamIcon = Me.m_NameResourceStreamIcon
            neu.m_ArtikelNummerStange4m = Me.m_ArtikelNummerStange4m
            neu.m_ArtikelNummerStange6m = Me.m_ArtikelNummerStange6m
            neu.m_ArtikelNummerZuschnitt = Me.m_ArtikelNummerZuschnitt
            neu.m_ArtikelNummerVerbinder = Me.m_ArtikelNummerVerbinder
            neu.m_ArtikelNummerKunststoffEndkappe = Me.m_ArtikelNummerKunststoffEndkappe
            neu.m_KlickInSchraubKanalVorhanden = Me.m_KlickInSchraubKanalVorhanden
            Return neu
        Catch ex As Exception
            Console.WriteLine("TraegerProfilArt.Copy " + ex.Message + " " + ex.StackTrace)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The null checks use Is rather than =, because = is overloaded below and would call back into
    ''' Equals. Two Nothings give True and exactly one Nothing gives False. After that, the first
    ''' differing field returns False. VB's string &lt;&gt; treats Nothing and "" as equal, so a
    ''' TextKey of Nothing matches a TextKey of "".
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal objA As TraegerProfilArt, ByVal objB As TraegerProfilArt) As Boolean
        If ((objA Is Nothing) And (objB Is Nothing)) Then
            Return True
        End If
        If ((Not objA Is Nothing) And (objB Is Nothing)) Then
            Return False
        End If
        If ((objA Is Nothing) And (Not objB Is Nothing)) Then
            Return False
        End If
        If (objA.m_TextKey <> objB.m_TextKey) Then
            Return False
        End If
        If (objA.m_NameResourceStreamIcon <> objB.m_NameResourceStreamIcon) Then
            Return False
        End If
        If (objA.m_ArtikelNummerStange4m <> objB.m_ArtikelNummerStange4m) Then
            Return False
        End If
        If (objA.m_ArtikelNummerStange6m <> objB.m_ArtikelNummerStange6m) Then
            Return False
        End If
        If (objA.m_ArtikelNummerZuschnitt <> objB.m_ArtikelNummerZuschnitt) Then
            Return False
        End If
        If (objA.m_ArtikelNummerVerbinder <> objB.m_ArtikelNummerVerbinder) Then
            Return False
        End If
        If (objA.m_ArtikelNummerKunststoffEndkappe <> objB.m_ArtikelNummerKunststoffEndkappe) Then
            Return False
        End If
        If (objA.m_KlickInSchraubKanalVorhanden <> objB.m_KlickInSchraubKanalVorhanden) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' This is value equality: two distinct objects with equal fields compare equal. Use Is to test
    ''' whether two references are the same object.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal objA As TraegerProfilArt, ByVal objB As TraegerProfilArt) As Boolean
        Return TraegerProfilArt.Equals(objA, objB)
    End Operator

    Public Overloads Shared Operator <>(ByVal objA As TraegerProfilArt, ByVal objB As TraegerProfilArt) As Boolean
        Return (Not TraegerProfilArt.Equals(objA, objB))
    End Operator

    Private m_TextKey As String
    ''' <summary>
    ''' Setting this on a shared instance changes the key that getSchienentyp and every other caller
    ''' compare against.
    ''' </summary>
    Public Property TextKey() As String
        Get
            Return Me.m_TextKey
        End Get
        Set(ByVal value As String)
            Me.m_TextKey = value
        End Set
    End Property
    ''' <summary>
    ''' Shows the text that funcGetText returns for TextKey, not the key itself.
    ''' </summary>
    Public Overloads Overrides Function ToString() As String
        Return funcGetText(Me.m_TextKey)
    End Function
    ''' <summary>
    ''' Public and shared, so assigning a different function changes ToString for all instances at
    ''' once.
    ''' </summary>
    Public Shared funcGetText As delegateGetText = AddressOf PVscout.Sprache.Sprache.getText

    Private m_NameResourceStreamIcon As String
    Public Property NameResourceStreamIcon() As String
        Get
            Return Me.m_NameResourceStreamIcon
        End Get
        Set(ByVal value As String)
            Me.m_NameResourceStreamIcon = value
        End Set
    End Property

    Private m_ArtikelNummerStange4m As String
    Public Property ArtikelNummerStange4m() As String
        Get
            Return Me.m_ArtikelNummerStange4m
        End Get
        Set(ByVal value As String)
            Me.m_ArtikelNummerStange4m = value
        End Set
    End Property

    Private m_ArtikelNummerStange6m As String
    Public Property ArtikelNummerStange6m() As String
        Get
            Return Me.m_ArtikelNummerStange6m
        End Get
        Set(ByVal value As String)
            Me.m_ArtikelNummerStange6m = value
        End Set
    End Property

    Private m_ArtikelNummerZuschnitt As String
    Public Property ArtikelNummerZuschnitt() As String
        Get
            Return Me.m_ArtikelNummerZuschnitt
        End Get
        Set(ByVal value As String)
            Me.m_ArtikelNummerZuschnitt = value
        End Set
    End Property

    Private m_ArtikelNummerVerbinder As String
    Public Property ArtikelNummerVerbinder() As String
        Get
            Return Me.m_ArtikelNummerVerbinder
        End Get
        Set(ByVal value As String)
            Me.m_ArtikelNummerVerbinder = value
        End Set
    End Property

    Private m_ArtikelNummerKunststoffEndkappe As String
    Public Property ArtikelNummerKunststoffEndkappe() As String
        Get
            Return Me.m_ArtikelNummerKunststoffEndkappe
        End Get
        Set(ByVal value As String)
            Me.m_ArtikelNummerKunststoffEndkappe = value
        End Set
    End Property

    Private m_KlickInSchraubKanalVorhanden As Boolean
    Public Property KlickInSchraubKanalVorhanden() As Boolean
        Get
            Return Me.m_KlickInSchraubKanalVorhanden
        End Get
        Set(ByVal value As Boolean)
            Me.m_KlickInSchraubKanalVorhanden = value
        End Set
    End Property

    ''' <summary>
    ''' Only the flag decides the result: True returns the fixed article text, False returns "".
    ''' Every shared instance is built with True.
    ''' </summary>
    Public Function getArtikelNummerEinklickBausstein() As String
        If Me.KlickInSchraubKanalVorhanden Then
            Return "4.96459 (4.35.22.130)"
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Compares TextKey with the shared instances in order, and the first match wins. For example,
    ''' FIXZ15_UNTEN25's key "Schnellmontageplatte Z15 unten" fails the first eight branches, then
    ''' equals FIXZ15_UNTEN20's key, giving "Z15_unten". The ninth branch catches it, so the tenth
    ''' is never reached. SOLO_LIGHT reaches its own branch because its key "SoloLight" differs from
    ''' "Solo05".
    ''' </summary>
    Public Function getSchienentyp() As Schienentyp
        If Me.TextKey = ECO_05.TextKey Then
            Return ModDatenbankCalnovia.getDatabase_CalnoviaSchienentyp("ECO")
        ElseIf Me.TextKey = PROFI_05.TextKey Then
            Return ModDatenbankCalnovia.getDatabase_CalnoviaSchienentyp("PROFI")
        ElseIf Me.TextKey = PROFIPLUS.TextKey Then
            Return ModDatenbankCalnovia.getDatabase_CalnoviaSchienentyp("PROFIPLUS")
        ElseIf Me.TextKey = SOLO_05.TextKey Then
            Return ModDatenbankCalnovia.getDatabase_CalnoviaSchienentyp("SOLO")
        ElseIf Me.TextKey = SOLO_LIGHT.TextKey Then
            Return ModDatenbankCalnovia.getDatabase_CalnoviaSchienentyp("SOLO_LIGHT")
        ElseIf Me.TextKey = SOLO_PLUS.TextKey Then
            Return ModDatenbankCalnovia.getDatabase_CalnoviaSchienentyp("SOLO_PLUS")
        ElseIf Me.TextKey = FIXZ7_OBEN.TextKey Then
            Return ModDatenbankCalnovia.getDatabase_CalnoviaSchienentyp("Z7_oben")
        ElseIf Me.TextKey = FIXZ15_OBEN.TextKey Then
            Return ModDatenbankCalnovia.getDatabase_CalnoviaSchienentyp("Z15_Oben")
        ElseIf Me.TextKey = FIXZ15_UNTEN20.TextKey Then
            Return ModDatenbankCalnovia.getDatabase_CalnoviaSchienentyp("Z15_unten")
        ElseIf Me.TextKey = FIXZ15_UNTEN25.TextKey Then
            Return ModDatenbankCalnovia.getDatabase_CalnoviaSchienentyp("Z15_unten")
        End If

        ' Any key that matches no branch, an empty one included, falls back to the PROFI rail
        ' type.
        Return ModDatenbankCalnovia.getDatabase_CalnoviaSchienentyp("PROFI")
    End Function
    ' Aus den Aufrufern: ein Sonderfall des Profils mit eigener Schiene; ohne Sonderfall ist Schiene Nothing.
    Public Class SonderfallDaten
        Public Property Schiene As Global.Calnovia.Artikel.Schiene
    End Class

    ''' <summary>
    ''' The auto-property initializer gives each instance its own SonderfallDaten. A shared instance
    ''' keeps its Sonderfall for the whole process, so setting Schiene on SOLO_05.Sonderfall is seen
    ''' by every caller of SOLO_05. Equals, Copy and the XML methods never touch this property.
    ''' </summary>
    Public Property Sonderfall As New SonderfallDaten

End Class
End Namespace
