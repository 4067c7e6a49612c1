' Extends the base article with XML reading, value equality and copying. ReadXml walks the
' children of the current element until its matching end tag, handing each child element to
' ReadXmlSelect and stepping over the ones it does not claim. Equals compares article number,
' manufacturer, first description, unit and image. The instance Equals and the = and <> operators
' all delegate to the shared Equals. Copy builds a fresh instance and fills it through CopyTo.
Imports System.Xml
Imports Galnelio.Datentypen
Imports Galnelio.Typ

Namespace LANNELIA.Artikel
    Public Class Artikel
        Inherits Galnelio.Artikel.Artikel

#Region "xml-serialisation"
        Public Overrides Sub ReadXml(ByVal p_reader As XmlReader)
            Dim t_string As String

            Try
                ' For a self-closing element, ReadElementString consumes the tag, so the reader
                ' still ends up past it.
                If (p_reader.IsEmptyElement) Then
                    ' Element ist leer -> es gibt nichts zu tun.
                    p_reader.ReadElementString()
                    Exit Sub
                End If

                ' The name is saved so the loop stops only at an end tag with this local name.
                t_string = p_reader.LocalName
                p_reader.ReadStartElement(t_string)

                Do While True

                    If (t_string = p_reader.LocalName And p_reader.NodeType = XmlNodeType.EndElement) Then Exit Do

                    ' When ReadXmlSelect returns True, it has consumed the element, and the loop
                    ' re-checks the current node without reading. Otherwise only the start tag is
                    ' read, so the unclaimed element's content is visited by later iterations.
                    If (p_reader.NodeType = XmlNodeType.Element) Then
                        ' eigene Artikel Eigenschaften
                        If Me.ReadXmlSelect(p_reader) Then Continue Do
                        ' Base Eigenschaften
                        p_reader.Read()
                    Else
                        ' A failed Read means the input has ended, and the sub returns without
                        ' calling ReadEndElement.
                        If Not p_reader.Read() Then Exit Sub
                    End If

                Loop

                p_reader.ReadEndElement()

            Catch ex As Exception
                Throw
            End Try

        End Sub

        Public Overrides Function ReadXmlSelect(ByVal p_reader As XmlReader) As Boolean
            Dim t_string As String
            t_string = p_reader.LocalName

            Select Case t_string
                Case "zz_SortierSpalte_1"
                    ' The sort-column element is passed to ReadXml, which reads it from its start
                    ' tag to its end tag.
                    Me.ReadXml(p_reader)

                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select

            ' True tells ReadXml that the reader has already moved on.
            Return True
        End Function
        ''' <summary>
        ''' No extra data is written here, so the output is exactly the base class output.
        ''' </summary>
        Public Overrides Sub WriteXml(ByVal writer As XmlWriter)
            MyBase.WriteXml(writer)
        End Sub
#End Region

        Public Sub New()
            MyBase.New()
            Me.init()
        End Sub

#Region "Functions"
        Public Function Copy() As Artikel

            Copy = New Artikel
            Me.CopyTo(CObj(Copy), False)

        End Function


        ''' <summary>
        ''' With onlyBaseClass set, CopySpezial2 is used; otherwise CopySpezial is called with
        ''' Nothing as its fourth argument.
        ''' </summary>
        Public Overloads Sub CopyTo(ByRef p_MelvaToArtikel As Object, ByVal onlyBaseClass As Boolean)
            Dim t_Artikel As Object

            If (onlyBaseClass) Then
                t_Artikel = Me
                CopySpezial2(t_Artikel, p_MelvaToArtikel, onlyBaseClass)
                Exit Sub
            End If

            t_Artikel = Me
            CopySpezial(t_Artikel, p_MelvaToArtikel, onlyBaseClass, Nothing)
        End Sub

        ''' <summary>
        ''' If both arguments are Nothing, they are equal; if only one is Nothing, they are unequal.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal p_objA As Artikel, ByVal p_objB As Artikel) As Boolean

            ' ist nur A Nothing?
            If (p_objA Is Nothing And Not p_objB Is Nothing) Then Return False

            ' ist nur B Nothing?
            If (Not p_objA Is Nothing And p_objB Is Nothing) Then Return False

            ' sind beide Nothing?
            If (p_objA Is Nothing And p_objB Is Nothing) Then Return True

            If Not (p_objA.Artikelnummer = p_objB.Artikelnummer) Then Return False
            If Not (p_objA.Hersteller = p_objB.Hersteller) Then Return False
            If Not ArtikelText.Equals(p_objA.Beschreibung1, p_objB.Beschreibung1) Then Return False
            If Not Unit.Equals(p_objA.Einheit, p_objB.Einheit) Then Return False

            ' A missing image on both sides counts as equal, and a missing image on one side
            ' counts as unequal. When both images are present, they are compared with Equals.
            If (Not p_objA.Image Is Nothing And p_objB.Image Is Nothing) Then Return False
            If (p_objA.Image Is Nothing And Not p_objB.Image Is Nothing) Then Return False

            If (Not p_objA.Image Is Nothing And Not p_objB.Image Is Nothing) Then
                If Not p_objA.Image.Equals(p_objB.Image) Then Return False
            End If

            Return True

        End Function

        Public Overloads Function Equals(ByVal p_obj As Artikel) As Boolean

            Return (Equals(Me, p_obj))

        End Function

        ''' <summary>
        ''' Because this goes through the shared Equals, comparing two Nothing references with =
        ''' gives True.
        ''' </summary>
        Public Overloads Shared Operator =(ByVal p_objA As Artikel, ByVal p_objB As Artikel) As Boolean
            Return (Equals(p_objA, p_objB))
        End Operator
        Public Overloads Shared Operator <>(ByVal p_objA As Artikel, ByVal p_objB As Artikel) As Boolean
            Return (Not Equals(p_objA, p_objB))
        End Operator

#End Region

    End Class
End Namespace
