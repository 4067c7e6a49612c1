' Describes a screw article that adds a screw type to the base article and carries it through XML
' reading and writing, copying and comparison. ReadXml walks the child elements of the current
' element and hands each one to ReadXmlSelect. ReadXmlSelect claims the Schraubentyp element and
' passes every other name to the base class. WriteXml writes the base content first and appends
' the screw type only when it is known. CopyTo fills a target with the base fields and then the
' screw type, and the shared Equals compares base content before the type.
Namespace MiveTro.Artikel
    Public Class Schraube
        Inherits Galnelio.Artikel.Artikel

        ''' <summary>
        ''' Defaults to Unbekannt (0), which is also the value an instance keeps when its XML has no
        ''' Schraubentyp element.
        ''' </summary>
        Private m_Schraubentyp As enumSchraubenTyp
        Public Enum enumSchraubenTyp
            Unbekannt = 0
            HolzSchraube = 1
            InbusSchraube = 2
            Mutter = 3
            SechskantSchraube = 4
            SpezialSchraube = 5
            SenkKopf = 6
            Zylinderkopfschraube = 7
        End Enum

        ''' <summary>
        ''' Reading starts at the current element's start tag; an empty element such as
        ''' &lt;Schraube/&gt; is consumed whole and leaves every field unchanged.
        ''' </summary>
        Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
            Try
                If p_reader.IsEmptyElement = False Then
                    Dim strValue As String = p_reader.LocalName
                    p_reader.ReadStartElement(strValue)
                    ' Loops until this element's own end tag or the end of input; child elements
                    ' go to ReadXmlSelect, unclaimed ones are read past as text, and any other
                    ' node is stepped over with Read.
                    While True
                        If p_reader.NodeType = Xml.XmlNodeType.Element Then
                            If Me.ReadXmlSelect(p_reader) = False Then
                                p_reader.ReadElementString()
                            End If
                        ElseIf p_reader.LocalName = strValue And p_reader.NodeType = Xml.XmlNodeType.EndElement Then
                            p_reader.ReadEndElement()
                            Exit While
                        ElseIf p_reader.Read Then
                            'no need for any other action
                        Else
                            Exit While
                        End If
                    End While

                Else
                    p_reader.ReadElementString()
                End If
            Catch ex As Exception
                Throw
            End Try
        End Sub
        ''' <summary>
        ''' Returns True when the element was consumed here, otherwise whatever the base class
        ''' reports; ReadXml reads past elements that come back False.
        ''' </summary>
        Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
            Select Case p_reader.LocalName
                Case ""
                    Me.ReadXml(p_reader)
                Case "Schraubentyp"
                    ' ReadElementString consumes the whole element, so the reader is already on
                    ' the next node when the loop in ReadXml resumes.
                    m_Schraubentyp = Galnelio.Helper.Enum.getEnumFromName(GetType(enumSchraubenTyp), p_reader.ReadElementString)
                Case Else
                    Return MyBase.ReadXmlSelect(p_reader)
            End Select

            Return True
        End Function

        Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
            MyBase.WriteXml(p_writer)
            ' Leaving out Unbekannt still round-trips, since a missing element leaves the field at
            ' its Unbekannt default when read back.
            If m_Schraubentyp <> enumSchraubenTyp.Unbekannt Then _
                p_writer.WriteElementString("Schraubentyp", Galnelio.Helper.Enum.getEnumName(GetType(enumSchraubenTyp), m_Schraubentyp))
        End Sub

        ''' <summary>
        ''' Returns Nothing instead of throwing when the copy fails, after writing the message and
        ''' stack trace to the console.
        ''' </summary>
        Public Overridable Shadows Function Copy() As Schraube
            Dim lo_Kopie As Schraube
            Try
                lo_Kopie = New Schraube()
                Me.CopyTo(lo_Kopie, False)
                Return lo_Kopie
            Catch ex As Exception
                Console.WriteLine("Copy(): Exeption: " + ex.Message + "" + ex.StackTrace)
                Return Nothing
            End Try
        End Function
        Public Overloads Sub CopyTo(ByRef p_obj As Object, ByVal onlyBaseClass As Boolean)
            Dim lo_Kopie As Schraube

            ' If the target is not a Schraube, nothing is copied, base fields included.
            lo_Kopie = TryCast(p_obj, Schraube)
            If lo_Kopie IsNot Nothing Then
                MyBase.CopyTo(p_obj, onlyBaseClass)
                lo_Kopie.m_Schraubentyp = m_Schraubentyp
            End If
        End Sub


        Public Overloads Function Equals(ByVal p_obj As Schraube) As Boolean
            Return Schraube.Equals(Me, p_obj)
        End Function
        ''' <summary>
        ''' Vergleicht 2 Schrauben auf Gleichheit
        ''' </summary>
        ''' <returns>true, wenn die beiden übergebenen Objekte gleich sind. false, wenn sich die beiden Objekte unterscheiden.</returns>
        ''' <remarks>Ist nur eines der Objekte <c>null</c>, wird kein <c>NullPointerException</c> Fehler ausgewürfelt, <c>false</c> wird zurückgegeben. 
        ''' Werden 2 <c>null</c> Objekte übergeben, wird <c>true</c> zurückgegeben.</remarks>
        Public Overloads Shared Function Equals(ByVal p_objA As Schraube, ByVal p_objB As Schraube) As Boolean
            ' The three null checks together cover every null combination, so the base comparison
            ' and the type check below only see two real objects; Equals(Nothing, Nothing) gives
            ' True and Equals(x, Nothing) gives False.
            If p_objA Is Nothing And Not p_objB Is Nothing Then Return False
            If Not p_objA Is Nothing And p_objB Is Nothing Then Return False
            If p_objA Is Nothing And p_objB Is Nothing Then Return True
            If Not Galnelio.Artikel.Artikel.Equals(p_objA, p_objB) Then Return False

            ' Two screws with equal base content but types HolzSchraube and Mutter compare unequal
            ' here.
            If p_objA.Schraubentyp <> p_objB.Schraubentyp Then Return False

            Return True
        End Function
        Public Overrides Function ToString() As String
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

    End Class

End Namespace
