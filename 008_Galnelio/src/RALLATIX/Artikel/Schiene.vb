Imports Galnelio.Artikel
Imports PVscout.Interfaces
Imports Galnelio.Interface


Namespace RALLATIX.Artikel
Partial Public Class Schiene
    Inherits Galnelio.Artikel.Artikel
    Implements ITraegerprofil

    Public Const c_ArtNrStandardProEprDeckKlemme As String = "GPV-02-0001-52" ' nur gültig für EPR Pro Deck Standard (4mm Gehrung)
    Public Const c_ArtNrStandardProEprDeckSchiene As String = "GPV-02-0001-44" ' nur gültig für EPR Pro Deck Standard (4mm Gehrung)

    Public Const c_ArtNrStandardPlusProEprDeckKlemme As String = "GPV-02-0001-45" ' nur gültig für EPR Pro Deck Standard Plus (11mm Gehrung)
    Public Const c_ArtNrStandardPlusProEprDeckSchiene As String = "GPV-02-0001-46" ' nur gültig für EPR Pro Deck Standard Plus (11mm Gehrung)

    Public Const c_ArtNrBigEprDeckKlemme As String = "GPV-02-0001-47" ' nur gültig für EPR Pro Deck BIG (11mm Gehrung)
    Public Const c_ArtNrBigEprDeckSchiene As String = "GPV-02-0001-48" ' nur gültig für EPR Pro Deck BIG (11mm Gehrung)

    ' Member Variablen
    Private m_IstStange As Boolean
    Private m_SchienenLaenge_mm As Double = 0.0
    Private m_Schienentyp As Typ.Schienentyp

    ' XML Konstanten
    Protected Const c_XML_ELEMENT_SCHIENENTYP As String = "Schienentyp"
    Protected Const c_XML_ELEMENT_SET As String = "istEinSet"
    Protected Const c_XML_ELEMENT_STANGE As String = "IstStange"
    Protected Const c_XML_ELEMENT_LAENGE As String = "SchienenLaenge_mm"


    Public Function getTraegerprofillName() As String Implements ITraegerprofil.getTraegerprofillName
        Return Me.getBeschreibung1()
    End Function

    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
        Try
            ' An empty root element is consumed and all fields keep their defaults, for example a
            ' length of 0.0 and a Schienentyp of Nothing.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Return
            End If

            Dim root As String = p_reader.LocalName
            p_reader.ReadStartElement(root)

            ' Do until the end of the root element is reached, reading required member variables
            Do Until (p_reader.LocalName = root _
                        And p_reader.NodeType = Xml.XmlNodeType.EndElement)

                If p_reader.NodeType = Xml.XmlNodeType.Element Then
                    ' ReadXmlSelect returns True only when it has consumed the element. On False,
                    ' the element is skipped whole, so unknown elements never stop the loop.
                    If Me.ReadXmlSelect(p_reader) Then
                        Continue Do
                    End If
                    p_reader.Skip()
                Else
                    ' If the stream ends before the closing root tag, the method returns early and
                    ' leaves the end element unread.
                    If Not p_reader.Read() Then
                        Return
                    End If
                End If

            Loop
            ' EndElement Schiene.
            p_reader.ReadEndElement()

        Catch ex As Exception
            ' Etwas Schlimmes ist passiert.
            Debug.Print(ex.Message)
            Throw
        End Try
    End Sub

    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean


        Dim name As String = p_reader.LocalName
        Select Case name

            Case "UNREADABLE_ELEMENT"
                ' This nested element is read by a recursive call into this same object.
                Me.ReadXml(p_reader)

            Case c_XML_ELEMENT_STANGE
                Me.m_IstStange = Galnelio.Helper.XML.XMLStringToBoolean(p_reader.ReadElementString, False)

            Case c_XML_ELEMENT_LAENGE
                ' A missing or unparseable value falls back to 0.0.
                Me.m_SchienenLaenge_mm = Galnelio.Helper.XML.XMLStringToDouble(p_reader.ReadElementString, 0.0)

            Case c_XML_ELEMENT_SCHIENENTYP
                ' A fresh instance is created so that a type read earlier is not overwritten in
                ' place.
                Me.m_Schienentyp = New Typ.Schienentyp
                Me.m_Schienentyp.ReadXml(p_reader)

            ' An element the base class also does not handle gives False, and the caller then
            ' skips it.
            Case Else
                ' Weitere Artikel prüfen
                Return MyBase.ReadXmlSelect(p_reader)

        End Select

        Return True

    End Function

    Public Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

        MyBase.WriteXml(writer)

        ' XmlConvert writes culture-invariant text, for example "true" or "2400.5", whatever the
        ' UI culture is.
        writer.WriteElementString(c_XML_ELEMENT_STANGE, Xml.XmlConvert.ToString(Me.m_IstStange))
        writer.WriteElementString(c_XML_ELEMENT_LAENGE, Xml.XmlConvert.ToString(Me.m_SchienenLaenge_mm))

        ' The Schienentyp element is written only when a type is set. Reading such XML leaves
        ' m_Schienentyp as Nothing.
        If Me.Schienentyp Is Nothing Then
            Exit Sub
        End If


        writer.WriteStartElement(c_XML_ELEMENT_SCHIENENTYP)
        Me.m_Schienentyp.WriteXml(writer)
        writer.WriteEndElement()

    End Sub
 
