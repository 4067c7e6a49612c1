' Holds a collection of Verschaltung entries together with two index-aligned integer lists, one
' per-entry count and one per-entry group number, plus a flag for manual editing. addVerschaltung
' and removeVerschaltung are the paths that keep the three lists the same length, and Copy
' rebuilds a combination through addVerschaltung before overwriting the integer lists. Two
' combinations are compared by matching their entries one to one regardless of order. The same
' fields are persisted through a hand-written IXmlSerializable implementation whose element names
' must match between WriteXml and ReadXml.
#Region "Imports"

Imports System.Xml.Serialization
Imports System.Xml

#End Region ' Imports

Namespace Galnelio
<DebuggerDisplay("{DebuggerDisplayText}")>
Partial Public Class Kombination
    Implements IXmlSerializable
    Implements Galnelio.[Interface].Strangverschaltung.Kombination.IData

#Region "Fields"
    ''' <summary>
    ''' Parallel to m_arrVerschaltungen: addVerschaltung appends 1 for every new entry.
    ''' </summary>
    Public m_arrVerschaltungenWieOft As List(Of Integer)
    ''' <summary>
    ''' Parallel to m_arrVerschaltungen: the first entry gets group 0, and each later entry copies
    ''' the group stored at index 0.
    ''' </summary>
    Public m_arrVerschaltungenWelcheGruppe As List(Of Integer)
    Private m_arrVerschaltungen As List(Of Verschaltung)
#End Region

#Region "Serialisation"
    ''' <summary>
    ''' Returning Nothing is the usual answer for IXmlSerializable when no schema is supplied.
    ''' </summary>
    Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        Dim startNode As String
        Dim kompName As String

        Try
            If reader.IsEmptyElement Then
                reader.Skip()
                Return
            End If

            ' The wrapper element's own name is remembered so the loop can stop at its matching
            ' end tag, whatever name the caller serialized under.
            startNode = reader.Name
            reader.ReadStartElement(startNode)

            While Not (reader.Name = startNode And reader.NodeType = XmlNodeType.EndElement)

                ' Elements are dispatched by name, so the order WriteXml uses is not required
                ' here, and lists absent from the XML stay Nothing as set by the constructor.
                If reader.NodeType = XmlNodeType.Element Then

                    kompName = reader.Name

                    Select Case kompName
                        Case "m_arrVerschaltungenWieOft"
                            ' Moves two nodes forward from the wrapper element before
                            ' ReadListFromXML takes over, so the helper starts reading at the
                            ' position it expects.
                            reader.Read()
                            reader.Read()
                            m_arrVerschaltungenWieOft = Galnelio.Helper.XML.ReadListFromXML(Of Integer)(reader)
                        Case "m_arrVerschaltungenWelcheGruppe"
                            reader.Read()
                            reader.Read()
                            m_arrVerschaltungenWelcheGruppe = Galnelio.Helper.XML.ReadListFromXML(Of Integer)(reader)
                        Case "m_ManuellBearbeitet"
                            ' WriteXml stores the flag via CStr, giving "True" or "False", which
                            ' CBool parses back.
                            m_ManuellBearbeitet = CBool(reader.ReadElementString())
                        Case "m_arrVerschaltungen"
                            reader.Read()
                            reader.Read()
                            m_arrVerschaltungen = Helper.XML.ReadListFromXML(Of Verschaltung)(reader)
                        Case Else
                            ' An unknown element is read and discarded so the loop can move past
                            ' it.
                            reader.ReadElementString()
                    End Select

                Else
                    ' Whitespace and other non-element nodes are stepped over. If the stream ends
                    ' first, the method returns without reading the end tag.
                    If Not reader.Read() Then Return
                End If

            End While

            reader.ReadEndElement()

        Catch ex As Exception
            ex.GetBaseException()

            ' Any failure is rethrown as a new exception whose message carries the original
            ' exception text and stack trace.
            Throw New System.Exception("Deserialisierung Kombination fehlgeschlagen." & vbNewLine & ex.ToString & vbTab & ex.StackTrace)
        End Try

    End Sub
    Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

        ' A list that is Nothing writes no element at all, which ReadXml turns back into Nothing.
        If Not m_arrVerschaltungen Is Nothing Then
            writer.WriteStartElement("m_arrVerschaltungen")
            Galnelio.Helper.XML.WriteListToXML(Of Verschaltung)(writer, m_arrVerschaltungen)
            writer.WriteEndElement()
        End If

        If Not m_arrVerschaltungenWelcheGruppe Is Nothing Then
            writer.WriteStartElement("m_arrVerschaltungenWelcheGruppe")
            Galnelio.Helper.XML.WriteListToXML(Of Integer)(writer, m_arrVerschaltungenWelcheGruppe)
            writer.WriteEndElement()
        End If
        If Not m_arrVerschaltungenWieOft Is Nothing Then
            writer.WriteStartElement("m_arrVerschaltungenWieOft")
            Galnelio.Helper.XML.WriteListToXML(Of Integer)(writer, m_arrVerschaltungenWieOft)
            writer.WriteEndElement()
        End If

        ' Written unconditionally, so every serialized combination carries the flag.
        writer.WriteElementString("m_ManuellBearbeitet", CStr(m_ManuellBearbeitet))

    End Sub

