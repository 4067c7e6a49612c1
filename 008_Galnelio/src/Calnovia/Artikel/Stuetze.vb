' Extends the imported Stuetzen support. XML reading walks the child elements and hands each one
' to ReadXmlSelect, which reads a nested Artikel element into this instance and passes every other
' element to the base class. Writing, copying through the copy constructor and equality all rely
' on the base type, so only data held by Stuetzen takes part in them.
Imports System.Xml
Imports PVscout.Artikel

Imports Galnelio.CAD.Artikel

Namespace Calnovia.Artikel

    Public Class Stuetze
        Inherits Stuetzen

#Region "ReadWriteXml"

        Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
            Try
                If p_reader.IsEmptyElement Then
                    p_reader.ReadElementString()
                    Exit Sub
                End If
                Dim str_element As String = p_reader.LocalName

                p_reader.ReadStartElement(str_element)

                While True
                    ' Children are consumed whole by ReadXmlSelect or by Skip, so the first end
                    ' tag with this name that is reached here closes the element opened above.
                    If p_reader.LocalName = str_element And p_reader.NodeType = Xml.XmlNodeType.EndElement Then
                        Exit While
                    End If

                    Select Case p_reader.NodeType
                        Case Xml.XmlNodeType.Element
                            If Not Me.ReadXmlSelect(p_reader) Then p_reader.Skip()

                        Case Else
                            ' At the end of the input the method returns without reading the end
                            ' tag.
                            If Not p_reader.Read() Then Exit Sub
                    End Select
                End While

                p_reader.ReadEndElement()
            Catch ex As Exception
                Throw

            End Try
        End Sub

        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Dim str_element As String = p_reader.LocalName
            Select Case str_element
                Case XmlHelper.XmlNames.Artikel
                    Me.ReadXml(p_reader)
                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select

            Return True
        End Function

        Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
            MyBase.WriteXml(p_writer)
        End Sub

#End Region

#Region "Konstruktor"
        Public Sub New()
        End Sub

        Public Sub New(ByVal p_Stuetze As Stuetze)
            MyBase.New(p_Stuetze)
        End Sub

        Public Sub New(ByVal p_Base As PVscout.Artikel.Stuetzen)
            MyBase.New(p_Base)
        End Sub
#End Region

#Region "Methoden"
        Public Overrides Function Copy() As Object
            ' The copy is built by the copy constructor, which passes this instance to the base
            ' constructor.
            Return New Stuetze(Me)
        End Function

        Public Overloads Function Equals(ByVal p_obj As Stuetze) As Boolean
            Return (Stuetze.Equals(Me, p_obj))

        End Function

        Public Overloads Shared Function Equals(ByVal p_objA As Stuetze, ByVal p_objB As Stuetze) As Boolean

            ' Equality is decided entirely by the Stuetzen inequality operator, after both
            ' arguments are cast to the base type.
            If CType(p_objA, Stuetzen) <> CType(p_objB, Stuetzen) Then Return False

            Return True
        End Function


        Public Shared Operator =(ByVal p_objA As Stuetze, ByVal p_objB As Stuetze) As Boolean
            ' Both operators go through the shared Equals, so they always agree with each other.
            Return (Stuetze.Equals(p_objA, p_objB))
        End Operator

        Public Shared Operator <>(ByVal p_objA As Stuetze, ByVal p_objB As Stuetze) As Boolean
            Return Not (Stuetze.Equals(p_objA, p_objB))
        End Operator
#End Region

#Region "Eigenschaften"
#End Region
        ' Aus den Aufrufern: der Anstellwinkelbereich der Stütze; 0, bis die Artikeldaten ihn setzen.
        Public Property AnstellWinkel_min As Decimal
        ''' <summary>
        ''' Neither angle property is written by WriteXml, compared by Equals or set by the
        ''' constructors in this class.
        ''' </summary>
        Public Property AnstellWinkel_max As Decimal

    End Class
End Namespace
