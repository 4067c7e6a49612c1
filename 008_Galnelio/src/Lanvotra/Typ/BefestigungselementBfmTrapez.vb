' Represents a fastening element as a text key plus an article number, and offers six shared
' predefined instances, which the shared constructor builds and one shared function returns as an
' array. Instances go to and from XML as two child elements, TextKey and Artikelnummer, and
' compare by value: the text key exactly, the article number after trimming. ToString looks the
' article number up first among the screws, then in the substructure data, and falls back to the
' text key when neither lookup finds an article.
Namespace Lanvotra.Typ
<DebuggerDisplay("{TextKey}")> _
Partial Public Class BefestigungselementBfmTrapez
    Implements Xml.Serialization.IXmlSerializable

#Region "private members"
    ''' <summary>
    ''' Both fields start as empty strings, so a parameterless instance already has values that
    ''' Equals can trim and compare.
    ''' </summary>
    Private m_TextKey As String = String.Empty
    Private m_Artikelnummer As String = String.Empty
#End Region

#Region "static members"
    ''' <summary>
    ''' These are shared references: changing TextKey or Artikelnummer through any holder changes it
    ''' for every holder, so use Copy to get an independent instance.
    ''' </summary>
    Public Shared NIETE_1 As BefestigungselementBfmTrapez
    Public Shared NIETE_2 As BefestigungselementBfmTrapez
    Public Shared NIETE_3 As BefestigungselementBfmTrapez
    Public Shared SELBSTSCHNEIDENDESCHRAUBE As BefestigungselementBfmTrapez
    Public Shared SELBSTSCHNEIDENDESCHRAUBE_6x36 As BefestigungselementBfmTrapez
    Public Shared SELBSTSCHNEIDENDESCHRAUBE_DIN_7504_K As BefestigungselementBfmTrapez
#End Region

#Region "constructors"

    Shared Sub New()
        ' All six get the same category constant in the article-number slot, so Equals tells them
        ' apart by text key alone.
        NIETE_1 = New BefestigungselementBfmTrapez(ModDatenbankLanvotra.KATEGORIE_SCHRAUBEN_AP_NIEDERDRUCK_BFM, "TEXT_NIETE_1")
        NIETE_2 = New BefestigungselementBfmTrapez(ModDatenbankLanvotra.KATEGORIE_SCHRAUBEN_AP_NIEDERDRUCK_BFM, "TEXT_NIETE_2")
        NIETE_3 = New BefestigungselementBfmTrapez(ModDatenbankLanvotra.KATEGORIE_SCHRAUBEN_AP_NIEDERDRUCK_BFM, "TEXT_NIETE_3")
        SELBSTSCHNEIDENDESCHRAUBE = New BefestigungselementBfmTrapez(ModDatenbankLanvotra.KATEGORIE_SCHRAUBEN_AP_NIEDERDRUCK_BFM, "TEXT_SELBSTBOHREND_SCHRAUBE_9x25")
        SELBSTSCHNEIDENDESCHRAUBE_6x36 = New BefestigungselementBfmTrapez(ModDatenbankLanvotra.KATEGORIE_SCHRAUBEN_AP_NIEDERDRUCK_BFM, "TEXT_SELBSTBOHREND_SCHRAUBE_6x36")
        SELBSTSCHNEIDENDESCHRAUBE_DIN_7504_K = New BefestigungselementBfmTrapez(ModDatenbankLanvotra.KATEGORIE_SCHRAUBEN_AP_NIEDERDRUCK_BFM, "TEXT_SELBSTBOHREND_SCHRAUBE_DIN7504_K")

        ' Runs once, before the class is first used, so funcGetText is set from then on.
        funcGetText = AddressOf PVscout.Sprache.Sprache.getText
    End Sub

    Public Shared Function getBefestigungselementBfmTrapezeRahmenlos() As BefestigungselementBfmTrapez()
        ' An upper bound of 5 gives six slots, indices 0 to 5. Each call returns a new array, but
        ' it holds the shared instances themselves, not copies.
        Dim liste(5) As BefestigungselementBfmTrapez
        liste.SetValue(NIETE_1, 0)
        liste.SetValue(NIETE_2, 1)
        liste.SetValue(NIETE_3, 2)
        liste.SetValue(SELBSTSCHNEIDENDESCHRAUBE, 3)
        liste.SetValue(SELBSTSCHNEIDENDESCHRAUBE_6x36, 4)
        liste.SetValue(SELBSTSCHNEIDENDESCHRAUBE_DIN_7504_K, 5)

        Return liste
    End Function

    Public Sub New()
    End Sub

    Public Sub New(ByVal p_Artikelnummer As String, ByVal p_TextKey As String)
        ' Chaining to the empty constructor keeps both field defaults before the arguments
        ' overwrite them.
        Me.New()
        Me.m_Artikelnummer = p_Artikelnummer
        Me.m_TextKey = p_TextKey
    End Sub
#End Region

