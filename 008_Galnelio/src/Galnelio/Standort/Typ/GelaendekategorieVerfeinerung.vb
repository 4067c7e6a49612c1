Imports System.Xml.Serialization ' wird nur für die Intellisense gebraucht

Namespace Galnelio.Standort.Typ

    ''' <summary>
    ''' Objektklasse für die Geländeverfeinerung.
    ''' </summary>
    ''' 
    Partial Public Class GelaendekategorieVerfeinerung
        Implements Xml.Serialization.IXmlSerializable


        Private m_TextKey As String
        Private m_Value As Integer
        '
        ' Gelaendekategorien fuer Mischprofile 
        '
        ' DE
        Public Shared GELAENDEKATEGORIE_MISCHPROFIL_DE_PROFIL_1 As New GelaendekategorieVerfeinerung("", 1)
        ''' <summary>
        ''' This instance has the same text key and value as GELAENDEKATEGORIE_MISCHPROFIL_DE_1, so
        ''' the two compare equal under Equals and the = operator even though they are separate
        ''' objects.
        ''' </summary>
        Public Shared GELAENDEKATEGORIE_MISCHPROFIL_DE_0 As New GelaendekategorieVerfeinerung("", 0)
        Public Shared GELAENDEKATEGORIE_MISCHPROFIL_DE_1 As New GelaendekategorieVerfeinerung("", 1)
        ''' <summary>
        ''' All shared instances here are created with the same text key, so equality between them
        ''' is decided by the value alone.
        ''' </summary>
        Public Shared GELAENDEKATEGORIE_MISCHPROFIL_DE_12 As New GelaendekategorieVerfeinerung("", 12)
        Public Shared GELAENDEKATEGORIE_MISCHPROFIL_DE_2 As New GelaendekategorieVerfeinerung("", 2)
        Public Shared GELAENDEKATEGORIE_MISCHPROFIL_DE_PROFIL_2 As New GelaendekategorieVerfeinerung("", 2)
        Public Shared GELAENDEKATEGORIE_MISCHPROFIL_DE_23 As New GelaendekategorieVerfeinerung("", 23)
        Public Shared GELAENDEKATEGORIE_MISCHPROFIL_DE_3 As New GelaendekategorieVerfeinerung("", 3)

        ''' <summary>
        ''' Liefert alle Geländekategorien, die für MANUELLE MISCHPROFILE zur Verfügung stehen
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function getGelaendekategorienMischprofile() As GelaendekategorieVerfeinerung()
            ' The full set for manual mixed profiles is currently the German set.
            Return getGelaendekategorieienMischprofileDE()
        End Function

        Public Shared Function getGelaendekategorieienMischprofileDE() As GelaendekategorieVerfeinerung()
            ' A VB array bound is the highest index, so (4) holds five entries, 0 to 4.
            Dim l_result(4) As GelaendekategorieVerfeinerung
            l_result(0) = GELAENDEKATEGORIE_MISCHPROFIL_DE_1
            l_result(1) = GELAENDEKATEGORIE_MISCHPROFIL_DE_12
            l_result(2) = GELAENDEKATEGORIE_MISCHPROFIL_DE_2
            l_result(3) = GELAENDEKATEGORIE_MISCHPROFIL_DE_23
            l_result(4) = GELAENDEKATEGORIE_MISCHPROFIL_DE_3
            '
            Return l_result
        End Function

        Public Shared Function getGelaendekategorieienDE_Profil_1() As GelaendekategorieVerfeinerung()
            ' Two entries. The order here is 12 then 1, the reverse of the full list, so callers
            ' must not rely on matching indices across these getters.
            Dim l_result(1) As GelaendekategorieVerfeinerung

            l_result(0) = GELAENDEKATEGORIE_MISCHPROFIL_DE_12
            l_result(1) = GELAENDEKATEGORIE_MISCHPROFIL_DE_1
            '
            Return l_result
        End Function

        Public Shared Function getGelaendekategorieienDE_Profil_2() As GelaendekategorieVerfeinerung()
            ' Three entries, with 23 placed before 2.
            Dim l_result(2) As GelaendekategorieVerfeinerung

            l_result(0) = GELAENDEKATEGORIE_MISCHPROFIL_DE_12
            l_result(1) = GELAENDEKATEGORIE_MISCHPROFIL_DE_23
            l_result(2) = GELAENDEKATEGORIE_MISCHPROFIL_DE_2
            '
            Return l_result
        End Function

        Public Shared Function getGelaendekategorieienDE_Profil_3() As GelaendekategorieVerfeinerung()

            Dim l_result(1) As GelaendekategorieVerfeinerung

            l_result(0) = GELAENDEKATEGORIE_MISCHPROFIL_DE_23
            l_result(1) = GELAENDEKATEGORIE_MISCHPROFIL_DE_3

            Return l_result

        End Function

#Region "Serialisierbarkeit"

        ''' <summary>
        ''' For internal use only.
        ''' </summary>
        ''' <returns>Always null</returns>
        ''' <remarks>letzte Prüfung: 21.02.2010</remarks>
        Public Function GetSchema() As Xml.Schema.XmlSchema Implements Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function

        ''' <summary>
        ''' Methode zum Einlesen dieses Objektes aus einem XmlReader.
        ''' Die Methode soll und darf nie alleine benutzt werden. Sie wird
        '''vom .Net-Framework bei der Deserialisierung aufgerufen.
        ''' </summary>
        ''' <param name="reader"></param>
        ''' <remarks>letzte Prüfung: 24.02.2010
        ''' qs1dok=ei,comment=""/sv</remarks>
        Public Sub ReadXml(ByVal reader As Xml.XmlReader) Implements Xml.Serialization.IXmlSerializable.ReadXml
            Try
                Dim l_rootelement As String
                ' A self-closing element has no content or end tag, so it is consumed as a whole
                ' and the fields keep the values the constructor set.
                If reader.IsEmptyElement Then
                    ' falls das Element leer ist: überspringen
                    reader.ReadElementString()
                    Return
                Else
                    l_rootelement = reader.LocalName
                    reader.ReadStartElement(l_rootelement)      ' Das Start-Element
                End If

                ' Die Inhalte werden abgearbeitet bis zum umschliessenden 
                ' End-Element
                Do Until ((reader.LocalName = l_rootelement) And (reader.NodeType = Xml.XmlNodeType.EndElement))
                    If reader.NodeType = Xml.XmlNodeType.Element Then
                        ' These element names must match the ones WriteXml writes, or saved values
                        ' are skipped on load.
                        Select Case reader.LocalName
                            Case ("TextKey")
                                m_TextKey = reader.ReadElementString()

                            Case "BundeslandDefaultwert"
                                ' The integer value is stored under the element name
                                ' BundeslandDefaultwert.
                                m_Value = Helper.XML.XMLStringToInt32(reader.ReadElementString(), 0)

                            Case Else
                                ' nicht gefundene Daten überlesen
                                reader.Skip()
                        End Select
                    Else
                        ' Text, whitespace and other non-element nodes are stepped over one by
                        ' one. If the input ends first, the method returns without reading the end
                        ' tag.
                        If Not reader.Read() Then Return
                    End If
                Loop

                reader.ReadEndElement() ' von rootelement
            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Methode zum Schreiben dieses Objektes in einen XmlReader.
        ''' Die Methode soll und darf nie alleine benutzt werden. Sie wird
        '''vom .Net-Framework bei der Serialisierung aufgerufen.
        ''' </summary>
        ''' <param name="writer"></param>
        ''' <remarks>letzte Prüfung: 24.02.2010
        ''' qs1dok=ei,comment="  " /sv</remarks>
        Public Sub WriteXml(ByVal writer As Xml.XmlWriter) Implements Xml.Serialization.IXmlSerializable.WriteXml

            ' The write order is TextKey, then the value. ReadXml accepts either order because it
            ' matches elements by name.
            writer.WriteElementString("TextKey", m_TextKey)
            writer.WriteElementString("BundeslandDefaultwert", Xml.XmlConvert.ToString(m_Value))

        End Sub

