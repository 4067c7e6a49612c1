' Extends the base support article with two grid spacings in millimetres, one within a module row
' and one from row to row, and carries them through XML round trips, copying and equality. ReadXml
' walks the child elements of the current element and hands each one to ReadXmlSelect, which
' claims the two spacing elements and passes all others to the base class. WriteXml emits the base
' content first and then appends the same two element names. The copy constructor and the equality
' operators both cover the two fields on top of the base state.
Imports Galnelio.Lizenz

Namespace SelraRio.Artikel
    Public Class Stuetze
        Inherits PVscout.Artikel.Stuetzen


        ''' <summary>
        ''' serialisierter Wert für Rastermaße der Standart
        ''' </summary>
        Dim m_RastermasseInnerhalbEinerModulreihe_mm As Double

        ''' <summary>
        ''' serialisierter Wert für Rastermaße Reihe zu Reihe
        ''' </summary>
        Dim m_RastermassVonReiheZuReihe_mm As Double


        Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)

            Try
                ' A self-closing element has no children, so it is consumed whole and both
                ' spacings keep their current values.
                If p_reader.IsEmptyElement Then
                    p_reader.ReadElementString()
                    Return
                End If

                Dim l_name As String = p_reader.LocalName

                p_reader.ReadStartElement(l_name)

                ' Loops until the end tag whose local name matches the opening tag. Elements that
                ' no reader claims are skipped together with their subtree, and any other node is
                ' stepped over.
                While Not (p_reader.LocalName = l_name And p_reader.NodeType = Xml.XmlNodeType.EndElement)

                    If p_reader.NodeType = Xml.XmlNodeType.Element Then
                        If Not ReadXmlSelect(p_reader) Then
                            p_reader.Skip()
                        End If
                    Else
                        ' Read returns False at the end of the input, so a truncated document
                        ' leaves the loop without an end tag being consumed.
                        If Not p_reader.Read() Then
                            Return
                        End If
                    End If

                End While

                p_reader.ReadEndElement()

            Catch ex As Exception
                Throw
            End Try

        End Sub
        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Dim l_name As String

            l_name = p_reader.LocalName

            ' A nested Unterkonstruktion element is read into this same object, so its children
            ' fill these fields as if they were direct children.
            If l_name = "Unterkonstruktion" Then
                ReadXml(p_reader)
                Return True
            End If

            If l_name = "Rastermass_mm" Then
                ' The element text is parsed through the helper, with 0 passed as its second
                ' argument.
                m_RastermasseInnerhalbEinerModulreihe_mm = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Return True
            End If

            If l_name = "RastermassVonReiheZuReihe_mm" Then
                m_RastermassVonReiheZuReihe_mm = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString(), 0)
                Return True
            End If

            Return MyBase.ReadXmlSelect(p_reader)

        End Function
        Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
            ' Base content is written first. The element names below must stay identical to those
            ' matched in ReadXmlSelect, or the values are lost on reload.
            MyBase.WriteXml(p_writer)

            p_writer.WriteElementString("Rastermass_mm", System.Xml.XmlConvert.ToString(m_RastermasseInnerhalbEinerModulreihe_mm))
            p_writer.WriteElementString("RastermassVonReiheZuReihe_mm", System.Xml.XmlConvert.ToString(m_RastermassVonReiheZuReihe_mm))

        End Sub


        Public Sub New()
            MyBase.New()


        End Sub
        Public Sub New(ByVal p_Stuetze As Stuetze)
            MyBase.New(p_Stuetze)
            m_RastermasseInnerhalbEinerModulreihe_mm = p_Stuetze.m_RastermasseInnerhalbEinerModulreihe_mm
            m_RastermassVonReiheZuReihe_mm = p_Stuetze.m_RastermassVonReiheZuReihe_mm

        End Sub
        ''' <summary>
        ''' Only the base state is taken over, so both spacings stay at 0.
        ''' </summary>
        Public Sub New(ByVal p_Base As PVscout.Artikel.Stuetzen)
            MyBase.New(p_Base)

        End Sub



        ''' <summary>
        ''' Liefert oder bestimmt das Rastermaß der Stütze in Modulreihen
        ''' </summary>
        Public Property RastermassInnnerhalbEinerModulreihe_mm() As Double
            Get
                Return m_RastermasseInnerhalbEinerModulreihe_mm
            End Get
            Set(ByVal value As Double)
                m_RastermasseInnerhalbEinerModulreihe_mm = value
            End Set
        End Property


        ''' <summary>
        ''' Liefert oder bestimmt das Rastermaß der Stütze bei versetzter Anordnung (von Reihe zu Reihe)
        ''' </summary>
        Public Property RastermassVonReiheZuReihe_mm() As Double
            Get
                Return m_RastermassVonReiheZuReihe_mm
            End Get
            Set(ByVal value As Double)
                m_RastermassVonReiheZuReihe_mm = value
            End Set
        End Property

        Public Overrides Function Copy() As Object
            ' Goes through the copy constructor so that both spacings are carried over.
            Return New Stuetze(Me)
        End Function

        Overloads Function Equals(ByVal p_obj As Stuetze) As Boolean
            Return (Me = p_obj)
        End Function

        Overloads Shared Function Equals(ByVal p_objA As Stuetze, ByVal p_objB As Stuetze) As Boolean
            ' Casting to the base type selects the base class's inequality operator, not this
            ' class's, which would call back into this method without end.
            If CType(p_objA, PVscout.Artikel.Stuetzen) <> CType(p_objB, PVscout.Artikel.Stuetzen) Then
                Return False
            End If

            ' When exactly one side is Nothing, the result depends on the base comparison alone.
            If p_objA IsNot Nothing AndAlso p_objB IsNot Nothing Then
                ' The values are compared with exact inequality, so 1000.0 and 1000.0000001 count
                ' as different.
                If p_objA.m_RastermasseInnerhalbEinerModulreihe_mm <> p_objB.m_RastermasseInnerhalbEinerModulreihe_mm Then
                    Return False
                End If
                If p_objA.m_RastermassVonReiheZuReihe_mm <> p_objB.m_RastermassVonReiheZuReihe_mm Then
                    Return False
                End If
            End If

            Return True
        End Function

        Public Shared Operator =(ByVal p_objA As Stuetze, ByVal p_objB As Stuetze) As Boolean
            Return Stuetze.Equals(p_objA, p_objB)

        End Operator

        Public Shared Operator <>(ByVal p_objA As Stuetze, ByVal p_objB As Stuetze) As Boolean
            Return Not (p_objA = p_objB)
        End Operator


    End Class


End Namespace
