' Defines clamp systems as four shared, preconfigured instances that differ in text key, module
' gap and frame type, and supports XML persistence, copying and value comparison. The shared
' constructor builds the four instances once. The getter functions return new arrays that hold
' those same instances, so a caller must use Copy before changing one. ReadXml and WriteXml
' exchange the child elements TextKey, NameResourceStreamIcon, SpaltZwischenDenModulen_mm and an
' optional nested PVModulrahmen element, whose contents the frame type reads and writes itself.
' ToString turns TextKey into display text through a replaceable shared delegate.
Imports Galnelio

Namespace LANNELIA.Typ
''' <summary>
''' Klemmsystem.
''' </summary>
<System.Diagnostics.DebuggerDisplay("{TextKey}")> _
Partial Public Class Klemmsystem
    Implements System.Xml.Serialization.IXmlSerializable

#Region "member"

    ''' <summary>
    ''' Lookup key for the display text and the first field Equals compares; it is also the value
    ''' shown in the debugger.
    ''' </summary>
    Private m_TextKey As String

#End Region

#Region "static"

    ''' <summary>
    ''' Public, writable shared references: every array returned by the getter functions holds these
    ''' exact objects, so changing a property on one changes it for all callers.
    ''' </summary>
    Public Shared ALUMINIUM, ALUMINIUM_ELOXIERT, LAMINAT_STD, LAMINAT_PRO As Klemmsystem

    ''' <summary>
    ''' Runs once before the first use of any shared member, so the getter functions never see these
    ''' fields unset.
    ''' </summary>
    Shared Sub New()
        'Setzen der Textkeys für die ALUMINIUM-SYSTEME
        ALUMINIUM = New Klemmsystem("Typ_Klemmsystem_ALUMINIUM", String.Empty, 20.0, Galnelio.Typ.PVModulrahmen.RAHMEN, "Aluminium", String.Empty, True, String.Empty, String.Empty, String.Empty)
        ' Same gap and frame type as ALUMINIUM; only the text key tells the two apart, and that is
        ' enough for Equals to treat them as different.
        ALUMINIUM_ELOXIERT = New Klemmsystem("Typ_Klemmsystem_ALUMINIUM_ELOXIERT", String.Empty, 20.0, Galnelio.Typ.PVModulrahmen.RAHMEN, "Aluminium", String.Empty, True, String.Empty, String.Empty, String.Empty)
        ' Frameless systems get wider gaps than the framed ones: 28 mm here and 31 mm for
        ' LAMINAT_PRO, against 20 mm.
        LAMINAT_STD = New Klemmsystem("Typ_Klemmsystem_LAMINAT_STD", String.Empty, 28.0, Galnelio.Typ.PVModulrahmen.RAHMENLOS, String.Empty, String.Empty, False, String.Empty, String.Empty, String.Empty)
        LAMINAT_PRO = New Klemmsystem("Typ_Klemmsystem_LAMINAT_PRO", String.Empty, 31.0, Galnelio.Typ.PVModulrahmen.RAHMENLOS, String.Empty, String.Empty, False, String.Empty, String.Empty, String.Empty)
    End Sub
#End Region

#Region "I/O"

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        ' No schema is provided; the element layout is defined only by ReadXml and WriteXml.
        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        Try
            Dim startTag As String
            Dim endTag As String
            ' An empty element such as <Klemmsystem/> has no end tag, so it is consumed whole and
            ' all fields keep their current values.
            If reader.IsEmptyElement() Then
                reader.ReadElementString()
                Exit Sub
            End If
            startTag = reader.LocalName()
            reader.ReadStartElement(startTag)
            ' Loops until the end tag that matches the opening local name. A child that happens to
            ' share that name does not stop the loop, because it is an Element node and not an
            ' EndElement.
            While Not (reader.LocalName() = startTag And reader.NodeType() = System.Xml.XmlNodeType.EndElement)
                If reader.NodeType() = System.Xml.XmlNodeType.Element Then
                    endTag = reader.LocalName()
                    Select Case endTag
                        Case "TextKey" : Me.m_TextKey = reader.ReadElementString()
                        Case "NameResourceStreamIcon" : Me.m_NameResourceStreamIcon = reader.ReadElementString()
                        ' The value is parsed from the text that WriteXml produced with
                        ' XmlConvert, for example "28" for a 28 mm gap.
                        Case "SpaltZwischenDenModulen_mm" : Me.m_SpaltZwischenDenModulen_mm = Galnelio.Helper.XML.XMLStringToSingle(reader.ReadElementString(), 0)
                        Case "PVModulrahmen"
                            ' A fresh frame object is created so that reading never writes into a
                            ' frame instance that might be shared.
                            Me.m_RahmenArt = New Galnelio.Typ.PVModulrahmen
                            Me.m_RahmenArt.ReadXml(reader)
                        ' Unknown children are skipped with their whole subtree, so files with
                        ' extra elements still load.
                        Case Else : reader.Skip()
                    End Select
                ElseIf Not reader.Read() Then
                    Exit Sub
                End If
            End While
            reader.ReadEndElement()
        Catch exc As Exception
            ' Errors are only written to the console, so the object may be left partly filled with
            ' whatever was read before the failure.
            Console.WriteLine("Fehler beim Einlesen eines Typ.Klemmsystem" & vbNewLine & exc.Message & vbNewLine & exc.StackTrace)
        End Try
    End Sub

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        writer.WriteElementString("TextKey", Me.m_TextKey)
        writer.WriteElementString("NameResourceStreamIcon", Me.m_NameResourceStreamIcon)
        ' XmlConvert writes culture-independent text, for example 20.0 becomes "20", which keeps
        ' the file readable under any locale.
        writer.WriteElementString("SpaltZwischenDenModulen_mm", System.Xml.XmlConvert.ToString(Me.m_SpaltZwischenDenModulen_mm))
        ' When there is no frame, no PVModulrahmen element is written; reading such data then
        ' leaves RahmenArt as it was before the read.
        If Not Me.m_RahmenArt Is Nothing Then
            writer.WriteStartElement("PVModulrahmen")
            Me.m_RahmenArt.WriteXml(writer)
            writer.WriteEndElement() 'PVModulrahmen
        End If
    End Sub

#End Region

#Region "create Klemmsysteme"

    Public Shared Function getKlemmsysteme() As Klemmsystem()
        ' In Visual Basic, 3 is the upper bound, so the array has four slots, indices 0 to 3.
        Dim arr(3) As Klemmsystem

        'Aluminium
        arr(0) = ALUMINIUM

        '1. Aluminium eloxiert
        arr(1) = ALUMINIUM_ELOXIERT

        'Laminat Standart
        arr(2) = LAMINAT_STD

        'Laminat Pro
        arr(3) = LAMINAT_PRO

        Return arr
    End Function

    Public Shared Function getKlemmsystemeRahmen() As Klemmsystem()
        ' Upper bound 1 gives two slots, holding the two framed systems.
        Dim arr(1) As Klemmsystem

        'Aluminium
        arr(0) = ALUMINIUM

        '1. Aluminium eloxiert
        arr(1) = ALUMINIUM_ELOXIERT

        Return arr
    End Function

    Public Shared Function getKlemmsystemeRahmenlos() As Klemmsystem()
        ' Two slots, holding the frameless systems LAMINAT_STD and LAMINAT_PRO.
        Dim arr(1) As Klemmsystem

        'Laminat Standart
        arr(0) = LAMINAT_STD

        'Laminat Pro
        arr(1) = LAMINAT_PRO

        Return arr
    End Function
    ''' <summary>
    ''' Konstruktor.
    ''' </summary>
    Sub New()
        Me.init()
        Me.m_TextKey = String.Empty
        ' UNBEKANNT rather than Nothing, so WriteXml still emits a PVModulrahmen element for a
        ' default instance.
        Me.m_RahmenArt = Galnelio.Typ.PVModulrahmen.UNBEKANNT
    End Sub

    ''' <summary>
    ''' Legt ein Klemmsystem mit allen Werten an, in der Reihenfolge der Eigenschaften.
    ''' Die Artikelnummern (Vierkantmutter, Sperrkantring, Sicherheitshaken) und die Inbusschraube führt dieses Klemmsystem nicht.
    ''' </summary>
    Public Sub New(ByVal p_TextKey As String, ByVal p_NameResourceStreamIcon As String, ByVal p_SpaltZwischenDenModulen_mm As Single, ByVal p_RahmenArt As Galnelio.Typ.PVModulrahmen,
                   ByVal p_ArtikelNummerVierkantmutterM8 As String, ByVal p_ArtikelNummerSperrkantring8 As String, ByVal p_InbusschraubeM8Noetig As Boolean,
                   ByVal p_ArtikelNummerSicherheitsHakenMitte As String, ByVal p_ArtikelNummerSicherheitsHakenEndeLinks As String, ByVal p_ArtikelNummerSicherheitsHakenEndeRechts As String)
        ' Only the first four arguments are stored; these are the only fields this class holds.
        Me.m_TextKey = p_TextKey
        Me.m_NameResourceStreamIcon = p_NameResourceStreamIcon
        Me.m_SpaltZwischenDenModulen_mm = p_SpaltZwischenDenModulen_mm
        Me.m_RahmenArt = p_RahmenArt
    End Sub

    Function Copy() As Klemmsystem
        Try

            ' Built through the parameterless constructor, then each field is overwritten with the
            ' value from this object.
            Dim obj_out As New Klemmsystem
            obj_out.m_TextKey = Me.m_TextKey
            obj_out.m_NameResourceStreamIcon = Me.m_NameResourceStreamIcon
            obj_out.m_SpaltZwischenDenModulen_mm = Me.m_SpaltZwischenDenModulen_mm
            If Not Me.m_RahmenArt Is Nothing Then
                ' The frame is copied too, so changing the copy's frame cannot affect this object
                ' or a shared instance.
                obj_out.m_RahmenArt = Me.m_RahmenArt.Copy
            Else
                obj_out.m_RahmenArt = Nothing
            End If
            Return obj_out
        Catch exc As Exception
            Console.WriteLine("Fehler beim Klonen eines Typ.Klemmsystem" & vbNewLine & exc.Message & vbNewLine & exc.StackTrace)
            ' After a failure the caller receives Nothing instead of a partial copy.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Vergleich von 2 Klemmsystemen ausgehend von p_objA
    ''' </summary>
    Overloads Shared Function Equals(ByVal p_objA As Klemmsystem, ByVal p_objB As Klemmsystem) As Boolean
        ' Two Nothing values are equal, while Nothing against an instance is not; only after these
        ' checks is it known that both objects exist.
        If p_objA Is Nothing And p_objB Is Nothing Then
            Return True
        ElseIf Not p_objA Is Nothing And p_objB Is Nothing Then
            Return False
        ElseIf p_objA Is Nothing And Not p_objB Is Nothing Then
            Return False
        End If
        With p_objA
            ' Visual Basic string comparison treats Nothing and an empty string as equal here.
            If .m_TextKey <> p_objB.m_TextKey Then
                Return False
            ElseIf If(.m_NameResourceStreamIcon, String.Empty).Trim <> If(p_objB.m_NameResourceStreamIcon, String.Empty).Trim Then
                Return False
            ' An exact Single comparison: 20.0 and 20.0001 count as different gaps.
            ElseIf .m_SpaltZwischenDenModulen_mm <> p_objB.m_SpaltZwischenDenModulen_mm Then
                Return False
            ElseIf Not Galnelio.Typ.PVModulrahmen.Equals(.m_RahmenArt, p_objB.m_RahmenArt) Then
                Return False
            End If
        End With
        Return True
    End Function
    ''' <summary>
    ''' Vergleich dieses Klemmsystems (instanced routine) mit einem anderen Klemmsystem. Das gegeben Klemmsystem wird auf Gleichheit unterzogen,
    ''' wobei verschiedene Werte des zweiten Klemmsystemss auf Default-Werte getestet werden.
    ''' </summary>
    Overloads Function Equals(ByVal p_obj As Klemmsystem) As Boolean
        ' Routes to the shared overload with this object as the first argument, so the result
        ' matches the = operator.
        Return Klemmsystem.Equals(Me, p_obj)
    End Function
    ''' <summary>
    ''' Vergleich von 2 Klemmsystemen ausgehend von p_objA
    ''' </summary>
    Public Overloads Shared Operator =(ByVal p_objA As Klemmsystem, ByVal p_objB As Klemmsystem) As Boolean
        Return (Klemmsystem.Equals(p_objA, p_objB))
    End Operator

    Public Overloads Shared Operator <>(ByVal p_objA As Klemmsystem, ByVal p_objB As Klemmsystem) As Boolean
        Return Not (Klemmsystem.Equals(p_objA, p_objB))
    End Operator

