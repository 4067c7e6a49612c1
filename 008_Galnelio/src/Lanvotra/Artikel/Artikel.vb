' Extends the base article with XML reading, copying, value equality and a text form. ReadXml
' loops over the child nodes and hands each element to ReadXmlSelect. ReadXmlSelect passes named
' elements to the base class, or moves to content and restarts ReadXml when the reader has no
' current name. Both operators route through the shared Equals.
Imports System.Xml

Namespace Lanvotra.Artikel

    Public Class Artikel
        Inherits Galnelio.Artikel.Artikel

#Region "XML"

        ''' <summary>
        ''' The reader must sit on the article's start tag, and on success it ends after the
        ''' matching end tag. Any exception ends reading and is discarded, so fields read so far
        ''' keep their new values.
        ''' </summary>
        Public Overrides Sub ReadXml(p_reader As XmlReader)
            Dim sElement As String

            Try
                ' A self-closing tag such as <Artikel/> has no children, so it is consumed whole
                ' and no field changes.
                If p_reader.IsEmptyElement Then
                    p_reader.ReadElementString()
                    Return
                End If

                sElement = p_reader.LocalName
                p_reader.ReadStartElement(sElement)

                While True
                    If p_reader.LocalName = sElement And p_reader.NodeType = XmlNodeType.EndElement Then
                        p_reader.ReadEndElement()
                        Exit While
                    End If

                    ' Text, whitespace and closing tags of children are skipped one node at a
                    ' time, and running out of input ends the loop.
                    If p_reader.NodeType <> XmlNodeType.Element Then
                        If Not p_reader.Read() Then
                            Exit While
                        End If
                    Else
                        ' When ReadXmlSelect reports False, one Read steps past the element so the
                        ' loop still advances.
                        If Not ReadXmlSelect(p_reader) Then
                            p_reader.Read()
                        End If
                    End If
                End While

            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' With no local name, as before the first node, it reads the whole article and returns
        ''' True. Otherwise the base result decides.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(p_reader As XmlReader) As Boolean
            Dim sElement As String = p_reader.LocalName

            If sElement = "" Then
                p_reader.MoveToContent()
                Me.ReadXml(p_reader)
            Else
                Return MyBase.ReadXmlSelect(p_reader)
            End If

            Return True
        End Function

        Public Overrides Sub WriteXml(writer As XmlWriter)
            MyBase.WriteXml(writer)
        End Sub

#End Region

        Public Sub New()
            init()
        End Sub

        Public Function Copy() As Artikel
            Dim objCopy As New Artikel()
            Me.CopyTo(CObj(objCopy), False)
            Return objCopy
        End Function

        ''' <summary>
        ''' The target is passed by reference, so either helper may replace the caller's variable.
        ''' </summary>
        Public Sub CopyTo(ByRef p_MelvaToArtikel As Object, onlyBaseClass As Boolean)
            Dim p_Lanvotra_Artikel As Object = Nothing

            If Not onlyBaseClass Then
                p_Lanvotra_Artikel = Me
                ModPVscout.CopySpezial(p_Lanvotra_Artikel, p_MelvaToArtikel, onlyBaseClass, Nothing)
            Else
                p_Lanvotra_Artikel = Me

                ' nachfolgende Codezeile zum löschen anklicken und F9 drücken für Haltepunkt
                Dim intHaltepunkt As Integer = 0

                ModPVscout.CopySpezial2(p_Lanvotra_Artikel, p_MelvaToArtikel, onlyBaseClass)
            End If
        End Sub

        ''' <summary>
        ''' Two Nothing values are equal and one Nothing is not. Otherwise the first differing field
        ''' decides, and images match when both are Nothing or Image.Equals agrees.
        ''' </summary>
        Public Overloads Shared Function Equals(p_objA As Artikel, p_objB As Artikel) As Boolean
            If p_objA Is Nothing And Not p_objB Is Nothing Then
                Return False
            ElseIf Not p_objA Is Nothing And p_objB Is Nothing Then
                Return False
            ElseIf p_objA Is Nothing And p_objB Is Nothing Then
                Return True
            ElseIf p_objA.Artikelnummer <> p_objB.Artikelnummer Then
                Return False
            ElseIf p_objA.Hersteller <> p_objB.Hersteller Then
                Return False
            ElseIf Not Galnelio.Datentypen.ArtikelText.Equals(p_objA.Beschreibung1, p_objB.Beschreibung1) Then
                Return False
            ElseIf Not Galnelio.Typ.Unit.Equals(p_objA.Einheit, p_objB.Einheit) Then
                Return False
            ElseIf Not p_objA.Image Is Nothing And p_objB.Image Is Nothing Then
                Return False
            ElseIf p_objA.Image Is Nothing And Not p_objB.Image Is Nothing Then
                Return False
            ElseIf Not p_objA.Image Is Nothing And Not p_objB.Image Is Nothing Then
                If Not p_objA.Image.Equals(p_objB.Image) Then
                    Return False
                End If
            End If

            Return True
        End Function

        Public Overloads Function Equals(p_obj As Artikel) As Boolean
            Return Artikel.Equals(Me, p_obj)
        End Function

        Public Shared Operator =(p_objA As Artikel, p_objB As Artikel) As Boolean
            Return Artikel.Equals(p_objA, p_objB)
        End Operator

        Public Shared Operator <>(p_objA As Artikel, p_objB As Artikel) As Boolean
            Return Not Artikel.Equals(p_objA, p_objB)
        End Operator

        ''' <summary>
        ''' Shows the first description text.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return getBeschreibung1()
        End Function
    End Class

End Namespace
