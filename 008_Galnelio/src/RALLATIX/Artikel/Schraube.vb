' Represents a screw article that adds a screw type to the base article, stores it as an extra XML
' child element and picks article numbers for clamp screws. ReadXml walks the child elements and
' hands each one to ReadXmlSelect, which reads the screw type itself and passes all others to the
' base class. WriteXml writes the base content first and the type only when it is known. Copy
' builds a new instance and fills it through CopyTo, and the Equals overloads compare the base
' article before the type. The shared functions return fixed article numbers; for middle clamps
' the number depends on module thickness and profile kind.
Option Explicit On
Option Strict On
Imports Galnelio.Artikel
Imports System
Imports System.Xml

Namespace RALLATIX.Artikel
Public Class Schraube
    Inherits Galnelio.Artikel.Artikel


    ''' <summary>
    ''' Article numbers of single screw and nut sizes; the clamp functions below return
    ''' c_ARTNR_M8x25 among others.
    ''' </summary>
    Public Const c_ARTNR_M6x22SchraubenFuerVerbinder As String = "GPV-01-0004-15"
    Public Const c_ARTNR_M8x14 As String = "GPV-01-0004-09"
    Public Const c_ARTNR_M8x16 As String = "GPV-01-0004-16"
    Public Const c_ARTNR_M8x18 As String = "GPV-01-0004-10"
    Public Const c_ARTNR_M8x20 As String = "GPV-01-0004-17"
    Public Const c_ARTNR_M8x22 As String = "GPV-01-0004-11"
    Public Const c_ARTNR_M8x24 As String = "GPV-01-0004-12"
    Public Const c_ARTNR_M8x25 As String = "GPV-01-0004-18"
    Public Const c_ARTNR_M8x28 As String = "GPV-01-0004-13"
    Public Const c_ARTNR_M8x30 As String = "GPV-01-0004-19"
    Public Const c_ARTNR_M8x32 As String = "GPV-01-0004-14"
    Public Const c_ARTNR_M8x35 As String = "GPV-01-0004-23"
    Public Const c_ARTNR_M8_InbusMutter As String = "GPV-01-0002-19"


    ''' <summary>
    ''' Unbekannt is the default value and doubles as "not set": WriteXml leaves it out and ReadXml
    ''' keeps it when the element is absent.
    ''' </summary>
    Public Enum enumSchraubenTyp
        Unbekannt
        HolzSchraube
        InbusSchraube
        Mutter
        SechskantSchraube
        SpezialSchraube
    End Enum


    ''' <summary>
    ''' The only state this class adds to the base article; CopyTo, Equals and the XML methods each
    ''' handle it.
    ''' </summary>
    Private m_Schraubentyp As enumSchraubenTyp

    Public Overrides Sub ReadXml(ByVal p_reader As XmlReader)
        Try
            ' An empty element carries no child values, so the fields keep their defaults
            ' (Schraubentyp stays Unbekannt) and the reader is moved past the element.
            If p_reader.IsEmptyElement Then
                p_reader.Read()
                Return
            End If
            ' The name is kept so the loop can stop at the matching end tag, whatever this element
            ' is called.
            Dim ElementName As String = p_reader.LocalName
            p_reader.ReadStartElement(ElementName)

            ' ReadXmlSelect must move the reader past the element it handles; an element it does
            ' not handle is skipped whole, so the loop never sees the same node again.
            Do
                ' Kind-Klasse lesen  
                If p_reader.NodeType = XmlNodeType.Element Then
                    If Not Me.ReadXmlSelect(p_reader) Then
                        p_reader.Skip()
                    End If

                    ' select...ansonsten base klasse lesen 
                Else
                    ' At end of input the loop stops, and ReadEndElement then throws. The Catch
                    ' passes the error on and keeps whatever was read so far.
                    If Not p_reader.Read() Then
                        Exit Do
                    End If
                End If

            Loop While (p_reader.LocalName = ElementName And
                            p_reader.NodeType = XmlNodeType.EndElement) = False

            ' Consumes this element's end tag, so the caller's reader is positioned at the next
            ' sibling.
            p_reader.ReadEndElement()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the element was read here or by the base class; False tells ReadXml to
    ''' skip it.
    ''' </summary>
    Public Overrides Function ReadXmlSelect(p_reader As XmlReader) As Boolean
        Select Case p_reader.LocalName

            Case R.XML.Element.Schraubentyp
                ' ReadElementString consumes the whole element, which moves the reader forward as
                ' the ReadXml loop needs.
                m_Schraubentyp = CType(Galnelio.Helper.Enum.getEnumFromName(GetType(enumSchraubenTyp), p_reader.ReadElementString()), enumSchraubenTyp)
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select
        Return True
    End Function

    Public Overrides Sub WriteXml(ByVal p_writer As XmlWriter)
        MyBase.WriteXml(p_writer)
        ' Leaving out Unbekannt still round-trips: reading a file without the element leaves the
        ' field at its default Unbekannt.
        If m_Schraubentyp <> enumSchraubenTyp.Unbekannt Then p_writer.WriteElementString(R.XML.Element.Schraubentyp, Galnelio.Helper.Enum.getEnumName(GetType(enumSchraubenTyp), m_Schraubentyp))
    End Sub

    ''' <summary>
    ''' On any error the message and stack trace go to the console and Nothing is returned, so
    ''' callers must check for Nothing.
    ''' </summary>
    Public Overridable Overloads Function Copy() As Schraube
        Try
            Dim obj As New Schraube
            ' The False flag is passed on to the base CopyTo unchanged.
            Me.CopyTo(CType(obj, Object), False)
            Return obj
        Catch ex As Exception
            Console.WriteLine("Fehler beim Kopieren! " & ex.Message & vbCrLf & ex.StackTrace)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' If the target is not a Schraube, nothing is copied at all, not even the base article fields.
    ''' </summary>
    Public Overloads Sub CopyTo(ByRef p_obj As Object, ByVal onlyBaseClass As Boolean)
        Dim [cobj] As Schraube
        [cobj] = TryCast(p_obj, Schraube)
        If Not [cobj] Is Nothing Then
            MyBase.CopyTo(CType(p_obj, Object), onlyBaseClass)
            [cobj].m_Schraubentyp = Me.m_Schraubentyp
        End If

    End Sub

    ''' <summary>
    ''' Two Nothing values are equal and a single Nothing is unequal, so the member comparisons
    ''' below never see Nothing.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal p_objA As Schraube, ByVal p_objB As Schraube) As Boolean
        If p_objA Is Nothing And Not p_objB Is Nothing Then Return False
        If Not p_objA Is Nothing And p_objB Is Nothing Then Return False
        If p_objA Is Nothing And p_objB Is Nothing Then Return True
        ' The base article comparison runs first; the screw type only decides between articles
        ' that are otherwise equal.
        If Galnelio.Artikel.Artikel.Equals(p_objA, p_objB) = False Then Return False
        If p_objA.Schraubentyp <> p_objB.Schraubentyp Then Return False

        Return True
    End Function

    Public Overloads Function Equals(ByVal p_obj As Schraube) As Boolean
        Return Equals(Me, p_obj)
    End Function

    Public Overloads Overrides Function ToString() As String
        Return MyBase.ToString()
    End Function

    Public Property Schraubentyp() As enumSchraubenTyp
        Get
            Return m_Schraubentyp
        End Get
        Set(ByVal value As enumSchraubenTyp)
            m_Schraubentyp = value
        End Set
    End Property

    ''' <summary>
    ''' Fixed answer that does not depend on the module.
    ''' </summary>
    Public Shared Function getArtNrSchraubeFuerEndklemme() As String
        Return Schraube.c_ARTNR_M8x25
    End Function

    ''' <summary>
    ''' Returns String.Empty when no module is given.
    ''' </summary>
    Public Shared Function getArtNrSchraubeFuerMittelklemme(ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_istNProfil As Boolean) As String
        With p_PVModul
            If Not p_PVModul Is Nothing Then
                If p_istNProfil Then
                    ' Case ranges are inclusive. For example, thickness 38 matches "37 To 38" and
                    ' gives c_ARTNR_M8x25, while 39 gives the -02 number.
                    Select Case p_PVModul.Dicke_mm
                        Case 35
                            Return "GPV-XX-XXXX-01"
                        Case 36
                            Return "GPV-XX-XXXX-01"
                        Case 37 To 38
                            Return Schraube.c_ARTNR_M8x25
                        Case 39 To 40
                            Return "GPV-XX-XXXX-02"
                        Case 41
                            Return "GPV-XX-XXXX-03"
                        Case 42
                            Return "GPV-XX-XXXX-03"
                        Case 43 To 45
                            Return "GPV-XX-XXXX-04"
                        Case 46
                            Return "GPV-XX-XXXX-04"
                        Case 47 To 50
                            Return "GPV-XX-XXXX-05"
                        ' Thicknesses below 35 and above 50 both end up here, so they get the same
                        ' number as 47 to 50.
                        Case Else
                            Return "GPV-XX-XXXX-05"
                    End Select
                Else
                    ' Without the N profile, every thickness up to 38 maps to c_ARTNR_M8x25. For
                    ' example, 44 matches "43 To 45" and gives the -06 number.
                    Select Case p_PVModul.Dicke_mm
                        Case 35
                            Return Schraube.c_ARTNR_M8x25
                        Case 36
                            Return Schraube.c_ARTNR_M8x25
                        Case 37 To 38
                            Return Schraube.c_ARTNR_M8x25
                        Case 39 To 40
                            Return "GPV-XX-XXXX-03"
                        Case 41
                            Return "GPV-XX-XXXX-03"
                        Case 42
                            Return "GPV-XX-XXXX-03"
                        Case 43 To 45
                            Return "GPV-XX-XXXX-06"
                        Case 46
                            Return "GPV-XX-XXXX-06"
                        Case 47 To 50
                            Return "GPV-XX-XXXX-07"
                        Case Else
                            Return "GPV-XX-XXXX-07"
                    End Select
                End If
            End If
        End With
        ' Reached only when p_PVModul is Nothing, because every Select branch above returns.
        Return String.Empty
    End Function


End Class
End Namespace
