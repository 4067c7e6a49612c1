' Models a subconstruction article on top of Galnelio.Artikel.Artikel and adds no fields of its
' own, so XML writing, equality and copying are all delegated to the base class. ReadXml walks the
' children of the current element and hands each child element to ReadXmlSelect, which falls back
' to the base class for names it does not handle. Shared helpers derive a cross-connector article
' number from a pair of rail types. Two further helpers turn that number into quantity factors by
' grouping the possible numbers.
Imports Galnelio.Artikel.Extension
Imports Galnelio.Helper.Math
Imports Galnelio.Typ
Imports Galnelio.Artikel

Imports System.Xml
Imports Galnelio.Helper.Extension

Namespace RALLATIX.Artikel
Public Class Unterkonstruktion
    Inherits Galnelio.Artikel.Artikel

    ''' <summary>
    ''' Public article-number strings; the lookup functions below compare against literals, not
    ''' these constants, so editing a value here does not change their results.
    ''' </summary>
    Public Const c_ARTNR_ProfilverbinderP1 As String = "GPV-02-0003-15"
    Public Const c_ARTNR_ProfilverbinderP2 As String = "GPV-02-0003-17"
    Public Const c_ARTNR_ProfilverbinderP3 As String = "GPV-02-0003-19"
    Public Const c_ARTNR_KreuzverbinderZ1 As String = "GPV-02-0003-11"
    Public Const c_ARTNR_KreuzverbinderA2 As String = "GPV-01-0010-52"
    Public Const c_ARTNR_KreuzverbinderA3 As String = "GPV-01-0010-110"

    ''' <summary>
    ''' Reads one element and its children; the reader must be positioned on that element's start
    ''' tag and is left just past its end tag, or at the end of input if the stream ends first.
    ''' </summary>
    Public Overrides Sub ReadXml(p_reader As System.Xml.XmlReader)
        Dim p_strElement As String
        ' Any read error is passed on to the caller; values already read stay on the object.
        Try
            ' A self-closing element has no children and no end tag, so ReadElementString consumes
            ' it whole; the loop below expects a separate end tag and could not handle this case.
            If p_reader.IsEmptyElement Then
                Call p_reader.ReadElementString()
                Exit Sub
            End If
            ' The name is kept so the loop can recognise the matching end tag.
            p_strElement = p_reader.LocalName
            Call p_reader.ReadStartElement(p_strElement)
            Do
                ' Only an end tag with the stored local name ends the element; as long as
                ' ReadXmlSelect consumes any element it accepts, nested children are read or
                ' skipped whole and their end tags never reach this check.
                If p_reader.LocalName = p_strElement And p_reader.NodeType = Xml.XmlNodeType.EndElement Then
                    Call p_reader.ReadEndElement()
                    Exit Sub
                End If
                ' A handler that returns True must have moved the reader past the whole element,
                ' otherwise the loop sees the same node again and never ends; unhandled elements
                ' are skipped together with their subtree.
                If p_reader.NodeType = Xml.XmlNodeType.Element Then
                    If Not Me.ReadXmlSelect(p_reader) Then
                        Call p_reader.Skip()
                    End If
                ElseIf Not p_reader.Read() Then
                    Exit Sub
                End If
            Loop
        Catch ex As Exception
            ' nicht einlesbar
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns whether the current child element was consumed; the one name handled here is read
    ''' with ReadXml on the same reader, and every other name is passed to the base class.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(p_reader As System.Xml.XmlReader) As Boolean
        Select Case p_reader.LocalName
        Case ""
            Call Me.ReadXml(p_reader)
            Return True
        End Select

        Return MyBase.ReadXmlSelect(p_reader)
    End Function

    ''' <summary>
    ''' Writes only the base article's content, since the class holds no data of its own.
    ''' </summary>
    Public Overrides Sub WriteXml(p_writer As System.Xml.XmlWriter)
        MyBase.WriteXml(p_writer)
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Two objects are equal exactly when the base article comparison says so; any field added to
    ''' this class must be compared here as well.
    ''' </summary>
    Public Overloads Shared Function Equals(p_p_objA As Unterkonstruktion, p_p_objB As Unterkonstruktion) As Boolean
        If Not Galnelio.Artikel.Artikel.Equals(p_p_objA, p_p_objB) Then Return False

        Return True
    End Function
    Public Overloads Function Equals(p_obj As Unterkonstruktion) As Boolean
        Return Unterkonstruktion.Equals(Me, p_obj)
    End Function
    ''' <summary>
    ''' Both operators route through the shared Equals, so they follow the base comparison,
    ''' including however it treats Nothing.
    ''' </summary>
    Public Overloads Shared Operator =(p_objA As Unterkonstruktion, p_objB As Unterkonstruktion) As Boolean
        Return Unterkonstruktion.Equals(p_objA, p_objB)
    End Operator
    Public Overloads Shared Operator <>(p_objA As Unterkonstruktion, p_objB As Unterkonstruktion) As Boolean
        Return Not Unterkonstruktion.Equals(p_objA, p_objB)
    End Operator
    ''' <summary>
    ''' DirectCast throws InvalidCastException unless the base Copy returns an object whose runtime
    ''' type is Unterkonstruktion or derived from it.
    ''' </summary>
    Public Overloads Function Copy() As Unterkonstruktion
        Return DirectCast(MyBase.Copy(), Unterkonstruktion)
    End Function

    ''' <summary>
    ''' ermittle die Artikelnummer für den Kreuzverbinder
    ''' </summary>
    Public Shared Function getArtNrKreuzverbinder(p_gt As RALLATIX.Typ.Schienentyp, p_mt As RALLATIX.Typ.Schienentyp) As String
        ' The checks run in order and the first matching pair returns, so moving a line changes
        ' which number a pair receives; each check fetches the rail types from the database again
        ' on every call.
        If p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") AndAlso p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") Then Return ""
        If p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") AndAlso p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") Then Return ""
        If p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") AndAlso p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") Then Return ""
        If p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") AndAlso p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") Then Return ""
        If p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") AndAlso p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") Then Return ""
        If p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") AndAlso p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") Then Return ""
        If p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") AndAlso p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") Then Return ""
        If p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") AndAlso p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") Then Return ""
        If p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") AndAlso p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") Then Return ""
        If p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") AndAlso p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") Then Return ""
        If p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") AndAlso p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") Then Return ""
        If p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") AndAlso p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") Then Return ""
        If p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") AndAlso p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") Then Return ""
        If p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") AndAlso p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") Then Return ""
        If p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") AndAlso p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") Then Return ""
        If p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") AndAlso p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") Then Return ""
        If p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") AndAlso p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") Then Return ""
        If p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") AndAlso p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") Then Return ""
        If p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") AndAlso p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") Then Return ""
        If p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") AndAlso p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") Then Return ""
        If p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") AndAlso p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") Then Return ""
        If p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") AndAlso p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") Then Return ""
        If p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") AndAlso p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") Then Return ""
        If p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") AndAlso p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") Then Return ""
        If p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") AndAlso p_gt = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("") Then Return ""
        ' Only reached when no pair above matched; p_mt is tested before any property of p_gt, so
        ' this case wins over the two-channel cases.
        If p_mt.istProSchiene() Then Return ""
        ' The two-channel-plus variant is tested inside the two-channel branch, so a type that
        ' counts as both gets the plus result.
        If p_gt.istSchieneMitZweiKanaelen() Then
            If p_gt.istSchieneMitZweiKanaelenPlus() Then Return ""
            Return ""
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Turns the number from getArtNrKreuzverbinder into a multiplier of 0, 2 or 1; Select Case
    ''' uses the first Case that lists the value, so a number present in more than one group takes
    ''' the earlier factor.
    ''' </summary>
    Public Shared Function getAnzFaktorKreuzverbinder(p_gt As RALLATIX.Typ.Schienentyp, p_mt As RALLATIX.Typ.Schienentyp) As Integer
        Select Case getArtNrKreuzverbinder(p_gt, p_mt)
            Case ""
                Return 0        ' nix
            Case "", "", "", "", "", "", "", "", ""
                Return 2
            Case "", ""
                Return 1
            Case Else
                Return CInt("")
        End Select
    End Function
    ''' <summary>
    ''' Does the same lookup as getAnzFaktorKreuzverbinder but with its own grouping for
    ''' accessories, so the two factors can differ for one rail pair; a new article number must be
    ''' added to both functions.
    ''' </summary>
    Public Shared Function getAnzFaktorKreuzverbinderZubehoer(p_gt As RALLATIX.Typ.Schienentyp, p_mt As RALLATIX.Typ.Schienentyp) As Integer
        Select Case getArtNrKreuzverbinder(p_gt, p_mt)
            Case ""
                Return 0        ' nix
            Case "", "", "", "", "", "", "", ""
                Return 2
            Case "", "", ""
                Return 1
            Case Else
                Return CInt("")
        End Select
    End Function


End Class
End Namespace
