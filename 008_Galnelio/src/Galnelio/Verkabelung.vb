' Holds a cabling made of two optional parts, a KabelStreckeListenArr and a SteckerBuchseListe,
' and carries it through XML, comparison, copying and conversion. ReadXml finds the child elements
' "Kabelstreckenarr" and "SteckerBuchseListe" and hands the reader to each part's own ReadXml.
' WriteXml writes those same element names, but only for parts that are set, so a part that is
' Nothing is left out and stays Nothing when read back. Equals compares both parts,
' existiertkabelstreckenarr searches the routes by start and end index, and KonvertiereZuData maps
' each set part to Auslegung.Verkabelung.Data.
Imports Datentypen
Imports Galnelio.Auslegung
Imports Galnelio.Typ

Namespace Galnelio
Public Class Verkabelung
    Implements System.Xml.Serialization.IXmlSerializable


    Private m_KabelStreckeListenarr As KabelStreckeListenArr
    Private m_SteckerBuchseListe As SteckerBuchseListe


    ''' <summary>
    ''' No schema is supplied, which the IXmlSerializable contract allows by returning Nothing.
    ''' </summary>
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function
    Public Sub ReadXml(ByVal reader As Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        Try
            Dim value As String
            ' An empty root element such as <Verkabelung/> has no end tag, so it is consumed here
            ' and both fields keep the values they already had.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Return
            End If
            Dim rootname = reader.LocalName
            reader.ReadStartElement(rootname)
            ' The loop ends at the end tag that carries the root's own name. Each pass must move
            ' the reader: Skip and Read do so, and the part readers are handed the reader while it
            ' sits on their start element.
            Do While Not (reader.LocalName = rootname And reader.NodeType = Xml.XmlNodeType.EndElement)
                If reader.NodeType = Xml.XmlNodeType.Element Then
                    value = reader.LocalName
                    Select Case value
                        Case "Kabelstreckenarr" : m_KabelStreckeListenarr = New KabelStreckeListenArr : m_KabelStreckeListenarr.ReadXml(reader)
                        Case "SteckerBuchseListe" : m_SteckerBuchseListe = New SteckerBuchseListe : m_SteckerBuchseListe.ReadXml(reader)
                        ' Unknown child elements are skipped whole, also those with child elements.
                        Case Else : reader.Skip()
                    End Select
                ElseIf Not reader.Read() Then
                    ' Read returned False, so the input ended before the closing root tag; the
                    ' method returns without calling ReadEndElement.
                    Return
                End If
            Loop
            ' Consumes the root end tag so the caller's reader continues after this element.
            reader.ReadEndElement()
        Catch ex As Exception
            ' Errors are written to the console and then passed on to the caller.
            Console.WriteLine("Die Importierten Datein Haben ein Ungültiges Format: " & ex.Message & ex.StackTrace)
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Only the child elements are written; the serializer writes the surrounding element itself.
    ''' </summary>
    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        If Not Me.m_KabelStreckeListenarr Is Nothing Then
            writer.WriteStartElement("Kabelstreckenarr")
            m_KabelStreckeListenarr.WriteXml(writer)
            writer.WriteEndElement()
        End If
        If Not Me.m_SteckerBuchseListe Is Nothing Then
            writer.WriteStartElement("SteckerBuchseListe")
            m_SteckerBuchseListe.WriteXml(writer)
            writer.WriteEndElement()
        End If
    End Sub
    ''' <summary>
    ''' Both parts are stored by reference through the properties; either may be Nothing.
    ''' </summary>
    Public Sub New(ByVal p_KabelStreckeListenarr As KabelStreckeListenArr, ByVal p_verkabelungSteckerBuchseListe As SteckerBuchseListe)
        m_KabelStreckeListenarr = Nothing
        m_SteckerBuchseListe = Nothing
        Me.KabelStreckeListeArr = p_KabelStreckeListenarr
        Me.SteckerBuchseListe = p_verkabelungSteckerBuchseListe
    End Sub
    Public Sub New()
        m_KabelStreckeListenarr = Nothing
        m_SteckerBuchseListe = Nothing
    End Sub
    ''' <summary>
    ''' Two Nothing values count as equal, and Nothing never equals an instance. Routes are compared
    ''' by position, so the same routes in a different order count as different, and lengths of 2
    ''' and 3 return False before any element is compared.
    ''' </summary>
    Public Shared Overloads Function Equals(ByVal objA As Verkabelung, ByVal objB As Verkabelung) As Boolean
        If (objA Is Nothing And Not (objB Is Nothing)) Then
            Return False
        ElseIf (Not (objA Is Nothing) And objB Is Nothing) Then
            Return False
        ElseIf objA Is Nothing And objB Is Nothing Then
            Return True
        Else
            ' If both route arrays are Nothing, this part counts as equal and the comparison moves
            ' on to the plug lists.
            If objA.KabelStreckeListeArr Is Nothing And Not objB.KabelStreckeListeArr Is Nothing Then
                Return False
            ElseIf Not objA.KabelStreckeListeArr Is Nothing And objB.KabelStreckeListeArr Is Nothing Then
                Return False
            ElseIf Not objA.KabelStreckeListeArr Is Nothing And Not objB.KabelStreckeListeArr Is Nothing Then
                If Not objA.KabelStreckeListeArr.getLength() = objB.KabelStreckeListeArr.getLength() Then
                    Return False
                Else
                    For i As Integer = 0 To objA.KabelStreckeListeArr.getLength - 1
                        If Not KabelStreckeListe.Equals(objA.KabelStreckeListeArr.getkabelstreckenlistenarr(i), objB.KabelStreckeListeArr.getkabelstreckenlistenarr(i)) Then
                            Return False
                        End If
                    Next
                End If
            End If
            If (objA.SteckerBuchseListe Is Nothing And Not (objB.SteckerBuchseListe Is Nothing)) Then
                Return False
            ElseIf (Not (objA.SteckerBuchseListe Is Nothing) And objB.SteckerBuchseListe Is Nothing) Then
                Return False
            ElseIf (Not (objA.SteckerBuchseListe Is Nothing) And Not (objB.SteckerBuchseListe Is Nothing)) Then
                If Not SteckerBuchseListe.Equals(objA.SteckerBuchseListe, objB.SteckerBuchseListe) Then
                    Return False
                End If
            End If
            Return True
        End If
    End Function
    Public Function Copy() As Verkabelung
        ' The new instance receives the same part references, so a change made inside a part shows
        ' up in both the copy and the original.
        Return New Verkabelung(KabelStreckeListeArr, SteckerBuchseListe)
    End Function
    Public Property KabelStreckeListeArr() As KabelStreckeListenArr
        Get
            Return Me.m_KabelStreckeListenarr
        End Get
        Set(ByVal value As KabelStreckeListenArr)
            Me.m_KabelStreckeListenarr = value
        End Set
    End Property
    Public Property SteckerBuchseListe() As SteckerBuchseListe
        Get
            Return Me.m_SteckerBuchseListe
        End Get
        Set(ByVal value As SteckerBuchseListe)
            Me.m_SteckerBuchseListe = value
        End Set
    End Property
    ''' <summary>
    ''' Direction matters: a route with StartIndex 3 and EndIndex 5 matches a query of (3, 5) but
    ''' not (5, 3). Returns False when the array or its inner list is Nothing.
    ''' </summary>
    Public Function existiertkabelstreckenarr(ByVal p_StartId As PerepherieIndex, ByVal p_endId As PerepherieIndex) As Boolean


        If Not Me.m_KabelStreckeListenarr Is Nothing Then
            If Not Me.m_KabelStreckeListenarr.getkabelstreckenlistenarr() Is Nothing Then
                Dim kabelstrecke As KabelStreckeListe
                For Each kabelstrecke In Me.m_KabelStreckeListenarr.getkabelstreckenlistenarr()
                    ' The first route that matches both indexes ends the search.
                    If kabelstrecke.StartIndex = p_StartId.getWert Then
                        If kabelstrecke.EndIndex = p_endId.getWert Then
                            Return True
                        End If
                    End If
                Next
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' A part that is Nothing leaves the matching Data field at whatever value New Data gave it.
    ''' </summary>
    Public Function KonvertiereZuData() As Auslegung.Verkabelung.Data
        Dim lResult As Auslegung.Verkabelung.Data

        lResult = New Auslegung.Verkabelung.Data
        If Not Me.m_KabelStreckeListenarr Is Nothing Then
            lResult.KabelStreckeListeArr = Me.m_KabelStreckeListenarr.KonvertiereZuSLA

        End If
        If Not Me.SteckerBuchseListe Is Nothing Then
            lResult.SteckerBuchseListe = Me.SteckerBuchseListe.KonvertiereZuSTBULI
        End If
        Return lResult
    End Function
End Class

End Namespace
