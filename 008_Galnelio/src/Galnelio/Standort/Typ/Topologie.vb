Namespace Galnelio.Standort.Typ
''' <summary>
''' Klasse zur Festlegung des Topologieprofils
''' </summary>
''' <remarks></remarks>
Partial Public Class Topologie
	Implements System.Xml.Serialization.IXmlSerializable

    Public Delegate Function delegateGetText(ByVal p_key As String) As String

#Region "Attribute"
    ''' <summary>
    ''' The delegate is Shared, so one assignment changes the translated text for every Topologie
    ''' instance.
    ''' </summary>
    Public Shared funcGetText As delegateGetText
    Private m_TextKey As String
    Private m_value As Integer

    ''' <summary>
    ''' The list methods return these same instances, not copies. Use Copy when a separate object is
    ''' needed.
    ''' </summary>
    Public Shared VELTEREX_TOPOLOGIE_0 As Topologie
    Public Shared VELTEREX_TOPOLOGIE_1 As Topologie
    Public Shared VELTEREX_TOPOLOGIE_2 As Topologie
    Public Shared VELTEREX_TOPOLOGIE_21 As Topologie
    Public Shared VELTEREX_TOPOLOGIE_22 As Topologie
    Public Shared VELTEREX_TOPOLOGIE_3 As Topologie
#End Region
#Region "Init"
    ''' <summary>
    ''' This runs once, before any shared member is first used, so the six profiles exist before the
    ''' list methods hand them out.
    ''' </summary>
    Shared Sub New()
        ' Ziel : Anlegen der Topologien
        '
        ' Vorausetzung : -
        VELTEREX_TOPOLOGIE_0 = New Topologie(DecodeString(443936), 0)
        VELTEREX_TOPOLOGIE_1 = New Topologie(DecodeString(443968), 1)
        VELTEREX_TOPOLOGIE_2 = New Topologie(DecodeString(444000), 2)
        VELTEREX_TOPOLOGIE_21 = New Topologie(DecodeString(444032), 21)
        VELTEREX_TOPOLOGIE_22 = New Topologie(DecodeString(444066), 22)
        VELTEREX_TOPOLOGIE_3 = New Topologie(DecodeString(444100), 3)

        ' ToString and getLongDescription both call this delegate. If funcGetText is set to
        ' Nothing later, both of them throw.
        funcGetText = AddressOf Global.PVscout.Sprache.Sprache.getText
    End Sub
#End Region

#Region "XML"
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        ' Ziel : Standardmethode, die von XMLSerialization erwartet wird
        '        wird z.Zt. nicht benoetigt
        '
        ' Vorausetzung : -

        '
        ' If applicable, this method describes how XmlSerializer should translate
        ' object data to XML data.

        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        ' Ziel : Auslesen der Bauteilinformationen aus einer XML-Datei
        '
        ' Vorausetzung : reader --> XmlReader mit der Bauteilinformationen

        Dim Text As String
        ' Any error is written to the console and not rethrown. The object keeps the fields it
        ' already had.
        Try
            ' An empty element has no end tag, so one call consumes it and ReadEndElement must not
            ' run.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Return
            End If

            ' The element's own name is kept so the loop stops only at its matching end tag.
            Text = reader.LocalName
            reader.ReadStartElement(Text)
            ' If applicable, this method constructs an object from 
            ' XML data obtained from an XmlSerializer.

            While True
                If (reader.LocalName = Text And _
                  reader.NodeType = System.Xml.XmlNodeType.EndElement) Then
                    Exit While
                Else
                    If (reader.NodeType = System.Xml.XmlNodeType.Element) Then
                        ' Each child element is read and dropped whole, so the loop never descends
                        ' into it.
                        reader.ReadElementString()
                    Else
                        ' Read returns False at the end of input. Returning here skips
                        ' ReadEndElement, which would fail with no end tag left.
                        If (Not reader.Read()) Then
                            Return
                        End If
                    End If
                End If
            End While

            ' This leaves the reader just after this element, where the caller expects the next
            ' node.
            reader.ReadEndElement()
        Catch ex As Exception
            'Beim Auslesen der XML-Datei ist ein Fehler aufgetreten
            System.Console.WriteLine(DecodeString(444132) + ex.Message + DecodeString(1120) + ex.StackTrace)
        End Try
    End Sub

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        ' Ziel : Schreiben der Bauteilinformationen in eine XML-Datei
        '
        ' Vorausetzung : writer --> XmlWriter mit dem die Bauteilinformationen in eine XML-Datei geschrieben werden

        ' If applicable, this method writes object data as XML.

    End Sub
