' Extends the Galnelio article class with its own XML reading, copying and value equality. ReadXml
' walks the children of the current element and offers each child element to ReadXmlSelect, which
' hands named elements to the base class and sends unnamed ones back into ReadXml. Writing is left
' entirely to the base class. Copy builds a fresh instance and fills it through CopyTo, which
' delegates to ModPVscout helpers. Equality, the = and <> operators and the Equals overloads all
' go through one shared Equals.
Imports System.Xml

Namespace Obrotor.Artikel


    Public Class Artikel
        Inherits Galnelio.Artikel.Artikel


        Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
            Try
                ' An empty element such as <Artikel/> has no children or end tag, so it is
                ' consumed whole and nothing is read.
                If p_reader.IsEmptyElement Then
                    p_reader.ReadElementString()
                    Exit Sub
                End If
                ' The opening tag's name is remembered so the loop can stop at the first end tag
                ' with the same local name.
                Dim label_zu_subject As String = p_reader.LocalName
                p_reader.ReadStartElement(label_zu_subject)

                While Not (p_reader.LocalName = label_zu_subject And p_reader.NodeType = XmlNodeType.EndElement)

                    Select Case p_reader.NodeType
                        Case XmlNodeType.Element

                            ' ReadXmlSelect returns True when it consumed the element; otherwise
                            ' Read only steps past the start tag, so its children are visited by
                            ' later passes.
                            Select Case True
                                Case Me.ReadXmlSelect(p_reader)

                                Case Else
                                    p_reader.Read()
                            End Select

                        Case Else
                            ' If the stream ends before the closing tag, the method returns
                            ' without calling ReadEndElement.
                            If Not p_reader.Read() Then Exit Sub
                    End Select
                End While

                p_reader.ReadEndElement()

            Catch ex As Exception
                Throw
            End Try
        End Sub


        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Dim nodeName As String

            nodeName = p_reader.LocalName
            ' An empty local name sends the reader back through ReadXml and is reported as
            ' handled, so the caller does not advance it again.
            If nodeName = "" Then
                Me.ReadXml(p_reader)

                Return True
            Else
                Return MyBase.ReadXmlSelect(p_reader)
            End If

        End Function

        Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

            MyBase.WriteXml(writer)

        End Sub
        Public Sub New()

            MyBase.New()
            Me.init()

        End Sub

        Public Function Copy() As Artikel
            Dim result As New Artikel
            ' Passing False asks CopyTo for a full clone rather than a base-class-only copy.
            Me.CopyTo(CObj(result), False)

            Return result
        End Function
        Public Overloads Sub CopyTo(ByRef p_MelvaToArtikel As Object, ByVal onlyBaseClass As Boolean)
            Dim sourceArtikel As Object

            If onlyBaseClass = True Then
                sourceArtikel = Me
                ModPVscout.CopySpezial2(sourceArtikel, p_MelvaToArtikel, onlyBaseClass)
            Else

                'Komplett klonen:

                sourceArtikel = Me

                ModPVscout.CopySpezial(sourceArtikel, p_MelvaToArtikel, onlyBaseClass, Nothing)

            End If


        End Sub


        Public Overloads Shared Function Equals(ByVal p_objA As Artikel, ByVal p_objB As Artikel) As Boolean

            ' Both Nothing counts as equal, and exactly one Nothing counts as unequal, so member
            ' access below never sees a null argument.
            If CType(CType(p_objA, System.Object) Is Nothing, Boolean) = True And CType(CType(p_objB, System.Object) Is Nothing, Boolean) = False Then
                Return False
            End If
            If CType(CType(p_objA, System.Object) Is Nothing, Boolean) = False And CType(CType(p_objB, System.Object) Is Nothing, Boolean) = True Then
                Return False
            End If
            If CType(CType(p_objA, System.Object) Is Nothing, Boolean) = True And CType(CType(p_objB, System.Object) Is Nothing, Boolean) = True Then
                Return True
            End If


            ' Articles are equal only when number, manufacturer, first description and unit all
            ' match; the image is then compared as a further condition.
            If p_objA.Artikelnummer = p_objB.Artikelnummer AndAlso _
                          p_objA.Hersteller = p_objB.Hersteller AndAlso _
                          Galnelio.Datentypen.ArtikelText.Equals(p_objA.Beschreibung1, p_objB.Beschreibung1) AndAlso _
                          Galnelio.Typ.Unit.Equals(p_objA.Einheit, p_objB.Einheit) Then

                ' Images follow the same null rule as the articles: both missing is equal, exactly
                ' one missing is unequal.
                If Not p_objA.Image Is Nothing And p_objB.Image Is Nothing Then
                    Return False
                End If
                If p_objA.Image Is Nothing And Not p_objB.Image Is Nothing Then
                    Return False
                End If
                If Not p_objA.Image Is Nothing And Not p_objB.Image Is Nothing Then
                    Return p_objA.Image.Equals(p_objB.Image)
                End If

                Return True
            Else
                Return False

            End If
        End Function


        Public Overloads Function Equals(ByVal p_obj As Artikel) As Boolean

            Return Artikel.Equals(Me, p_obj)

        End Function

        Public Overloads Shared Operator =(ByVal p_objA As Artikel, ByVal p_objB As Artikel) As Boolean

            Return Artikel.Equals(p_objA, p_objB)

        End Operator

        Public Overloads Shared Operator <>(ByVal p_objA As Artikel, ByVal p_objB As Artikel) As Boolean

            ' Defined as the exact negation of =, so the two operators always give opposite
            ' answers.
            Return Not Artikel.Equals(p_objA, p_objB)

        End Operator

        Public Overrides Function ToString() As String
            Return Me.getBeschreibung1()
        End Function
    End Class
End Namespace
