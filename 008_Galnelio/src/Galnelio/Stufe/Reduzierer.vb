' Holds one Artikel.Freischalter, stored in m_Reduzierer and exposed as bep, on top of the
' inherited Stufe data, and gives it custom XML serialization, value comparison, copying and
' conversion. ReadXml and WriteXml agree on a child element "bep" for the Freischalter, while the
' inherited part goes through the base class methods. Equals, Copy and KonvertiereZuRZS all read
' the same pair of values, bep and the inherited Anzahl.
Option Explicit On
Option Strict On
Option Infer Off
Imports System.Xml
Imports System.Xml.Serialization
Imports Galnelio.Interface
Namespace Galnelio.Stufe

    ''' <summary>
    ''' Reduzierer.
    ''' </summary>
    Partial Public Class Reduzierer : Inherits Stufe

#Region "Member"
        ''' <summary>
        ''' Reduzierer.
        ''' </summary>
        Private m_Reduzierer As Artikel.Freischalter
#End Region


        Public Overrides Function GetSchema() As System.Xml.Schema.XmlSchema
            Return Nothing
        End Function

        Public Overrides Sub ReadXml(ByVal reader As XmlReader)
            Try
                ' An empty root element such as <x/> is consumed whole and leaves bep unchanged.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Return
                End If

                Dim rootName As String = reader.LocalName
                Dim name As String
                reader.ReadStartElement(rootName)
                ' The loop runs over the children of whatever element the reader started on and
                ' stops at that element's own end tag.
                Do Until reader.LocalName = rootName And reader.NodeType = XmlNodeType.EndElement
                    If reader.NodeType = XmlNodeType.Element Then
                        name = reader.LocalName
                        Select Case name
                            Case "base"
                                MyBase.ReadXml(reader)
                            ' Each "bep" child creates a fresh Freischalter, so a later "bep"
                            ' replaces an earlier one.
                            Case "bep"
                                m_Reduzierer = New Artikel.Freischalter
                                m_Reduzierer.ReadXml(reader)
                            Case Else
                                ' Unknown elements are skipped together with their children.
                                reader.Skip()
                        End Select
                    Else
                        ' Whitespace, text and other non-element nodes are stepped over one at a
                        ' time, and running out of input ends reading without consuming an end
                        ' tag.
                        If Not reader.Read() Then
                            Return
                        End If
                    End If
                Loop
                reader.ReadEndElement()
            Catch ex As Exception
                ' Every exception is printed and swallowed, so the object may be left partly
                ' filled.
                Console.WriteLine("FEHLER XML-Serialisierung" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
            End Try
        End Sub

        Public Overrides Sub WriteXml(ByVal writer As XmlWriter)
            MyBase.WriteXml(writer)
            ' Without a bep only the base content is written, so reading that output back leaves
            ' bep as Nothing.
            If m_Reduzierer Is Nothing Then
                Return
            End If
            writer.WriteStartElement("bep")
            m_Reduzierer.WriteXml(writer)
            writer.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Two Nothing arguments are equal, and one Nothing against an instance is not. Anzahl is
        ''' compared only after both bep values are present and equal under Freischalter.Equals.
        ''' </summary>
        Public Shared Overloads Function Equals(ByVal objA As Reduzierer, ByVal objB As Reduzierer) As Boolean
            If objA Is Nothing And Not objB Is Nothing Then
                Return False
            End If
            If Not objA Is Nothing And objB Is Nothing Then
                Return False
            End If
            If objA Is Nothing And objB Is Nothing Then
                Return True
            End If
            If objA.bep Is Nothing And Not objB.bep Is Nothing Then
                Return False
            End If
            If Not objA.bep Is Nothing And objB.bep Is Nothing Then
                Return False
            End If
            If objA.bep Is Nothing And objB.bep Is Nothing Then
                Return True
            End If
            If Not Artikel.Freischalter.Equals(objA.bep, objB.bep) Then
                Return False
            End If
            If Not objA.Anzahl = objB.Anzahl Then
                Return False
            End If

            Return True
        End Function

        Public Shadows Function Copy() As Reduzierer
            Try
                If Me Is Nothing Then
                    Return Nothing
                End If
                ' Builds the copy through the two-argument constructor from the current bep and
                ' Anzahl. On any exception it logs and falls through to return Nothing.
                Return New Reduzierer(CType(Me.bep, Artikel.Freischalter), Me.Anzahl)
            Catch ex As Exception
                Console.WriteLine("FEHLER Kopieren" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
            End Try
            Return Nothing
        End Function


        Public Property bep() As Artikel.Freischalter
            Get
                Return m_Reduzierer
            End Get
            Set(ByVal Value As Artikel.Freischalter)
                m_Reduzierer = Value
            End Set
        End Property

#Region "vorläufig"

        ''' <summary>
        ''' Copies Anzahl and bep into a new Auslegung.Stufe.Reduzierer, with bep going into its
        ''' Reduzierer property.
        ''' </summary>
        Public Function KonvertiereZuRZS() As Auslegung.Stufe.Reduzierer
            Dim thisRZS As Auslegung.Stufe.Reduzierer
            If True Then
                thisRZS = New Galnelio.Auslegung.Stufe.Reduzierer
                thisRZS.Anzahl = Me.Anzahl
            End If
            thisRZS.Reduzierer = Me.bep
            Return thisRZS
        End Function

#End Region

    End Class
End Namespace
