' Holds the product groups as shared instances, each built by the shared constructor from a text
' key string, together with a delegate that turns a key into display text. The shared constructor
' runs before any shared member or instance is first used, so every group field and the delegate
' are set by the time callers reach them. getArtikelGruppe hands out a fixed-order selection of
' the groups. Instances are compared, copied and serialized to XML only through their private text
' key, so a group read back from XML is matched to a shared group by key rather than by reference.
Imports System.Xml.Serialization

Namespace Galnelio.Typ

    ''' <summary>
    ''' Artikelgruppe
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public Class ArtikelGruppe
        Implements IXmlSerializable


#Region " Member "
        ''' <summary>
        ''' Akku
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared AKKU As ArtikelGruppe

        ''' <summary>
        ''' Alle
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared ALLE As ArtikelGruppe

        ''' <summary>
        ''' Allgemein
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared ALLGEMEIN As ArtikelGruppe

        ''' <summary>
        ''' Bügel
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared BUEGEL As ArtikelGruppe


        ''' <summary>
        ''' Set in the shared constructor from the key "TypArtikelgruppe_DCOptimizer".
        ''' </summary>
        Public Shared DCOPTIMIZER As ArtikelGruppe

        ''' <summary>
        ''' Freischalter
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared FREISCHALTER As ArtikelGruppe

        ''' <summary>
        ''' Handmuster
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared HANDMUSTER As ArtikelGruppe

        ''' <summary>
        ''' Set in the shared constructor; it also fills slot 1 of the array from getArtikelGruppe.
        ''' </summary>
        Public Shared HACKEN As ArtikelGruppe

        ''' <summary>
        ''' Built from the string "GARANTIEVERLAENGERUNG", which has no "TypArtikelgruppe_" prefix,
        ''' unlike the other groups.
        ''' </summary>
        Public Shared GARANTIEVERLAENGERUNG As ArtikelGruppe

        ''' <summary>
        ''' Kabel
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared KABEL As ArtikelGruppe

        ''' <summary>
        ''' Klemmen
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared KLEMMEN As ArtikelGruppe

        ''' <summary>
        ''' Modulverteiler
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared MODULVERTEILER As ArtikelGruppe

        ''' <summary>
        ''' Monitoring
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared MONITORING As ArtikelGruppe

        ''' <summary>
        ''' Schiene
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared SCHIENE As ArtikelGruppe

        ''' <summary>
        ''' Schrauben
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared SCHRAUBE As ArtikelGruppe

        ''' <summary>
        ''' Sicherung
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared SICHERUNG As ArtikelGruppe

        ''' <summary>
        ''' Solarpakete
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared SOLARPAKETE As ArtikelGruppe

        ''' <summary>
        ''' Stützen
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared STUETZEN As ArtikelGruppe

        ''' <summary>
        ''' PV Modul
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared PVMODUL As ArtikelGruppe

        ''' <summary>
        ''' Built from "TypArtikelgruppe_Unterkonstruktion"; the field name is spelled as shown and
        ''' must be referenced that way.
        ''' </summary>
        Public Shared UNTERKONSTRUKTRION As ArtikelGruppe

        ''' <summary>
        ''' Set in the shared constructor; fills slot 8 of the array from getArtikelGruppe.
        ''' </summary>
        Public Shared VERBINDUNG As ArtikelGruppe

        ''' <summary>
        ''' Set in the shared constructor; not part of the getArtikelGruppe array.
        ''' </summary>
        Public Shared VERBLECHUNG As ArtikelGruppe

        ''' <summary>
        ''' Wechselrichter
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared WECHSELRICHTER As ArtikelGruppe

        ''' <summary>
        ''' Built from "TypArtikelgruppe_WR_Zubehoer" in the shared constructor.
        ''' </summary>
        Public Shared WRZUBEHOER As ArtikelGruppe

        ''' <summary>
        ''' Built from "TypArtikelgruppe_Zubehoer"; not part of the getArtikelGruppe array.
        ''' </summary>
        Public Shared ZUBEHOER As ArtikelGruppe

        ''' <summary>
        ''' Built from "TypArtikelgruppe_Service" in the shared constructor.
        ''' </summary>
        Public Shared SERVICE As ArtikelGruppe

        ''' <summary>
        ''' Built from "TypArtikelgruppe_WRPakete"; fills slot 11 of the array from
        ''' getArtikelGruppe.
        ''' </summary>
        Public Shared WRPAKET As ArtikelGruppe

        ''' <summary>
        ''' Built from the same key string as MONITORING, so ToString gives both the same text.
        ''' </summary>
        Public Shared MONITORING_PVSCOUT As ArtikelGruppe

        ''' <summary>
        ''' Funktion zum Übersetzen der Texte
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared ReadOnly FuncGetText As DelegateGetText

        ''' <summary>
        ''' Signature of the lookup stored in FuncGetText: it takes a text key and returns the text
        ''' in the user's language.
        ''' </summary>
        Public Delegate Function DelegateGetText(ByVal p_index As String) As String


