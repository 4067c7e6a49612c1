' Holds a growable array of SteckerBuchse entries and reads and writes it as XML through
' IXmlSerializable. WriteXml puts an AnzahlBuchsen element carrying the entry count inside the
' caller's wrapper element, with one Buchse child per entry. ReadXml walks that same layout back
' into the array, and each entry handles its own content through its own ReadXml and WriteXml. The
' other members add, merge, copy, compare and convert entries, and each of them treats a Nothing
' array as an empty list.
Option Strict On
Option Explicit On
Imports System.Collections.Generic
Imports System.Xml
Imports System.Xml.Serialization


Namespace Datentypen
Public Class SteckerBuchseListe
    Implements IXmlSerializable

#Region "Member"
    ''' <summary>
    ''' New and Clear leave this Nothing. ReadXml can leave a zero-length array instead, and Equals
    ''' counts those two states as different.
    ''' </summary>
    Public m_arrSteckerBuchseListe() As SteckerBuchse
#End Region

#Region "IO Operations"

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' Expects the reader on the wrapper element and consumes it up to and including its end tag.
    ''' Any exception only goes to the console, so the array keeps whatever state it had reached and
    ''' the reader may stop mid-element.
    ''' </summary>
    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        Try
            ' A self-closing wrapper is consumed and leaves the array unchanged.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Return
            End If


            'LAufvariable
            Dim p_What As String
            Dim p_varSteckerBuchse As SteckerBuchse
            Dim p_iPos As Integer
            Dim p_iArraySize As Integer
            Dim p_lstVerkabelung As List(Of SteckerBuchse)
            Dim p_strStart As String
            Dim p_strBuchsen As String

            'Zeiger auf Start setzen
            p_What = reader.LocalName
            ' The wrapper name is kept so the loop below stops on its matching end tag.
            reader.ReadStartElement(p_What)

            ' Nodes that are not elements, such as whitespace, are stepped over with Read. If the
            ' stream ends first, the method returns without reading an end tag.
            While Not (reader.LocalName = p_What And reader.NodeType = Xml.XmlNodeType.EndElement)
                If reader.NodeType = XmlNodeType.Element Then
                    p_strStart = reader.LocalName
                    If p_strStart = "AnzahlBuchsen" Then

                        ' A missing or non-numeric value attribute makes XmlConvert throw, which
                        ' lands in the Catch below.
                        p_iArraySize = Xml.XmlConvert.ToInt32(reader.GetAttribute("value"))
                        If p_iArraySize < 0 Then
                            Throw New XmlException("AnzahlBuchsen: " & p_iArraySize.ToString())
                        End If
                        p_lstVerkabelung = New List(Of SteckerBuchse)()

                        If reader.IsEmptyElement Then
                            reader.ReadElementString()
                            ' An empty AnzahlBuchsen element gives an empty array, not Nothing,
                            ' and reading goes on with the next element.
                            m_arrSteckerBuchseListe = p_lstVerkabelung.ToArray()
                            Continue While
                        End If

                        ' The count of Buchse children read so far. More children than the
                        ' declared count throw, while fewer are accepted: value="3" with two
                        ' Buchse children gives a two-element array.
                        p_iPos = 0 'Start array mit 0 beginnen...
                        p_strBuchsen = reader.LocalName
                        reader.ReadStartElement(p_strBuchsen)

                        While Not (reader.LocalName = p_strBuchsen And reader.NodeType = Xml.XmlNodeType.EndElement)
                            If reader.NodeType = XmlNodeType.Element Then
                                If reader.LocalName = "Buchse" Then
                                    If p_iPos >= p_iArraySize Then
                                        Throw New XmlException("AnzahlBuchsen: " & p_iArraySize.ToString())
                                    End If
                                    p_varSteckerBuchse = New SteckerBuchse
                                    ' The reader is handed over on the Buchse start tag, and the
                                    ' loop goes on from wherever SteckerBuchse.ReadXml leaves it.
                                    p_varSteckerBuchse.ReadXml(reader)
                                    p_lstVerkabelung.Add(p_varSteckerBuchse)
                                    p_iPos += 1
                                Else
                                    ' Unknown children of AnzahlBuchsen are skipped together with
                                    ' their whole subtree.
                                    reader.Skip()
                                End If
                            ElseIf Not reader.Read() Then
                                Exit While
                            End If
                        End While

                        ' Consumes the AnzahlBuchsen end tag. The array is then replaced as a
                        ' whole, so a second AnzahlBuchsen element overwrites the first.
                        reader.ReadEndElement()

                        'Array kopieren und aktualisieren
                        m_arrSteckerBuchseListe = p_lstVerkabelung.ToArray()
                    Else
                        ' Any other child of the wrapper is read as a text-only element. One that
                        ' has child elements makes ReadElementString throw.
                        reader.ReadElementString()
                    End If

                ElseIf Not reader.Read() Then
                    Return
                End If

            End While

            reader.ReadEndElement()

        Catch ex As Exception
            ' The error is only printed, so the caller cannot tell a failed read from a successful
            ' one.
            System.Console.WriteLine("Import XML Reader problem:" & vbCrLf & ex.Message & ":" & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Writes only the inner content, because the XmlSerializer opens the wrapper. Two entries give
    ''' an AnzahlBuchsen element with value="2" holding two Buchse elements.
    ''' </summary>
    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

        Dim p_varSteckerBuchse As SteckerBuchse

        writer.WriteStartElement("AnzahlBuchsen")
        ' UBound + 1 is the length. A Nothing array writes 0, which ReadXml reads back as a
        ' zero-length array rather than Nothing.
        writer.WriteAttributeString("value", If(m_arrSteckerBuchseListe Is Nothing, 0, UBound(m_arrSteckerBuchseListe) + 1).ToString())

        If m_arrSteckerBuchseListe IsNot Nothing Then
            For Each p_varSteckerBuchse In m_arrSteckerBuchseListe
                writer.WriteStartElement("Buchse")
                p_varSteckerBuchse.WriteXml(writer)
                writer.WriteEndElement()
            Next
        End If

        writer.WriteEndElement()
    End Sub


#End Region

#Region "Creation"

    Public Sub New()
        m_arrSteckerBuchseListe = Nothing
    End Sub

    ''' <summary>
    ''' Appends the entries one at a time, so the new array has the same order and length. An empty
    ''' source leaves the copy's array Nothing.
    ''' </summary>
    Public Function Copy() As SteckerBuchseListe
        Dim p_NewTree As New SteckerBuchseListe
        Dim p_SB As SteckerBuchse
        Dim p_SBNew() As SteckerBuchse

        With p_NewTree
            If m_arrSteckerBuchseListe IsNot Nothing Then
                For Each p_SB In m_arrSteckerBuchseListe
                    If .m_arrSteckerBuchseListe IsNot Nothing Then
                        ' The old length is the new upper bound, so ReDim Preserve adds exactly
                        ' one slot, and the next line fills it.
                        ReDim Preserve .m_arrSteckerBuchseListe(.m_arrSteckerBuchseListe.GetLength(0))
                        .m_arrSteckerBuchseListe(.m_arrSteckerBuchseListe.GetLength(0) - 1) = p_SB
                    Else
                        ReDim p_SBNew(0)
                        p_SBNew(0) = p_SB
                        .m_arrSteckerBuchseListe = p_SBNew
                    End If
                Next
            End If
        End With

        Return p_NewTree
    End Function

#End Region
#Region "Vergleichen"


    ''' <summary>
    ''' Both Nothing counts as equal. Otherwise the lengths must match, and entries are compared
    ''' pairwise in order, so the same entries in a different order are unequal.
    ''' </summary>
    Public Shared Function Equals(ByVal objA As SteckerBuchseListe, ByVal objB As SteckerBuchseListe) As Boolean
        Dim p_i As Integer

        If objA Is Nothing And objB IsNot Nothing Then
            Return False
        ElseIf objA IsNot Nothing And objB Is Nothing Then
            Return False
        ElseIf objA Is Nothing And objB Is Nothing Then
            Return True
        End If

        If (objA.m_arrSteckerBuchseListe Is Nothing And objB.m_arrSteckerBuchseListe IsNot Nothing) Then
            Return False
        End If

        If (objA.m_arrSteckerBuchseListe IsNot Nothing And objB.m_arrSteckerBuchseListe Is Nothing) Then
            Return False
        End If

        If (objA.m_arrSteckerBuchseListe Is Nothing And objB.m_arrSteckerBuchseListe Is Nothing) Then
            Return True
        End If

        If objA.m_arrSteckerBuchseListe.GetLength(0) <> objB.m_arrSteckerBuchseListe.GetLength(0) Then
            Return False
        End If

        For p_i = 0 To objA.m_arrSteckerBuchseListe.GetLength(0) - 1
            If SteckerBuchse.Equals(objA.m_arrSteckerBuchseListe(p_i), objB.m_arrSteckerBuchseListe(p_i)) = False Then
                Return False
            End If
        Next

        Return True
    End Function

#End Region

#Region "BasisFunktionen"

    ''' <summary>
    ''' A Nothing array counts as 0.
    ''' </summary>
    Public Function getLength() As Integer
        If m_arrSteckerBuchseListe Is Nothing Then
            Return 0
        End If
        Return m_arrSteckerBuchseListe.GetLength(0)

    End Function


    ''' <summary>
    ''' An entry whose PereferieID already exists only has its Anzahl overwritten, and the rest of
    ''' the new entry is dropped: with ID 5 holding Anzahl 2, adding ID 5 with Anzahl 3 leaves
    ''' Anzahl 3. Otherwise the entry is appended. The result is True on every path.
    ''' </summary>
    Public Function addSteckerBuchsen(ByVal p_NeueSteckerBuchsen As SteckerBuchse) As Boolean

        Dim p_NewArr() As Datentypen.SteckerBuchse
        Dim p_i As Integer

        If m_arrSteckerBuchseListe IsNot Nothing Then
            For p_i = 0 To m_arrSteckerBuchseListe.GetLength(0) - 1
                If m_arrSteckerBuchseListe(p_i).PereferieID = p_NeueSteckerBuchsen.PereferieID Then
                    'Buchse existiert bereits
                    m_arrSteckerBuchseListe(p_i).Anzahl = p_NeueSteckerBuchsen.Anzahl
                    Return True
                End If
            Next

        Else
            ReDim p_NewArr(0)
            p_NewArr(0) = p_NeueSteckerBuchsen
            m_arrSteckerBuchseListe = p_NewArr
            Return True
        End If

        ' Also covers a zero-length array: the loop finds nothing, and ReDim Preserve(0) makes one
        ' slot.
        ReDim Preserve m_arrSteckerBuchseListe(m_arrSteckerBuchseListe.GetLength(0))
        m_arrSteckerBuchseListe(m_arrSteckerBuchseListe.GetLength(0) - 1) = p_NeueSteckerBuchsen

        Return True
    End Function

    Public Function getSteckerBuchseListe() As SteckerBuchse()
        If m_arrSteckerBuchseListe IsNot Nothing Then
            ' Returns the internal array itself, so changes made by the caller change this list.
            Return m_arrSteckerBuchseListe
        Else
            Return Nothing
        End If
    End Function

    Public Function getSteckerBuchse(ByVal index As Integer) As SteckerBuchse

        ' Only the upper bound is checked, so an index past the end gives Nothing.
        If m_arrSteckerBuchseListe IsNot Nothing AndAlso m_arrSteckerBuchseListe.Length > index Then
            Return Me.m_arrSteckerBuchseListe(index)
        Else
            Return Nothing
        End If

    End Function

    Public Function addVerkableungStrecke(ByVal p_neueStrecke As SteckerBuchse) As Boolean
        ' Same merge-or-append rule as addSteckerBuchsen.
        Return Me.addSteckerBuchsen(p_neueStrecke)

    End Function

    Public Sub Clear()
        ReDim Preserve m_arrSteckerBuchseListe(0)
        ' Returns the list to the Nothing state of New, so getLength gives 0 and WriteXml writes
        ' value 0.
        m_arrSteckerBuchseListe = Nothing
    End Sub

#End Region

#Region "Konvertierung"
    ''' <summary>
    ''' Converts each entry with KonvertiereZuSTBU and passes it in order to the target's
    ''' addSteckerBuchsen. A Nothing array gives a new, untouched target list.
    ''' </summary>
    Public Function KonvertiereZuSTBULI() As Galnelio.Artikel.SteckerBuchseListe
        Dim p_stbuli As Galnelio.Artikel.SteckerBuchseListe
        Dim p_i As Integer

        p_stbuli = New Galnelio.Artikel.SteckerBuchseListe()

        If Me.m_arrSteckerBuchseListe Is Nothing Then
            Return p_stbuli
        End If

        For p_i = 0 To Me.m_arrSteckerBuchseListe.GetLength(0) - 1
            p_stbuli.addSteckerBuchsen(Me.m_arrSteckerBuchseListe(p_i).KonvertiereZuSTBU)
        Next

        Return p_stbuli
    End Function

#End Region


End Class
End Namespace
