' Holds the profile names, cross-section values, millimetre dimensions and counts for a support
' article, on top of the data kept by the Galnelio.Artikel.Artikel base class. Values come in
' through the copy constructor, the all-values constructor or the property setters. WriteXml sends
' them out as one element per field after the base class's own output. ReadXml reads them back by
' walking the child elements and handing each one to ReadXmlSelect, which fills a field or passes
' the element to the base class. Equality checks the base part first and then every field in turn,
' so a written-and-reread object can be compared with its source.
Imports System.Xml


Namespace PVscout.Artikel
    ''' <summary>
    ''' Setters store values unchanged and nothing here checks them, so any ranges and units given
    ''' in the summaries are the caller's to keep; for example Stuetzenanzahl takes any Integer, and
    ''' MinH may exceed MaxH.
    ''' </summary>
    Public Class Stuetzen
        Inherits Galnelio.Artikel.Artikel

#Region "Misc"

        ''' <summary>
        ''' Starts as Nothing; WriteXml then emits an empty Tag_ProfilQ element, which reads back as
        ''' "", and the VB string comparison in Equals treats Nothing and "" as equal, so such a
        ''' round trip still compares equal.
        ''' </summary>
        Private m_ProfilQ As String
        ''' <summary>
        ''' Bezeichnung Profil Quer oben
        ''' </summary>
        Public Property ProfilQ() As String
            Get
                Return m_ProfilQ
            End Get
            Set(ByVal Value As String)
                m_ProfilQ = Value
            End Set
        End Property

        ''' <summary>
        ''' Each Double field follows the same pattern: set by both constructors, written by
        ''' WriteXml with XmlConvert, read by ReadXmlSelect through the XML helper, and compared
        ''' exactly in Equals.
        ''' </summary>
        Private m_A_Q_cm2 As Double
        ''' <summary>
        ''' A Profil oben
        ''' </summary>
        Public Property A_Q_cm2() As Double
            Get
                Return m_A_Q_cm2
            End Get
            Set(ByVal Value As Double)
                m_A_Q_cm2 = Value
            End Set
        End Property

        Private m_Wy_Q_cm3 As Double
        ''' <summary>
        ''' Wy Profil oben
        ''' </summary>
        Public Property Wy_Q_cm3() As Double
            Get
                Return m_Wy_Q_cm3
            End Get
            Set(ByVal Value As Double)
                m_Wy_Q_cm3 = Value
            End Set
        End Property

        Private m_Wz_Q_cm3 As Double
        ''' <summary>
        '''  Wz Profil oben
        ''' </summary>
        Public Property Wz_Q_cm3() As Double
            Get
                Return m_Wz_Q_cm3
            End Get
            Set(ByVal Value As Double)
                m_Wz_Q_cm3 = Value
            End Set
        End Property

        ''' <summary>
        ''' Second profile name; handled like ProfilQ, including the Nothing-to-"" change after a
        ''' round trip through XML.
        ''' </summary>
        Private m_ProfilStuetze As String
        ''' <summary>
        ''' Bezeichnung Profil Stütze
        ''' </summary>
        Public Property ProfilStuetze() As String
            Get
                Return m_ProfilStuetze
            End Get
            Set(ByVal Value As String)
                m_ProfilStuetze = Value
            End Set
        End Property

        Private m_A_Stuetze_cm2 As Double
        ''' <summary>
        ''' A Profil Stütze
        ''' </summary>
        Public Property A_Stuetze_cm2() As Double
            Get
                Return m_A_Stuetze_cm2
            End Get
            Set(ByVal Value As Double)
                m_A_Stuetze_cm2 = Value
            End Set
        End Property

        Private m_Weta_Stuetze_cm3 As Double
        ''' <summary>
        ''' Weta Profil Stütze
        ''' </summary>
        Public Property Weta_Stuetze_cm3() As Double
            Get
                Return m_Weta_Stuetze_cm3
            End Get
            Set(ByVal Value As Double)
                m_Weta_Stuetze_cm3 = Value
            End Set
        End Property

        Private m_Wxi_Stuetze_cm3 As Double
        ''' <summary>
        ''' Wxi Profil Stütze
        ''' </summary>
        Public Property Wxi_Stuetze_cm3() As Double
            Get
                Return m_Wxi_Stuetze_cm3
            End Get
            Set(ByVal Value As Double)
                m_Wxi_Stuetze_cm3 = Value
            End Set
        End Property

        Private m_Ixi_Stuetze_cm4 As Double
        ''' <summary>
        ''' Ixi Profil Stütze
        ''' </summary>
        Public Property Ixi_Stuetze_cm4() As Double
            Get
                Return m_Ixi_Stuetze_cm4
            End Get
            Set(ByVal Value As Double)
                m_Ixi_Stuetze_cm4 = Value
            End Set
        End Property

        Private m_Exi_Stuetze_cm As Double
        ''' <summary>
        ''' Exi Profil Stütze
        ''' </summary>
        Public Property Exi_Stuetze_cm() As Double
            Get
                Return m_Exi_Stuetze_cm
            End Get
            Set(ByVal Value As Double)
                m_Exi_Stuetze_cm = Value
            End Set
        End Property

        ''' <summary>
        ''' Third profile name, with the same XML and equality handling as the other two strings.
        ''' </summary>
        Private m_ProfilGT As String
        ''' <summary>
        ''' Bezeichnung Profil GT
        ''' </summary>
        Public Property ProfilGT() As String
            Get
                Return m_ProfilGT
            End Get
            Set(ByVal Value As String)
                m_ProfilGT = Value
            End Set
        End Property

        Private m_A_GT_cm2 As Double
        ''' <summary>
        '''  A Profil Grundträger
        ''' </summary>
        Public Property A_GT_cm2() As Double
            Get
                Return m_A_GT_cm2
            End Get
            Set(ByVal Value As Double)
                m_A_GT_cm2 = Value
            End Set
        End Property

        Private m_Wy_GT_cm3 As Double
        ''' <summary>
        ''' Wy Profil GT
        ''' </summary>
        Public Property Wy_GT_cm3() As Double
            Get
                Return m_Wy_GT_cm3
            End Get
            Set(ByVal Value As Double)
                m_Wy_GT_cm3 = Value
            End Set
        End Property

        Private m_Wz_GT_cm3 As Double
        ''' <summary>
        '''  Wz Profil GT
        ''' </summary>
        Public Property Wz_GT_cm3() As Double
            Get
                Return m_Wz_GT_cm3
            End Get
            Set(ByVal Value As Double)
                m_Wz_GT_cm3 = Value
            End Set
        End Property

        ''' <summary>
        ''' The I_mm to I6_mm fields are plain millimetre values that no code in this class combines
        ''' or checks against one another.
        ''' </summary>
        Private m_I_mm As Double
        ''' <summary>
        ''' Maß I, Überstand Stütze zur Mitte Grundträger in mm
        ''' </summary>
        Public Property I_mm() As Double
            Get
                Return m_I_mm
            End Get
            Set(ByVal Value As Double)
                m_I_mm = Value
            End Set
        End Property

        Private m_I1_mm As Double
        ''' <summary>
        '''  I1 Überstand Gummipuffer in mm
        ''' </summary>
        Public Property I1_mm() As Double
            Get
                Return m_I1_mm
            End Get
            Set(ByVal Value As Double)
                m_I1_mm = Value
            End Set
        End Property

        Private m_I2_mm As Double
        ''' <summary>
        ''' I2 Überstand Gummipuffer breite Seite in mm
        ''' </summary>
        Public Property I2_mm() As Double
            Get
                Return m_I2_mm
            End Get
            Set(ByVal Value As Double)
                m_I2_mm = Value
            End Set
        End Property

        Private m_I3_mm As Double
        ''' <summary>
        ''' I3 Überstand Profil Q in mm
        ''' </summary>
        Public Property I3_mm() As Double
            Get
                Return m_I3_mm
            End Get
            Set(ByVal Value As Double)
                m_I3_mm = Value
            End Set
        End Property

        Private m_I4_mm As Double
        ''' <summary>
        ''' I4 Überstand unten für einen Grundträger Befestigungsloch in mm
        ''' </summary>
        Public Property I4_mm() As Double
            Get
                Return m_I4_mm
            End Get
            Set(ByVal Value As Double)
                m_I4_mm = Value
            End Set
        End Property

        Private m_I5_mm As Double
        ''' <summary>
        ''' I5 Abstand vom Blechanfang bis Mitte Schnitt oder Beginn Befestigungsloch in mm
        ''' </summary>
        Public Property I5_mm() As Double
            Get
                Return m_I5_mm
            End Get
            Set(ByVal Value As Double)
                m_I5_mm = Value
            End Set
        End Property

        Private m_I6_mm As Double
        ''' <summary>
        ''' I6 Profilbreite Stütze, B_P
        ''' </summary>
        Public Property I6_mm() As Double
            Get
                Return m_I6_mm
            End Get
            Set(ByVal Value As Double)
                m_I6_mm = Value
            End Set
        End Property

        ''' <summary>
        ''' Read from XML through XMLStringToInt32 rather than the Double helper, and written with
        ''' the Integer overload of XmlConvert.ToString, so the text carries no decimal part.
        ''' </summary>
        Private m_Stuetzenanzahl As Integer
        ''' <summary>
        ''' maximal 8
        ''' </summary>
        Public Property Stuetzenanzahl() As Integer
            Get
                Return m_Stuetzenanzahl
            End Get
            Set(ByVal Value As Integer)
                m_Stuetzenanzahl = Value
            End Set
        End Property

        ''' <summary>
        ''' Has no summary but is handled like Stuetzenanzahl: an Integer that is copied, written as
        ''' Tag_Schnitte, read back and compared.
        ''' </summary>
        Private m_Schnitte As Integer
        Public Property Schnitte() As Integer
            Get
                Return m_Schnitte
            End Get
            Set(ByVal Value As Integer)
                m_Schnitte = Value
            End Set
        End Property

        ''' <summary>
        ''' MinH and MaxH are stored independently; keeping them in order is up to whoever sets
        ''' them.
        ''' </summary>
        Private m_MinH As Double
        ''' <summary>
        ''' Minimale Höhe in mm
        ''' </summary>
        Public Property MinH() As Double
            Get
                Return m_MinH
            End Get
            Set(ByVal Value As Double)
                m_MinH = Value
            End Set
        End Property

        Private m_MaxH As Double
        ''' <summary>
        ''' Maximale Höhe in mm
        ''' </summary>
        Public Property MaxH() As Double
            Get
                Return m_MaxH
            End Get
            Set(ByVal Value As Double)
                m_MaxH = Value
            End Set
        End Property

