Imports Galnelio.Auslegung.Module_Allgemein
Imports Galnelio.Helper
Imports System.Xml
Imports Galnelio.Typ.XMLTyp

Namespace Datentypen

    '''-------------------------------------------------------------------------------
    ''' <summary>
    ''' Klasse zur Abbildung der Kombination aus SV-Stecker und Buchse
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    '''-------------------------------------------------------------------------------
    Public Class SteckerBuchse 'alle interessanten daten eines SV kabels zusammen
        Implements System.Xml.Serialization.IXmlSerializable
        ' Class mit Steckern / Buchsen

        ''' <summary>
        ''' Standardkonstruktor
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Der 4fach Konstruktor
        ''' Berechnet automatisch die Anzahl der Kabel
        ''' </summary>
        ''' <param name="p_buchse"></param>
        ''' <param name="p_stecker"></param>
        ''' <param name="p_pereferieId">Immer foriegnID von Pereferie</param>
        ''' <param name="p_Anzahl">Berechnete Anzahl von Kabeln pereferie</param>
        ''' <remarks>
        ''' Die pereferieId kann von erzeligem Interessant sein, bei S:V und anderen Komponenten jedoch nicht. 
        ''' </remarks>
        Public Sub New(ByVal p_buchse As Galnelio.Artikel.Verbindung,
                       ByVal p_stecker As Galnelio.Artikel.Verbindung,
                       ByVal p_pereferieId As Integer,
                       ByVal p_Anzahl As Integer)
            ' Values are stored as passed; the count is not recomputed here.
            MyBase.New()
            m_buchse = p_buchse
            m_stecker = p_stecker
            m_PereferieID = p_pereferieId
            m_Anzahl = p_Anzahl
        End Sub


        ''' <summary>
        ''' Methode die einen Vergleich der Member durchführt
        ''' </summary>
        ''' <param name="p_objA"></param>
        ''' <param name="p_objB"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function Equals(ByVal p_objA As SteckerBuchse, ByVal p_objB As SteckerBuchse) As Boolean
            'zuerst die klasse selbst vergleichen
            If p_objA Is Nothing And Not p_objB Is Nothing Then Return False
            If Not p_objA Is Nothing And p_objB Is Nothing Then Return False
            ' Two Nothing values count as equal, while Nothing and an object never do.
            If p_objA Is Nothing And p_objB Is Nothing Then Return True

            If Not p_objA Is Nothing And Not p_objB Is Nothing Then
                'wenn eins nichts ist und das andere element, dann sind sie nicht gleich
                If (p_objA.Stecker Is Nothing And Not p_objB.Stecker Is Nothing) Then Return False
                If (Not p_objA.Stecker Is Nothing And p_objB.Stecker Is Nothing) Then Return False
                If (Not p_objA.Stecker Is Nothing And Not p_objB.Stecker Is Nothing) Then
                    ' Both connections are set here, so Verbindung.Equals is only called with two
                    ' objects.
                    If Not Galnelio.Artikel.Verbindung.Equals(p_objA.Stecker, p_objB.Stecker) Then Return False
                End If
                If (p_objA.Buchse Is Nothing And Not p_objB.Buchse Is Nothing) Then Return False
                If (Not p_objA.Buchse Is Nothing And p_objB.Buchse Is Nothing) Then Return False
                If (Not p_objA.Buchse Is Nothing And Not p_objB.Buchse Is Nothing) Then
                    If Not Galnelio.Artikel.Verbindung.Equals(p_objA.Buchse, p_objB.Buchse) Then Return False
                End If
                ' Pairs with the same plug and socket but a different peripheral ID or count are
                ' not equal.
                If (p_objA.PereferieID <> p_objB.PereferieID) Then Return False
                If (p_objA.Anzahl <> p_objB.Anzahl) Then Return False

                Return True
            End If

            Return False
        End Function

        ''' <summary>
        ''' Copy Konstruktur um eine detCopie von PdData Objekt zu erstellen
        ''' </summary>
        ''' <remarks></remarks>
        Public Overridable Function Copy() As SteckerBuchse

            Dim melvatoArtikel As SteckerBuchse = Nothing


            If Me IsNot Nothing Then
                melvatoArtikel = New SteckerBuchse()

                ' False requests a copy of all members, not only the base class part.
                Me.CopyTo(CObj(melvatoArtikel), False)

            End If
            Return melvatoArtikel

        End Function

        ''' <summary>
        ''' Copy Konstruktur um eine detCopie von PdData Objekt zu erstellen
        ''' </summary>
        ''' <param name="p_MelvaToArtikel"></param>
        ''' <remarks></remarks>
        Public Overridable Sub CopyTo(ByRef p_MelvaToArtikel As Object, ByVal onlyBaseClass As Boolean)

            'diese methode kopiert ein solausartikel zum anderen!!!!
            Dim pdData As Object = Nothing

            If Me IsNot Nothing Then
                pdData = Me
                ' Copying is done entirely by ModPVscout.CopySpezial; this class copies no field
                ' itself.
                ModPVscout.CopySpezial(pdData, p_MelvaToArtikel, onlyBaseClass, Nothing)
            Else
                p_MelvaToArtikel = Nothing
            End If

        End Sub

#Region "Properties"
        ''' <summary>
        ''' Property die das Verbindungsobjekt der Buchse darstellt
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Buchse() As Galnelio.Artikel.Verbindung
            Get
                Return m_buchse
            End Get
            Set(ByVal value As Galnelio.Artikel.Verbindung)
                m_buchse = value
            End Set
        End Property

        ''' <summary>
        ''' Property die das Verbindungsobjekt den Steckers darstellt
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Stecker() As Galnelio.Artikel.Verbindung
            Get
                Return m_stecker
            End Get
            Set(ByVal value As Galnelio.Artikel.Verbindung)
                m_stecker = value
            End Set
        End Property

        ''' <summary>
        ''' Property die die ID für die Peripherie festlegt
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property PereferieID() As Integer
            Get
                Return m_PereferieID
            End Get
            Set(ByVal value As Integer)
                m_PereferieID = value
            End Set
        End Property

        ''' <summary>
        ''' Property zur Einstellung der Anzahl
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Anzahl() As Integer
            Get
                Return m_Anzahl
            End Get
            Set(ByVal value As Integer)
                m_Anzahl = value
            End Set
        End Property

#End Region


#Region "Constructors"
        ''' <summary>
        ''' Konvertiert auf die Klasse eines anderen Moduls
        ''' Um kleine Änderungen während eines SO zu erlauben und die Module dabei unabhängig zu lassen.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function KonvertiereZuSTBU() As Galnelio.Auslegung.Stufe.SteckerBuchse
            Dim result As Galnelio.Auslegung.Stufe.SteckerBuchse
            result = New Galnelio.Auslegung.Stufe.SteckerBuchse

            result.Anzahl = Me.Anzahl
            result.PereferieID = Me.PereferieID
            ' The Verbindung references are handed over, not copied, so both objects share the
            ' same plug and socket afterwards.
            result.Buchse = Me.Buchse
            result.Stecker = Me.Stecker

            Return result
        End Function
