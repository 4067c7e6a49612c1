' Extends the base article with its own XML reading, a copy routine that delegates to ModPVscout,
' and value equality. ReadXml walks the children of the current element and hands each child
' element to ReadXmlSelect, which normally defers to the base class. Child elements that are not
' consumed are skipped one node at a time. Equality compares number, manufacturer, first
' description, unit and image, and the = and <> operators use it.
Option Strict Off
Option Explicit On

Imports Galnelio.Datentypen
Imports Galnelio.Serialisation
Imports Galnelio.Typ

Namespace RALLATIX.Artikel
Public Class Artikel
	Inherits Galnelio.Artikel.Artikel

    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
        Try
            ' An empty element has no children and no end tag, so it is consumed in one step and
            ' the fields keep their current values.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Return
            End If

            ' The name is saved so the loop stops at the end tag carrying the same name as the
            ' start tag.
            Dim localName As String = p_reader.LocalName
            p_reader.ReadStartElement(localName)

            Do While Not (p_reader.LocalName = localName And (p_reader.NodeType = System.Xml.XmlNodeType.EndElement))
                If p_reader.NodeType = System.Xml.XmlNodeType.Element Then
                    ' A False result means the element was not consumed, so one Read moves past it
                    ' and the loop cannot stall on the same node.
                    If Not Me.ReadXmlSelect(p_reader) Then
                        p_reader.Read()
                    End If
                Else
                    ' Text, whitespace and comments are skipped here; if the input ends first, the
                    ' method returns without reading an end tag.
                    If Not p_reader.Read() Then
                        Return
                    End If
                End If
            Loop

            p_reader.ReadEndElement()
        Catch ex As Exception
            ' Throw without an argument rethrows the original exception with its stack trace
            ' intact.
            Throw
        End Try
    End Sub

    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        ' A node with no local name restarts parsing through ReadXml and counts as consumed; every
        ' other element is left to the base class.
        If p_reader.LocalName = "" Then
            Me.ReadXml(p_reader)
        Else
            Return MyBase.ReadXmlSelect(p_reader)
        End If

        Return True
    End Function

    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
        MyBase.WriteXml(writer)
    End Sub

	Sub New()
		MyBase.New()
		Me.init()
	End Sub
	''' <summary>
	''' Creates a complete copy, because onlyBaseClass is False.
	''' </summary>
	Function Copy() As RALLATIX.Artikel.Artikel
		Dim output As New RALLATIX.Artikel.Artikel
        Me.CopyTo(output, False)
        Return output
	End Function
	''' <summary>
	''' True selects CopySpezial2, and False selects CopySpezial with Nothing as its fourth
	''' argument; with ByRef, the helpers receive the caller's variable itself.
	''' </summary>
	Public Overloads Sub CopyTo(ByRef p_MelvaToArtikel As Object, ByVal onlyBaseClass As Boolean)
        If onlyBaseClass Then
            Call ModPVscout.CopySpezial2(Me, p_MelvaToArtikel, onlyBaseClass)
        Else
            Call ModPVscout.CopySpezial(Me, p_MelvaToArtikel, onlyBaseClass, Nothing)
        End If
	End Sub
    ''' <summary>
    ''' Two Nothing values are equal, and a single Nothing is unequal. Otherwise the fields are
    ''' checked in order, and the first mismatch returns False.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p_objA As RALLATIX.Artikel.Artikel, ByVal p_objB As RALLATIX.Artikel.Artikel) As Boolean
        If p_objA Is Nothing And Not p_objB Is Nothing Then
            Return False
        ElseIf Not p_objA Is Nothing And p_objB Is Nothing Then
            Return False
        ElseIf p_objA Is Nothing And p_objB Is Nothing Then
            Return True
        Else
            If Not p_objA.Artikelnummer = p_objB.Artikelnummer Then
                Return False
            End If
            If Not p_objA.Hersteller = p_objB.Hersteller Then
                Return False
            End If
            If Not Galnelio.Datentypen.ArtikelText.Equals(p_objA.Beschreibung1, p_objB.Beschreibung1) Then
                Return False
            End If
            If Not Galnelio.Typ.Unit.Equals(p_objA.Einheit, p_objB.Einheit) Then
                Return False
            End If
            ' Images must both be Nothing or be equal by Equals; for example, an image on only one
            ' side gives False.
            If Not p_objA.Image Is Nothing And p_objB.Image Is Nothing Then
                Return False
            End If
            If p_objA.Image Is Nothing And Not p_objB.Image Is Nothing Then
                Return False
            End If
            If Not p_objA.Image Is Nothing And Not p_objB.Image Is Nothing Then
                If Not p_objA.Image.Equals(p_objB.Image) Then
                    Return False
                End If
            End If

            Return True
        End If

    End Function

    ''' <summary>
    ''' Delegates to the shared overload, so a Nothing argument gives False.
    ''' </summary>
    Public Overloads Function Equals(ByVal p_obj As RALLATIX.Artikel.Artikel) As Boolean
        Return RALLATIX.Artikel.Artikel.Equals(Me, p_obj)
    End Function
    Public Overloads Shared Operator =(ByVal p_objA As RALLATIX.Artikel.Artikel, ByVal p_objB As RALLATIX.Artikel.Artikel) As Boolean
        Return RALLATIX.Artikel.Artikel.Equals(p_objA, p_objB)
    End Operator
    Public Overloads Shared Operator <>(ByVal p_objA As RALLATIX.Artikel.Artikel, ByVal p_objB As RALLATIX.Artikel.Artikel) As Boolean
        Return Not RALLATIX.Artikel.Artikel.Equals(p_objA, p_objB)
    End Operator
End Class
End Namespace
