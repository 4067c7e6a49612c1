Imports System.Xml
Imports Galnelio.Artikel

Namespace MiveTro.Artikel

Public Class Unterkonstruktion
    Inherits Galnelio.Artikel.Artikel

#Region "Deklarationen"
    'Verbinder der zweiten Reihe
    Public Const c_ARTNR_ProfilverbinderP1 As String = "GPV-02-0003-15" 'P1 "GPV-02-0003-14" 'Manuell geaendert PolyPower MM UK Hammerkopf 35 / 42 Alu 04.10.2012
    ''' <summary>
    ''' Public constants are compiled into the assemblies that use them, so a changed catalogue
    ''' number reaches those callers only after they are rebuilt.
    ''' </summary>
    Public Const c_ARTNR_ProfilverbinderP2 As String = "GPV-02-0003-17" 'P2 "GPV-02-0003-16" 'Manuell geaendert PolyPower MM UK Hammerkopf 40 /42 Alu 04.10.2012
    Public Const c_ARTNR_ProfilverbinderP3 As String = "GPV-02-0003-19" 'P3 "GPV-02-0003-18" 'Manuell geaendert PolyPower MM UK Hammerkopf 45 /42 Alu 04.10.2012

    'Verbinder der ersten Reihe (Alt)
    'Weiss - GP naechst 50-I/42 Art.-Nr. 3108-2 20.01.2011
    'Blue - GP naechst 45-I/42 Art.-Nr. 2104-31 20.01.2011
    'Yellow - GP naechst 40-I/42 Art.-Nr. 3104-2 20.01.2011
    'Red - GP naechst 35-I/42 Art.-Nr. 2104-30 20.01.2011
    'Grey - GP naechst 30-I/42 Art.-Nr. 3104 05.08.2011
    'black - GP naechst 25-I/42 05.08.2011
    'golden - GP naechst 20-I/42 Art.-Nr. 3104-1 20.01.2011
    'orange - GP naechst 30-I/38 05.08.2011

    'Verbinder der ersten Reihe (Neu)
    'Weiss: - GPV-02-0003-14 Prof.verb. PolyPower MM UK Hammerkopf 35 / 42 Alu 04.10.2012
    'Zwar: - GPV-02-0003-16 Prof.verb. PolyPower MM UK Hammerkopf 40 /42 Alu 04.10.2012
    'Gelb: - GPV-02-0003-18 Prof.verb. PolyPower MM UK Hammerkopf 45 /42 Alu 04.10.2012
    'Rot: - GPV-02-0003-11 Kreuzverbinder PolyPower MM Alu UK 31/57 HK NV 04.10.2012
    'Gruen: - GPV-01-0010-52 Kreuzverbinder PolyPower MM Alu UK 27,5/57 HK NV 04.10.2012
    'Blau: - GPV-01-0010-110 Kreuzverbinder PolyPower MM Alu UK 41,5/57 HK NV 04.10.2012
    'Lilla: - GPV-02-0003-12 Prof.verb. PolyPower MM UK Hammerkopf 50 /42 Alu 04.10.2012
    'Purpur: - GPV-01-0010-83 Kreuzverb. PolyPower MM UK Hammerkopf Richtung 57 um 90 Grad 04.10.2012 
    'orange - GP naechst 35-I/38 Art.-Nr. 5102-1
    Public Const c_ARTNR_KreuzverbinderZ1 As String = "GPV-02-0003-11"    'Z1 "2104-30" 'PolyPower MM, Kreuzverb. UK Alu roter Kopf 35, 05.07.2011 - Manuell geaendert 04.10.2012
    Public Const c_ARTNR_KreuzverbinderA2 As String = "GPV-01-0010-52"    'A2 "2104-8" 'PolyPower MM, Kreuzverb. UK Alu golden (gr.Konsole Kopf) 20 vertrieblich, 05.07.2011 - Manuell geaendert 04.10.2012
    Public Const c_ARTNR_KreuzverbinderA3 As String = "GPV-01-0010-110"   'A3 "2104-31" 'PolyPower MM, Kreuzverb. UK Alu blauer kopf, 20.06.2011 - Manuell geaendert 04.10.2012

#End Region

#Region "Eigenschaften"
#End Region

#Region "Konstruktoren"
#End Region

#Region "Neue oeffentliche Methoden"
#End Region

#Region "Neue oeffentliche statische Methoden"

    ''' <summary>
    ''' The item has no fields of its own, so equality is decided entirely by the base Artikel
    ''' comparison.
    ''' </summary>
    Public Overloads Shared Function Equals(p_p_objA As Unterkonstruktion, _
                                    p_p_objB As Unterkonstruktion) As Boolean

        If Not Galnelio.Artikel.Artikel.Equals(p_p_objA, p_p_objB) Then
            Return False
        End If

        Return True
    End Function

