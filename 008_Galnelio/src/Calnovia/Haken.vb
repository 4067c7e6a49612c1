' Fills a hook's measures, screw data, nested type and static-value table from an XML element, on
' top of what the base hook reads. ReadXml walks the element's child nodes and hands each child
' element to ReadXmlSelect. ReadXmlSelect matches the child's name to one field or nested reader,
' or passes unknown names to the base class. The reader's position is the shared state: each
' handler must leave it just after the element it read, so the loop in ReadXml continues at the
' next sibling.
Imports System.Xml
Imports Galnelio.Statik

Namespace Calnovia
    Namespace Artikel
        Partial Public Class Haken
            Inherits Galnelio.Artikel.Haken

#Region "Eigenschaften"
            ''' <summary>
            ''' Holds only the table from the last StatikWerteTabelle element read, because each
            ''' such element replaces it with a new instance.
            ''' </summary>
            Private m_StatikWerteTabelle As StatikWerteTabelle
            Private m_GestellsystemArt As Galnelio.Typ.GestellsystemArt
            Private m_Hakenbreite_mm As Double
            Private m_Dicke_t_mm As Double
            Private m_Schenkel1_mm As Double
            Private m_Schenkel2Min_mm As Double
            Private m_Schenkel2Max_mm As Double
            Private m_Schenkel3_mm As Double
            Private m_Schenkel4Min_mm As Double
            Private m_Schenkel4Max_mm As Double
            Private m_Fussplatte_mm As Double
            Private m_E1_mm As Double
            Private m_E2_mm As Double
            Private m_Schraubenanzahl_stueck As Integer
            Private m_Neigung_grad As Double
            Private m_FussplatteGeschw As Boolean
            Private m_Lloch_mm As Double
            Private m_ElochAussen_mm As Double
            Private m_Schnitt1EInnen_mm As Double
            Private m_Schnitt1EAussen_mm As Double

            Private m_KlickTopVariante As Variante
            Private m_KlickTopArtikelnummer As String

            Private m_Trapzeblechhalter_a_mm As Double
            Private m_Trapzeblechhalter_b_mm As Double
            Private m_Trapzeblechhalter_c_mm As Double
            Private m_Trapzeblechhalter_d_mm As Double

            Private m_Wellenraster_cm As Double
            ''' <summary>
            ''' These two are Decimal and are read with CDecOrDefault, while the other measures are
            ''' Double.
            ''' </summary>
            Private m_SchraubenDurchmesser_mm As Decimal
            Private m_SchraubenLaenge_mm As Decimal