#End Region

#Region " Initialisierung "
        ''' <summary>
        ''' Initialisiert die Artikelkategorien
        ''' </summary>
        ''' <remarks></remarks>
        Shared Sub New()
            ' Alle
            ALLE = New ArtikelGruppe("TypArtikelgruppe_Alle")
            ' Solarpaket
            SOLARPAKETE = New ArtikelGruppe("TypArtikelgruppe_Solarpakete")
            ' WR-Paket
            WRPAKET = New ArtikelGruppe("TypArtikelgruppe_WRPakete")
            ' DC Optimizer
            DCOPTIMIZER = New ArtikelGruppe("TypArtikelgruppe_DCOptimizer")

            ' Modulverteiler
            MODULVERTEILER = New ArtikelGruppe("TypArtikelgruppe_Modulverteiler")

            ' Sonstiges
            ALLGEMEIN = New ArtikelGruppe("TypArtikelgruppe_Allgemein")
            ' Akkumulator
            AKKU = New ArtikelGruppe("TypArtikelgruppe_Akkumulator")
            ' Bügel
            BUEGEL = New ArtikelGruppe("TypArtikelgruppe_Buegel")
            ' Zubehör
            ZUBEHOER = New ArtikelGruppe("TypArtikelgruppe_Zubehoer")
            ' Freischalter
            FREISCHALTER = New ArtikelGruppe("TypArtikelgruppe_AC_Freischalter")
            ' Handmuster
            HANDMUSTER = New ArtikelGruppe("TypArtikelgruppe_Handmuster")

            ' The key is passed without the usual prefix, so the text lookup receives exactly
            ' "GARANTIEVERLAENGERUNG".
            GARANTIEVERLAENGERUNG = New ArtikelGruppe("GARANTIEVERLAENGERUNG")
            ' Kabel
            KABEL = New ArtikelGruppe("TypArtikelgruppe_KabelStecker")
            ' Klemmen
            KLEMMEN = New ArtikelGruppe("TypArtikelgruppe_Klemme")
            ' Monitoring
            MONITORING = New ArtikelGruppe("TypArtikelgruppe_MonitoringKlein")
            ' Monitoring
            MONITORING_PVSCOUT = New ArtikelGruppe("TypArtikelgruppe_MonitoringKlein")
            ' Assigned right after the two monitoring groups, which share one key.
            SERVICE = New ArtikelGruppe("TypArtikelgruppe_Service")
            ' Schiene
            SCHIENE = New ArtikelGruppe("TypArtikelgruppe_Schiene")
            ' Schrauben
            SCHRAUBE = New ArtikelGruppe("TypArtikelgruppe_Schrauben")
            ' Sicherung
            SICHERUNG = New ArtikelGruppe("TypArtikelgruppe_SicherungKlein")
            ' Stützen
            STUETZEN = New ArtikelGruppe("TypArtikelgruppe_Stuetzen")
            ' PV Modul
            PVMODUL = New ArtikelGruppe("TypArtikelgruppe_PVModul")
            ' Unterkonstruktion
            UNTERKONSTRUKTRION = New ArtikelGruppe("TypArtikelgruppe_Unterkonstruktion")
            ' Verbindungsmaterial
            VERBINDUNG = New ArtikelGruppe("TypArtikelgruppe_Verbindung")
            ' Verblechung
            VERBLECHUNG = New ArtikelGruppe("TypArtikelgruppe_Verblechung")
            ' Wechselrichter
            WECHSELRICHTER = New ArtikelGruppe("TypArtikelgruppe_Wechselrichter")
            ' Hacken
            HACKEN = New ArtikelGruppe("TypArtikelgruppe_Hacken")
            ' WR-Zubehör
            WRZUBEHOER = New ArtikelGruppe("TypArtikelgruppe_WR_Zubehoer")

            ' Funktion übergeben um die Texte zu übersetzen
            FuncGetText = AddressOf Global.PVscout.Sprache.Sprache.getText
        End Sub

        ''' <summary>
        ''' Standardkonstruktor
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' Gives instances made for XML reading or Copy a non-Nothing key until ReadXml or the
            ' TextKey setter replaces it.
            m_TextKey = String.Empty
        End Sub