#End Region

#Region "Constructor"

        ''' <summary>
        ''' Leaves every field at its .NET default: the three strings Nothing, all numbers 0.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Builds a field-by-field copy: the base constructor copies the base part, then every
        ''' property of this class is taken over; p_Stuetzen must not be Nothing, because its
        ''' properties are read directly.
        ''' </summary>
        Public Sub New(ByVal p_Stuetzen As Stuetzen)
            MyBase.New(p_Stuetzen)

            Me.ProfilQ = p_Stuetzen.ProfilQ
            Me.A_Q_cm2 = p_Stuetzen.A_Q_cm2
            Me.Wy_Q_cm3 = p_Stuetzen.Wy_Q_cm3
            Me.Wz_Q_cm3 = p_Stuetzen.Wz_Q_cm3
            Me.ProfilStuetze = p_Stuetzen.ProfilStuetze
            Me.A_Stuetze_cm2 = p_Stuetzen.A_Stuetze_cm2
            Me.Weta_Stuetze_cm3 = p_Stuetzen.Weta_Stuetze_cm3
            Me.Wxi_Stuetze_cm3 = p_Stuetzen.Wxi_Stuetze_cm3
            Me.Ixi_Stuetze_cm4 = p_Stuetzen.Ixi_Stuetze_cm4
            Me.Exi_Stuetze_cm = p_Stuetzen.Exi_Stuetze_cm
            Me.ProfilGT = p_Stuetzen.ProfilGT
            Me.A_GT_cm2 = p_Stuetzen.A_GT_cm2
            Me.Wy_GT_cm3 = p_Stuetzen.Wy_GT_cm3
            Me.Wz_GT_cm3 = p_Stuetzen.Wz_GT_cm3
            Me.I_mm = p_Stuetzen.I_mm
            Me.I1_mm = p_Stuetzen.I1_mm
            Me.I2_mm = p_Stuetzen.I2_mm
            Me.I3_mm = p_Stuetzen.I3_mm
            Me.I4_mm = p_Stuetzen.I4_mm
            Me.I5_mm = p_Stuetzen.I5_mm
            Me.I6_mm = p_Stuetzen.I6_mm
            Me.Stuetzenanzahl = p_Stuetzen.Stuetzenanzahl
            Me.Schnitte = p_Stuetzen.Schnitte
            Me.MinH = p_Stuetzen.MinH
            Me.MaxH = p_Stuetzen.MaxH
        End Sub

        ''' <summary>
        ''' The base part comes from p_Base and everything else from the arguments, in the same
        ''' order as the properties. Twenty of the arguments are Doubles passed by position, so
        ''' swapping two of them still compiles; callers must match this order exactly.
        ''' </summary>
        Public Sub New(ByVal p_Base As Galnelio.Artikel.Artikel, ByVal p_ProfilQ As String, ByVal p_A_Q_cm2 As Double, ByVal p_Wy_Q_cm3 As Double, ByVal p_Wz_Q_cm3 As Double, ByVal p_ProfilStuetze As String, ByVal p_A_Stuetze_cm2 As Double, ByVal p_Weta_Stuetze_cm3 As Double, ByVal p_Wxi_Stuetze_cm3 As Double, ByVal p_Ixi_Stuetze_cm4 As Double, ByVal p_Exi_Stuetze_cm As Double, ByVal p_ProfilGT As String, ByVal p_A_GT_cm2 As Double, ByVal p_Wy_GT_cm3 As Double, ByVal p_Wz_GT_cm3 As Double, ByVal p_I_mm As Double, ByVal p_I1_mm As Double, ByVal p_I2_mm As Double, ByVal p_I3_mm As Double, ByVal p_I4_mm As Double, ByVal p_I5_mm As Double, ByVal p_I6_mm As Double, ByVal p_Stuetzenanzahl As Integer, ByVal p_Schnitte As Integer, ByVal p_MinH As Double, ByVal p_MaxH As Double)
            MyBase.New(p_Base)
            Me.ProfilQ = p_ProfilQ
            Me.A_Q_cm2 = p_A_Q_cm2
            Me.Wy_Q_cm3 = p_Wy_Q_cm3
            Me.Wz_Q_cm3 = p_Wz_Q_cm3
            Me.ProfilStuetze = p_ProfilStuetze
            Me.A_Stuetze_cm2 = p_A_Stuetze_cm2
            Me.Weta_Stuetze_cm3 = p_Weta_Stuetze_cm3
            Me.Wxi_Stuetze_cm3 = p_Wxi_Stuetze_cm3
            Me.Ixi_Stuetze_cm4 = p_Ixi_Stuetze_cm4
            Me.Exi_Stuetze_cm = p_Exi_Stuetze_cm
            Me.ProfilGT = p_ProfilGT
            Me.A_GT_cm2 = p_A_GT_cm2
            Me.Wy_GT_cm3 = p_Wy_GT_cm3
            Me.Wz_GT_cm3 = p_Wz_GT_cm3
            Me.I_mm = p_I_mm
            Me.I1_mm = p_I1_mm
            Me.I2_mm = p_I2_mm
            Me.I3_mm = p_I3_mm
            Me.I4_mm = p_I4_mm
            Me.I5_mm = p_I5_mm
            Me.I6_mm = p_I6_mm
            Me.Stuetzenanzahl = p_Stuetzenanzahl
            Me.Schnitte = p_Schnitte
            Me.MinH = p_MinH
            Me.MaxH = p_MaxH
        End Sub

