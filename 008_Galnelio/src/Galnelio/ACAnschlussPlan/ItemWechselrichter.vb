' Stores one inverter's connection in an AC connection plan and turns it into sizing values. It
' holds the inverter, roof name, sub-distribution number, three phase flags and fuse data, and
' supports XML round-tripping, field-by-field equality and copying. ReadXml consumes its own
' wrapper element, while WriteXml writes only the content, so the caller supplies the wrapper. The
' per-phase AC current from getWechselrichterACStromProPhase feeds both the fuse choice and the
' minimum cable cross-section search, which also use the cable data inherited from Item.
Imports System.Xml

Imports Galnelio.Typ
Imports PVscout
Imports PVscout.Artikel

Namespace Galnelio.ACAnschlussPlan

Public Class ItemWechselrichter
    Inherits Item


#Region "XmlSerialization"
    ''' <summary>
    ''' Each field is written under an element named exactly like the field. Renaming one changes
    ''' the XML format, and ReadXml would then skip the old element through its Case Else.
    ''' </summary>
    Private m_Wechselrichter As Wechselrichter
    Private m_Dachname As String
    Private m_Unterverteilung As Integer
    Private m_AnPhase1 As Boolean
    Private m_AnPhase2 As Boolean
    Private m_AnPhase3 As Boolean
    Private m_SicherungStufe As Decimal
    ''' <summary>
    ''' WriteXml calls into this value without a Nothing check, so it must be set before
    ''' serializing.
    ''' </summary>
    Private m_SicherungArt As Galnelio.Typ.Sicherungstyp

    Public Overrides Function GetSchema() As Xml.Schema.XmlSchema
        Return Nothing
    End Function

    Public Overrides Sub ReadXml(ByVal reader As Xml.XmlReader)

        ' An empty wrapper such as <x/> has no children and no separate end tag, so it is consumed
        ' whole and every field keeps its current value.
        If reader.IsEmptyElement Then
            reader.ReadElementString()
            Return
        End If
        Dim rootname As String = reader.LocalName
        reader.ReadStartElement(rootname)

        ' The loop ends only on the end tag whose local name matches the wrapper, so nested
        ' children with other names cannot stop it early.
        While Not (reader.LocalName = rootname And reader.NodeType = Xml.XmlNodeType.EndElement)

            If reader.NodeType <> Xml.XmlNodeType.Element Then
                ' At the end of the stream this returns without ReadEndElement, leaving the fields
                ' read so far in place.
                If Not reader.Read Then Return
                Continue While
            End If

            Select Case reader.LocalName
                Case "Item"
                    ' The base class part is stored as a child element named "Item", so inherited
                    ' members such as ID and the cable data come back through MyBase.
                    MyBase.ReadXml(reader)
                Case "m_Wechselrichter"
                    ' A fresh instance is created so that data from an earlier read is never
                    ' merged into the new one.
                    m_Wechselrichter = New Wechselrichter
                    m_Wechselrichter.ReadXml(reader)
                Case "m_Dachname"
                    m_Dachname = reader.ReadElementString()
                Case "m_Unterverteilung"
                    m_Unterverteilung = XmlConvert.ToInt32(reader.ReadElementString)
                Case "m_AnPhase1"
                    m_AnPhase1 = XmlConvert.ToBoolean(reader.ReadElementString)
                Case "m_AnPhase2"
                    m_AnPhase2 = XmlConvert.ToBoolean(reader.ReadElementString)
                Case "m_AnPhase3"
                    m_AnPhase3 = XmlConvert.ToBoolean(reader.ReadElementString)
                Case "m_SicherungStufe"
                    m_SicherungStufe = XmlConvert.ToDecimal(reader.ReadElementString)
                Case "m_SicherungArt"
                    m_SicherungArt = New Sicherungstyp
                    m_SicherungArt.ReadXml(reader)
                Case Else
                    ' Unknown elements are skipped with their whole subtree, so extra or renamed
                    ' elements do not abort the read.
                    reader.Skip()
            End Select
        End While

        ' This consumes the wrapper's end tag and leaves the reader on the node after this item.
        reader.ReadEndElement()

    End Sub

    Public Overrides Sub WriteXml(ByVal writer As Xml.XmlWriter)

        MyBase.WriteXml(writer)

        ' An absent inverter writes no element, and ReadXml then leaves m_Wechselrichter as it
        ' was, which is Nothing on a new object.
        If m_Wechselrichter IsNot Nothing Then
            writer.WriteStartElement("m_Wechselrichter")
            m_Wechselrichter.WriteXml(writer)
            writer.WriteEndElement()
        End If
        ' A Nothing name is written as an empty element and read back as an empty string. Equals
        ' still treats the two as the same, because VB string comparison equates Nothing and "".
        writer.WriteElementString("m_Dachname", m_Dachname)
        writer.WriteElementString("m_Unterverteilung", XmlConvert.ToString(m_Unterverteilung))
        writer.WriteElementString("m_AnPhase1", XmlConvert.ToString(m_AnPhase1))
        writer.WriteElementString("m_AnPhase2", XmlConvert.ToString(m_AnPhase2))
        writer.WriteElementString("m_AnPhase3", XmlConvert.ToString(m_AnPhase3))
        ' XmlConvert uses a culture-independent format, so a decimal such as 16.5 is always
        ' written with a dot.
        writer.WriteElementString("m_SicherungStufe", XmlConvert.ToString(m_SicherungStufe))
        writer.WriteStartElement("m_SicherungArt")
        m_SicherungArt.WriteXml(writer)
        writer.WriteEndElement()

    End Sub