#End Region

#Region "Konstruktoren"

    Public Sub New()

        Me.m_arrVerschaltungenWieOft = Nothing
        Me.m_arrVerschaltungen = Nothing

        Me.m_arrVerschaltungenWelcheGruppe = Nothing

        init()

        ' Assigned after init(), so a new combination starts as not manually edited whatever init
        ' does.
        m_ManuellBearbeitet = False

    End Sub
#End Region

#Region "Methoden"

    Function Copy() As Kombination
        Dim copiedKombination As Kombination
        Dim copiedVerschaltung As Verschaltung

        copiedKombination = New Kombination

        If Not m_arrVerschaltungen Is Nothing Then
            For Each copiedVerschaltung In m_arrVerschaltungen
                ' addVerschaltung stores its own copy and also appends default count and group
                ' values, which are overwritten below when the source has those lists.
                copiedKombination.addVerschaltung(copiedVerschaltung.Copy)
            Next
        End If

        If Not Me.m_arrVerschaltungenWelcheGruppe Is Nothing Then
            ' New lists are built from the source's values, so changing the copy's lists leaves
            ' the source's lists untouched.
            copiedKombination.m_arrVerschaltungenWelcheGruppe = New List(Of Integer)(Me.m_arrVerschaltungenWelcheGruppe)
        End If

        If Not m_arrVerschaltungenWieOft Is Nothing Then
            copiedKombination.m_arrVerschaltungenWieOft = New List(Of Integer)(m_arrVerschaltungenWieOft)
        End If

        copiedKombination.m_ManuellBearbeitet = m_ManuellBearbeitet

        Return copiedKombination
    End Function

    ''' <summary>
    ''' Only the Verschaltung entries are compared, so the counts, the groups and the manual flag
    ''' don't affect the result.
    ''' </summary>
    Public Shared Overloads Function Equals(ByVal objA As Kombination, ByVal objB As Kombination) As Boolean

        Dim i As Integer
        Dim j As Integer
        Dim verschaltungenBKopiert As ArrayList
        Dim bAlleGleich As Boolean


        If objA Is Nothing And objB Is Nothing Then
            Return True
        End If

        If objA Is Nothing And Not objB Is Nothing Then
            Return False
        End If
        If Not objA Is Nothing And objB Is Nothing Then
            Return False
        End If

        ' Two combinations with no entry list at all count as equal.
        If objA.m_arrVerschaltungen Is Nothing And objB.m_arrVerschaltungen Is Nothing Then Return True

        If objA.m_arrVerschaltungen Is Nothing And Not objB.m_arrVerschaltungen Is Nothing Then Return False
        If Not objA.m_arrVerschaltungen Is Nothing And objB.m_arrVerschaltungen Is Nothing Then Return False

        If objA.m_arrVerschaltungen.Count <> objB.m_arrVerschaltungen.Count Then Return False

        ' Holds the indexes in B that are already matched, so each entry in B can pair with only
        ' one entry in A.
        verschaltungenBKopiert = New ArrayList

        For i = 0 To objA.m_arrVerschaltungen.Count - 1

            bAlleGleich = False

            ' Greedy first-match search, for example A = [x, x] and B = [x, y]: A(0) takes B(0),
            ' then for A(1) index 0 is skipped and y differs, so the result is False.
            For j = 0 To objB.m_arrVerschaltungen.Count - 1

                'Wenn schon einmal übereinstimmend gefunden dann weiter
                If verschaltungenBKopiert.IndexOf(j) <> -1 Then Continue For

                If Verschaltung.Equals(objA.m_arrVerschaltungen(i), objB.m_arrVerschaltungen(j)) Then
                    bAlleGleich = True
                    verschaltungenBKopiert.Add(j)
                    Exit For
                End If

            Next

            If Not bAlleGleich Then
                Return False
            End If

        Next

        Return True

    End Function

    ''' <summary>
    ''' Same one-to-one matching as Equals, but entries are compared with
    ''' Verschaltung.EqualsOhneVerkabelung.
    ''' </summary>
    Public Shared Overloads Function EqualsOhneVerkabelung(ByVal objA As Kombination, ByVal objB As Kombination) As Boolean

        Dim i As Integer
        Dim j As Integer
        Dim verschaltungenBKopiert As ArrayList
        Dim bAlleGleich As Boolean

        If objA.m_arrVerschaltungen Is Nothing And objB.m_arrVerschaltungen Is Nothing Then Return True

        If Not objA.m_arrVerschaltungen Is Nothing And objB.m_arrVerschaltungen Is Nothing Then Return False
        If objA.m_arrVerschaltungen Is Nothing And Not objB.m_arrVerschaltungen Is Nothing Then Return False

        If objA.m_arrVerschaltungen.Count <> objB.m_arrVerschaltungen.Count Then Return False

        verschaltungenBKopiert = New ArrayList

        For i = 0 To objA.m_arrVerschaltungen.Count - 1

            bAlleGleich = False

            For j = 0 To objB.m_arrVerschaltungen.Count - 1

                'Wenn schon einmal übereinstimmend gefunden dann weiter
                If verschaltungenBKopiert.IndexOf(j) <> -1 Then Continue For

                If Verschaltung.EqualsOhneVerkabelung(objA.m_arrVerschaltungen(i), objB.m_arrVerschaltungen(j)) Then
                    bAlleGleich = True
                    verschaltungenBKopiert.Add(j)
                    Exit For
                End If

            Next

            If Not bAlleGleich Then
                Return False
            End If

        Next

        Return True

    End Function