#End Region

#Region "IXmlSerializable"

        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            ' IXmlSerializable expects Nothing here; no schema is provided.
            Return Nothing
        End Function

        Public Sub ReadXml(ByVal p_reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Try
                Dim element As String
                Dim elementname As String

                ' An empty tag carries no children; it is consumed and all fields keep their
                ' current values.
                If p_reader.IsEmptyElement Then
                    p_reader.ReadElementString()
                    Return
                End If

                ' The tag name is taken from the reader, so this works under whatever wrapper name
                ' the caller wrote.
                elementname = p_reader.LocalName 'Eigener Tagname

                p_reader.ReadStartElement(elementname)

                ' The loop ends only at the end tag with this element's own name, so child
                ' elements may come in any order and unknown ones are skipped by name.
                Do Until (p_reader.LocalName = elementname) And (p_reader.NodeType = XmlNodeType.EndElement)
                    If p_reader.NodeType = XmlNodeType.Element Then
                        element = p_reader.LocalName

                        Select Case element
                            Case Is = XMLSTBU_BUCHSE
                                m_buchse = New Galnelio.Artikel.Verbindung
                                ' The reader is still on the Buchse tag here, so
                                ' Verbindung.ReadXml consumes that tag itself.
                                m_buchse.ReadXml(p_reader)
                            Case Is = XMLSTBU_STECKER
                                m_stecker = New Galnelio.Artikel.Verbindung
                                m_stecker.ReadXml(p_reader)
                            Case Is = XMLSTBU_PEREFERIEID
                                m_PereferieID = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString(), 0)
                            Case Is = XMLSTBU_ANZAHL
                                m_Anzahl = Galnelio.Helper.XML.XMLStringToInt32(p_reader.ReadElementString(), 0)
                            Case Else
                                p_reader.ReadElementString()
                        End Select
                    ElseIf Not p_reader.Read() Then
                        Return
                    End If
                Loop

                p_reader.ReadEndElement()
            Catch ex As Exception
                ' Errors are written to the console and then passed on to the caller.
                Console.WriteLine("Fehler beim Lesen in " & ex.Message & " " & ex.StackTrace)
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Only the child elements are written; the surrounding element comes from the caller, as
        ''' IXmlSerializable expects.
        ''' </summary>
        Public Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

            p_writer.WriteElementString(XMLSTBU_PEREFERIEID, XmlConvert.ToString(m_PereferieID))
            p_writer.WriteElementString(XMLSTBU_ANZAHL, XmlConvert.ToString(m_Anzahl))

            ' A missing Buchse or Stecker writes no element, and reading then leaves that field as
            ' it was, Nothing for a new object.
            If m_buchse IsNot Nothing Then
                p_writer.WriteStartElement(XMLSTBU_BUCHSE)
                m_buchse.WriteXml(p_writer)
                p_writer.WriteEndElement()
            End If

            If m_stecker IsNot Nothing Then
                p_writer.WriteStartElement(XMLSTBU_STECKER)
                m_stecker.WriteXml(p_writer)
                p_writer.WriteEndElement()
            End If
        End Sub

#End Region

#Region "Private Attribute"
        Private m_buchse As Galnelio.Artikel.Verbindung
        Private m_stecker As Galnelio.Artikel.Verbindung
        Private m_PereferieID As Integer
        Private m_Anzahl As Integer
#End Region

    End Class
End Namespace
