' Schiene is a rail article built on the base article. It adds a set flag, a GestellsystemArt, a
' SchienenArt and cross-section and weight values, and it returns the base description as its
' carrier-profile name. ReadXml walks the children of its own element and hands each one to
' ReadXmlSelect, which fills the matching field or passes the element on to the base article.
' WriteXml emits the same element names, so a rail it writes reads back into the same field
' values. Equality checks the base article first and then every serialized field, and Copy goes
' through the copy constructor.
Imports System.Xml
Imports Galnelio.Helper
Imports Galnelio.Typ
Namespace PVscout.Artikel
    Public Class Schiene
        Inherits Galnelio.Artikel.Artikel
        Implements PVscout.Interfaces.ITraegerprofil

        Private m_istEinSet As Boolean
        ''' <summary>
        ''' Reference-typed, like m_SchienenArt: it stays Nothing until set or read from XML, and
        ''' while it is Nothing WriteXml leaves its element out.
        ''' </summary>
        Private m_GestellsystemArt As GestellsystemArt
        Private m_SchienenArt As SchienenArt
        ''' <summary>
        ''' These doubles and m_istEinSet are always written, read by name and compared; each is 0
        ''' (False for the flag) until set or read.
        ''' </summary>
        Private m_A_mm2 As Double
        Private m_Wy_cm3 As Double
        Private m_Wz_cm3 As Double
        Private m_Iy_cm4 As Double
        Private m_Iz_cm4 As Double
        Private m_B_mm As Double
        Private m_H_mm As Double
        Private m_G_kgProM As Double

