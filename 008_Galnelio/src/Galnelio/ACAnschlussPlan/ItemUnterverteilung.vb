' Reads, writes, compares and copies a sub-distribution cable item built on the base Item. ReadXml
' walks a wrapper element, passes each "Item" child to the base reader and skips other children,
' while WriteXml leaves all output to the base class. Equals and Copy cover the same fields: ID,
' cable material, laying type, length, cross-section and voltage-drop percentage.
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports System.Xml

Namespace Galnelio.ACAnschlussPlan
Public Class ItemUnterverteilung
    Inherits Item

#Region "IXmlSerializable"
    Public Overrides Function GetSchema() As XmlSchema

        Return Nothing

    End Function
    Public Overrides Sub ReadXml(ByVal reader As XmlReader)

        Try

            ' An empty element has no children and no end tag, so it is consumed whole and nothing
            ' is set.
            Dim isEmptyElement As Boolean = reader.IsEmptyElement

            If isEmptyElement Then
                reader.ReadElementString()
                Return
            End If

            ' The wrapper's name is kept so the loop can stop at its matching end tag.
            Dim elementName As String = reader.LocalName
            reader.ReadStartElement(elementName)

            Do
                If reader.LocalName = elementName And reader.NodeType = XmlNodeType.EndElement Then
                    reader.ReadEndElement()
                    Return
                ElseIf reader.NodeType = XmlNodeType.Element Then
                    Select Case reader.LocalName
                        Case "Item"
                            MyBase.ReadXml(reader)
                        Case Else
                            ' Unknown children are read and discarded so they do not halt the
                            ' loop.
                            reader.ReadElementString()
                    End Select
                Else
                    ' Non-element nodes such as whitespace are stepped over; if Read returns False
                    ' the input has ended, and the method returns without error.
                    If Not reader.Read Then Return
                End If
            Loop

        Catch ex As Exception
            ' Read errors are logged and rethrown to the caller.
            Console.WriteLine("Fehler beim Lesen von ItemUnterverteilung: " & ex.Message & vbCrLf & ex.StackTrace)
            Throw
        End Try

    End Sub
    Public Overrides Sub WriteXml(ByVal writer As XmlWriter)

        MyBase.WriteXml(writer)

    End Sub
#End Region

#Region "Constructor"

    Public Sub New()

        MyBase.New()

    End Sub

#End Region

#Region "IEquatable"

    Public Overloads Function Equals(ByVal obj As ItemUnterverteilung) As Boolean

        Return Equals(Me, obj)

    End Function
    Public Overloads Shared Function Equals(ByVal objA As ItemUnterverteilung, ByVal objB As ItemUnterverteilung) As Boolean

        ' Two Nothing values are equal and one Nothing is unequal; after that the first differing
        ' field returns False.
        If objA Is Nothing And Not objB Is Nothing Then Return False
        If Not objA Is Nothing And objB Is Nothing Then Return False
        If objA Is Nothing And objB Is Nothing Then Return True

        If Not objA.ID = objB.ID Then Return False

        If Not Typ.Kabelmaterial.Equals(objA.KabelMaterial, objB.KabelMaterial) Then Return False
        If Not Typ.KabelVerlegeart.Equals(objA.KabelVerlegeart, objB.KabelVerlegeart) Then Return False
        If Not objA.KabelLaenge_m = objB.KabelLaenge_m Then Return False
        If Not objA.KabelQuerschnitt_qmm = objB.KabelQuerschnitt_qmm Then Return False
        If Not objA.Spannungsabfall_prozent = objB.Spannungsabfall_prozent Then Return False

        Return True

    End Function

#End Region

#Region "Properties"

    Public Overloads Function Copy() As ItemUnterverteilung

        Dim obj As New ItemUnterverteilung

        obj.KabelLaenge_m = Me.KabelLaenge_m
        obj.KabelQuerschnitt_qmm = Me.KabelQuerschnitt_qmm
        obj.Spannungsabfall_prozent = Me.Spannungsabfall_prozent
        obj.ID = Me.ID

        ' Material and laying type go through their own Copy methods instead of assigning the same
        ' references.
        obj.KabelMaterial = Me.KabelMaterial.Copy
        obj.KabelVerlegeart = Me.KabelVerlegeart.Copy

        Return obj

    End Function

#End Region

End Class
End Namespace
