#Region "Imports"

Imports System.Xml.Serialization
Imports System.Xml
Imports System.Xml.Schema

#End Region

Namespace Galnelio.Typ


    ''' <summary>
    ''' Diese Klasse stellt die verschiedenen Arten, die eine Datum-Instanz haben
    ''' kann.
    ''' </summary>
    Partial Public Class ArtenVonDatum
        Implements IXmlSerializable

#Region "statische Eigenschaften"

        ''' <summary>die Angabe, dass es sich bei dem Datum um ein solchen handelt,
        ''' dass ein Objekt verändert wird</summary>
        Public Shared CHANGE As ArtenVonDatum

        ''' <summary>die Angabe, dass es sich bei dem Datum um ein solchen handelt,
        ''' dass ein Objekt erzeugt wird</summary>
        Public Shared CREATE As ArtenVonDatum

        ''' <summary>die Angabe, dass es sich bei dem Datum um ein solchen handelt,
        ''' dass ein Ausdruck oder Bericht erzeugt wird</summary>
        Public Shared PRINT As ArtenVonDatum

        ''' <summary>die Angabe, dass es sich bei dem Datum um ein solchen handelt,
        ''' dass ein Benutzer mit dem aktuellen Objekt in Verbindung gebracht wird</summary>
        Public Shared USER As ArtenVonDatum

        Public Shared funcGetText As delegateGetText

#End Region

        Private m_TextKey As String

        Public Delegate Function delegateGetText(ByVal p_index As String) As String

#Region "statische Methoden"

        ''' <summary>
        ''' der Konstruktor der Klasse
        ''' </summary>
        Shared Sub New()
            CHANGE = New ArtenVonDatum("ADV_Change")
            CREATE = New ArtenVonDatum("ADV_Create")
            PRINT = New ArtenVonDatum("ADV_Print")
            USER = New ArtenVonDatum("ADV_Use")
            ' This is a shared delegate, so reassigning it changes the text that ToString gives
            ' for every instance.
            funcGetText = AddressOf Global.PVscout.Sprache.Sprache.getText
        End Sub

        ''' <summary>
        ''' die Funktion liefert alle für ein <b>Datum</b> möglichen
        ''' Art-Eigenschaften
        ''' </summary>
        ''' <returns>alle möglichen <b>Art</b>-Eigenschaften eines <b>Datum</b>s</returns>
        Public Shared Function getArtenVonDatumtypen() As ArtenVonDatum()
            Dim l_Arten As ArtenVonDatum()
            ' ReDim with upper bound 3 gives four slots, 0 to 3. Each call builds a new array, so
            ' callers may change it without harm.
            ReDim l_Arten(3)
            l_Arten(0) = CHANGE
            l_Arten(1) = CREATE
            l_Arten(2) = PRINT
            l_Arten(3) = USER
            Return l_Arten

        End Function

        ''' <summary>
        ''' diese Methode sucht ein ArtenVonDatum anhand einer eindeutigen TextKey-Eigenschaft.
        ''' Diese Suche ist case-insensitive.
        ''' </summary>
        ''' <param name="p_TextKey">der TextKey des zu suchenden ArtenVonDatum</param>
        ''' <returns>das gefundene ArtenVonDatum; ansonsten standardmäßig PRINT</returns>
        Public Shared Function getByTextKey(ByVal p_TextKey As String) As ArtenVonDatum
            For Each l_objItem As ArtenVonDatum In getArtenVonDatumtypen()
                ' The match uses the current culture and ignores case, so "adv_print" finds PRINT.
                ' A null, empty or unknown key never fails; it falls through to the default.
                If String.Equals(l_objItem.m_TextKey, p_TextKey, StringComparison.CurrentCultureIgnoreCase) Then
                    Return l_objItem
                End If
            Next
            Return getDefault()
        End Function

        ''' <summary>
        ''' diese Methode liefert das vorgegebene ArtenVonDatum der Auflistung
        ''' </summary>
        ''' <returns>das vorgegebene ArtenVonDatum</returns>
        Public Shared Function getDefault() As ArtenVonDatum
            Return PRINT
        End Function

        Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
            Return Nothing
        End Function

        Public Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml

            Try
                ' An empty element is consumed whole, and the key stays as the constructor set it,
                ' String.Empty.
                If (reader.IsEmptyElement) Then
                    reader.ReadElementString()
                    Return
                End If


                Dim strContainerName As String
                Dim strElementName As String
                strContainerName = reader.LocalName

                reader.ReadStartElement(strContainerName)

                ' Stops only at the end tag of the element the reader started on. Unknown child
                ' elements are read and dropped, and non-element nodes are stepped over with Read.
                Do Until ((reader.LocalName = strContainerName) And (reader.NodeType = XmlNodeType.EndElement))

                    If (reader.NodeType = XmlNodeType.Element) Then
                        strElementName = reader.LocalName
                        If (strElementName = "TextKey") Then
                            Me.m_TextKey = reader.ReadElementString()
                        Else
                            reader.Skip()
                        End If
                    ElseIf (Not reader.Read()) Then
                        ' If the input ends before the closing tag, this returns without
                        ' ReadEndElement and keeps any key already read.
                        Return
                    End If

                Loop

                reader.ReadEndElement()

            Catch ex As System.Exception
                ' Errors are written to the console and then passed on to the caller.
                System.Console.WriteLine("Fehler beim Lesen von ArtenVonDatum: " & ex.Message & vbCrLf & ex.StackTrace)
                Throw
            End Try

        End Sub

        Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml

            ' Only the inner TextKey element is written. The enclosing element comes from the
            ' serializer, and ReadXml expects this same layout.
            writer.WriteElementString("TextKey", m_TextKey)

        End Sub