#End Region

    Public Overloads Function Equals(ByVal obj As ItemWechselrichter) As Boolean
        Return Equals(Me, obj)
    End Function
    Public Overloads Shared Function Equals(ByVal objA As ItemWechselrichter, ByVal objB As ItemWechselrichter) As Boolean

        ' Two Nothing references count as equal, and exactly one Nothing counts as unequal, before
        ' any member is touched.
        If objA Is Nothing And objB Is Nothing Then Return True
        If Not objA Is Nothing And objB Is Nothing Then Return False
        If objA Is Nothing And Not objB Is Nothing Then Return False

        ' Inherited members (ID and the cable data) are compared as well. Decimals must match
        ' exactly, so 2.5 and 2.50 are equal but 2.5 and 2.5001 are not.
        If (Not Wechselrichter.Equals(objA.Wechselrichter, objB.Wechselrichter) OrElse _
             (objA.ID <> objB.ID) OrElse _
             (objA.Dachname <> objB.Dachname) OrElse _
             (objA.Unterverteilung <> objB.Unterverteilung) OrElse _
             Not Kabelmaterial.Equals(objA.KabelMaterial, objB.KabelMaterial) OrElse _
             Not KabelVerlegeart.Equals(objA.KabelVerlegeart, objB.KabelVerlegeart) OrElse _
             (objA.KabelLaenge_m <> objB.KabelLaenge_m) OrElse _
             (objA.KabelQuerschnitt_qmm <> objB.KabelQuerschnitt_qmm) OrElse _
             (objA.Spannungsabfall_prozent <> objB.Spannungsabfall_prozent) OrElse _
             (objA.AnPhase1 <> objB.AnPhase1) OrElse (objA.AnPhase2 <> objB.AnPhase2) OrElse _
             (objA.AnPhase3 <> objB.AnPhase3) OrElse _
             (objA.SicherungStufe <> objB.SicherungStufe) OrElse _
             (objA.SicherungArt <> objB.SicherungArt)) Then Return False

        Return True
    End Function

#Region "DataTransferObject"
    ''' <summary>
    ''' Produces a separate item. The inverter, cable material and laying method are duplicated
    ''' through their own Copy calls, while the other values are assigned directly.
    ''' </summary>
    Public Function Copy() As ItemWechselrichter

        Dim cloneItem As New ItemWechselrichter

        cloneItem.AnPhase1 = Me.AnPhase1
        cloneItem.AnPhase2 = Me.AnPhase2
        cloneItem.AnPhase3 = Me.AnPhase3
        cloneItem.KabelLaenge_m = Me.KabelLaenge_m
        cloneItem.KabelQuerschnitt_qmm = Me.KabelQuerschnitt_qmm
        cloneItem.Spannungsabfall_prozent = Me.Spannungsabfall_prozent
        cloneItem.Unterverteilung = Me.Unterverteilung
        cloneItem.Dachname = Me.Dachname
        cloneItem.ID = Me.ID
        ' KabelMaterial and KabelVerlegeart must both be set, because each is copied through its
        ' own Copy call. Wechselrichter may be Nothing and then stays Nothing in the copy.
        If Me.Wechselrichter IsNot Nothing Then cloneItem.Wechselrichter = DirectCast(Me.Wechselrichter.Copy(), Wechselrichter)
        cloneItem.KabelMaterial = Me.KabelMaterial.Copy()
        cloneItem.KabelVerlegeart = Me.KabelVerlegeart.Copy()
        cloneItem.SicherungStufe = Me.SicherungStufe
        ' SicherungArt is assigned rather than copied, so the copy shares the instance if
        ' Sicherungstyp is a class.
        cloneItem.SicherungArt = Me.SicherungArt

        Return cloneItem
    End Function