#Region "IXmlSerializable"
    Function GetSchema() As System.Xml.Schema.XmlSchema Implements Xml.Serialization.IXmlSerializable.GetSchema
        ' Returning Nothing is what IXmlSerializable expects when no schema is provided.
        Return Nothing
    End Function

    Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements Xml.Serialization.IXmlSerializable.ReadXml
        Try
            Dim eigName As String
            Dim name As String
            ' An empty wrapper element carries no children. Both fields keep their current values,
            ' and the reader moves past the element.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Exit Sub
            Else
                ' The wrapper element is consumed under whatever name it has, so the element name
                ' chosen by the caller does not matter.
                eigName = reader.LocalName()
                reader.ReadStartElement(eigName)
            End If

            ' Reading goes through the child elements in any order. A child whose name is not
            ' recognised is passed over together with its content, whitespace between them too.
            While reader.MoveToContent() = Xml.XmlNodeType.Element
                name = reader.LocalName()
                Select Case name
                    Case "TextKey"
                        m_TextKey = reader.ReadElementString()                  'textkey
                    Case "Artikelnummer"
                        m_Artikelnummer = reader.ReadElementString()
                    Case Else
                        reader.Skip()
                End Select
            End While

            ' After the last child the reader normally sits on the wrapper's end tag. Consuming it
            ' leaves the reader on the next sibling for the enclosing deserializer. If the reader
            ' is anywhere else, nothing more is consumed.
            If reader.NodeType() = Xml.XmlNodeType.EndElement Then
                reader.ReadEndElement()
            Else
                Exit Sub
            End If
        Catch ex As Exception
            ' The exception is only logged. Any field already read before the failure keeps its
            ' new value.
            Console.WriteLine("Deserialisierung BefestigungselementBfmTrapez fehlerhaft." & ex.Message & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Only the two children are written, because the serializer writes the wrapper element that
    ''' ReadXml later consumes.
    ''' </summary>
    Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements Xml.Serialization.IXmlSerializable.WriteXml
        writer.WriteElementString("TextKey", m_TextKey)
        writer.WriteElementString("Artikelnummer", m_Artikelnummer)
    End Sub
#End Region

#Region "copy, equals"

    ''' <summary>
    ''' A field-by-field copy. Strings are immutable, so the copy shares no changeable state with
    ''' the original.
    ''' </summary>
    Public Function Copy() As BefestigungselementBfmTrapez
        Try
            Dim kopie As New BefestigungselementBfmTrapez
            kopie.m_TextKey = m_TextKey
            kopie.m_Artikelnummer = m_Artikelnummer

            Return kopie
        Catch ex As Exception
            Console.WriteLine("Kopie BefestigungselementBfmTrapez fehlerhaft." & ex.Message & " " & ex.StackTrace)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Two Nothing values are equal, and one Nothing against one instance is unequal. Otherwise
    ''' text keys must match exactly, and article numbers must match after trimming: for example
    ''' "4711 " and "4711" count as equal.
    ''' </summary>
    Public Shared Shadows Function Equals(ByVal p_objA As BefestigungselementBfmTrapez, ByVal p_objB As BefestigungselementBfmTrapez) As Boolean
        If p_objA Is Nothing And p_objB Is Nothing Then
            Return True
        ElseIf Not p_objA Is Nothing And p_objB Is Nothing Then
            Return False
        ElseIf p_objA Is Nothing And Not p_objB Is Nothing Then
            Return False
        ElseIf Not p_objA.m_TextKey = p_objB.m_TextKey Then
            Return False
        ElseIf Not p_objA.m_Artikelnummer.Trim() = p_objB.m_Artikelnummer.Trim() Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Shadows Function Equals(ByVal p_obj As BefestigungselementBfmTrapez) As Boolean
        ' Me is never Nothing here, so a Nothing argument always gives False.
        Return Equals(Me, p_obj)
    End Function

    ''' <summary>
    ''' Because = compares values, "x = Nothing" goes through Equals. Use Is to test for the same
    ''' reference.
    ''' </summary>
    Public Shared Operator =(ByVal p_objA As BefestigungselementBfmTrapez, ByVal p_objB As BefestigungselementBfmTrapez) As Boolean
        Return Equals(p_objA, p_objB)
    End Operator

    Public Shared Operator <>(ByVal p_objA As BefestigungselementBfmTrapez, ByVal p_objB As BefestigungselementBfmTrapez) As Boolean
        Return Not Equals(p_objA, p_objB)
    End Operator
#End Region

#Region "Properties"

    Public Property TextKey() As String
        Get
            Return m_TextKey
        End Get
        Set(ByVal Value As String)
            m_TextKey = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' Example: if the article number is not found among the screws, the substructure lookup is
        ' tried next. If that also returns Nothing, the raw text key is returned, such as
        ' "TEXT_NIETE_1".
        Dim schraube As Galnelio.Artikel.Artikel = ModDatenbankLanvotra.getDatabaseSchraubenLanvotra(Artikelnummer)
        If schraube Is Nothing Then
            schraube = ModDatenbankLanvotra.getDatabaseUnterkonstruktionLanvotra(Artikelnummer)
            If schraube Is Nothing Then
                Return m_TextKey
            End If
        End If

        Return schraube.getBeschreibung1()
    End Function

    Public Property Artikelnummer() As String
        Get
            Return m_Artikelnummer
        End Get
        Set(ByVal value As String)
            m_Artikelnummer = value
        End Set
    End Property

    ''' <summary>
    ''' Maps a text key to a display text. The shared constructor points funcGetText at the language
    ''' module's getText.
    ''' </summary>
    Public Delegate Function delegateGetText(ByVal p_index As String) As String
    Public Shared funcGetText As delegateGetText

#End Region

End Class
End Namespace
