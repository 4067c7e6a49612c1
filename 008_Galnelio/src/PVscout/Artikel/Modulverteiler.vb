Namespace PVscout.Artikel
''' <summary>
''' Modulverteiler
''' </summary>
Public Class Modulverteiler
	Inherits Galnelio.Artikel.Modulverteiler

    ''' <summary>
    ''' Einlesen der Objekt-Daten durch das XmlSerializer-Objekt.
    ''' </summary>
    ''' <param name="p_reader">XmlTextReader-Objekt, aus dem die Daten kommen.</param>
    Public Overrides Sub ReadXml(ByVal p_reader As System.Xml.XmlReader)
        Dim strStartElement As String

        Try
            ' An empty element has no children and no end tag. ReadElementString consumes it
            ' whole, leaving the reader after it.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Exit Sub
            End If

            strStartElement = p_reader.LocalName
            Call p_reader.ReadStartElement(strStartElement)
            ' Only the end tag of our own start element stops the loop, so end tags of nested
            ' children do not end it early.
            While p_reader.NodeType <> Xml.XmlNodeType.EndElement Or p_reader.LocalName <> strStartElement
                If p_reader.NodeType = Xml.XmlNodeType.Element Then
                    ' Unknown child elements are skipped whole, so the reader always moves
                    ' forward.
                    If ReadXmlSelect(p_reader) = False Then
                        Call p_reader.Skip()
                    End If
                ElseIf p_reader.Read() = False Then
                    Exit Sub
                End If
            End While
            Call p_reader.ReadEndElement()

        Catch ex As Exception
            Console.WriteLine("Problem in ReadXml: " & ex.Message & " (StackTrace: '" & ex.StackTrace)
            Throw
        End Try

    End Sub

    Public Overrides Function ReadXmlSelect(ByVal p_reader As System.Xml.XmlReader) As Boolean
        Dim strStartElement As String

        strStartElement = p_reader.LocalName

        Select Case strStartElement
            ' Both element names hand the whole element to the base reader, which consumes it.
            ' Returning True tells the caller not to skip it.
            Case "Modulverteiler"
                Call MyBase.ReadXml(p_reader)
            Case "PVscout.Artikel.Modulverteiler"
                Call MyBase.ReadXml(p_reader)
            Case Else
                Return MyBase.ReadXmlSelect(p_reader)
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Schreiben der Objekt-Daten in das XmlSerializer-Objekt.
    ''' </summary>
    ''' <param name="p_writer">XmlTextWriter-Objekt, in den das Objekt gespeichert werden soll.</param>
    Public Overrides Sub WriteXml(ByVal p_writer As System.Xml.XmlWriter)
        Call MyBase.WriteXml(p_writer)
    End Sub

#Region "...structors..."

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_Modulverteiler As Modulverteiler)
        MyBase.New(p_Modulverteiler)
    End Sub

    ''' <summary>
    ''' The properties are set after the base default constructor, so these values replace its
    ''' defaults.
    ''' </summary>
    Public Sub New(ByVal p_StranganzahlMax As Integer, ByVal p_m_StrangSicherung As Boolean)
        MyBase.New()
        Me.StranganzahlMax = p_StranganzahlMax
        Me.StrangSicherung = p_m_StrangSicherung
    End Sub

    ''' <summary>
    ''' Kopiert eine Instanz
    ''' </summary>
    ''' <returns>Kopie der Instanz</returns>
    Public Overrides Function Copy() As Object
        ' The copy constructor is used so the copy is of this derived type.
        Return New Modulverteiler(Me)
    End Function

    ''' <summary>
    ''' dient als Hash-Funktion für einen bestimmten Typ.
    ''' </summary>
    ''' <returns>Hashcode des Objektes</returns>
    Public Overrides Function GetHashCode() As Integer
        Return Me.Artikelnummer.GetHashCode()
    End Function

    ''' <summary>
    ''' Prüft auf Gleichheit
    ''' </summary>
    ''' <param name="p_objA">die erste zu vergleichende Instanz</param>
    ''' <param name="p_objB">die zweite zu vergleichende Instanz</param>
    ''' <returns>true=wenn p_objA gleich p_objB</returns>
    Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean
        Dim a_Modulverteiler As Modulverteiler
        Dim b_Modulverteiler As Modulverteiler

        ' The same reference, including both Nothing, counts as equal before any null check.
        If Object.ReferenceEquals(p_objA, p_objB) Then Return True
        If p_objA Is Nothing Then Return False
        If p_objB Is Nothing Then Return False

        a_Modulverteiler = TryCast(p_objA, Modulverteiler)
        b_Modulverteiler = TryCast(p_objB, Modulverteiler)

        If (a_Modulverteiler Is Nothing) Then Return False
        If (b_Modulverteiler Is Nothing) Then Return False

        Return Object.Equals(a_Modulverteiler.Artikelnummer, b_Modulverteiler.Artikelnummer) _
            AndAlso a_Modulverteiler.StranganzahlMax = b_Modulverteiler.StranganzahlMax _
            AndAlso a_Modulverteiler.StrangSicherung = b_Modulverteiler.StrangSicherung
    End Function

    ''' <summary>
    ''' Gibt True zurück, wenn diese Instanz der übergebenen entspricht
    ''' </summary>
    ''' <param name="p_obj">Instanz dieses Typs, die geprüft werden soll</param>
    ''' <returns>True, wenn Objekt gleich <c>p_obj</c></returns>
    Public Overloads Function Equals(ByVal p_obj As Object) As Boolean

        Return Equals(Me, p_obj)

    End Function

    ''' <summary>
    ''' Überladung des Vergleichsoperators (==)
    ''' </summary>
    ''' <param name="p_objA">die erste zu vergleichende Instanz</param>
    ''' <param name="p_objB">die zweite zu vergleichende Instanz</param>
    ''' <returns>True, wenn <c>p_objA</c> = <c>p_objB</c></returns>
    Public Shared Operator =(ByVal p_objA As Modulverteiler, ByVal p_objB As Modulverteiler) As Boolean

        ' Both operators go through the shared Equals, so Nothing on either side is handled there.
        Return Equals(p_objA, p_objB)

    End Operator

    ''' <summary>
    ''' Überladung des Vergleichsoperators (&lt;&gt;)
    ''' </summary>
    ''' <param name="p_objA">die erste zu vergleichende Instanz</param>
    ''' <param name="p_objB">die zweite zu vergleichende Instanz</param>
    ''' <returns>True, wenn <c>p_objA</c> &lt;&gt; <c>p_objB</c></returns>
    Public Shared Operator <>(ByVal p_objA As Modulverteiler, ByVal p_objB As Modulverteiler) As Boolean

        Return Not Equals(p_objA, p_objB)

    End Operator

#End Region

End Class
End Namespace