#End Region

#Region "Konstruktor"
    Public Sub New()
        ' Ziel : Erstellen eines Topologie-Objektes
        '
        ' Vorausetzung : -

    End Sub
#End Region


    ''' <summary>
    ''' Liefert den Wert der Topologie zurück
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property value As Integer
        Get
            ' The shared constructor sets the codes 0, 1, 2, 21, 22 and 3. A parameterless New
            ' leaves the code at 0.
            Return m_value
        End Get
    End Property

    ''' <summary>
    ''' Liefert ein Feld von allen Topologien zurück
    ''' </summary>
    ''' <returns>Array mit allen Topologien</returns>
    ''' <remarks></remarks>
    Public Shared Function getAlleBeiwerte() As Topologie()
        'Erstellen eines neuen Feldes
        Dim listTopologie(5) As Topologie

        ' The codes 21 and 22 sit between 2 and 3, so array position does not follow value order.
        listTopologie(0) = VELTEREX_TOPOLOGIE_0
        listTopologie(1) = VELTEREX_TOPOLOGIE_1
        listTopologie(2) = VELTEREX_TOPOLOGIE_2
        listTopologie(3) = VELTEREX_TOPOLOGIE_21
        listTopologie(4) = VELTEREX_TOPOLOGIE_22
        listTopologie(5) = VELTEREX_TOPOLOGIE_3
        Return listTopologie
    End Function

    ''' <summary>
    ''' Liefert die Topologien entsprechend dem Land zurück
    ''' </summary>
    ''' <param name="p_LandId"></param>
    ''' <returns>Feld mit allen möglichen Topologien</returns>
    ''' <remarks></remarks>
    Public Shared Function getAlleBeiwerte(ByVal p_LandId As String) As Topologie()
        ' Ziel : auslesen der Topologien
        '
        ' Vorausetzung : -

        Dim listTopologie() As Topologie

        ' Only the one country id matched here gets profiles 1, 21, 22 and 3. Every other id falls
        ' through to 0, 1 and 2, which is the same set that getEUROCODEBeiwerte returns.
        If p_LandId = DecodeString(63510) Then
            ' New Topologie(3) {} has upper bound 3, so it holds four elements. The bound must
            ' match the assignments below, or a slot stays Nothing.
            listTopologie = New Topologie(3) {}
            listTopologie(0) = VELTEREX_TOPOLOGIE_1
            listTopologie(1) = VELTEREX_TOPOLOGIE_21
            listTopologie(2) = VELTEREX_TOPOLOGIE_22
            listTopologie(3) = VELTEREX_TOPOLOGIE_3
        Else
            ' Upper bound 2 gives three elements, one for each assignment below.
            listTopologie = New Topologie(2) {}
            listTopologie(0) = VELTEREX_TOPOLOGIE_0
            listTopologie(1) = VELTEREX_TOPOLOGIE_1
            listTopologie(2) = VELTEREX_TOPOLOGIE_2
        End If
        Return listTopologie
    End Function

    ''' <summary>
    ''' Liefert die Topologien entsprechend der Eurocodes
    ''' </summary>
    ''' <returns>Feld mit allen möglichen Topologien</returns>
    ''' <remarks></remarks>
    Public Shared Function getEUROCODEBeiwerte() As Topologie()
        ' Ziel : auslesen der Topologien
        '
        ' Vorausetzung : -

        Dim listTopologie(2) As Topologie
        listTopologie(0) = VELTEREX_TOPOLOGIE_0
        listTopologie(1) = VELTEREX_TOPOLOGIE_1
        listTopologie(2) = VELTEREX_TOPOLOGIE_2

        Return listTopologie
    End Function