#End Region

#Region "Properties"
    ''' <summary>
    ''' Returns the stored list itself, so entries added or removed through it bypass the upkeep of
    ''' the parallel count and group lists.
    ''' </summary>
    Public ReadOnly Property Verschaltungen() As List(Of Verschaltung)
        Get
            Return Me.m_arrVerschaltungen
        End Get
    End Property

    Public ReadOnly Property DebuggerDisplayText() As String
        Get
            Dim verschaltText As String
            Dim verschal As Verschaltung

            If m_arrVerschaltungen Is Nothing Then
                Return ""
            Else
                ' Joins each entry's terminal text with a trailing ";", so two entries give
                ' "a;b;". No list or an empty list gives "".
                If m_arrVerschaltungen.Count > 0 Then
                    verschaltText = ""
                    For Each verschal In m_arrVerschaltungen
                        verschaltText &= verschal.ToStringAnschlussklemmenUndZuebhoer(True) & ";"
                    Next
                    Return verschaltText
                Else
                    Return ""
                End If
            End If
        End Get
    End Property

#End Region

#Region "Interfaces"


#End Region

#Region "Methoden2"


    ''' <summary>
    ''' Fügt eine Kopie der Verschaltung hinzu
    ''' </summary>
    Public Sub addVerschaltung(ByVal p_neueVerschaltung As Verschaltung)

        ' A Nothing argument is ignored and leaves all three lists unchanged.
        If p_neueVerschaltung Is Nothing Then Exit Sub

        ' The first add creates all three lists together, which is why later adds can append to
        ' the count and group lists without checking them for Nothing.
        If Me.m_arrVerschaltungen Is Nothing Then

            m_arrVerschaltungen = New List(Of Verschaltung)
            Me.m_arrVerschaltungen.Add(CType(p_neueVerschaltung.Copy, Verschaltung))
            Me.m_arrVerschaltungenWieOft = New List(Of Integer)
            Me.m_arrVerschaltungenWieOft.Add(1)
            Me.m_arrVerschaltungenWelcheGruppe = New List(Of Integer)
            Me.m_arrVerschaltungenWelcheGruppe.Add(0)

        Else

            Me.m_arrVerschaltungen.Add(CType(p_neueVerschaltung.Copy, Verschaltung))
            Me.m_arrVerschaltungenWieOft.Add(1)

            ' New entries join the group of the first entry, not a group chosen by the caller.
            m_arrVerschaltungenWelcheGruppe.Add(m_arrVerschaltungenWelcheGruppe(0))

        End If

    End Sub
    ''' <summary>
    ''' addVerschaltung under the name the design search calls it by.
    ''' </summary>
    Public Sub setVerschaltung(ByVal p_neueVerschaltung As Verschaltung)
        addVerschaltung(p_neueVerschaltung)
    End Sub

    ''' <summary>
    ''' Alias for Copy with the same deep-copy behaviour.
    ''' </summary>
    Public Function Kopie() As Kombination
        Return Copy()
    End Function

    ''' <summary>
    ''' Entfernt die Verschaltung mit dem angegebenen Index
    ''' </summary>
    Public Sub removeVerschaltung(ByVal p_ToDeleteVerschaltungIndex As Integer)

        ' An index of -1 is a no-op. Any other out-of-range index throws from RemoveAt.
        If p_ToDeleteVerschaltungIndex = -1 Then Return

        If Not Me.m_arrVerschaltungen Is Nothing Then
            Me.m_arrVerschaltungen.RemoveAt(p_ToDeleteVerschaltungIndex)

            ' The same index is removed from the count and group lists to keep them aligned with
            ' m_arrVerschaltungen.
            Me.m_arrVerschaltungenWieOft.RemoveAt(p_ToDeleteVerschaltungIndex)
            Me.m_arrVerschaltungenWelcheGruppe.RemoveAt(p_ToDeleteVerschaltungIndex)
        End If

    End Sub

#End Region

#Region "private Methoden"
    ''' <summary>
    ''' Persisted by WriteXml and ReadXml and carried over by Copy. It is not compared by Equals.
    ''' </summary>
    Private m_ManuellBearbeitet As Boolean

#End Region

End Class
End Namespace