#End Region

        ''' <summary>
        ''' Goes through the copy constructor, so a field added to the class has to be added there
        ''' too or copies will silently lose it; the result is typed Object, so callers cast it back
        ''' to Stuetzen.
        ''' </summary>
        Public Overrides Function Copy() As Object
            Return New Stuetzen(Me)
        End Function

#Region "XML"

        ''' <summary>
        ''' Expects the reader on the start tag of this object's own element and, on return, leaves
        ''' it past the matching end tag. The child elements may come in any order. A tag that is
        ''' missing keeps the field's current value, and when a tag appears twice the later value
        ''' wins.
        ''' </summary>
        Public Overrides Sub ReadXml(ByVal p_reader As XmlReader)
            Dim l_Name As String
            ' Any exception thrown while reading is passed on to the caller. Fields read before the
            ' failure keep their new values, the rest keep their old ones, and the reader is left
            ' wherever the failure happened.
            Try
                ' An empty element such as <X /> holds no fields; ReadElementString consumes it so
                ' the reader moves on, and every field keeps its current value.
                If p_reader.IsEmptyElement Then
                    p_reader.ReadElementString()
                    Return
                End If
                ' The outer element's name is stored so the loop can recognise its matching end
                ' tag; the child elements are consumed whole, so the first end tag met at the top
                ' of the loop is this one.
                l_Name = p_reader.LocalName
                p_reader.ReadStartElement(l_Name)
                Do
                    If p_reader.LocalName = l_Name And p_reader.NodeType = XmlNodeType.EndElement Then
                        p_reader.ReadEndElement()
                        Return
                    End If
                    ' Child elements not recognised here or by the base class are skipped whole
                    ' with Skip, so unknown tags from other writers do not stop the read.
                    If p_reader.NodeType = XmlNodeType.Element Then
                        If Not Me.ReadXmlSelect(p_reader) Then
                            p_reader.Skip()
                        End If
                    Else
                        ' Whitespace, comments and text between the children are stepped over one
                        ' node at a time; if the input ends before the closing tag, the method
                        ' returns without an error and keeps whatever was read so far.
                        If Not p_reader.Read() Then
                            Return
                        End If
                    End If
                Loop
            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Called with the reader on a child element's start tag; returns True when the element was
        ''' consumed here or by the base class. Each case uses ReadElementString, which returns the
        ''' element's text and moves past its end tag, and which throws an XmlException if the
        ''' element holds child elements instead of plain text. Numbers are converted by the
        ''' Galnelio XML helper, with 0.0 or 0 passed as its second argument.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
            Dim l_Name As String = p_reader.LocalName
            Select Case l_Name
                ' Hands a nested base-data element to the base class's full ReadXml, which reads
                ' that element and its children as a unit.
                Case "Tag_Base"
                    MyBase.ReadXml(p_reader)
                ' String tags are taken as read, so an empty element gives "" rather than Nothing.
                Case "Tag_ProfilQ"
                    m_ProfilQ = p_reader.ReadElementString()
                Case "Tag_A_Q_cm2"
                    m_A_Q_cm2 = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0.0)
                Case "Tag_Wy_Q_cm3"
                    m_Wy_Q_cm3 = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0.0)
                Case "Tag_Wz_Q_cm3"
                    m_Wz_Q_cm3 = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0.0)
                Case "Tag_ProfilStuetze"
                    m_ProfilStuetze = p_reader.ReadElementString()
                Case "Tag_A_Stuetze_cm2"
                    m_A_Stuetze_cm2 = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0.0)
                Case "Tag_Weta_Stuetze_cm3"
                    m_Weta_Stuetze_cm3 = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0.0)
                Case "Tag_Wxi_Stuetze_cm3"
                    m_Wxi_Stuetze_cm3 = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0.0)
                Case "Tag_Ixi_Stuetze_cm4"
                    m_Ixi_Stuetze_cm4 = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0.0)
                Case "Tag_Exi_Stuetze_cm"
                    m_Exi_Stuetze_cm = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0.0)
                Case "Tag_ProfilGT"
                    m_ProfilGT = p_reader.ReadElementString()
                Case "Tag_A_GT_cm2"
                    m_A_GT_cm2 = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0.0)
                Case "Tag_Wy_GT_cm3"
                    m_Wy_GT_cm3 = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0.0)
                Case "Tag_Wz_GT_cm3"
                    m_Wz_GT_cm3 = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0.0)
                Case "Tag_I_mm"
                    m_I_mm = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0.0)
                Case "Tag_I1_mm"
                    m_I1_mm = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0.0)
                Case "Tag_I2_mm"
                    m_I2_mm = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0.0)
                Case "Tag_I3_mm"
                    m_I3_mm = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0.0)
                Case "Tag_I4_mm"
                    m_I4_mm = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0.0)
                Case "Tag_I5_mm"
                    m_I5_mm = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0.0)
                Case "Tag_I6_mm"
                    m_I6_mm = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0.0)
                Case "Tag_Stuetzenanzahl"
                    m_Stuetzenanzahl = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString(), 0)
                Case "Tag_Schnitte"
                    m_Schnitte = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString(), 0)
                Case "Tag_MinH"
                    m_MinH = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0.0)
                Case "Tag_MaxH"
                    m_MaxH = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0.0)
                ' Names not listed here go to the base class; if it also returns False, ReadXml
                ' skips the element.
                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select
            Return True
        End Function

        ''' <summary>
        ''' Writes only child elements, with no enclosing element of its own, so the element that
        ''' ReadXml expects to start and end on must come from the caller. The base output goes
        ''' first; it is read back either through the Tag_Base case or, for its other element names,
        ''' through the base ReadXmlSelect fallback. The tag names must match the cases in
        ''' ReadXmlSelect one for one, or a value will be written but never read back.
        ''' </summary>
        Public Overrides Sub WriteXml(ByVal p_writer As XmlWriter)
            MyBase.WriteXml(p_writer)
            p_writer.WriteElementString("Tag_ProfilQ", m_ProfilQ)
            ' XmlConvert.ToString writes culture-invariant text, so 12.5 is always written as
            ' "12.5", even where the local decimal mark is a comma, and it reads back as the same
            ' Double.
            p_writer.WriteElementString("Tag_A_Q_cm2", XmlConvert.ToString(m_A_Q_cm2))
            p_writer.WriteElementString("Tag_Wy_Q_cm3", XmlConvert.ToString(m_Wy_Q_cm3))
            p_writer.WriteElementString("Tag_Wz_Q_cm3", XmlConvert.ToString(m_Wz_Q_cm3))
            p_writer.WriteElementString("Tag_ProfilStuetze", m_ProfilStuetze)
            p_writer.WriteElementString("Tag_A_Stuetze_cm2", XmlConvert.ToString(m_A_Stuetze_cm2))
            p_writer.WriteElementString("Tag_Weta_Stuetze_cm3", XmlConvert.ToString(m_Weta_Stuetze_cm3))
            p_writer.WriteElementString("Tag_Wxi_Stuetze_cm3", XmlConvert.ToString(m_Wxi_Stuetze_cm3))
            p_writer.WriteElementString("Tag_Ixi_Stuetze_cm4", XmlConvert.ToString(m_Ixi_Stuetze_cm4))
            p_writer.WriteElementString("Tag_Exi_Stuetze_cm", XmlConvert.ToString(m_Exi_Stuetze_cm))
            p_writer.WriteElementString("Tag_ProfilGT", m_ProfilGT)
            p_writer.WriteElementString("Tag_A_GT_cm2", XmlConvert.ToString(m_A_GT_cm2))
            p_writer.WriteElementString("Tag_Wy_GT_cm3", XmlConvert.ToString(m_Wy_GT_cm3))
            p_writer.WriteElementString("Tag_Wz_GT_cm3", XmlConvert.ToString(m_Wz_GT_cm3))
            p_writer.WriteElementString("Tag_I_mm", XmlConvert.ToString(m_I_mm))
            p_writer.WriteElementString("Tag_I1_mm", XmlConvert.ToString(m_I1_mm))
            p_writer.WriteElementString("Tag_I2_mm", XmlConvert.ToString(m_I2_mm))
            p_writer.WriteElementString("Tag_I3_mm", XmlConvert.ToString(m_I3_mm))
            p_writer.WriteElementString("Tag_I4_mm", XmlConvert.ToString(m_I4_mm))
            p_writer.WriteElementString("Tag_I5_mm", XmlConvert.ToString(m_I5_mm))
            p_writer.WriteElementString("Tag_I6_mm", XmlConvert.ToString(m_I6_mm))
            ' The Integer overload of XmlConvert.ToString writes 8 as "8".
            p_writer.WriteElementString("Tag_Stuetzenanzahl", XmlConvert.ToString(m_Stuetzenanzahl))
            p_writer.WriteElementString("Tag_Schnitte", XmlConvert.ToString(m_Schnitte))
            p_writer.WriteElementString("Tag_MinH", XmlConvert.ToString(m_MinH))
            p_writer.WriteElementString("Tag_MaxH", XmlConvert.ToString(m_MaxH))
        End Sub