#End Region 'DataTransferObject

    Public Property Wechselrichter As Wechselrichter
        Set(ByVal value As Wechselrichter)
            m_Wechselrichter = value
        End Set
        Get
            Return m_Wechselrichter
        End Get
    End Property

    Public Property Dachname As String
        Set(ByVal value As String)
            m_Dachname = value
        End Set
        Get
            Return m_Dachname
        End Get
    End Property

    Public Property Unterverteilung As Integer
        Set(ByVal value As Integer)
            m_Unterverteilung = value
        End Set
        Get
            Return m_Unterverteilung
        End Get
    End Property

    Public Property AnPhase1 As Boolean
        Set(ByVal value As Boolean)
            m_AnPhase1 = value
        End Set
        Get
            Return m_AnPhase1
        End Get
    End Property
    Public Property AnPhase2 As Boolean
        Set(ByVal value As Boolean)
            m_AnPhase2 = value
        End Set
        Get
            Return m_AnPhase2
        End Get
    End Property
    Public Property AnPhase3 As Boolean
        Set(ByVal value As Boolean)
            m_AnPhase3 = value
        End Set
        Get
            Return m_AnPhase3
        End Get
    End Property

    Public Property SicherungStufe As Decimal
        Set(ByVal value As Decimal)
            m_SicherungStufe = value
        End Set
        Get
            Return m_SicherungStufe
        End Get
    End Property

    Public Property SicherungArt As Sicherungstyp
        Set(ByVal value As Sicherungstyp)
            m_SicherungArt = value
        End Set
        Get
            Return m_SicherungArt
        End Get
    End Property

    ''' <summary>
    ''' True as soon as at least one of the three phase flags is set.
    ''' </summary>
    Public Overloads Function istAngeschlossen() As Boolean
        Return Me.AnPhase1 Or Me.AnPhase2 Or Me.AnPhase3
    End Function
    Public Function getWechselrichterACStromProPhase() As Decimal
        Dim leistungProPhase_W As Decimal

        ' Without an inverter the current is 0, which also drives the fuse search to its lowest
        ' qualifying step.
        If Me.Wechselrichter Is Nothing Then Return 0
        leistungProPhase_W = Me.Wechselrichter.PacMax_VA
        ' PacMax_VA is preferred, and a zero or negative value means "not given", so the nominal
        ' power is used instead.
        If leistungProPhase_W <= 0 Then
            leistungProPhase_W = Me.Wechselrichter.PacNenn_VA
        End If

        ' Example: PacMax_VA 0, PacNenn_VA 6000 and 3 feed-in phases give 2000 VA per phase,
        ' divided by c_AusenleitungsSpannung_V. Zero feed-in phases makes the Decimal division
        ' throw DivideByZeroException.
        Return leistungProPhase_W / CDec(Me.Wechselrichter.AnzahlEinspeisephasen) / ACAnschlussPlan.c_AusenleitungsSpannung_V
    End Function
    Public Function getWechselrichterACSicherung() As Decimal

        Dim wechselrichterStromProPhase_A As Decimal

        ' A 0.05 A margin is added, so a current of exactly 16 becomes 16.05 and a 16 A step no
        ' longer qualifies.
        wechselrichterStromProPhase_A = CDec(Me.getWechselrichterACStromProPhase() + 0.05)
        Dim sicherungsstufen() As Decimal = Elektrotechnik.Konstanten.Sicherungsstufen
        For Each sicherungsst As Decimal In sicherungsstufen
            ' The first step in array order that reaches the current is returned.
            If (sicherungsst >= wechselrichterStromProPhase_A) Then
                Return sicherungsst
            End If
        Next

        ' Zero signals that no step in Sicherungsstufen is large enough.
        Return 0
    End Function
    Public Function getMinimalerQueschnittAC_AbWR_qmm() As Decimal
        Dim strom_A As Decimal = Me.getWechselrichterACStromProPhase()
        ' Despite its name, this holds a fraction (a returned 3 becomes 0.03). It reads
        ' Wechselrichter.PacNenn_VA directly, so an inverter must be set here.
        Dim maximalerSpannungsabfall_Prozent As Decimal = (Elektrotechnik.NormVorgaben.getMaximaleSpannungsabfall_prozent(Me.Wechselrichter.PacNenn_VA) / 100)
        For Each kabelQuerschnitt_qmm As Decimal In Galnelio.Elektrotechnik.Konstanten.KabelQuerschnittStufen
            ' Voltage drop over the out-and-return conductors is 2·L·I/(A·kappa). For example, 20
            ' m, 4 qmm, kappa 56 and 10 A give 40/224·10 ≈ 1.79 V, which is then checked against
            ' the fraction times the line voltage.
            If 2 * Me.KabelLaenge_m / (kabelQuerschnitt_qmm * Me.KabelMaterial.Kappa_m_pro_ohm_qmm) * strom_A <= maximalerSpannungsabfall_Prozent * ACAnschlussPlan.c_AusenleitungsSpannung_V Then
                ' A cross-section must also carry the current for this material and laying method,
                ' so a section that passes the voltage-drop test can still be rejected here.
                If Elektrotechnik.NormVorgaben.getStrombelastbarkeit_A(Me.KabelMaterial, Me.KabelVerlegeart, kabelQuerschnitt_qmm) >= strom_A Then
                    Return kabelQuerschnitt_qmm
                End If
            End If
        Next

        ' Zero means no listed cross-section meets both conditions.
        Return Decimal.Zero
    End Function

End Class


End Namespace