#End Region

#Region " Methoden "
        ''' <summary>
        ''' Liefert die Liste aller Artikelgruppen
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function getArtikelGruppe() As ArtikelGruppe()
            ' Declares 13 slots (indices 0 to 12), and the assignments below fill each slot
            ' exactly once, so no entry is Nothing. A new array is built on each call, so callers
            ' may reorder or change it without touching the shared fields.
            Dim tmpListe(12) As ArtikelGruppe
            ' Hacken
            tmpListe(1) = ArtikelGruppe.HACKEN
            ' Verbindung
            tmpListe(8) = ArtikelGruppe.VERBINDUNG
            ' Kabel
            tmpListe(2) = ArtikelGruppe.KABEL
            ' Modulverteiler
            tmpListe(4) = ArtikelGruppe.MODULVERTEILER
            ' PV Modul
            tmpListe(5) = ArtikelGruppe.PVMODUL
            ' Wechselrichter
            tmpListe(10) = ArtikelGruppe.WECHSELRICHTER
            ' WR-Paket
            tmpListe(11) = ArtikelGruppe.WRPAKET
            ' Unterkonstruktion
            tmpListe(7) = ArtikelGruppe.UNTERKONSTRUKTRION
            ' Stützen
            tmpListe(9) = ArtikelGruppe.STUETZEN

            ' Klemmen
            tmpListe(3) = ArtikelGruppe.KLEMMEN

            ' Schiene
            tmpListe(6) = ArtikelGruppe.SCHIENE
            ' Freischalter
            tmpListe(0) = ArtikelGruppe.FREISCHALTER

            ' The last slot; the final order by index is FREISCHALTER, HACKEN, KABEL, KLEMMEN,
            ' MODULVERTEILER, PVMODUL, SCHIENE, UNTERKONSTRUKTRION, VERBINDUNG, STUETZEN,
            ' WECHSELRICHTER, WRPAKET, AKKU.
            tmpListe(12) = ArtikelGruppe.AKKU


            Return tmpListe
        End Function