#Region "Interfaces/Base-Functions"
        ''' <summary>
        ''' The profile name is Beschreibung1 of the base article, so it changes whenever that
        ''' description changes.
        ''' </summary>
        Public Function getTraegerprofillName() As String Implements Interfaces.ITraegerprofil.getTraegerprofillName
            Return MyBase.getBeschreibung1()
        End Function

        Public Overrides Sub ReadXml(ByVal p_reader As XmlReader)
            Try
                ' An empty element such as <Schiene/> has no children: it is consumed and every
                ' field keeps its current value.
                If p_reader.IsEmptyElement Then
                    p_reader.ReadElementString()
                    Return
                End If

                ' The element's own name is kept so the loop stops at its matching end tag,
                ' whatever the caller named the element.
                Dim tempstring As String = p_reader.LocalName
                p_reader.ReadStartElement(tempstring)

                ' ReadXmlSelect must leave the reader past any element it reports as handled, or
                ' the loop would meet it again; unhandled elements are skipped whole, and text,
                ' whitespace or comment nodes are stepped over one at a time.
                Do While Not (p_reader.LocalName = tempstring And p_reader.NodeType = XmlNodeType.EndElement)
                    If p_reader.NodeType = XmlNodeType.Element Then
                        If Not Me.ReadXmlSelect(p_reader) Then
                            p_reader.Skip()
                        End If
                    ElseIf Not p_reader.Read() Then
                        ' If the input ends before the closing tag, reading stops here without
                        ' ReadEndElement and without raising an error.
                        Return
                    End If
                Loop
                ' Consuming the closing tag leaves the reader on the node after this rail, where
                ' the caller's own loop expects it.
                p_reader.ReadEndElement()

            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' True means the current element was consumed here or by the base; a False from the base
        ''' makes ReadXml skip the element.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
            Dim temp As String = p_reader.LocalName

            Select Case temp
                Case "Artikel"
                    ' A nested Artikel element holds the base article's own data and goes through
                    ' the base ReadXml, not the base ReadXmlSelect.
                    MyBase.ReadXml(p_reader)
                    Return True

                Case "istEinSet"
                    Me.m_istEinSet = XML.XMLStringToBoolean(p_reader.ReadElementString, False)
                    Return True

                Case "GestellsystemArt"
                    ' A fresh instance is created before reading, so an object that a copy may
                    ' share is replaced rather than overwritten in place.
                    Me.m_GestellsystemArt = New GestellsystemArt
                    Me.m_GestellsystemArt.ReadXml(p_reader)
                    Return True

                Case "SchienenArt"
                    Me.m_SchienenArt = New SchienenArt
                    Me.m_SchienenArt.ReadXml(p_reader)
                    Return True

                Case "A_mm2"
                    Me.m_A_mm2 = XML.XMLStringToDouble(p_reader.ReadElementString, 0)
                    Return True

                Case "Wy_cm3"
                    Me.m_Wy_cm3 = XML.XMLStringToDouble(p_reader.ReadElementString, 0)
                    Return True

                Case "Wz_cm3"
                    Me.m_Wz_cm3 = XML.XMLStringToDouble(p_reader.ReadElementString, 0)
                    Return True

                Case "Iy_cm4"
                    Me.m_Iy_cm4 = XML.XMLStringToDouble(p_reader.ReadElementString, 0)
                    Return True

                Case "Iz_cm4"
                    Me.m_Iz_cm4 = XML.XMLStringToDouble(p_reader.ReadElementString, 0)
                    Return True

                Case "B_mm"
                    Me.m_B_mm = XML.XMLStringToDouble(p_reader.ReadElementString, 0)
                    Return True

                Case "H_mm"
                    Me.m_H_mm = XML.XMLStringToDouble(p_reader.ReadElementString, 0)
                    Return True

                Case "G_kgProM"
                    Me.m_G_kgProM = XML.XMLStringToDouble(p_reader.ReadElementString, 0)
                    Return True

                Case Else
                    ' Names not handled here go to the base, so base fields may also appear
                    ' directly as children of the rail element.
                    Return (MyBase.ReadXmlSelect(p_reader))
            End Select
        End Function

        ''' <summary>
        ''' The base article is written first with the same writer, followed by the rail fields in a
        ''' fixed order; reading does not depend on that order because ReadXmlSelect dispatches by
        ''' element name.
        ''' </summary>
        Public Overrides Sub WriteXml(ByVal writer As XmlWriter)

            'Artikel
            MyBase.WriteXml(writer)

            'istEinSet
            writer.WriteElementString("istEinSet", XmlConvert.ToString(Me.m_istEinSet))

            'GestellsystemArt
            If Me.m_GestellsystemArt IsNot Nothing Then
                ' The wrapper element is written here and the object writes only its content; when
                ' reading, the object's ReadXml is called while the reader is still on this
                ' wrapper.
                writer.WriteStartElement("GestellsystemArt")
                Me.m_GestellsystemArt.WriteXml(writer)
                writer.WriteEndElement()

            End If
            'SchienenArt
            If Me.m_SchienenArt IsNot Nothing Then
                writer.WriteStartElement("SchienenArt")
                Me.m_SchienenArt.WriteXml(writer)
                writer.WriteEndElement()

            End If


            ' XmlConvert formats doubles independently of the machine's culture, so 12.5 is always
            ' written as 12.5 and never as 12,5.
            writer.WriteElementString("A_mm2", XmlConvert.ToString(Me.m_A_mm2))

            writer.WriteElementString("Wy_cm3", XmlConvert.ToString(Me.m_Wy_cm3))

            writer.WriteElementString("Wz_cm3", XmlConvert.ToString(Me.m_Wz_cm3))

            writer.WriteElementString("Iy_cm4", XmlConvert.ToString(Me.m_Iy_cm4))

            writer.WriteElementString("Iz_cm4", XmlConvert.ToString(Me.m_Iz_cm4))

            writer.WriteElementString("B_mm", XmlConvert.ToString(Me.m_B_mm))

            writer.WriteElementString("H_mm", XmlConvert.ToString(Me.m_H_mm))

            writer.WriteElementString("G_kgProM", XmlConvert.ToString(Me.m_G_kgProM))
        End Sub

        Sub New()

            MyBase.New()

        End Sub

        Sub New(ByVal p_Schiene As Schiene)

            'Kopiere alle Eigenschaften ausser Setitems
            MyBase.New(p_Schiene)

            ' GestellsystemArt and SchienenArt are assigned by reference, so the copy shares those
            ' objects with p_Schiene, while the flag and doubles are copied by value; Groesse, Typ
            ' and the other auto-properties further down are not copied.
            Me.istEinSet = p_Schiene.istEinSet
            Me.GestellsystemArt = p_Schiene.GestellsystemArt
            Me.SchienenArt = p_Schiene.SchienenArt
            Me.A_mm2 = p_Schiene.A_mm2
            Me.Wy_cm3 = p_Schiene.Wy_cm3
            Me.Wz_cm3 = p_Schiene.Wz_cm3
            Me.Iy_cm4 = p_Schiene.Iy_cm4
            Me.Iz_cm4 = p_Schiene.Iz_cm4
            Me.B_mm = p_Schiene.B_mm
            Me.H_mm = p_Schiene.H_mm
            Me.G_kgProM = p_Schiene.G_kgProM
        End Sub

        ''' <summary>
        ''' Base fields come from p_Base through the base copy constructor; the remaining arguments
        ''' are stored as given, with no range or Nothing check.
        ''' </summary>
        Sub New(ByVal p_Base As Galnelio.Artikel.Artikel, _
                ByVal p_istEinSet As Boolean, _
                ByVal p_GestellsystemArt As GestellsystemArt, _
                ByVal p_SchienenArt As SchienenArt, _
                ByVal p_A_mm2 As Double, _
                ByVal p_Wy_cm3 As Double, _
                ByVal p_Wz_cm3 As Double, _
                ByVal p_Iy_cm4 As Double, _
                ByVal p_Iz_cm4 As Double, _
                ByVal p_B_mm As Double, _
                ByVal p_H_mm As Double, _
                ByVal p_G_kgProM As Double)

            MyBase.New(p_Base)

            Me.istEinSet = p_istEinSet
            Me.GestellsystemArt = p_GestellsystemArt
            Me.SchienenArt = p_SchienenArt
            Me.A_mm2 = p_A_mm2

            Me.Wy_cm3 = p_Wy_cm3
            Me.Wz_cm3 = p_Wz_cm3
            Me.Iy_cm4 = p_Iy_cm4
            Me.Iz_cm4 = p_Iz_cm4
            Me.B_mm = p_B_mm
            Me.H_mm = p_H_mm
            Me.G_kgProM = p_G_kgProM

        End Sub

        ''' <summary>
        ''' Because the copy constructor shares the two reference fields, the returned rail shares
        ''' its GestellsystemArt and SchienenArt with this one.
        ''' </summary>
        Public Overrides Function Copy() As Object
            Return New Schiene(Me)
        End Function

        ''' <summary>
        ''' This overloads rather than overrides Object.Equals, so a call whose argument is typed as
        ''' Object does not reach it.
        ''' </summary>
        Public Overloads Function Equals(ByVal p_obj As Schiene) As Boolean
            Return Schiene.Equals(Me, p_obj)
        End Function

        Public Overloads Shared Function Equals(ByVal p_objA As Schiene, ByVal p_objB As Schiene) As Boolean
            ' Base article fields are compared first through the Artikel inequality operator. Two
            ' Nothing arguments are equal, and one Nothing argument is unequal to any rail.
            If p_objA Is Nothing OrElse p_objB Is Nothing Then Return p_objA Is p_objB
            ' The cast to Artikel makes the compiler pick the base article's <> operator instead
            ' of Schiene's own, which would call back into this method.
            If (CType(p_objA, Galnelio.Artikel.Artikel) <> CType(p_objB, Galnelio.Artikel.Artikel)) Then Return False
            If (p_objA.istEinSet <> p_objB.istEinSet) Then Return False
            ' GestellsystemArt is compared with its own <> operator, SchienenArt with its shared
            ' Equals; how each treats Nothing is up to those types.
            If (p_objA.GestellsystemArt <> p_objB.GestellsystemArt) Then Return False
            If Not Galnelio.Typ.SchienenArt.Equals(p_objA.SchienenArt, p_objB.SchienenArt) Then Return False
            ' Doubles are compared exactly: a value computed as 0.1 + 0.2 differs from a stored
            ' 0.3 in the last bit and makes two rails unequal.
            If (p_objA.A_mm2 <> p_objB.A_mm2) Then Return False
            If (p_objA.Wy_cm3 <> p_objB.Wy_cm3) Then Return False
            If (p_objA.Wz_cm3 <> p_objB.Wz_cm3) Then Return False

            If (p_objA.Iy_cm4 <> p_objB.Iy_cm4) Then Return False
            If (p_objA.Iz_cm4 <> p_objB.Iz_cm4) Then Return False

            If (p_objA.B_mm <> p_objB.B_mm) Then Return False
            If (p_objA.H_mm <> p_objB.H_mm) Then Return False
            If (p_objA.G_kgProM <> p_objB.G_kgProM) Then Return False

            Return True
        End Function

        ''' <summary>
        ''' Since Equals handles Nothing first, r = Nothing is True only when r is Nothing, and no
        ''' NullReferenceException arises.
        ''' </summary>
        Public Shared Operator =(ByVal p_objA As Schiene, ByVal p_objB As Schiene) As Boolean
            Return Schiene.Equals(p_objA, p_objB)
        End Operator

        Public Shared Operator <>(ByVal p_objA As Schiene, ByVal p_objB As Schiene) As Boolean
            Return Not Schiene.Equals(p_objA, p_objB)
        End Operator