#End Region

#Region "= == != <> Override"

        ''' <summary>
        ''' Declared with Overloads rather than Overrides, so a call through an Object-typed
        ''' reference, or from a collection that uses Object.Equals, does not reach this field
        ''' comparison.
        ''' </summary>
        Public Overloads Function Equals(ByVal p_obj As Stuetzen) As Boolean
            Return Stuetzen.Equals(Me, p_obj)
        End Function

        ''' <summary>
        ''' Gives True for the same reference, including two Nothing values, and False when only one
        ''' side is Nothing. Otherwise it compares the base part and then each field, returning
        ''' False at the first difference.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal p_objA As Stuetzen, ByVal p_objB As Stuetzen) As Boolean
            If (p_objA Is p_objB) Then
                Return True
            End If
            If (p_objA Is Nothing OrElse p_objB Is Nothing) Then
                Return False
            End If
            ' The casts select the base class's <> operator for the base part; without them, the
            ' call would bind to this class's <> operator, which calls Equals again and would
            ' recurse without end.
            If (CType(p_objA, Galnelio.Artikel.Artikel) <> CType(p_objB, Galnelio.Artikel.Artikel)) Then
                Return False
            End If
            ' Uses VB string comparison, under which Nothing and "" count as equal.
            If (p_objA.ProfilQ <> p_objB.ProfilQ) Then
                Return False
            End If
            ' Doubles are compared exactly, so 0.1 + 0.2 and 0.3 count as different, and a NaN
            ' field makes two separate objects unequal even when one is a copy of the other.
            If (p_objA.A_Q_cm2 <> p_objB.A_Q_cm2) Then
                Return False
            End If
            If (p_objA.Wy_Q_cm3 <> p_objB.Wy_Q_cm3) Then
                Return False
            End If
            If (p_objA.Wz_Q_cm3 <> p_objB.Wz_Q_cm3) Then
                Return False
            End If
            If (p_objA.ProfilStuetze <> p_objB.ProfilStuetze) Then
                Return False
            End If
            If (p_objA.A_Stuetze_cm2 <> p_objB.A_Stuetze_cm2) Then
                Return False
            End If
            If (p_objA.Weta_Stuetze_cm3 <> p_objB.Weta_Stuetze_cm3) Then
                Return False
            End If
            If (p_objA.Wxi_Stuetze_cm3 <> p_objB.Wxi_Stuetze_cm3) Then
                Return False
            End If
            If (p_objA.Ixi_Stuetze_cm4 <> p_objB.Ixi_Stuetze_cm4) Then
                Return False
            End If
            If (p_objA.Exi_Stuetze_cm <> p_objB.Exi_Stuetze_cm) Then
                Return False
            End If
            If (p_objA.ProfilGT <> p_objB.ProfilGT) Then
                Return False
            End If
            If (p_objA.A_GT_cm2 <> p_objB.A_GT_cm2) Then
                Return False
            End If
            If (p_objA.Wy_GT_cm3 <> p_objB.Wy_GT_cm3) Then
                Return False
            End If
            If (p_objA.Wz_GT_cm3 <> p_objB.Wz_GT_cm3) Then
                Return False
            End If
            If (p_objA.I_mm <> p_objB.I_mm) Then
                Return False
            End If
            If (p_objA.I1_mm <> p_objB.I1_mm) Then
                Return False
            End If
            If (p_objA.I2_mm <> p_objB.I2_mm) Then
                Return False
            End If
            If (p_objA.I3_mm <> p_objB.I3_mm) Then
                Return False
            End If
            If (p_objA.I4_mm <> p_objB.I4_mm) Then
                Return False
            End If
            If (p_objA.I5_mm <> p_objB.I5_mm) Then
                Return False
            End If
            If (p_objA.I6_mm <> p_objB.I6_mm) Then
                Return False
            End If
            ' Integer fields follow the same early-exit pattern as the others.
            If (p_objA.Stuetzenanzahl <> p_objB.Stuetzenanzahl) Then
                Return False
            End If
            If (p_objA.Schnitte <> p_objB.Schnitte) Then
                Return False
            End If
            If (p_objA.MinH <> p_objB.MinH) Then
                Return False
            End If
            If (p_objA.MaxH <> p_objB.MaxH) Then
                Return False
            End If
            ' Reached only when the base part and every field of this class match.
            Return True
        End Function

        ''' <summary>
        ''' Inside this Shared operator, Equals with two Stuetzen arguments binds to the Shared
        ''' overload above, so the null and reference checks apply here too: two Nothing operands
        ''' give True.
        ''' </summary>
        Public Overloads Shared Operator =(ByVal p_objA As Stuetzen, ByVal p_objB As Stuetzen) As Boolean
            Return Equals(p_objA, p_objB)
        End Operator

        ''' <summary>
        ''' Defined as the exact negation of =, so the two operators can never both be True or both
        ''' be False for the same pair.
        ''' </summary>
        Public Overloads Shared Operator <>(ByVal p_objA As Stuetzen, ByVal p_objB As Stuetzen) As Boolean
            Return Not Equals(p_objA, p_objB)
        End Operator

#End Region

    End Class
End Namespace