#Region "Konstruktoren / Destruktoren"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_Base As Galnelio.Artikel.Artikel, ByVal p_IstStange As Boolean, ByVal p_SchienenLaenge_mm As Double, ByVal p_Schienentyp As Typ.Schienentyp)
        MyBase.New(p_Base)
        Me.IstStange = p_IstStange
        Me.SchienenLaenge_mm = p_SchienenLaenge_mm
        Me.Schienentyp = p_Schienentyp
    End Sub

    ''' <summary>
    ''' Kopierkonstruktor (Copy): die Artikeldaten und die Schienenwerte von p_Schiene
    ''' </summary>
    Public Sub New(ByVal p_Schiene As Schiene)
        Me.New(p_Schiene, p_Schiene.m_IstStange, p_Schiene.m_SchienenLaenge_mm, p_Schiene.m_Schienentyp)
    End Sub

    ''' <summary>
    ''' Überprüft auf Gleichheit
    ''' </summary>
    ''' <param name="objA">Schiene A</param>
    ''' <param name="objB">Schiene B</param>
    ''' <returns>True/False</returns>
    Public Overloads Shared Function Equals(objA As Schiene, objB As Schiene) As Boolean
        If Galnelio.Artikel.Artikel.Equals(objA, objB) = False Then
            Return False
        End If
        If objA.IstStange <> objB.IstStange Then
            Return False
        End If
        ' Lengths are compared exactly, so 2400.0 and 2400.0000001 count as different rails.
        If objA.SchienenLaenge_mm <> objB.SchienenLaenge_mm Then
            Return False
        End If
        If Typ.Schienentyp.Equals(objA.Schienentyp, objB.Schienentyp) = False Then
            Return False
        End If
        Return True
    End Function

#End Region

#Region "Funktionen"

    Public Shadows Function Copy() As Schiene
        Return New Schiene(Me)
    End Function

#End Region

#Region "Eigenschaften"

    Public Property IstStange() As Boolean 
        Get
            Return Me.m_IstStange
        End Get
        Set(value As Boolean)
            Me.m_IstStange = value
        End Set
    End Property

    Public Property SchienenLaenge_mm() As Double 
        Get
            Return Me.m_SchienenLaenge_mm
        End Get
        Set(value As Double)
            Me.m_SchienenLaenge_mm = value
        End Set
    End Property

    Public Property Schienentyp() As Typ.Schienentyp
        Get
            Return Me.m_Schienentyp
        End Get
        Set(value As Typ.Schienentyp)
            Me.m_Schienentyp = value
        End Set
    End Property

#End Region

#Region "Shared Functions"


    ''' <summary>
    ''' Liefert die Artikelnummer des Deckklemme zur Einlegeschiene
    ''' </summary>
    ''' <param name="p_Einlegeschiene">Schiene</param>
    ''' <param name="p_KlemmeGewaehlt">Klemme ist vorhanden</param>
    ''' <returns>Artikelnummer</returns>
    Public Shared Function getArtNrDeckKlemmeDeckSchiene(ByVal p_Einlegeschiene As Typ.Schienentyp, ByVal p_KlemmeGewaehlt As Boolean) As String
        If p_Einlegeschiene Is Nothing Then
            Return String.Empty
        End If

        ' With a clamp chosen, all three known rail types map to the same item number.
        If p_KlemmeGewaehlt Then
            If p_Einlegeschiene = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("EPROE112") Then
                'EPR Pro Deck Standard
                Return "GPV-02-0001-57"
            ElseIf p_Einlegeschiene = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("EPROI112") Then
                'EPR Pro Deck Standard Plus
                Return "GPV-02-0001-57"
            ElseIf p_Einlegeschiene = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("EPROIB12") Then
                'EPR Pro Deck BIG
                Return "GPV-02-0001-57"
            End If
        Else
            ' These literals repeat the Klemme constants above (52, 45, 47). Changing a constant
            ' does not change what this returns.
            If p_Einlegeschiene = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("EPROE112") Then
                'EPR Pro Deck Standard
                Return "GPV-02-0001-52"
            ElseIf p_Einlegeschiene = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("EPROI112") Then
                'EPR Pro Deck Standard Plus
                Return "GPV-02-0001-45"
            ElseIf p_Einlegeschiene = ModDatenbankRALLATIX.getDatabase_RALLATIXSchienentyp("EPROIB12") Then
                'EPR Pro Deck BIG
                Return "GPV-02-0001-47"
            End If
        End If

        'Unbekannter Deckklemmentyp
        Return String.Empty


    End Function

#End Region

    ' Aus den Aufrufern (Übernahme in eine Galnelio-Schiene): Stammdaten der Schiene, gehalten wie gesetzt.
    Public Property Materialnummer As String
    Public Property Bruttogewicht_in_kg As Double
    Public Property Nettogewicht_in_kg As Double
    Public Property Masseinheit As String
    Public Property Artikeltyp As String
    Public Property ProfilTyp As String

    ' Aus den Aufrufern: Länge (die Schienenlänge), Breite und Höhe des Querschnitts in mm.
    Public ReadOnly Property Laenge_mm As Double
        Get
            Return Me.SchienenLaenge_mm
        End Get
    End Property
    Public Property Breite_mm As Double
    Public Property Hoehe_mm As Double

End Class
End Namespace