#End Region

        Public Property istEinSet() As Boolean
            Get
                Return (m_istEinSet)
            End Get
            Set(ByVal value As Boolean)
                m_istEinSet = value
            End Set
        End Property


        Public Property GestellsystemArt() As GestellsystemArt
            Get
                Return (m_GestellsystemArt)
            End Get
            Set(ByVal value As GestellsystemArt)
                m_GestellsystemArt = value
            End Set
        End Property

        Public Property SchienenArt() As SchienenArt
            Get
                Return (m_SchienenArt)
            End Get
            Set(ByVal value As SchienenArt)
                m_SchienenArt = value
            End Set
        End Property

        Public Property A_mm2() As Double
            Get
                Return (m_A_mm2)
            End Get
            Set(ByVal value As Double)
                m_A_mm2 = value
            End Set
        End Property

        Public Property Wy_cm3() As Double
            Get
                Return (m_Wy_cm3)
            End Get
            Set(ByVal value As Double)
                m_Wy_cm3 = value
            End Set
        End Property

        Public Property Wz_cm3() As Double
            Get
                Return (m_Wz_cm3)
            End Get
            Set(ByVal value As Double)
                m_Wz_cm3 = value
            End Set
        End Property

        Public Property Iy_cm4() As Double
            Get
                Return (m_Iy_cm4)
            End Get
            Set(ByVal value As Double)
                m_Iy_cm4 = value
            End Set
        End Property

        Public Property Iz_cm4() As Double
            Get
                Return (m_Iz_cm4)
            End Get
            Set(ByVal value As Double)
                m_Iz_cm4 = value
            End Set
        End Property

        Public Property B_mm() As Double
            Get
                Return (m_B_mm)
            End Get
            Set(ByVal value As Double)
                m_B_mm = value
            End Set
        End Property

        Public Property H_mm() As Double
            Get
                Return (m_H_mm)
            End Get
            Set(ByVal value As Double)
                m_H_mm = value
            End Set
        End Property

        Public Property G_kgProM() As Double
            Get
                Return (m_G_kgProM)
            End Get
            Set(ByVal value As Double)
                m_G_kgProM = value
            End Set
        End Property

        ' Aus den Aufrufern (Übernahme einer Calnovia-Schiene): Stammdaten der Schiene.
        Public Property Groesse As String
        ''' <summary>
        ''' Like Groesse above and the properties below, these auto-properties are not written by
        ''' WriteXml, read by ReadXmlSelect, compared by Equals or copied by the copy constructor,
        ''' so a round trip or Copy drops them.
        ''' </summary>
        Public Property Typ As String
        Public Property Material As String
        Public Property Gewicht_kg As Double
        Public Property Laenge_mm As Double

        ' Aus den Aufrufern: Breite und Höhe des Querschnitts in mm (B_mm, H_mm).
        Public Property Breite_mm As Double
            Get
                ' Breite_mm and B_mm share one field, so a width set through either is serialized
                ' as B_mm and counted by Equals; Hoehe_mm does the same with H_mm.
                Return Me.B_mm
            End Get
            Set(ByVal value As Double)
                Me.B_mm = value
            End Set
        End Property

        Public Property Hoehe_mm As Double
            Get
                Return Me.H_mm
            End Get
            Set(ByVal value As Double)
                Me.H_mm = value
            End Set
        End Property

        ' Aus den Aufrufern (Übernahme einer RALLATIX-Schiene): weitere Stammdaten.
        Public Property Materialnummer As String
        ''' <summary>
        ''' These weights have their own storage and are independent of G_kgProM and Gewicht_kg;
        ''' setting one leaves the others unchanged.
        ''' </summary>
        Public Property Bruttogewicht_in_kg As Double
        Public Property Nettogewicht_in_kg As Double
        Public Property Masseinheit As String
        Public Property Artikeltyp As String
        Public Property ProfilTyp As String
        ''' <summary>
        ''' Typed as Object, so any value can be stored here and readers must cast it to the type
        ''' they expect.
        ''' </summary>
        Public Property Schienentyp As Object

    End Class

End Namespace