#End Region

            ''' <summary>
            ''' Reads this hook from its own element. The reader must sit on that element's start
            ''' tag and is left after its end tag. Any exception stops the read and is passed on to
            ''' the caller, and fields set before it keep their values.
            ''' </summary>
            Public Overrides Sub ReadXml(ByVal p_reader As XmlReader)
                Dim tag As String
                Try
                    ' A self-closing element has no children and no end tag, so ReadElementString
                    ' consumes it and every field keeps its value.
                    If p_reader.IsEmptyElement Then
                        p_reader.ReadElementString()
                        Return
                    End If
                    ' The name is kept to recognise this element's own end tag, and
                    ' ReadStartElement then moves onto the first child node.
                    tag = p_reader.Name
                    p_reader.ReadStartElement(tag)
                    Do Until (p_reader.Name = tag And p_reader.NodeType = XmlNodeType.EndElement)
                        If p_reader.NodeType = XmlNodeType.Element Then
                            ' An element that no Case handles is skipped whole, so an
                            ' unknown tag does not stop the loop.
                            If Not ReadXmlSelect(p_reader) Then
                                p_reader.Skip()
                            End If
                        Else
                            ' Whitespace, comments and text between children are stepped over one
                            ' node at a time. If the stream ends first, the method returns without
                            ' ReadEndElement and without an exception.
                            If (p_reader.Read = False) Then Return
                        End If
                    Loop
                    ' Consumes the end tag so that the caller's reader stands on the following
                    ' node, as each nested read inside ReadXmlSelect requires.
                    p_reader.ReadEndElement()
                Catch ex As Exception
                    Throw
                End Try
            End Sub

            ''' <summary>
            ''' Handles one child element by its name and returns True when it consumed it. Every
            ''' Case must leave the reader after that element's end tag, because ReadXml tests the
            ''' next node straight afterwards. A repeated element overwrites the value read before
            ''' it.
            ''' </summary>
            Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
                Select Case p_reader.Name
                ' Element1 is read by this class's ReadXml into this same instance, so its
                ' children fill the same fields and can override values read earlier.
                Case "Element1"
                    Me.ReadXml(p_reader)
                Case "Element2"
                    ' Element2 is handed whole to the base class's ReadXml, which reads it into
                    ' this instance.
                    MyBase.ReadXml(p_reader)
                Case "GestellsystemArt"
                    ' A fresh instance replaces any earlier one and then reads its own subtree,
                    ' starting from the start tag.
                    m_GestellsystemArt = New Galnelio.Typ.GestellsystemArt()
                    m_GestellsystemArt.ReadXml(p_reader)
                Case "Hakenbreite_mm"
                    ' ReadElementString returns the element's text and moves past its end tag. It
                    ' throws if the element holds child elements, and that exception ends the
                    ' whole read.
                    m_Hakenbreite_mm = CDblOrDefault(p_reader.ReadElementString(), 0.0)
                Case "Dicke_t_mm"
                    m_Dicke_t_mm = CDblOrDefault(p_reader.ReadElementString(), 0.0)
                Case "Schenkel1_mm"
                    m_Schenkel1_mm = CDblOrDefault(p_reader.ReadElementString(), 0.0)
                Case "Schenkel2Min_mm"
                    m_Schenkel2Min_mm = CDblOrDefault(p_reader.ReadElementString(), 0.0)
                Case "Schenkel2Max_mm"
                    m_Schenkel2Max_mm = CDblOrDefault(p_reader.ReadElementString(), 0.0)
                Case "Schenkel3_mm"
                    m_Schenkel3_mm = CDblOrDefault(p_reader.ReadElementString(), 0.0)
                Case "Schenkel4Min_mm"
                    m_Schenkel4Min_mm = CDblOrDefault(p_reader.ReadElementString(), 0.0)
                Case "Schenkel4Max_mm"
                    m_Schenkel4Max_mm = CDblOrDefault(p_reader.ReadElementString(), 0.0)
                Case "Fussplatte_mm"
                    m_Fussplatte_mm = CDblOrDefault(p_reader.ReadElementString(), 0.0)
                Case "E1_mm"
                    m_E1_mm = CDblOrDefault(p_reader.ReadElementString(), 0.0)
                Case "E2_mm"
                    m_E2_mm = CDblOrDefault(p_reader.ReadElementString(), 0.0)
                Case "Schraubenanzahl_stueck"
                    m_Schraubenanzahl_stueck = CIntOrDefault(p_reader.ReadElementString(), 0)
                Case "Neigung_grad"
                    m_Neigung_grad = CDblOrDefault(p_reader.ReadElementString(), 0.0)
                Case "FussplatteGeschw"
                    m_FussplatteGeschw = CBoolOrDefault(p_reader.ReadElementString(), False)
                Case "Lloch_mm"
                    m_Lloch_mm = CDblOrDefault(p_reader.ReadElementString(), 0.0)
                Case "ElochAussen_mm"
                    m_ElochAussen_mm = CDblOrDefault(p_reader.ReadElementString(), 0.0)
                Case "Schnitt1EInnen_mm"
                    m_Schnitt1EInnen_mm = CDblOrDefault(p_reader.ReadElementString(), 0.0)
                Case "Schnitt1EAussen_mm"
                    m_Schnitt1EAussen_mm = CDblOrDefault(p_reader.ReadElementString(), 0.0)
                Case "KlickTopVariante"
                    ' Enum.Parse is case-sensitive and throws for empty text or a name that is no
                    ' Variante member. The exception then leaves ReadXml and ends the read, and later
                    ' elements are not read.
                    m_KlickTopVariante = CType([Enum].Parse(GetType(Variante), p_reader.ReadElementString()), Variante)
                Case "KlickTopArtikelnummer"
                    ' The text is stored as read, with no conversion or trimming.
                    m_KlickTopArtikelnummer = p_reader.ReadElementString()
                Case "Trapzeblechhalter_a_mm"
                    m_Trapzeblechhalter_a_mm = CDblOrDefault(p_reader.ReadElementString(), 0.0)
                Case "Trapzeblechhalter_b_mm"
                    m_Trapzeblechhalter_b_mm = CDblOrDefault(p_reader.ReadElementString(), 0.0)
                Case "Trapzeblechhalter_c_mm"
                    m_Trapzeblechhalter_c_mm = CDblOrDefault(p_reader.ReadElementString(), 0.0)
                Case "Trapzeblechhalter_d_mm"
                    m_Trapzeblechhalter_d_mm = CDblOrDefault(p_reader.ReadElementString(), 0.0)
                Case "Wellenraster_cm"
                    m_Wellenraster_cm = CDblOrDefault(p_reader.ReadElementString(), 0.0)
                Case "SchraubenDurchmesser_mm"
                    m_SchraubenDurchmesser_mm = CDecOrDefault(p_reader.ReadElementString(), 0D)
                Case "SchraubenLaenge_mm"
                    m_SchraubenLaenge_mm = CDecOrDefault(p_reader.ReadElementString(), 0D)
                Case "StatikWerteTabelle"
                    m_StatikWerteTabelle = New StatikWerteTabelle()
                    m_StatikWerteTabelle.ReadXml(p_reader)
                Case Else
                    ' Names not listed here go to the base class, and if it returns False, ReadXml
                    ' skips the element.
                    Return MyBase.ReadXmlSelect(p_reader)
                End Select
                ' All listed Cases fall through to here, so each of them counts as consumed.
                Return True
            End Function

        End Class
    End Namespace
End Namespace
