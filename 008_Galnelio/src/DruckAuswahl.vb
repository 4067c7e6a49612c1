Imports System.Xml.Serialization

Imports Galnelio.Helper.Enum

''' <summary>
''' Klasse das diejenigen Seiten/Dokumente definiert bei einem bestimmten Druck ausgewählt oder abgewählt sind
''' </summary>
Public Class DruckAuswahl
    Implements IXmlSerializable

#Region "Enumeration"
    ''' <summary>
    ''' Enumeration welche Seiten/Dokumente gedruckt werden können
    ''' </summary>
    Public Enum enumWasIstZuDrucken
        DruckeZusammenfassung
        DruckeIPadDatenUebersicht
        DruckeAkkuDiagramme
        DruckeAuslegungInfo
        DruckeDachzeichnungStrangverschaltung
        DruckeDCSchaltPlan
        DruckeACAnschlussplan
        DruckeElektronischeInformationen
        DruckeElektronischesDiagramm
        DruckeDachzeichnungPVGenerator
        DruckeDachzeichnungGestellsystem
        DruckeDachzeichnungVerschattung
        DruckeDachzeichnungInfobloecke
        DruckeDachzeichnungBemassungInnen
        DruckeDachzeichnungBemassungAussenabmessungen
        DruckeDachzeichnungBemassungAussen
        DruckeDachzeichnungBemassungKettenmass
        DruckeDachzeichnungALUGrid
        DruckeDachzeichnungFixZ
        DruckeDachzeichnungZenlalioInfo
        DruckeDachzeichnungBallastAbheben
        DruckeStuecklisteMaterialliste
        DruckeStuecklisteMateriallisteMitPreise
        DruckeStuecklisteAngebotsschreiben
        DruckeMonitoring
        DruckeWirtschaftlichkeitEingabeprotokoll
        DruckeWirtschaftlichkeitFinanzplan
        DruckeWirtschaftlichkeitLiqiditaetsplan
        DruckeWirtschaftlichkeitErfolgsplan
        DruckeWirtschaftlichkeitDiagramme
        DruckeErtragsminderung
        DruckeAntragBundesnetzagentur
        DruckeEigeneSeiten
        DruckeEEGundNSRUEberpruefung
        DruckeObrotorAbheben
        DruckeAbheben
    End Enum
#End Region

#Region "Member"
    ''' <summary>
    ''' Dictionary das definiert was alles eigespielt werden soll
    ''' </summary>
    Private m_DicDruckAuswahl As Dictionary(Of enumWasIstZuDrucken, Boolean)
#End Region

#Region "Konstruktor"
    ''' <summary>
    ''' Standart Konstruktor
    ''' </summary>
    Public Sub New()
    End Sub
#End Region

