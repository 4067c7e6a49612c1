' Bausatz is an article type that keeps the Galnelio.Artikel.Artikel data and adds its own XML
' reading loop, copy entry points and content equality. ReadXml walks the child nodes of its own
' element and hands each child element to ReadXmlSelect, which passes almost every name on to the
' base class. WriteXml writes only what the base class writes. Copy builds a fresh instance and
' fills it through CopyTo, which picks one of two base copy routines by a flag. Equals, = and <>
' all end in the shared Equals, which compares number, maker, first description, unit and image.
Imports Galnelio.Artikel
Imports Galnelio.Interface.Artikel

Namespace Fenrimex.Artikel
Public Class Bausatz
    Inherits Galnelio.Artikel.Artikel

    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
        Try
            Dim localname As String
            ' An empty element such as <x/> has no children and no end tag, so it is consumed
            ' whole and no field is set.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString() : Exit Sub
            End If
            ' The element's own name is kept so the loop can recognise the matching end tag.
            localname = p_reader.LocalName
            p_reader.ReadStartElement(localname)

            Do
                ' Reaching this element's end tag consumes it and leaves the reader on the
                ' following node, where the caller goes on reading.
                If (p_reader.LocalName = localname) And (p_reader.NodeType = System.Xml.XmlNodeType.EndElement) Then
                    p_reader.ReadEndElement() : Exit Sub
                ElseIf p_reader.NodeType <> System.Xml.XmlNodeType.Element Then
                    ' Text, whitespace and comment nodes are skipped; the end of the stream ends
                    ' the read without an error.
                    If Not p_reader.Read() Then Exit Sub
                Else
                    ' A child that nothing handled is moved on by one node (into its content if it
                    ' has any), so the loop cannot stall on the same node.
                    If Not Me.ReadXmlSelect(p_reader) Then p_reader.Read()
                End If
            Loop
        Catch ex As Exception
            ' Rethrows unchanged, keeping the original stack trace.
            Throw
        End Try
    End Sub
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Dim localname As String
        localname = p_reader.LocalName
        ' ReadXml only calls this on element nodes, whose names are never empty, so from there
        ' every child goes to the base; an empty name, as on a reader not yet positioned on a
        ' node, starts a full ReadXml instead.
        Select Case localname
        Case ""
            Me.ReadXml(p_reader)
            Return True
        Case Else
            Return MyBase.ReadXmlSelect(p_reader)
        End Select
    End Function

    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
        MyBase.WriteXml(writer)
    End Sub

    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Sub New()

        MyBase.New()
        ' The base constructor has already run here, so init can rely on the base fields being set
        ' up.
        Me.init()

    End Sub

    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Overrides Function ToString() As String
        Return Me.getBeschreibung1
    End Function

    '   Copy

    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Shadows Function Copy() As Bausatz
        Dim tmp As Bausatz = New Bausatz()
        ' With onlyBaseClass False this takes the CopySpezial branch; CObj(tmp) is an expression,
        ' so a reassignment of the ByRef parameter would not reach tmp, and tmp is returned as the
        ' object that call received.
        Me.CopyTo(CObj(tmp), False) 'new it
        Return tmp
    End Function

    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Overloads Sub CopyTo(ByRef p_MelvaToArtikel As Object, ByVal onlyBaseClass As Boolean)
        Dim objTo As Object
        ' In both branches Me is the source and p_MelvaToArtikel the target; False uses
        ' CopySpezial with Nothing as its last argument, True uses CopySpezial2.
        If Not onlyBaseClass Then
            objTo = Me
            Call CopySpezial(objTo, p_MelvaToArtikel, onlyBaseClass, Nothing)
        Else
            objTo = Me
            Call CopySpezial2(objTo, p_MelvaToArtikel, onlyBaseClass)
        End If
    End Sub

    ''' <summary>
    ''' test of same content / der Inhalt ist gleich
    ''' </summary>
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Shared Overloads Function Equals(ByVal p_objA As Bausatz, ByVal p_objB As Bausatz) As Boolean
        ' Two Nothing values count as equal and a single Nothing as unequal, so the = and <>
        ' operators need no null checks of their own.
        If (p_objA Is Nothing) And (p_objB Is Nothing) Then
            Return True
        ElseIf (p_objA Is Nothing) And Not (p_objB Is Nothing) Then
            Return False
        ElseIf Not (p_objA Is Nothing) And (p_objB Is Nothing) Then
            Return False
        Else
            ' Fields are checked in order and the first mismatch returns False; VB string <>
            ' treats Nothing and an empty string as equal.
            If (p_objA.Artikelnummer) <> (p_objB.Artikelnummer) Then
                Return False
            ElseIf (p_objA.Hersteller) <> (p_objB.Hersteller) Then
                Return False
            ElseIf Not Galnelio.Datentypen.ArtikelText.Equals(p_objA.Beschreibung1, p_objB.Beschreibung1) Then
                Return False
            ElseIf Not Galnelio.Typ.Unit.Equals(p_objA.Einheit, p_objB.Einheit) Then
                Return False
            ElseIf Not (p_objA.Image Is Nothing) And (p_objB.Image Is Nothing) Then
                Return False
            ElseIf (p_objA.Image Is Nothing) And Not (p_objB.Image Is Nothing) Then
                Return False
            ElseIf Not (p_objA.Image Is Nothing) And Not (p_objB.Image Is Nothing) Then
                If p_objA.Image.Equals(p_objB.Image) Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' test of same content / der Inhalt ist gleich
    ''' </summary>
    ''' <param name="p_obj"></param>
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Overloads Function Equals(ByVal p_obj As Bausatz) As Boolean
        ' Overload resolution picks the shared Bausatz version here, so a Nothing argument gives
        ' False.
        Return Equals(Me, p_obj)
    End Function

    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Shared Operator =(ByVal p_objA As Bausatz, ByVal p_objB As Bausatz) As Boolean
        ' Compares content, not references: two separate objects with the same checked fields are
        ' =.
        Return Equals(p_objA, p_objB)
    End Operator
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Shared Operator <>(ByVal p_objA As Bausatz, ByVal p_objB As Bausatz) As Boolean
        Return Not Equals(p_objA, p_objB)
    End Operator

End Class
End Namespace
