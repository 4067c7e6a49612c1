' Defines a fixed set of Austrian snow-load zone refinements, each pairing a text key with an
' integer value, and groups them into arrays for selection lists. A shared constructor builds the
' seven shared instances and sets the text lookup delegate before any shared member is used. The
' profile functions return subsets of those same instances. Instances write themselves to XML as
' TextKey and Value child elements and compare by those two fields rather than by reference. Their
' display text comes from passing the text key through the shared lookup delegate.
Namespace Galnelio.Standort.Typ

    ''' <summary>
    ''' Beschreibt eine Verfeinerung einer Schneelastzone.
    ''' Werden beispielsweise Höhenunterschiede berücksichtigt, kann sich die Schneelast je nach Zone erhöhen. Bei bestimmten Zonen für Österreich sind nach oben verfeinerte Höhenbereiche definiert.
    ''' </summary>
    Partial Public Class SchneelastzoneVerfeinerung
        Implements System.Xml.Serialization.IXmlSerializable


#Region "Statische Referenzen Erhöhungen der Schneelast"

        ''' <summary>
        ''' These fields are public, shared and writable, and the arrays below are built from them
        ''' on each call. Reassigning a field therefore changes what later calls return, while
        ''' arrays already handed out keep the old instances.
        ''' </summary>
        Public Shared SCHNEELASTZONE_MISCHPROFIL_AT_2STERN As SchneelastzoneVerfeinerung
        Public Shared SCHNEELASTZONE_MISCHPROFIL_AT_2STERN2 As SchneelastzoneVerfeinerung
        Public Shared SCHNEELASTZONE_MISCHPROFIL_AT_2 As SchneelastzoneVerfeinerung
        Public Shared SCHNEELASTZONE_MISCHPROFIL_AT_23 As SchneelastzoneVerfeinerung
        Public Shared SCHNEELASTZONE_MISCHPROFIL_AT_3 As SchneelastzoneVerfeinerung
        Public Shared SCHNEELASTZONE_MISCHPROFIL_AT_34 As SchneelastzoneVerfeinerung
        Public Shared SCHNEELASTZONE_MISCHPROFIL_AT_4 As SchneelastzoneVerfeinerung

        ''' <summary>
        ''' Runs once, before the first access to any shared member, so the fields above and
        ''' funcGetText are already set when this class's shared members first read them.
        ''' </summary>
        Shared Sub New()
            SCHNEELASTZONE_MISCHPROFIL_AT_2STERN = New SchneelastzoneVerfeinerung("Sch_182_szDachlast_profil_AT2_Land", 1)
            SCHNEELASTZONE_MISCHPROFIL_AT_2STERN2 = New SchneelastzoneVerfeinerung("Sch_182_szDachlast_profil_AT2_Stadt", 12)
            SCHNEELASTZONE_MISCHPROFIL_AT_2 = New SchneelastzoneVerfeinerung("Sch_178_szDachlast_profil_AT2", 2)
            SCHNEELASTZONE_MISCHPROFIL_AT_23 = New SchneelastzoneVerfeinerung("Sch_180_szDachlast_profil_AT23", 23)
            SCHNEELASTZONE_MISCHPROFIL_AT_3 = New SchneelastzoneVerfeinerung("Sch_179_szDachlast_profil_AT3", 3)
            SCHNEELASTZONE_MISCHPROFIL_AT_34 = New SchneelastzoneVerfeinerung("Sch_181_szDachlast_profil_AT34", 34)
            SCHNEELASTZONE_MISCHPROFIL_AT_4 = New SchneelastzoneVerfeinerung("Sch_177_szDachlast_profil_AT4", 4)
            ' ToString and getLongDescription both call through this delegate. Because it is a
            ' public shared field, it can be replaced after this point.
            funcGetText = New SchneelastzoneVerfeinerung.delegateGetText(AddressOf Global.PVscout.Sprache.Sprache.getText)
        End Sub

        Public Shared Function getGelaendekategorienMischprofile() As SchneelastzoneVerfeinerung()
            ' Only the Austrian set exists, so this forwards the call unchanged.
            Return getGelaendekategorieienMischprofileAT()
        End Function

        Public Shared Function getGelaendekategorieienMischprofileAT() As SchneelastzoneVerfeinerung()
            ' In Visual Basic the bound 6 is the upper index, which gives seven slots for indices
            ' 0 through 6.
            Dim sz_mischprofile(6) As SchneelastzoneVerfeinerung
            sz_mischprofile(0) = SCHNEELASTZONE_MISCHPROFIL_AT_2STERN
            sz_mischprofile(1) = SCHNEELASTZONE_MISCHPROFIL_AT_2STERN2
            sz_mischprofile(2) = SCHNEELASTZONE_MISCHPROFIL_AT_2
            sz_mischprofile(3) = SCHNEELASTZONE_MISCHPROFIL_AT_23
            sz_mischprofile(4) = SCHNEELASTZONE_MISCHPROFIL_AT_3
            sz_mischprofile(5) = SCHNEELASTZONE_MISCHPROFIL_AT_34
            sz_mischprofile(6) = SCHNEELASTZONE_MISCHPROFIL_AT_4
            Return sz_mischprofile
        End Function

        ''' <summary>
        ''' Gibt eine Liste zurück, die die wichtigsten Regionen laut Profil 1 werden in der Dropdown-Liste weiter oben dargestellt.
        ''' </summary>
        Public Shared Function getSzAT_Profil_1() As SchneelastzoneVerfeinerung()
            ' A new array is built on each call, but its elements are the shared instances. A
            ' ReadXml call on one of them would therefore change it in every list that holds it.
            Dim list As New List(Of SchneelastzoneVerfeinerung)
            list.Add(SCHNEELASTZONE_MISCHPROFIL_AT_2STERN)
            list.Add(SCHNEELASTZONE_MISCHPROFIL_AT_2STERN2)
            Return list.ToArray()
        End Function

        ''' <summary>
        ''' Gibt eine Liste zurück, die die wichtigsten Regionen laut Profil 2 werden in der Dropdown-Liste weiter oben dargestellt.
        ''' </summary>
        Public Shared Function getSzAT_Profil_2() As SchneelastzoneVerfeinerung()
            Dim list As New List(Of SchneelastzoneVerfeinerung)
            ' Profiles overlap: this entry also appears in profile 1, and AT_23 appears again in
            ' profile 3, so neighbouring profiles share entries.
            list.Add(SCHNEELASTZONE_MISCHPROFIL_AT_2STERN2)
            list.Add(SCHNEELASTZONE_MISCHPROFIL_AT_23)
            list.Add(SCHNEELASTZONE_MISCHPROFIL_AT_2)
            Return list.ToArray()
        End Function


        ''' <summary>
        ''' Gibt eine Liste zurück, die die wichtigsten Regionen laut Profil 3 werden in der Dropdown-Liste weiter oben dargestellt.
        ''' </summary>
        Public Shared Function getSzAT_Profil_3() As SchneelastzoneVerfeinerung()
            Dim list As New List(Of SchneelastzoneVerfeinerung)
            list.Add(SCHNEELASTZONE_MISCHPROFIL_AT_23)
            list.Add(SCHNEELASTZONE_MISCHPROFIL_AT_34)
            list.Add(SCHNEELASTZONE_MISCHPROFIL_AT_3)
            Return list.ToArray()
        End Function

        ''' <summary>
        ''' Gibt eine Liste zurück, die die wichtigsten Regionen laut Profil 4 werden in der Dropdown-Liste weiter oben dargestellt.
        ''' </summary>
        Public Shared Function getSzAT_Profil_4() As SchneelastzoneVerfeinerung()
            Dim list As New List(Of SchneelastzoneVerfeinerung)
            list.Add(SCHNEELASTZONE_MISCHPROFIL_AT_34)
            list.Add(SCHNEELASTZONE_MISCHPROFIL_AT_4)
            Return list.ToArray()
        End Function

#End Region

#Region "XML Serialization"

        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            ' No inline schema is supplied, which is the usual return value for IXmlSerializable
            ' implementations.
            Return Nothing
        End Function

        Public Sub ReadXml(reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Try
                Dim elementName As String
                ' An empty element has no children. It is consumed and the fields keep their prior
                ' values, which are -1 and Nothing on a freshly constructed instance.
                If (reader.IsEmptyElement) Then
                    reader.ReadElementString()
                Else
                    elementName = reader.LocalName
                    reader.ReadStartElement(elementName)
                    ' Loops until the end tag with the same local name as the start tag.
                    ' ReadElementString and Skip each move past a whole child, so only other node
                    ' types need an explicit Read.
                    Do While Not (reader.LocalName = elementName And reader.NodeType = Xml.XmlNodeType.EndElement)
                        If (reader.NodeType = Xml.XmlNodeType.Element) Then
                            Select Case reader.LocalName
                                Case "TextKey"
                                    m_TextKey = reader.ReadElementString()
                                Case "Value"
                                    ' The Value text is converted by the shared helper, with 0
                                    ' passed as its second argument.
                                    m_Value = Galnelio.Helper.XML.XMLStringToInt32(reader.ReadElementString(), 0)
                                Case Else
                                    ' Unknown child elements are skipped along with their content,
                                    ' so extra elements do not stop the read.
                                    reader.Skip()
                            End Select
                        Else
                            ' Read returning False means the input ended before the closing tag.
                            ' The method then returns without calling ReadEndElement and keeps
                            ' whatever fields it has already read.
                            If Not (reader.Read()) Then Exit Sub
                        End If
                    Loop
                    reader.ReadEndElement()
                End If
            Catch ex As Exception
                Throw
            End Try
        End Sub

        Public Sub WriteXml(writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            writer.WriteElementString("TextKey", m_TextKey)
            ' XmlConvert writes the integer in a culture-invariant form, e.g. -1 as "-1". ReadXml
            ' matches children by name, so it does not depend on the order of these two elements.
            writer.WriteElementString("Value", Xml.XmlConvert.ToString(m_Value))
        End Sub

#End Region

        Private m_TextKey As String
        Private m_Value As Integer

        Public Sub New()
            ' The value starts at -1, and ReadXml keeps it when it reads an empty element or one
            ' without a Value child.
            m_Value = -1
        End Sub

        ''' <summary>
        ''' Builds a separate object whose fields match, so Equals reports it equal to the original.
        ''' On any exception it returns Nothing instead of throwing.
        ''' </summary>
        Public Function Copy() As SchneelastzoneVerfeinerung
            Try
                Dim n As New SchneelastzoneVerfeinerung
                n.m_TextKey = m_TextKey
                n.m_Value = m_Value
                Return n
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' The operators and the instance Equals both route through this shared overload. Both
        ''' Nothing gives True, and exactly one Nothing gives False. Differing runtime types give
        ''' False, so a derived instance never equals a base one. Two instances of this class are
        ''' equal only when both TextKey and Value match.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal objA As Object, ByVal objB As Object) As Boolean
            If objA Is Nothing And objB Is Nothing Then
                Return True
            End If

            If ((objA Is Nothing And Not objB Is Nothing) OrElse (Not objA Is Nothing And objB Is Nothing)) Then
                Return False
            End If

            If Not objA.GetType().Equals(objB.GetType()) Then
                Return False
            End If

            ' Reached only for two objects of the same type other than this class, which then use
            ' their own Equals.
            If Not TypeOf objA Is SchneelastzoneVerfeinerung Then Return objA.Equals(objB)


            Dim sz_verf_a As SchneelastzoneVerfeinerung = CType(objA, SchneelastzoneVerfeinerung)
            Dim sz_verf_b As SchneelastzoneVerfeinerung = CType(objB, SchneelastzoneVerfeinerung)


            If (sz_verf_a.m_TextKey = sz_verf_b.m_TextKey AndAlso sz_verf_a.m_Value = sz_verf_b.m_Value) Then
                Return True
            End If

            Return False
        End Function

        Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
            ' With two arguments this call resolves to the shared overload above, so a Nothing
            ' argument yields False rather than an exception.
            Return Equals(Me, obj)
        End Function

        Public Overloads Overrides Function GetHashCode() As Integer
            ' A constant code stays consistent with the field-based Equals, because any two equal
            ' instances receive the same hash code.
            Return 42
        End Function

        Public Shared Operator =(ByVal objA As SchneelastzoneVerfeinerung, ByVal objB As SchneelastzoneVerfeinerung) As Boolean
            ' Routes through the shared Equals, so comparing with Nothing returns a result instead
            ' of throwing.
            Return Equals(objA, objB)
        End Operator

        Public Shared Operator <>(ByVal objA As SchneelastzoneVerfeinerung, ByVal objB As SchneelastzoneVerfeinerung) As Boolean
            Return Not Equals(objA, objB)
        End Operator


        Public Function getTextKey() As String
            Return m_TextKey
        End Function

        Public Function getValue() As Integer
            Return m_Value
        End Function

        Public Delegate Function delegateGetText(ByVal p_key As String) As String
        Public Shared funcGetText As SchneelastzoneVerfeinerung.delegateGetText

        Public Overloads Overrides Function ToString() As String
            ' The result is the text returned for the key through funcGetText, not the key itself.
            ' getLongDescription below returns the same text.
            Return funcGetText(m_TextKey)
        End Function

        Public Function getLongDescription() As String
            Return funcGetText(m_TextKey)
        End Function

    End Class

End Namespace