#Region "Methoden"
#Region "Methoden IXMLSerializable"
    ''' <summary>
    ''' Gibt ein Xml-Schema zurück, das das Gegenstück dieses Objekts beschreibt (diese Methode wird bei einer Vererbung von 
    ''' IXmlSerializable nicht verwendet).
    ''' </summary>
    ''' <returns>Das als Gegenstück zu verwendende Schema</returns>
    ''' <remarks>irrelevant</remarks>
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' Legt das Objekt mit Hilfe des angegebenen XmlReader-Objekts aus seiner XML-Darstellung wieder her.
    ''' </summary>
    ''' <param name="p_reader">XmlReader-Objekt, aus dem das Objekt deserialisiert wird</param>
    Public Sub ReadXml(ByVal p_reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml

        Dim strElementName As String
        Dim strAttribute As String
        Dim blnAttribute As Boolean
        Dim strInnerXml As String

        ' WriteXml writes nothing for an empty selection, so the wrapper arrives as an empty
        ' element. Consuming it leaves the reader after it and the selection unset.
        If p_reader.IsEmptyElement Then
            p_reader.ReadElementString()
            Return
        End If

        p_reader.MoveToContent()
        strElementName = p_reader.LocalName
        p_reader.ReadStartElement(strElementName)

        Do While Not (p_reader.LocalName = strElementName And p_reader.NodeType = System.Xml.XmlNodeType.EndElement)

            If p_reader.NodeType = System.Xml.XmlNodeType.Element Then

                strAttribute = String.Empty
                strInnerXml = p_reader.LocalName

                If strInnerXml = "Eintrag" Then

                    strAttribute = p_reader.GetAttribute("Name")
                    ' A missing or non-boolean Wert attribute throws here, outside the Try.
                    ' XmlConvert accepts "true", "false", "1" and "0".
                    blnAttribute = System.Xml.XmlConvert.ToBoolean(p_reader.GetAttribute("Wert"))

                    Try
                        ' Any exception while converting the name is only written to the console.
                        ' One unreadable entry is dropped and the rest of the list still loads.
                        Me.setAuswahl(CType(CInt(getEnumFromName(GetType(enumWasIstZuDrucken), strAttribute)), enumWasIstZuDrucken), blnAttribute)
                    Catch ex As Exception
                        Console.WriteLine("Attribut " & strAttribute & " konnte nicht konvertiert werden")
                    End Try

                    ' Moves past the Eintrag element. ReadElementString expects it to hold no
                    ' child elements.
                    p_reader.ReadElementString()
                Else
                    ' A non-Eintrag element such as "Liste" is entered rather than skipped, so its
                    ' Eintrag children are read by the next passes.
                    p_reader.Read()
                End If

            ElseIf p_reader.Read() = False Then
                ' Read returns False at the end of the stream. Returning here skips
                ' ReadEndElement, because there is no end tag left to consume.
                Return
            End If

        Loop

        ' Consumes the wrapper's end tag so the caller's reader stands after this object.
        p_reader.ReadEndElement()

    End Sub

    ''' <summary>
    ''' Konvertiert das Objekt mit Hilfe des angegebenen XmlWriter-Objekts in seine XML-Darstellung.
    ''' </summary>
    ''' <param name="p_writer">XmlWriter-Objekt, mit dessen Hilfe das Objekt serialisiert wird</param>
    Public Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        Dim ids As Dictionary(Of enumWasIstZuDrucken, Boolean).Enumerator
        Dim id As KeyValuePair(Of enumWasIstZuDrucken, Boolean)

        ' Writing nothing keeps the wrapper empty, which ReadXml handles through its
        ' IsEmptyElement branch.
        If m_DicDruckAuswahl Is Nothing Then
            Return
        End If

        If m_DicDruckAuswahl.Count <= 0 Then
            Return
        End If

        p_writer.WriteStartElement("Liste")

        ids = m_DicDruckAuswahl.GetEnumerator()
        Do While ids.MoveNext()

            id = ids.Current

            If String.IsNullOrEmpty(CStr(id.Key)) = False Then
                p_writer.WriteStartElement("Eintrag")
                p_writer.WriteAttributeString("Name", getEnumName(GetType(enumWasIstZuDrucken), id.Key))
                ' Writes "true" or "false", both of which ToBoolean in ReadXml accepts.
                p_writer.WriteAttributeString("Wert", System.Xml.XmlConvert.ToString(id.Value))
                p_writer.WriteEndElement()
            End If

        Loop

        p_writer.WriteEndElement()

    End Sub

#End Region

#Region "Methoden Equals"
    ''' <summary>
    ''' Vergleicht auch wirklich ob das Object DruckAuswahl gleich einem anderen DruckAuswahl-Object ist.
    ''' </summary>
    ''' <param name="p_obj">Das zu vergleichende Object</param>
    ''' <returns>False wenn die Objekte nicht gleich sind</returns>
    Public Overloads Function Equals(ByVal p_obj As DruckAuswahl) As Boolean
        ' Because p_obj is typed DruckAuswahl, this binds to the shared two-argument overload
        ' below, not Object.Equals.
        Return Equals(Me, p_obj)

    End Function

    ''' <summary>
    ''' Statische Methode überprüft ob alle Objekte von DruckAuswahl gleich zwei Objekten vom Typ DruckAuswahl sind
    ''' </summary>
    ''' <param name="p_objA">Das erste zu vergleichende Objekt</param>
    ''' <param name="p_objB">Das zweite zu vergleichende Objekt</param>
    ''' <returns>False, wenn die Objekte ungleich sind.</returns>
    Public Overloads Shared Function Equals(ByVal p_objA As DruckAuswahl, ByVal p_objB As DruckAuswahl) As Boolean
        Dim ids As Dictionary(Of enumWasIstZuDrucken, Boolean).Enumerator

        If p_objA Is Nothing And p_objB Is Nothing Then
            Return True
        End If

        If p_objA IsNot Nothing And p_objB Is Nothing Then
            Return False
        End If

        If p_objA Is Nothing And p_objB IsNot Nothing Then
            Return False
        End If

        ' Two selections that were never set are equal. A selection holding only False entries
        ' differs from an unset one, even though getAuswahl returns False for both.
        If p_objA.m_DicDruckAuswahl Is Nothing And p_objB.m_DicDruckAuswahl Is Nothing Then
            Return True
        End If

        If p_objA.m_DicDruckAuswahl IsNot Nothing And p_objB.m_DicDruckAuswahl Is Nothing Then
            Return False
        End If

        If p_objA.m_DicDruckAuswahl Is Nothing And p_objB.m_DicDruckAuswahl IsNot Nothing Then
            Return False
        End If

        ' Equal counts plus every key of A found in B with the same value means both hold exactly
        ' the same keys. Example: {A:True} and {A:True, B:False} differ by count.
        If p_objA.m_DicDruckAuswahl.Count <> p_objB.m_DicDruckAuswahl.Count Then
            Return False
        End If

        ids = p_objA.m_DicDruckAuswahl.GetEnumerator()
        Do While ids.MoveNext()

            If p_objB.m_DicDruckAuswahl.ContainsKey(ids.Current.Key) = False Then
                Return False
            End If

            If p_objB.m_DicDruckAuswahl.Item(ids.Current.Key) <> p_objA.m_DicDruckAuswahl.Item(ids.Current.Key) Then
                Return False
            End If

        Loop

        Return True

    End Function
#End Region
#End Region

#Region "Operatoren"

    ''' <summary>
    ''' Equals Operator
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Overloads Shared Operator =(ByVal p_objA As DruckAuswahl, ByVal p_objB As DruckAuswahl) As Boolean
        ' Goes through the shared Equals, so a Nothing operand on either side compares without an
        ' exception.
        Return Equals(p_objA, p_objB)
    End Operator

    ''' <summary>
    ''' Not Equals Operator
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Overloads Shared Operator <>(ByVal p_objA As DruckAuswahl, ByVal p_objB As DruckAuswahl) As Boolean
        Return Not Equals(p_objA, p_objB)
    End Operator

#End Region

#Region "Eigenschaften"

    ''' <summary>
    ''' Gibt die Anzahl der in der DruckAuswahl entahltenen Werte
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get

            If m_DicDruckAuswahl Is Nothing Then
                Return 0
            Else
                ' Counts every type that was set, whether selected or deselected.
                Return m_DicDruckAuswahl.Count
            End If

        End Get
    End Property
#End Region

#Region "Methoden Auswahl"
    ''' <summary>
    ''' Legt fest ob ein bestimmtes Objekt Gedruckt werden soll oder nicht
    ''' </summary>
    ''' <param name="p_Name">Name des Objects als enum</param>
    ''' <param name="p_Drucken">Wenn true wird gedruck wenn false nicht</param>
    Public Sub setAuswahl(ByVal p_Name As enumWasIstZuDrucken, ByVal p_Drucken As Boolean)

        ' The dictionary is created on the first call. Until then the selection counts as unset.
        If m_DicDruckAuswahl Is Nothing Then
            m_DicDruckAuswahl = New Dictionary(Of enumWasIstZuDrucken, Boolean)
        End If

        ' Setting a type again overwrites it, so each type appears at most once.
        If m_DicDruckAuswahl.ContainsKey(p_Name) Then
            m_DicDruckAuswahl(p_Name) = p_Drucken
        Else
            m_DicDruckAuswahl.Add(p_Name, p_Drucken)
        End If

    End Sub

    ''' <summary>
    ''' Gibt die Auswahl zurück die für ein gewisses Object gesetzt wurde
    ''' </summary>
    ''' <param name="p_Name">Name für den ausgewähltes Objekt zurückgegeben werden soll</param>
    ''' <returns>False, wenn der entsprechende Key nicht im Dictionary ist</returns>
    Public Function getAuswahl(ByVal p_Name As enumWasIstZuDrucken) As Boolean

        ' A type that was never set reads as False, the same as an explicit deselection.
        If m_DicDruckAuswahl Is Nothing Then
            Return False
        End If

        If m_DicDruckAuswahl.ContainsKey(p_Name) = False Then
            Return False
        End If

        Return m_DicDruckAuswahl(p_Name)

    End Function

#End Region

#Region "Hilfsmethoden"
    ''' <summary>
    ''' Gibt die Anzahl aller ausgewählter Listen zurück
    ''' </summary>
    Public Function countTrue() As Integer
        Dim iCount As Integer
        Dim elem As Dictionary(Of enumWasIstZuDrucken, Boolean).Enumerator
        Dim kvp As KeyValuePair(Of enumWasIstZuDrucken, Boolean)

        If m_DicDruckAuswahl Is Nothing Then
            Return 0
        End If

        If Me.m_DicDruckAuswahl.Count <= 0 Then
            Return 0
        End If

        iCount = 0
        elem = m_DicDruckAuswahl.GetEnumerator()
        Do While elem.MoveNext()

            If String.IsNullOrEmpty(CStr(elem.Current.Key)) = False Then
                kvp = elem.Current
                If kvp.Value = True Then
                    iCount += 1
                End If
            End If

        Loop

        Return iCount

    End Function

    ''' <summary>
    ''' Gibt die Anzahl aller nicht ausgewählter Listen zurück
    ''' </summary>
    Public Function countFalse() As Integer

        ' Counts only explicit deselections, not unset types. Example: with 3 entries of which 2
        ' are True, this returns 1, whatever the size of the enum.
        Return Me.Count - Me.countTrue()

    End Function

#End Region
End Class
