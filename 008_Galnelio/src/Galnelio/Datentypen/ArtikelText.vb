' Holds one article description in six languages, each in its own Beschreibung property, and picks
' or replaces the one matching the current thread's UI language. Bezeichnung, ToString and
' Ergebnis all read through getArtikelText, which falls back to German and then English when the
' chosen text is empty. Equality compares all six texts: the = and <> operators and Equals(Object)
' all route to the shared Equals, while the hash uses German alone. ReadXml and WriteXml map the
' six texts to culture-named child elements; Text_NL takes part in none of this.
Imports System.Xml
Imports System.Xml.Serialization
Imports Galnelio.Interface.Artikel

Namespace Galnelio.Datentypen

    ''' <summary>
    ''' Beschreibung eines Artikels in den Sprachen des Programms. getArtikelText liefert den Text
    ''' der aktuellen Oberflächensprache; ist er leer, den deutschen, dann den englischen.
    ''' </summary>
    <DebuggerDisplay("{Beschreibung_de_DE}")>
    Public Class ArtikelText
        Implements IArtikelText

        ''' <summary>
        ''' Each text starts as String.Empty, so a new instance holds no Nothing; assignments can
        ''' still store Nothing.
        ''' </summary>
        Public Property Beschreibung_de_DE As String = String.Empty Implements IArtikelText.Beschreibung_de_DE
        Public Property Beschreibung_en_GB As String = String.Empty
        Public Property Beschreibung_es_ES As String = String.Empty
        Public Property Beschreibung_fr_FR As String = String.Empty
        Public Property Beschreibung_it_IT As String = String.Empty
        Public Property Beschreibung_pl_PL As String = String.Empty

        ''' <summary>
        ''' The names the GarleRen module import (ModDatenbankGarleRen.5) reads and writes the texts
        ''' under; Dutch has only this name.
        ''' </summary>
        <XmlIgnore> Public Property Text_DE As String
            Get
                ' Reads and writes the same store as Beschreibung_de_DE, so either name sees the
                ' other's change; the Text_ aliases below do the same for EN, ES, FR and IT, and
                ' there is none for Polish.
                Return Beschreibung_de_DE
            End Get
            Set(ByVal value As String)
                Beschreibung_de_DE = value
            End Set
        End Property
        <XmlIgnore> Public Property Text_EN As String
            Get
                Return Beschreibung_en_GB
            End Get
            Set(ByVal value As String)
                Beschreibung_en_GB = value
            End Set
        End Property
        <XmlIgnore> Public Property Text_ES As String
            Get
                Return Beschreibung_es_ES
            End Get
            Set(ByVal value As String)
                Beschreibung_es_ES = value
            End Set
        End Property
        <XmlIgnore> Public Property Text_FR As String
            Get
                Return Beschreibung_fr_FR
            End Get
            Set(ByVal value As String)
                Beschreibung_fr_FR = value
            End Set
        End Property
        <XmlIgnore> Public Property Text_IT As String
            Get
                Return Beschreibung_it_IT
            End Get
            Set(ByVal value As String)
                Beschreibung_it_IT = value
            End Set
        End Property
        ''' <summary>
        ''' Text_NL is a store of its own, not an alias: getArtikelText, Bezeichnung, Copy, Equals
        ''' and WriteXml never use it, so a Dutch UI language still gets the German text.
        ''' </summary>
        Public Property Text_NL As String = String.Empty

        Public Sub New()
        End Sub

        ''' <summary>
        ''' The optional languages default to "", so New ArtikelText("Modul") gives German "Modul"
        ''' and five empty texts, which getArtikelText then answers with "Modul" in every language.
        ''' </summary>
        Public Sub New(ByVal p_de_DE As String, Optional ByVal p_en_GB As String = "", Optional ByVal p_es_ES As String = "", Optional ByVal p_fr_FR As String = "", Optional ByVal p_it_IT As String = "", Optional ByVal p_pl_PL As String = "")
            Beschreibung_de_DE = p_de_DE
            Beschreibung_en_GB = p_en_GB
            Beschreibung_es_ES = p_es_ES
            Beschreibung_fr_FR = p_fr_FR
            Beschreibung_it_IT = p_it_IT
            Beschreibung_pl_PL = p_pl_PL
        End Sub

        ''' <summary>
        ''' Der Text der aktuellen Sprache; beim Setzen wird der Text der aktuellen Sprache ersetzt.
        ''' </summary>
        Public Property Bezeichnung As String Implements IArtikelText.Bezeichnung
            Get
                Return getArtikelText()
            End Get
            Set(ByVal value As String)
                ' The two-letter code of the UI culture selects the store, and any code not
                ' listed, including "de" and "nl", lands on German; with UI culture nl-NL this
                ' overwrites Beschreibung_de_DE, not Text_NL.
                Select Case aktuelleSprache()
                    Case "en" : Beschreibung_en_GB = value
                    Case "es" : Beschreibung_es_ES = value
                    Case "fr" : Beschreibung_fr_FR = value
                    Case "it" : Beschreibung_it_IT = value
                    Case "pl" : Beschreibung_pl_PL = value
                    Case Else : Beschreibung_de_DE = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Reads CurrentUICulture of the calling thread, so code running on different threads can
        ''' get and set different languages.
        ''' </summary>
        Private Shared Function aktuelleSprache() As String
            Return Threading.Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName
        End Function

        Public Function getArtikelText() As String Implements IArtikelText.getArtikelText
            Dim text As String
            ' Same mapping as the Bezeichnung setter, so what is set is what is read back while
            ' the culture stays the same.
            Select Case aktuelleSprache()
                Case "en" : text = Beschreibung_en_GB
                Case "es" : text = Beschreibung_es_ES
                Case "fr" : text = Beschreibung_fr_FR
                Case "it" : text = Beschreibung_it_IT
                Case "pl" : text = Beschreibung_pl_PL
                Case Else : text = Beschreibung_de_DE
            End Select
            ' Fallback chain: for culture fr with Beschreibung_fr_FR = "" and Beschreibung_de_DE =
            ' "Modul" the result is "Modul"; if German is empty too, English is taken, and if that
            ' is Nothing the If gives String.Empty, so the function never returns Nothing.
            If String.IsNullOrEmpty(text) Then text = Beschreibung_de_DE
            If String.IsNullOrEmpty(text) Then text = Beschreibung_en_GB
            Return If(text, String.Empty)
        End Function

        ''' <summary>Der Text, den der Artikel zeigt (getArtikelText; die Speicherliste vergleicht Artikel darüber).</summary>
        <XmlIgnore> Public ReadOnly Property Ergebnis As String
            Get
                Return getArtikelText()
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return getArtikelText()
        End Function

        ''' <summary>
        ''' Copies the six Beschreibung texts through the constructor; Text_NL of the copy starts
        ''' empty.
        ''' </summary>
        Public Function Copy() As ArtikelText
            Return New ArtikelText(Beschreibung_de_DE, Beschreibung_en_GB, Beschreibung_es_ES, Beschreibung_fr_FR, Beschreibung_it_IT, Beschreibung_pl_PL)
        End Function

        ''' <summary>
        ''' The same reference, including both Nothing, counts as equal, and exactly one Nothing
        ''' does not. The texts are compared with VB's string =, which treats Nothing and "" as
        ''' equal, so a German text of Nothing matches an empty one.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal p_objA As ArtikelText, ByVal p_objB As ArtikelText) As Boolean
            If p_objA Is p_objB Then Return True
            If p_objA Is Nothing OrElse p_objB Is Nothing Then Return False
            Return p_objA.Beschreibung_de_DE = p_objB.Beschreibung_de_DE AndAlso
                   p_objA.Beschreibung_en_GB = p_objB.Beschreibung_en_GB AndAlso
                   p_objA.Beschreibung_es_ES = p_objB.Beschreibung_es_ES AndAlso
                   p_objA.Beschreibung_fr_FR = p_objB.Beschreibung_fr_FR AndAlso
                   p_objA.Beschreibung_it_IT = p_objB.Beschreibung_it_IT AndAlso
                   p_objA.Beschreibung_pl_PL = p_objB.Beschreibung_pl_PL
        End Function

        ' Used by ModPVscout.36, which compares module designations with =: equal texts as Equals says.
        Public Shared Operator =(ByVal p_objA As ArtikelText, ByVal p_objB As ArtikelText) As Boolean
            ' Delegates to the shared two-argument Equals, so comparing with Nothing on either
            ' side is handled before any text is read.
            Return ArtikelText.Equals(p_objA, p_objB)
        End Operator

        Public Shared Operator <>(ByVal p_objA As ArtikelText, ByVal p_objB As ArtikelText) As Boolean
            Return Not ArtikelText.Equals(p_objA, p_objB)
        End Operator

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' TryCast turns any object that is not an ArtikelText, including Nothing, into
            ' Nothing, so such a comparison returns False.
            Return ArtikelText.Equals(Me, TryCast(obj, ArtikelText))
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Only the German text feeds the hash, with Nothing mapped to "" as = does. Equal
            ' instances share their German text, so they always hash alike, while instances
            ' differing only in other languages collide.
            Return If(Beschreibung_de_DE, String.Empty).GetHashCode()
        End Function

        Public Function GetSchema() As Schema.XmlSchema Implements IXmlSerializable.GetSchema
            ' Returns Nothing, as IXmlSerializable allows when no schema is provided.
            Return Nothing
        End Function

        Public Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
            ' An empty element such as <x /> has no children: step past it and keep the current
            ' texts.
            If reader.IsEmptyElement Then
                reader.Read()
                Return
            End If
            Dim rootElement As String = reader.LocalName
            ' The wrapper's name is kept so the loop stops at its own end tag; children may come
            ' in any order, and unknown ones are skipped with their whole subtree.
            reader.ReadStartElement()
            Do Until reader.NodeType = XmlNodeType.EndElement AndAlso reader.LocalName = rootElement
                ' ReadElementString and Skip already move the reader past the element, so only
                ' other nodes such as whitespace need the explicit Read below.
                If reader.NodeType = XmlNodeType.Element Then
                    Select Case reader.LocalName
                        Case "de_DE" : Beschreibung_de_DE = reader.ReadElementString()
                        Case "en_GB" : Beschreibung_en_GB = reader.ReadElementString()
                        Case "es_ES" : Beschreibung_es_ES = reader.ReadElementString()
                        Case "fr_FR" : Beschreibung_fr_FR = reader.ReadElementString()
                        Case "it_IT" : Beschreibung_it_IT = reader.ReadElementString()
                        Case "pl_PL" : Beschreibung_pl_PL = reader.ReadElementString()
                        Case Else : reader.Skip()
                    End Select
                ElseIf Not reader.Read() Then
                    ' Read returns False at the end of the input; leaving here skips
                    ' ReadEndElement instead of looping forever.
                    Return
                End If
            Loop
            reader.ReadEndElement()
        End Sub

        Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
            ' Writes the six texts in a fixed order under the names ReadXml looks for; Text_NL is
            ' not written, so it does not survive a write and read round trip.
            writer.WriteElementString("de_DE", Beschreibung_de_DE)
            writer.WriteElementString("en_GB", Beschreibung_en_GB)
            writer.WriteElementString("es_ES", Beschreibung_es_ES)
            writer.WriteElementString("fr_FR", Beschreibung_fr_FR)
            writer.WriteElementString("it_IT", Beschreibung_it_IT)
            writer.WriteElementString("pl_PL", Beschreibung_pl_PL)
        End Sub

    End Class

End Namespace