#End Region

#Region "Properties"

    '''<summary>
    '''Liefert und setzt den Klemmsystemtype.
    '''</summary>
    Public Property TextKey() As String
        Get
            Return Me.m_TextKey
        End Get
        Set(ByVal Value As String)
            Me.m_TextKey = Value
        End Set
    End Property

    Public Delegate Function delegateGetText(ByVal p_index As String) As String
    ''' <summary>
    ''' Shared by all instances; assigning another function changes the text that every ToString
    ''' call returns.
    ''' </summary>
    Public Shared funcGetText As delegateGetText = New delegateGetText(AddressOf PVscout.Sprache.Sprache.getText)

    Public Overrides Function ToString() As String
        ' Returns the looked-up text for the key, for example the text for
        ' "Typ_Klemmsystem_LAMINAT_STD", not the key itself.
        Return funcGetText(Me.m_TextKey)
    End Function


    Private m_NameResourceStreamIcon As String
    '''<summary>
    '''Liefert und setzt den Namen der Icon-Datei, die die Grafik des Klemmsystemes bzw. des Montagesystems darstellt.
    '''</summary>
    Public Property NameResourceStreamIcon() As String
        Get
            Return Me.m_NameResourceStreamIcon
        End Get
        Set(ByVal Value As String)
            Me.m_NameResourceStreamIcon = Value
        End Set
    End Property


    Private m_SpaltZwischenDenModulen_mm As Single
    '''<summary>
    '''Liefert und setzt den Spalt der Zwischen den Modulen entsteht in mm
    '''</summary>
    Public Property SpaltZwischenDenModulen_mm() As Single
        Get
            Return Me.m_SpaltZwischenDenModulen_mm
        End Get
        Set(ByVal Value As Single)
            Me.m_SpaltZwischenDenModulen_mm = Value
        End Set
    End Property

    '''<summary>
    '''Liefert und setzt die Modulrahmenart
    '''</summary>
    Private m_RahmenArt As Galnelio.Typ.PVModulrahmen
    ''' <summary>
    ''' The frame type splits the systems into two groups: RAHMEN for ALUMINIUM and
    ''' ALUMINIUM_ELOXIERT, and RAHMENLOS for the laminate systems.
    ''' </summary>
    Public Property RahmenArt() As Galnelio.Typ.PVModulrahmen
        Get
            Return Me.m_RahmenArt
        End Get
        Set(ByVal Value As Galnelio.Typ.PVModulrahmen)
            ' Stores the reference itself; Copy and ReadXml are the places where a separate frame
            ' object is created.
            Me.m_RahmenArt = Value
        End Set
    End Property

#End Region

        ' Aus den Aufrufern (Konstruktor): die Grundwerte setzt der Konstruktor gleich danach selbst.
        Private Sub init()
        End Sub

End Class
End Namespace