#Region "Hilfsmethoden"
    Function Copy() As Topologie
        ' Ziel : Kopieren eines Objekts
        '
        ' Vorausetzung : -

        ' object referenzieren oder kopieren, je nach Typ...
        Try
            Dim objCopy As New Topologie
            objCopy.m_TextKey = Me.m_TextKey
            With Me
                objCopy.m_value = Me.m_value
            End With

            Return objCopy
        Catch ex As Exception
            System.Console.WriteLine(DecodeString(444230) + ex.Message + DecodeString(1120) + ex.StackTrace)
            ' On failure the caller gets Nothing instead of an exception.
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Methode zum Vergleich von Objekten. Gleichheit wird in der Methode definiert.
    ''' </summary>
    ''' <param name="objA"></param>
    ''' <param name="objB"></param>
    ''' <returns>Gleichheit der Objekte (Vergleich ueber Objekt-Eigenschaften</returns>
    ''' <remarks></remarks>

    Public Overloads Shared Function Equals(ByVal objA As Topologie, ByVal objB As Topologie) As Boolean
        ' Ziel : Pruefung, ob 2 Objekte den gleichen Inhalt haben.
        '
        ' Vorausetzung : -

        If ((Not objA Is Nothing) And objB Is Nothing) Then
            Return False
        End If

        If ((objA Is Nothing) And (Not objB Is Nothing)) Then
            Return False
        End If

        ' Two Nothing values count as equal, so the = and <> operators can compare against Nothing
        ' without throwing.
        If ((objA Is Nothing) And (objB Is Nothing)) Then
            Return True
        End If


        ' Equality is decided by text key and value, not by reference, so a Copy result equals its
        ' source.
        If objA.m_TextKey <> objB.m_TextKey Then Return False

        If objA.m_value <> objB.m_value Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Öberladene ==-Methode zum Vergleich von Objekten
    ''' </summary>
    ''' <param name="objA"></param>
    ''' <param name="objB"></param>
    ''' <returns>True/False</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Operator =(ByVal objA As Topologie, ByVal objB As Topologie) As Boolean
    ' Ziel : Pruefung ob Objekte gleich sind
    '
    ' Vorausetzung : -

        Return Equals(objA, objB)

    End Operator

    ''' <summary>
    ''' Öberladene &lt;&gt;-Methode zum Vergleich von Objekten
    ''' </summary>
    ''' <param name="objA"></param>
    ''' <param name="objB"></param>
    ''' <returns>True/False</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Operator <>(ByVal objA As Topologie, ByVal objB As Topologie) As Boolean
        ' Ziel : Pruefung, ob Objekte nicht gleich sind
        '
        ' Vorausetzung : -

        Return Not Equals(objA, objB)
    End Operator


    ''' <summary>
    ''' Methode zum Auslesen des zur Topologie gehoerenden Textsschlüssels
    ''' </summary>
    ''' <returns>Text-key für die Übersetzung</returns>
    ''' <remarks></remarks>
    Function getTextKey() As String
        ' Ziel : Auslesen des Textschlüssels
        '
        ' Vorausetzung : -

        Return m_TextKey
    End Function

    ''' <summary>
    ''' Methode zum Konvertieren der Topologie in einen String
    ''' </summary>
    ''' <returns>Übersetzte Bezeichnung der Topologie</returns>
    ''' <remarks></remarks>
    Overrides Function ToString() As String
        ' Ziel : Konvertierung der Topologie in einen String
        '
        ' Vorausetzung : -
        Return funcGetText(m_TextKey)
    End Function


    ''' <summary>
    ''' Auslesen der ausführlichen Bezeichnung für ein Topologieobjekt
    ''' </summary>
    ''' <returns>Ausführliche Bezeichnung der Topologie</returns>
    ''' <remarks></remarks>
    Public Function getLongDescription() As String
        ' Ziel : Auslesen der ausführlichen Beschreibung für eine Topologie (Checkliste)
        '
        ' Vorausetzung : -

        Return funcGetText((Me.m_TextKey))
    End Function
#End Region
End Class
End Namespace
