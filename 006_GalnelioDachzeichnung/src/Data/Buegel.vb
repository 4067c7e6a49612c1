Imports System.Xml.Serialization
Imports System.Xml
Imports System.Xml.Schema
Imports System.Drawing

Namespace Data

    ''' <summary>
    ''' Bündel Objekt auf der Zeichnung
    ''' </summary>
    Partial Public Class Buegel
        Inherits Item

        Private m_positionInCM As PointF
        Private m_BuegelSize As SizeF
        Private m_BuegelVariante As BuegelVariante


        Public Overrides Function GetSchema() As XmlSchema

            Return Nothing

        End Function

        ''' <summary>
        ''' Liest den Bügel ein
        ''' </summary>
        Public Overrides Sub ReadXml(ByVal p_reader As XmlReader)

            Dim elementName As String

            Try

                ' Das einlesen des Item-Grunddatensatzes überlässt man der Oberklasse
                If p_reader.IsEmptyElement Then

                    ' An empty element has no children, so it is consumed as a whole. Size and
                    ' variant keep their current values.
                    p_reader.ReadElementString()
                    Return
                End If

                elementName = p_reader.LocalName

                ' The element name is taken from the reader rather than fixed, so the bügel can be
                ' read under whatever tag the caller wrote.
                p_reader.ReadStartElement(elementName)

                ' Loops until the closing tag carrying the same name as the opening tag. Child
                ' elements may come in any order, and unknown ones are skipped.
                Do Until p_reader.LocalName = elementName And p_reader.NodeType = XmlNodeType.EndElement

                    If p_reader.NodeType = XmlNodeType.Element Then

                        ' Ist das erste Token der konkreten Datenklasse?
                        If Not Me.ReadXmlSelect(p_reader) Then

                            ' Nein, dann Wert überlesen
                            p_reader.ReadElementString()

                        End If

                    Else

                        ' Whitespace, text and comment nodes are stepped over. If Read returns
                        ' False the stream has ended, so the end tag is not read.
                        If Not p_reader.Read() Then

                            Return
                        End If

                    End If

                Loop

                ' Consumes the closing tag, so the caller's reader stands after this bügel.
                p_reader.ReadEndElement()


            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Diese Methode liest ein Token, welches zum Item gehört.
        ''' </summary>
        ''' <returns>true falls der Wert ausgewertet wurde, ansonsten false</returns>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean

            Dim LocalName As String

            LocalName = p_reader.LocalName

            ' These names must match the ones used in WriteXml, or saved values are silently
            ' ignored.
            Select Case LocalName

                Case My.Resources.Xml_BuegelSizeX

                    ' XmlConvert uses the invariant format, so "12.5" reads as 12.5 under any
                    ' regional setting.
                    m_BuegelSize.Width = XmlConvert.ToSingle(p_reader.ReadElementString())

                Case My.Resources.Xml_BuegelSizeY

                    m_BuegelSize.Height = XmlConvert.ToSingle(p_reader.ReadElementString())

                Case My.Resources.Xml_BuegelPruefung

                    ' Parsed by member name, so renaming a BuegelVariante member stops older files
                    ' from loading.
                    m_BuegelVariante = CType([Enum].Parse(GetType(BuegelVariante), p_reader.ReadElementString()), BuegelVariante)


                Case Else
                    ' Nicht Mein Einlesetoken
                    Return MyBase.ReadXmlSelect(p_reader)

            End Select


            ' True tells ReadXml the element was consumed, so it must not skip it again.
            Return True

        End Function

        Public Overrides Sub WriteXml(p_writer As XmlWriter)

            ' Base data is written first. Reading does not depend on this order because
            ' ReadXmlSelect dispatches by name.
            MyBase.WriteXml(p_writer)
            p_writer.WriteElementString(My.Resources.Xml_BuegelSizeX, XmlConvert.ToString(Me.BuegelSize.Width))
            p_writer.WriteElementString(My.Resources.Xml_BuegelSizeY, XmlConvert.ToString(Me.BuegelSize.Height))
            p_writer.WriteElementString(My.Resources.Xml_BuegelPruefung, Galnelio.Helper.[Enum].getEnumName(GetType(BuegelVariante), m_BuegelVariante))

        End Sub

        ''' <summary>
        ''' Position auf Zeichnung in CM
        ''' </summary>
        Public Shadows Property PositionInCM As PointF
            Get
                Return m_positionInCM
            End Get
            Set(ByVal value As PointF)
                m_positionInCM = value
            End Set
        End Property

        ''' <summary>
        ''' In mm. Immer XWerte größer als YWerte.
        ''' </summary>
        Public Property BuegelSize As SizeF
            Get
                Return m_BuegelSize
            End Get
            Set(ByVal value As SizeF)
                m_BuegelSize = value
            End Set
        End Property

        ''' <summary>
        ''' Es sollte die Variante angeklickt werden
        ''' </summary>
        Public Property BuegelVariante As BuegelVariante
            Get
                Return m_BuegelVariante
            End Get
            Set(ByVal value As BuegelVariante)
                m_BuegelVariante = value
            End Set
        End Property

        ''' <summary>
        ''' In m
        ''' </summary>
        Public ReadOnly Property BuegelLaenge_m As Decimal
            Get
                ' X-Werte sollten  größer sein als Y-Werte
                Return Math.Max(Me.getAbmessungen_mm.Height, Me.getAbmessungen_mm.Width) * 0.001
            End Get
        End Property

        ''' <summary>
        ''' In m
        ''' </summary>
        Public ReadOnly Property BuegelBreite_m As Decimal
            Get
                ' X-Werte sollten  größer sein als Y-Werte
                Return Math.Min(Me.getAbmessungen_mm.Height, Me.getAbmessungen_mm.Width) * 0.001
            End Get
        End Property

        ''' <summary>
        ''' Standardkonstruktor
        ''' </summary>
        Public Sub New()
            MyBase.New()

        End Sub

        ''' <summary>
        ''' Copy of p_Buegel.
        ''' </summary>
        Public Sub New(ByVal p_Buegel As Buegel)
            MyBase.New(p_Buegel)
            m_positionInCM = p_Buegel.m_positionInCM
            m_BuegelSize = p_Buegel.m_BuegelSize
            m_BuegelVariante = p_Buegel.m_BuegelVariante
        End Sub

        ''' <summary>
        ''' Sehr leicht es fest zustellen, wenn die Objekttypen nicht stimmen. Somit können wir spielend auf  den Quelldatentyp casten.
        ''' </summary>
        Public Overrides Function Equals(ByVal p_Obj As Object) As Boolean

            Return Buegel.Equals(Me, p_Obj)

        End Function

        Public Overloads Shared Function Equals(ByVal objA As Object, ByVal objB As Object) As Boolean

            Dim castObjA As Buegel
            Dim castObjB As Buegel

            Dim punktA As PointF
            Dim abmessungA As SizeF

            ' Base data is compared first, and any difference there makes the objects unequal.
            If Item.Equals(objA, objB) = False Then

                Return False
            End If

            If TypeOf objA Is Buegel = False OrElse TypeOf objB Is Buegel = False Then

                Return True

            End If

            castObjA = DirectCast(objA, Buegel)

            castObjB = DirectCast(objB, Buegel)

            punktA = castObjA.PositionInCM

            ' Exact float comparison with no tolerance.
            If punktA.Equals(castObjB.PositionInCM) = False Then

                Return False

            End If

            abmessungA = castObjA.BuegelSize

            If abmessungA.Equals(castObjB.BuegelSize) = False Then

                Return False

            End If

            If castObjA.BuegelVariante <> castObjB.BuegelVariante Then

                Return False

            End If

            Return True

        End Function

        Public Overloads Shared Operator =(ByVal p_objA As Buegel, ByVal p_objB As Buegel) As Boolean

            ' Both operators go through the shared Equals so that = and <> always give opposite
            ' results.
            Return Buegel.Equals(p_objA, p_objB)

        End Operator

        Public Overloads Shared Operator <>(ByVal p_objA As Buegel, ByVal p_objB As Buegel) As Boolean

            Return Not Buegel.Equals(p_objA, p_objB)

        End Operator

        ''' <summary>
        ''' Die Hash ist in diesem Fall nicht überschrieben, da wir keine Verwendung hierfür haben
        ''' und nur der Standardvergleich von MS ausreicht.
        ''' </summary>
        Public Overrides Function Clone() As Object

            Return New Buegel(Me)

        End Function

    End Class

End Namespace