#End Region

#Region "Neue moduleinterne Methoden"

#End Region

#Region "Neue moduleinterne statische Methoden"

#End Region

#Region "Neue private Methoden"

#End Region

#Region "Neue private statische Methoden"

#End Region

#Region "Geerbte oeffentliche Methoden überschreiben"
    ''' <summary>
    ''' Lesen des Artikels
    ''' </summary>
    ''' <param name="p_reader">XmlReader (XML-Dokument)</param>
    ''' <remarks>Lesen des Artikels</remarks>
    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
        Try
            Dim l_strName As String

            ' An empty element has no end tag; reading it moves the reader past it, so the caller
            ' does not see the same node again.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Exit Sub
            End If

            ' The element name is taken from the reader itself, so any wrapping element name is
            ' accepted, and the loop stops at its matching end tag.
            l_strName = p_reader.LocalName

            p_reader.ReadStartElement(l_strName)

            Do Until p_reader.LocalName = l_strName And p_reader.NodeType = XmlNodeType.EndElement 'bis zum End-Tag des Elements lesen
                If p_reader.NodeType = XmlNodeType.Element Then
                    ' Elements not recognised here or in the base are read over, so the loop still
                    ' advances.
                    If Not Me.ReadXmlSelect(p_reader) Then
                        p_reader.Skip()
                    End If
                Else
                    ' Read returns False at the end of the input; leaving here keeps the loop from
                    ' spinning when no end tag follows.
                    If Not p_reader.Read() Then
                        Exit Sub
                    End If
                End If
            Loop

            p_reader.ReadEndElement()

        Catch ex As Exception
            Dim l_ex As System.Exception = ex
            Throw

        End Try
    End Sub

    ''' <summary>
    ''' Lesen eines bestimmten Artikeldetails
    ''' </summary>
    ''' <param name="p_reader">XmlReader (XML-Dokument)</param>
    ''' <remarks>True, wenn das Element bereits gelesen wurde (Am Ende der Methode also nicht p_reader.Read() aufrufen).</remarks>
    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Dim l_strName As String

        l_strName = p_reader.LocalName

        Select Case l_strName
            Case ""
                Me.ReadXml(p_reader)
            Case Else
                ' The base reads the shared article details; its result tells the caller whether
                ' the element was consumed.
                Return MyBase.ReadXmlSelect(p_reader)
        End Select

        Return True 'Element wurde erkannt und abgearbeitet
    End Function

    ''' <summary>
    ''' Schreiben des Artikels
    ''' </summary>
    ''' <param name="p_writer">XmlWriter (XML-Dokument)</param>
    ''' <remarks>Schreiben des Artikels</remarks>
    Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
        ' With no fields of its own, the written XML is exactly the base output.
        MyBase.WriteXml(p_writer)

    End Sub

    ''' <summary>
    ''' Erzeugen des Artikels
    ''' </summary>
    ''' <remarks>Erzeugen des Artikels</remarks>
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' This adds an overload and does not override Object.Equals(Object); calls made through an
    ''' Object reference still use the inherited behaviour.
    ''' </summary>
    Public Overloads Function Equals(p_obj As Unterkonstruktion) As Boolean
        Return Unterkonstruktion.Equals(Me, p_obj)
    End Function

#End Region

#Region "Geerbte geschuetzte Methoden überschreiben"

#End Region

#Region "Operators überschreiben"
    Public Overloads Shared Operator =(p_objA As Unterkonstruktion, p_objB As Unterkonstruktion) As Boolean

        Return Unterkonstruktion.Equals(p_objA, p_objB)

    End Operator

    Public Overloads Shared Operator <>(p_objA As Unterkonstruktion, p_objB As Unterkonstruktion) As Boolean

        ' Defined as the negation of Equals, so = and <> never disagree.
        Return Not Unterkonstruktion.Equals(p_objA, p_objB)

    End Operator

#End Region

#Region "Geerbte öffentliche nicht überschreibbare Methoden ausblenden"
    ''' <summary>
    ''' Shadows hides the base Copy only for references typed as Unterkonstruktion; through a
    ''' base-typed reference the base Copy runs.
    ''' </summary>
    Public Shadows Function Copy() As Unterkonstruktion

        ' DirectCast throws InvalidCastException if the base copy is not an Unterkonstruktion.
        Dim m_obj As Unterkonstruktion = DirectCast(MyBase.Copy(), Unterkonstruktion)

        Return m_obj
    End Function
#End Region

End Class

End Namespace