#End Region

#Region "New, Copy"

        Public Sub New()
            ' -1 marks an instance whose value has not been set, for example one built by the
            ' serializer before ReadXml runs.
            m_Value = -1

        End Sub

        Public Function Copy() As GelaendekategorieVerfeinerung
            Try
                ' The copy is a new reference that equals the original by value.
                Dim l_new As New GelaendekategorieVerfeinerung
                l_new.m_TextKey = m_TextKey
                l_new.m_Value = m_Value
                '
                Return l_new
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

#End Region

#Region "Equality"

        ''' <summary>
        ''' Tests two instances of GelaendekategorieVerfeinerung for value equality.
        ''' </summary>
        ''' <param name="objA">Object to compare</param>
        ''' <param name="objB">Other object to compare</param>
        ''' <returns>True if equal, false otherwise.</returns>
        ''' <remarks>Not thread safe.</remarks>
        Public Overloads Shared Function Equals(ByVal objA As Object, ByVal objB As Object) As Boolean
            If objA Is Nothing And objB Is Nothing Then
                Return True
            ElseIf Not objA Is Nothing And objB Is Nothing Then
                Return False
            ElseIf objA Is Nothing And Not objB Is Nothing Then
                Return False
            ElseIf Not objA.GetType().Equals(objB.GetType) Then
                Return False
            ElseIf TypeOf objA Is GelaendekategorieVerfeinerung Then
                Dim l_objA As GelaendekategorieVerfeinerung = DirectCast(objA, GelaendekategorieVerfeinerung)
                Dim l_objB As GelaendekategorieVerfeinerung = DirectCast(objB, GelaendekategorieVerfeinerung)
                ' Two Nothing text keys compare as equal here.
                If l_objA.m_TextKey <> l_objB.m_TextKey Then
                    Return False
                End If
                If l_objA.m_Value <> l_objB.m_Value Then
                    Return False
                End If
                '
                Return True
            Else
                Return True
            End If

        End Function

        ''' <summary>
        ''' Tests for value equality between this instance and another GelaendekategorieVerfeinerung.
        ''' </summary>
        ''' <param name="obj">Object to compare</param>
        ''' <returns>True if objects are equal, False if objects are not equal.</returns>
        ''' <remarks>Not thread safe.</remarks>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' This resolves to the shared two-argument overload, so the comparison is by value.
            Return Equals(Me, obj)
        End Function

        ''' <summary>
        ''' To ensure that derived classes implement GetHashCode() rather than rely on Object.GetHashCode().
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function GetHashCode() As Integer
            ' A constant keeps equal objects at equal hash codes whatever their fields. It also
            ' puts every instance in the same bucket of a hash table.
            Return 42         ' why 42? ... I like that number and this version of GetHashCode()
            ' just does the trick and in most cases does not matter anyway
        End Function

        ''' <summary>
        ''' Tests for reference equality between two GelaendekategorieVerfeinerung objects.
        ''' Override to test for value equality.
        ''' </summary>
        ''' <param name="objA">Object to compare</param>
        ''' <param name="objB">Other object to compare</param>
        ''' <returns>True if objects are equal, False if objects are not equal.</returns>
        Public Overloads Shared Operator =(ByVal objA As GelaendekategorieVerfeinerung, ByVal objB As GelaendekategorieVerfeinerung) As Boolean
            ' This compares by value, not by reference. Comparing two Nothing operands returns
            ' True.
            If Equals(objA, objB) Then Return True
            Return False
        End Operator

        ''' <summary>
        ''' Tests for reference inequality between two GelaendekategorieVerfeinerung objects.
        ''' </summary>
        ''' <param name="objA">Object to compare</param>
        ''' <param name="objB">Other object to compare</param>
        ''' <returns>True if objects are unequal, False if objects are not unequal.</returns>
        Public Overloads Shared Operator <>(ByVal objA As GelaendekategorieVerfeinerung, ByVal objB As GelaendekategorieVerfeinerung) As Boolean
            If Equals(objA, objB) Then
                Return False
            Else
                Return True
            End If
        End Operator