#End Region

#Region "Konstruktor"

        ''' <summary>
        ''' der Konstruktor der Klasse
        ''' </summary>
        Public Sub New()
            ' XmlSerializer needs this public parameterless constructor. Its empty key resolves to
            ' PRINT through getByTextKey.
            MyBase.New()
            m_TextKey = String.Empty
        End Sub


#End Region

#Region "spezifische Methoden"

        Public Function Copy() As ArtenVonDatum

            Return New ArtenVonDatum(Me.TextKey)

        End Function

        ''' <summary>
        ''' diese Methode überprüft, ob die Instanz <i>Me</i> selbst gleich dem
        ''' als Parameter übergebenen kann.
        ''' </summary>
        ''' <param name="p_obj">ein ArtenVonDatum-Typen-Objekt zum Vergleich mit <i>Me</i></param>
        ''' <returns>das Ergebnis der Prüfung auf Gleichheit</returns>
        Public Overloads Function Equals(ByVal p_obj As ArtenVonDatum) As Boolean

            ' This calls the shared two-argument overload with Me as the first instance.
            Return Equals(Me, p_obj)

        End Function

        ''' <summary>
        ''' diese Methode überprüft zwei übergebene ArtenVonDatum-Objekte auf
        ''' Übereinstimmung
        ''' </summary>
        ''' <param name="p_objA">erstes ArtenVonDatum-Objekt</param>
        ''' <param name="p_objB">zweites ArtenVonDatum-Objekt</param>
        ''' <returns>das Ergebnis der Prüfung auf Gleichheit</returns>
        Public Overloads Shared Function Equals(ByVal p_objA As ArtenVonDatum, ByVal p_objB As ArtenVonDatum) As Boolean

            ' Two Nothing arguments count as equal. One Nothing against one instance counts as
            ' unequal.
            If (p_objA Is Nothing And p_objB Is Nothing) Then
                Return True

            ElseIf Not (p_objA Is Nothing) And (p_objB Is Nothing) Then
                Return False

            ElseIf (p_objA Is Nothing) And Not (p_objB Is Nothing) Then
                Return False

            ElseIf (p_objA.m_TextKey <> p_objB.m_TextKey) Then

                Return False

            Else
                Return True
            End If

        End Function

        ''' <summary>
        ''' diese Methode überprüft, ob zwei ArtenVonDatum Typen Instanzen
        ''' übereinstimmen
        ''' </summary>
        ''' <param name="p_objA">erste zu prüfende Instanz</param>
        ''' <param name="p_objB">zweite zu prüfende Instanz</param>
        ''' <returns>das Ergebnis der Prüfung auf Übereinstimmung</returns>
        Public Shared Overloads Operator =(ByVal p_objA As ArtenVonDatum, ByVal p_objB As ArtenVonDatum) As Boolean
            Return ArtenVonDatum.Equals(p_objA, p_objB)
        End Operator

        ''' <summary>
        ''' diese Methode überprüft, ob zwei ArtenVonDatum Typen Instanzen
        ''' <b>nicht</b> übereinstimmen
        ''' </summary>
        ''' <param name="p_objA">erste zu prüfende Instanz</param>
        ''' <param name="p_objB">zweite zu prüfende Instanz</param>
        ''' <returns>das Ergebnis der Prüfung auf Nicht-Übereinstimmung</returns>
        Public Shared Overloads Operator <>(ByVal p_objA As ArtenVonDatum, ByVal p_objB As ArtenVonDatum) As Boolean
            Return Not ArtenVonDatum.Equals(p_objA, p_objB)
        End Operator

        Public Property TextKey() As String
            Get
                Return m_TextKey
            End Get
            Set(ByVal value As String)
                ' Setting this on one of the shared instances changes it for every holder of that
                ' instance.
                m_TextKey = value
            End Set
        End Property

        ''' <summary>
        ''' diese Methode gibt eine Datum-Art als String zurück
        ''' </summary>
        ''' <returns>die Datum-Art als String</returns>
        Public Overrides Function ToString() As String
            Return funcGetText(Me.m_TextKey)
        End Function


#End Region

    End Class

End Namespace