#Region " IXmlSerializable Member"

        ''' <summary>
        ''' No schema is supplied; the XML form is defined only by ReadXml and WriteXml.
        ''' </summary>
        Public Function GetSchema() As Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function

        ''' <summary>
        ''' Reads the wrapper element that WriteXml's output sits in and takes the text key from its
        ''' TextKey child, skipping any other child elements.
        ''' </summary>
        Public Sub ReadXml(ByVal reader As Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Try
                ' An empty wrapper such as <Gruppe/> carries no key, so it is consumed and
                ' m_TextKey keeps its current value.
                If reader.IsEmptyElement Then
                    ' Ignore if empty element
                    reader.ReadElementString()
                    Return
                End If

                ' The wrapper's own name is remembered so the loop can find its matching end tag,
                ' whatever name the serializer gave it.
                Dim tmpName As String = reader.LocalName

                reader.ReadStartElement(tmpName)
                ' Loops until the reader stands on the end tag of the wrapper, handling one child
                ' node per pass.
                While Not (reader.LocalName = tmpName And reader.NodeType = Xml.XmlNodeType.EndElement)
                    ' Skip whitespace
                    If reader.NodeType <> Xml.XmlNodeType.Element Then
                        ' Whitespace, comments and text between children are stepped over one node
                        ' at a time; if the stream ends first, the method returns without reading
                        ' an end tag.
                        If Not reader.Read() Then
                            Return
                        End If
                        Continue While
                    End If

                    Dim tmpElement As String = reader.LocalName
                    ' Only a child named exactly TextKey is used; if it appears more than once,
                    ' the last value wins.
                    If tmpElement = "TextKey" Then
                        ' ReadElementString moves the reader past the element, so the loop
                        ' continues at the next node without an extra Read.
                        m_TextKey = reader.ReadElementString()
                        Continue While
                    End If

                    ' Unbekannte Elemente überspringen
                    reader.ReadElementString()
                End While

                ' Consumes the wrapper's end tag so the caller's reader sits on the node after
                ' this group.
                reader.ReadEndElement()
            Catch ex As Exception
                ' Any read error is caught here: the message and stack trace are written to the
                ' console, and in debug builds an assertion is raised. No exception reaches the
                ' caller, and m_TextKey keeps whatever was read before the error.
                Dim tmpMessage As String = ex.Message & ex.StackTrace
                Console.WriteLine(tmpMessage)
                Debug.Assert(False, tmpMessage)
            End Try
        End Sub

        ''' <summary>
        ''' Writes only the TextKey child; the serializer writes the surrounding element, which
        ''' ReadXml later expects.
        ''' </summary>
        Public Sub WriteXml(ByVal writer As Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            writer.WriteElementString("TextKey", m_TextKey)
        End Sub

#End Region

        ''' <summary>
        ''' Erzeugt eine Kopie der Artikelgruppe
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Copy() As ArtikelGruppe
            ' Makes a new instance that carries only the text key, so the copy equals the source
            ' under Equals but is not the same object.
            Dim tmpArtikelGruppe As ArtikelGruppe
            Try
                tmpArtikelGruppe = New ArtikelGruppe
                tmpArtikelGruppe.m_TextKey = Me.m_TextKey
            Catch ex As Exception
                Console.WriteLine(ex.Message & "(" & ex.StackTrace)
                ' If building the copy fails, the error is written to the console and the caller
                ' gets Nothing instead of an exception.
                Return Nothing
            End Try
            Return tmpArtikelGruppe
        End Function

        ''' <summary>
        ''' Vergleich von 2 Instanzen
        ''' </summary>
        ''' <param name="objA"></param>
        ''' <param name="objB"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Overloads Function Equals(ByVal objA As ArtikelGruppe, ByVal objB As ArtikelGruppe) As Boolean
            ' Two Nothing values count as equal, and one Nothing against an instance counts as
            ' unequal. Only after these checks may both keys be read.
            If (objA Is Nothing And objB Is Nothing) Then Return True
            If ((Not objA Is Nothing) And (objB Is Nothing)) Then Return False
            If ((objA Is Nothing) And (Not objB Is Nothing)) Then Return False

            ' Uses Visual Basic string comparison, under which a Nothing key and an empty key
            ' compare equal.
            If objA.m_TextKey <> objB.m_TextKey Then Return False

            Return True
        End Function

        ''' <summary>
        ''' Vergleich von 2 Instanzen
        ''' </summary>
        ''' <param name="objA"></param>
        ''' <param name="objB"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Shared Operator =(ByVal objA As ArtikelGruppe, ByVal objB As ArtikelGruppe) As Boolean
            ' Routes = to the shared Equals, so a = b compares keys, and a = Nothing does not
            ' throw.
            Return Equals(objA, objB)
        End Operator

        ''' <summary>
        ''' Vergleich von 2 Instanzen
        ''' </summary>
        ''' <param name="objA"></param>
        ''' <param name="objB"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Shared Operator <>(ByVal objA As ArtikelGruppe, ByVal objB As ArtikelGruppe) As Boolean
            ' Negation of the shared Equals, so <> stays consistent with = in every case,
            ' including Nothing.
            Return Not Equals(objA, objB)
        End Operator
#End Region

#Region " Eigenschaften "

        ''' <summary>
        ''' The only state of an instance: Equals, Copy, WriteXml and ToString all work from this
        ''' value alone.
        ''' </summary>
        Private m_TextKey As String
        ''' <summary>
        ''' Index des Artikelgruppennamens im Resoucen-File
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property TextKey() As String
            Get
                Return m_TextKey
            End Get
            Set(ByVal value As String)
                ' Changing the key changes the group's identity under Equals and the text that
                ' ToString shows.
                m_TextKey = value
            End Set
        End Property
#End Region

#Region "objekt"
        ''' <summary>
        ''' Liefert die Textdarstellung der Klasse in Benutzersprache
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function ToString() As String
            ' Passes the key to the delegate set in the shared constructor, so the shown text
            ' depends on that lookup. A default-constructed instance passes an empty key.
            Return FuncGetText(m_TextKey)
        End Function
#End Region

    End Class

End Namespace