#End Region

#Region "Getter"
        Public Function getTextKey() As String
            Return m_TextKey
        End Function

        Public Function getValue() As Int32
            Return m_Value
        End Function

#End Region

#Region "Darstellung"


        ''' <summary>
        ''' Returns a String that represents the current GelaendekategorieVerfeinerung.
        ''' Ehemals Aufruf GetAsDatastring().
        ''' </summary>
        ''' <remarks>letzte Prüfung 24.02.2010</remarks>
        Public Overrides Function ToString() As String
            ' The display text is looked up through funcGetText, so it depends on the current
            ' language and on the key being known there.
            Return funcGetText(m_TextKey)
        End Function

        ''' <summary>
        ''' Returns a LongDescription String that represents the current GelaendekategorieVerfeinerung.
        ''' Beispiel: Binnenland bis Küste
        ''' </summary>
        ''' <remarks>letzte Prüfung 24.02.2010</remarks>
        Public Function getLongDescription() As String

            Return funcGetText(m_TextKey)

        End Function

#End Region

#Region "Language"

        ''' <summary>
        ''' This field is shared and writable. Reassigning it changes the text that ToString and
        ''' getLongDescription return for every instance.
        ''' </summary>
        Public Shared funcGetText As delegateGetText = AddressOf Global.PVscout.Sprache.Sprache.getText

        Public Delegate Function delegateGetText(p_key As String) As String

#End Region

    End Class

End Namespace
