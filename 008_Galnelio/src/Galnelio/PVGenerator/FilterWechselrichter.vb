' Holds a user's selection criteria for inverters (Wechselrichter articles), applies them to
' candidate lists, and stores them as XML. Most criteria pair a value with a _checked flag.
' WechselrichterVorsortieren first splits the candidates by database origin through a Hashtable
' keyed by article number. It then runs proofArgumentInFilter, which narrows the list by every
' active criterion in a fixed order. After that it re-applies each flagged criterion on its own,
' with another proofArgumentInFilter pass after each one. ReadXml/WriteXml, Copy/CopyTo and the
' shared Equals, which backs the = and <> operators and IEquatable, all walk the same field set,
' and the default constructor takes several defaults from the global g_projekt.
Imports System.Xml
Imports Galnelio
Imports PVscout.Artikel

Namespace Galnelio.PVGenerator
''' <summary>
''' Because it implements IXmlSerializable, XmlSerializer leaves this type's content to ReadXml and
''' WriteXml and writes the surrounding wrapper element itself.
''' </summary>
Public Class FilterWechselrichter
    Implements IEquatable(Of FilterWechselrichter)
    Implements System.Xml.Serialization.IXmlSerializable

#Region "Eigenschaften"

    ''' <summary>
    ''' Most criteria are a value plus a _checked flag, and the value only acts while its flag is
    ''' set. m_LandLaenderfreigabe and m_DCOptimizerTyp have no flag and act whenever they are not
    ''' Nothing, m_NurZenlalioArtikelAnzeigen acts when True, and m_NurEigeneWechselrichter always
    ''' acts, Nothing counting as ALLE. m_WrMitAkku is used by the battery check in
    ''' proofArgumentInFilter.
    ''' </summary>
    Private m_LandLaenderfreigabe As Artikel.Laenderfreigabe.Land
    ''' <summary>
    ''' Selects candidates by database origin. ALLE keeps every device, and EIGENE or NICHTEIGENE
    ''' test whether the article number contains a fixed marker string. WechselrichterVorsortieren
    ''' replaces Nothing with ALLE before it uses this field.
    ''' </summary>
    Private m_NurEigeneWechselrichter As Typ.Datenbank
    ''' <summary>
    ''' Lower bound in watts that is compared with each device's PdcNenn_W. The default range is 0
    ''' to Decimal.MaxValue, so it is open-ended until the user narrows it.
    ''' </summary>
    Private m_PdcNennVon_W As Decimal
    Private m_PdcNennBis_W As Decimal
    Private m_PdcNenn_Checked As Boolean
    ''' <summary>
    ''' Range in VA that is compared with each device's PacNenn_VA. The default constructor leaves
    ''' it at 0 to 5000.
    ''' </summary>
    Private m_PacNennVon_VA As Decimal
    Private m_PacNennBis_VA As Decimal
    Private m_PacNenn_checked As Boolean
    Private m_DCFreischalter As Boolean
    Private m_DCFreischalter_checked As Boolean
    Private m_ISOUTDOOR As Boolean
    Private m_ISOUTDOOR_checked As Boolean
    Private m_MitTrafo As Boolean
    ''' <summary>
    ''' The filtering steps read only m_WechselrichterHerstellerFilterListe. This string form is
    ''' compared in Equals and copied in CopyTo, but WriteXml and ReadXml do not store it.
    ''' </summary>
    Private m_WechselrichterHerstellerFilter As String
    ''' <summary>
    ''' Each entry is matched against Wechselrichter.Hersteller with List.Contains. A device passes
    ''' only if a list entry equals its manufacturer string exactly.
    ''' </summary>
    Private m_WechselrichterHerstellerFilterListe As List(Of String)
    Private m_WechselrichterHerstellerFilter_checked As Boolean
    Private m_MitTrafo_checked As Boolean
    Private m_IstAktuell As Boolean
    Private m_IstAktuell_checked As Boolean
    Private m_NurZenlalioArtikelAnzeigen As Boolean
    ''' <summary>
    ''' Only the values OP, OPA and P narrow the list. Any other non-Nothing value leaves the
    ''' candidates as they are, and Nothing also prevents no shortcut.
    ''' </summary>
    Private m_DCOptimizerTyp As Typ.SolarEdgeDCOptimizertyp
    Private m_Einspeiseregelung As Typ.Einspeiseregelung
    Private m_Einspeiseregelung_checked As Boolean
    ''' <summary>
    ''' Compared for equality with each device's AnzahlEinspeisephasen. It defaults to 3.
    ''' </summary>
    Private m_AnzahlACPhasen As Integer
    Private m_AnzahlACPhasen_checked As Boolean
    ''' <summary>
    ''' No filtering step reads the entries of this list. Being non-empty only stops the early
    ''' return in WechselrichterVorsortieren, and the list takes part in equality, copying and XML.
    ''' </summary>
    Private m_CheckedArtikelnummerListe As List(Of String)
    ''' <summary>
    ''' Upper limit for a device's CosPhi, compared as Double. It acts only when both
    ''' m_BeachteNsr_checked and m_Leistungsfaktor_CosPhi_checked are True.
    ''' </summary>
    Private m_Leistungsfaktor_CosPhi As Decimal
    ''' <summary>
    ''' Its default comes from the project location. It also gates the cos phi criterion, so
    ''' clearing it turns that criterion off even while its own flag is set.
    ''' </summary>
    Private m_BeachteNsr_checked As Boolean
    Private m_WunschHersteller_Akku_Checked As Boolean
    ''' <summary>
    ''' Matched both against a device's Hersteller name and against the ID that
    ''' getAkkuHerstellerIDAusDB returns for this value.
    ''' </summary>
    Private m_WunschHersteller_Akku As String
    ''' <summary>
    ''' Nothing means there is no battery preference. The filters test only for JA and NEIN, so any
    ''' other value of EntscheidungErweitert adds no restriction in the branch that runs when
    ''' WunschHersteller_Akku_Checked is False.
    ''' </summary>
    Private m_WrMitAkku As Typ.EntscheidungErweitert
    Private m_Leistungsfaktor_CosPhi_checked As Boolean

#End Region

    ''' <summary>
    ''' Returning Nothing is the usual IXmlSerializable answer for a type that supplies no schema of
    ''' its own.
    ''' </summary>
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(ByVal p_reader As XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        ' A self-closing wrapper has no children. ReadElementString consumes it, and every field
        ' keeps the value it had before the call.
        If p_reader.IsEmptyElement Then
            p_reader.ReadElementString()
            Exit Sub
        End If

        ' The wrapper's local name is remembered so the loop can stop at its matching end tag,
        ' which ReadEndElement then consumes.
        Dim startElement As String = p_reader.LocalName
        p_reader.ReadStartElement(startElement)

        ' Each pass either consumes one whole child element through its Case or advances by one
        ' node. That keeps the reader from stalling on whitespace or comments between elements.
        While Not (p_reader.LocalName = startElement And p_reader.NodeType = XmlNodeType.EndElement)
            If p_reader.NodeType = XmlNodeType.Element Then
                Dim elementName As String = p_reader.LocalName
                Select Case elementName
                    ' Element names come from the same Encoding.CodePages lookups that WriteXml
                    ' uses. Renaming an element therefore means changing the numeric id in both
                    ' methods, or saved filters will no longer be recognised.
                    Case Encoding.CodePages.ansi8859_1.getstring(447850)
                        ' XmlConvert parses in the invariant XML format, so stored decimals do not
                        ' depend on the user's locale. Text that is not a valid decimal raises a
                        ' FormatException and aborts the whole read.
                        Me.m_PdcNennVon_W = XmlConvert.ToDecimal(p_reader.ReadElementString())
                    Case Encoding.CodePages.ansi8859_1.getstring(447878)
                        Me.m_PdcNennBis_W = XmlConvert.ToDecimal(p_reader.ReadElementString())
                    Case Encoding.CodePages.ansi8859_1.getstring(447906)
                        Me.m_PdcNenn_Checked = XmlConvert.ToBoolean(p_reader.ReadElementString())
                    Case Encoding.CodePages.ansi8859_1.getstring(447940)
                        Me.m_PacNennVon_VA = XmlConvert.ToDecimal(p_reader.ReadElementString())
                    Case Encoding.CodePages.ansi8859_1.getstring(447970)
                        Me.m_PacNennBis_VA = XmlConvert.ToDecimal(p_reader.ReadElementString())
                    Case Encoding.CodePages.ansi8859_1.getstring(448000)
                        Me.m_PacNenn_checked = XmlConvert.ToBoolean(p_reader.ReadElementString())
                    Case Encoding.CodePages.ansi8859_1.getstring(448034)
                        Me.m_DCFreischalter = XmlConvert.ToBoolean(p_reader.ReadElementString())
                    Case Encoding.CodePages.ansi8859_1.getstring(448066)
                        Me.m_DCFreischalter_checked = XmlConvert.ToBoolean(p_reader.ReadElementString())
                    Case Encoding.CodePages.ansi8859_1.getstring(448114)
                        Me.m_ISOUTDOOR = XmlConvert.ToBoolean(p_reader.ReadElementString())
                    Case Encoding.CodePages.ansi8859_1.getstring(448136)
                        Me.m_ISOUTDOOR_checked = XmlConvert.ToBoolean(p_reader.ReadElementString())
                    Case Encoding.CodePages.ansi8859_1.getstring(448174)
                        Me.m_IstAktuell = XmlConvert.ToBoolean(p_reader.ReadElementString())
                    Case Encoding.CodePages.ansi8859_1.getstring(448198)
                        Me.m_IstAktuell_checked = XmlConvert.ToBoolean(p_reader.ReadElementString())
                    Case Encoding.CodePages.ansi8859_1.getstring(448238)
                        ' The phase count is stored as a plain integer, for example "3", and
                        ' parsed with XmlConvert.ToInt32.
                        Me.m_AnzahlACPhasen = XmlConvert.ToInt32(p_reader.ReadElementString())
                    Case Encoding.CodePages.ansi8859_1.getstring(448270)
                        Me.m_AnzahlACPhasen_checked = XmlConvert.ToBoolean(p_reader.ReadElementString())
                    Case Encoding.CodePages.ansi8859_1.getstring(448318)
                        Me.m_MitTrafo = XmlConvert.ToBoolean(p_reader.ReadElementString())
                    Case Encoding.CodePages.ansi8859_1.getstring(448338)
                        Me.m_MitTrafo_checked = XmlConvert.ToBoolean(p_reader.ReadElementString())
                    Case Encoding.CodePages.ansi8859_1.getstring(368846)
                        Me.m_Leistungsfaktor_CosPhi = XmlConvert.ToDecimal(p_reader.ReadElementString())
                    Case Encoding.CodePages.ansi8859_1.getstring(368782)
                        Me.m_Leistungsfaktor_CosPhi_checked = XmlConvert.ToBoolean(p_reader.ReadElementString())
                    Case Encoding.CodePages.ansi8859_1.getstring(448374)
                        ' Taken as raw text without conversion, so an empty element yields an
                        ' empty manufacturer name.
                        Me.m_WunschHersteller_Akku = p_reader.ReadElementString()
                    Case Encoding.CodePages.ansi8859_1.getstring(448420)
                        Me.m_WunschHersteller_Akku_Checked = XmlConvert.ToBoolean(p_reader.ReadElementString())
                    Case Encoding.CodePages.ansi8859_1.getstring(448482)
                        Me.m_BeachteNsr_checked = XmlConvert.ToBoolean(p_reader.ReadElementString())
                    Case Encoding.CodePages.ansi8859_1.getstring(448522)
                        Me.m_Einspeiseregelung_checked = XmlConvert.ToBoolean(p_reader.ReadElementString())
                    ' An older boolean form of the battery choice: true becomes JA and false
                    ' becomes NEIN. WriteXml never writes this element, only the nested form
                    ' handled in the next case.
                    Case Encoding.CodePages.ansi8859_1.getstring(448576)
                        Dim mitAkku As Object = XmlConvert.ToBoolean(p_reader.ReadElementString())
                        Me.m_WrMitAkku = New Typ.EntscheidungErweitert()
                        If CBool(mitAkku) Then
                            Me.m_WrMitAkku = Typ.EntscheidungErweitert.JA
                        Else
                            Me.m_WrMitAkku = Typ.EntscheidungErweitert.NEIN
                        End If
                    ' Nested form of the battery choice. A fresh EntscheidungErweitert reads its
                    ' own content from the reader positioned on this element.
                    Case Encoding.CodePages.ansi8859_1.getstring(448598)
                        Me.m_WrMitAkku = New Typ.EntscheidungErweitert()
                        Me.m_WrMitAkku.ReadXml(p_reader)
                    Case Encoding.CodePages.ansi8859_1.getstring(370250)
                        Me.m_NurZenlalioArtikelAnzeigen = XmlConvert.ToBoolean(p_reader.ReadElementString())
                    ' A new Einspeiseregelung instance deserializes itself, replacing the
                    ' KEINE_EINSPEISEREGELUNG default set by the constructor.
                    Case Encoding.CodePages.ansi8859_1.getstring(448626)
                        Me.m_Einspeiseregelung = New Typ.Einspeiseregelung()
                        Me.m_Einspeiseregelung.ReadXml(p_reader)
                    Case Encoding.CodePages.ansi8859_1.getstring(448664)
                        Me.m_DCOptimizerTyp = New Typ.SolarEdgeDCOptimizertyp()
                        Me.m_DCOptimizerTyp.ReadXml(p_reader)
                    Case Encoding.CodePages.ansi8859_1.getstring(448696)
                        Me.m_NurEigeneWechselrichter = New Typ.Datenbank()
                        Me.m_NurEigeneWechselrichter.ReadXml(p_reader)
                    ' These elements are accepted but discarded. ReadInnerXml moves past the whole
                    ' element, including any children, so the loop stays aligned on the next
                    ' sibling.
                    Case Encoding.CodePages.ansi8859_1.getstring(448746), Encoding.CodePages.ansi8859_1.getstring(448798)
                        p_reader.ReadInnerXml()
                    Case Encoding.CodePages.ansi8859_1.getstring(448836)
                        p_reader.ReadInnerXml()
                    Case Encoding.CodePages.ansi8859_1.getstring(448910)
                        Me.m_WechselrichterHerstellerFilter_checked = XmlConvert.ToBoolean(p_reader.ReadElementString())
                    Case Encoding.CodePages.ansi8859_1.getstring(448990)
                        p_reader.ReadInnerXml()
                    ' The two Read calls step forward from this element before
                    ' Helper.XML.ReadListFromXML reads the entries. The layout has to match what
                    ' WriteListToXML produces inside the wrapper that WriteXml opens.
                    Case Encoding.CodePages.ansi8859_1.getstring(449054)
                        p_reader.Read()
                        p_reader.Read()
                        Me.m_WechselrichterHerstellerFilterListe = Helper.XML.ReadListFromXML(Of String)(p_reader)
                    ' Same two-step pattern as the manufacturer list, applied to the checked
                    ' article numbers.
                    Case Encoding.CodePages.ansi8859_1.getstring(447740)
                        p_reader.Read()
                        p_reader.Read()
                        Me.m_CheckedArtikelnummerListe = Helper.XML.ReadListFromXML(Of String)(p_reader)
                    ' The country is read into a new Land instance, which overrides the value the
                    ' constructor took from g_projekt.Anwenderdaten.
                    Case Encoding.CodePages.ansi8859_1.getstring(430686)
                        Me.m_LandLaenderfreigabe = New Artikel.Laenderfreigabe.Land()
                        Me.m_LandLaenderfreigabe.ReadXml(p_reader)
                    ' An unrecognised element is consumed through ReadElementString and ignored,
                    ' so the remaining fields can still be read.
                    Case Else
                        p_reader.ReadElementString()
                End Select
            ElseIf Not p_reader.Read() Then
                Exit Sub
            End If
        End While

        ' Consumes the wrapper's end tag so the caller's reader ends up just after this object.
        p_reader.ReadEndElement()
    End Sub

    ''' <summary>
    ''' Writes only the child elements; the caller writes the wrapper. ReadXml dispatches by element
    ''' name, so the order here is free. Members that are Nothing, and lists that are empty, are
    ''' left out, and on reading they keep whatever value the target object already had.
    ''' </summary>
    Public Sub WriteXml(ByVal p_writer As XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        p_writer.WriteElementString(Encoding.CodePages.ansi8859_1.getstring(447850), XmlConvert.ToString(Me.m_PdcNennVon_W))
        p_writer.WriteElementString(Encoding.CodePages.ansi8859_1.getstring(447878), XmlConvert.ToString(Me.m_PdcNennBis_W))
        p_writer.WriteElementString(Encoding.CodePages.ansi8859_1.getstring(447906), XmlConvert.ToString(Me.m_PdcNenn_Checked))

        p_writer.WriteElementString(Encoding.CodePages.ansi8859_1.getstring(447940), XmlConvert.ToString(Me.m_PacNennVon_VA))
        p_writer.WriteElementString(Encoding.CodePages.ansi8859_1.getstring(447970), XmlConvert.ToString(Me.m_PacNennBis_VA))
        p_writer.WriteElementString(Encoding.CodePages.ansi8859_1.getstring(448000), XmlConvert.ToString(Me.m_PacNenn_checked))

        p_writer.WriteElementString(Encoding.CodePages.ansi8859_1.getstring(448034), XmlConvert.ToString(Me.m_DCFreischalter))
        p_writer.WriteElementString(Encoding.CodePages.ansi8859_1.getstring(448066), XmlConvert.ToString(Me.m_DCFreischalter_checked))

        p_writer.WriteElementString(Encoding.CodePages.ansi8859_1.getstring(448114), XmlConvert.ToString(Me.m_ISOUTDOOR))
        p_writer.WriteElementString(Encoding.CodePages.ansi8859_1.getstring(448136), XmlConvert.ToString(Me.m_ISOUTDOOR_checked))

        p_writer.WriteElementString(Encoding.CodePages.ansi8859_1.getstring(448174), XmlConvert.ToString(Me.m_IstAktuell))
        p_writer.WriteElementString(Encoding.CodePages.ansi8859_1.getstring(448198), XmlConvert.ToString(Me.m_IstAktuell_checked))

        p_writer.WriteElementString(Encoding.CodePages.ansi8859_1.getstring(370250), XmlConvert.ToString(Me.m_NurZenlalioArtikelAnzeigen))

        p_writer.WriteElementString(Encoding.CodePages.ansi8859_1.getstring(448238), XmlConvert.ToString(Me.m_AnzahlACPhasen))
        p_writer.WriteElementString(Encoding.CodePages.ansi8859_1.getstring(448270), XmlConvert.ToString(Me.m_AnzahlACPhasen_checked))

        p_writer.WriteElementString(Encoding.CodePages.ansi8859_1.getstring(448318), XmlConvert.ToString(Me.m_MitTrafo))
        p_writer.WriteElementString(Encoding.CodePages.ansi8859_1.getstring(448338), XmlConvert.ToString(Me.m_MitTrafo_checked))

        p_writer.WriteElementString(Encoding.CodePages.ansi8859_1.getstring(368846), XmlConvert.ToString(Me.m_Leistungsfaktor_CosPhi))
        p_writer.WriteElementString(Encoding.CodePages.ansi8859_1.getstring(368782), XmlConvert.ToString(Me.m_Leistungsfaktor_CosPhi_checked))

        p_writer.WriteElementString(Encoding.CodePages.ansi8859_1.getstring(448482), XmlConvert.ToString(Me.m_BeachteNsr_checked))

        ' The manufacturer name is written as raw text, matching the raw read in ReadXml.
        p_writer.WriteElementString(Encoding.CodePages.ansi8859_1.getstring(448374), Me.m_WunschHersteller_Akku)
        p_writer.WriteElementString(Encoding.CodePages.ansi8859_1.getstring(448420), XmlConvert.ToString(Me.m_WunschHersteller_Akku_Checked))

        ' The battery choice is written only in its nested form, and only when it is set. A filter
        ' without a preference therefore produces no element for it.
        If Not Me.m_WrMitAkku Is Nothing Then
            p_writer.WriteStartElement(Encoding.CodePages.ansi8859_1.getstring(448598))
            Me.m_WrMitAkku.WriteXml(p_writer)
            p_writer.WriteEndElement()
        End If

        p_writer.WriteElementString(Encoding.CodePages.ansi8859_1.getstring(448522), XmlConvert.ToString(Me.m_Einspeiseregelung_checked))

        If Not Me.m_Einspeiseregelung Is Nothing Then
            p_writer.WriteStartElement(Encoding.CodePages.ansi8859_1.getstring(448626))
            ' Serialises through the property getter, which returns the same m_Einspeiseregelung
            ' that the surrounding null test checked.
            Me.Einspeiseregelung.WriteXml(p_writer)
            p_writer.WriteEndElement()
        End If

        If Not Me.m_DCOptimizerTyp Is Nothing Then
            p_writer.WriteStartElement(Encoding.CodePages.ansi8859_1.getstring(448664))
            Me.DCOptimizerTyp.WriteXml(p_writer)
            p_writer.WriteEndElement()
        End If

        ' An empty list and a Nothing list both produce no element. A reader then keeps the empty
        ' list created by its constructor, so both cases load as an empty list.
        If Not Me.m_WechselrichterHerstellerFilterListe Is Nothing AndAlso Me.m_WechselrichterHerstellerFilterListe.Count > 0 Then
            p_writer.WriteStartElement(Encoding.CodePages.ansi8859_1.getstring(449054))
            Helper.XML.WriteListToXML(Of String)(p_writer, Me.m_WechselrichterHerstellerFilterListe)
            p_writer.WriteEndElement()
        End If

        p_writer.WriteElementString(Encoding.CodePages.ansi8859_1.getstring(448910), XmlConvert.ToString(Me.m_WechselrichterHerstellerFilter_checked))

        ' The database choice is written nested when set. The default constructor sets it to ALLE,
        ' so it is normally present.
        If Not Me.m_NurEigeneWechselrichter Is Nothing Then
            p_writer.WriteStartElement(Encoding.CodePages.ansi8859_1.getstring(448696))
            Me.m_NurEigeneWechselrichter.WriteXml(p_writer)
            p_writer.WriteEndElement()
        End If

        ' Only a non-empty article-number list is written. A filter with no checked articles
        ' reloads with the constructor's empty list.
        If Not Me.m_CheckedArtikelnummerListe Is Nothing AndAlso Me.m_CheckedArtikelnummerListe.Count > 0 Then
            p_writer.WriteStartElement(Encoding.CodePages.ansi8859_1.getstring(447740))
            Helper.XML.WriteListToXML(Of String)(p_writer, Me.m_CheckedArtikelnummerListe)
            p_writer.WriteEndElement()
        End If

        If Not Me.m_LandLaenderfreigabe Is Nothing Then
            p_writer.WriteStartElement(Encoding.CodePages.ansi8859_1.getstring(430686))
            Me.m_LandLaenderfreigabe.WriteXml(p_writer)
            p_writer.WriteEndElement()
        End If
    End Sub

    ''' <summary>
    ''' Builds an open filter in which no flag is set. Several defaults come from the global
    ''' g_projekt, so its Standort and Anwenderdaten at construction time decide the NSR flag and
    ''' the country.
    ''' </summary>
    Sub New()
        Me.m_WrMitAkku = Nothing
        ' ALLE makes the database split in WechselrichterVorsortieren keep every candidate.
        Me.m_NurEigeneWechselrichter = Typ.Datenbank.ALLE
        Me.m_CheckedArtikelnummerListe = New List(Of String)

        Me.m_Einspeiseregelung = Typ.Einspeiseregelung.KEINE_EINSPEISEREGELUNG

        Me.m_PdcNennVon_W = Decimal.Zero
        ' Decimal.MaxValue as the upper bound leaves the DC power range unbounded above.
        Me.m_PdcNennBis_W = Decimal.MaxValue
        Me.m_PdcNenn_Checked = False

        Me.m_PacNennVon_VA = Decimal.Zero
        Me.m_PacNennBis_VA = Decimal.MaxValue
        Me.m_PacNenn_checked = False

        Me.m_DCFreischalter = False
        Me.m_DCFreischalter_checked = False

        Me.m_ISOUTDOOR = False
        Me.m_ISOUTDOOR_checked = False

        Me.m_MitTrafo = False
        Me.m_MitTrafo_checked = False

        Me.m_WechselrichterHerstellerFilterListe = New List(Of String)
        Me.m_WechselrichterHerstellerFilter = String.Empty
        Me.m_WechselrichterHerstellerFilter_checked = False

        Me.m_IstAktuell = False
        Me.m_IstAktuell_checked = False

        Me.m_NurZenlalioArtikelAnzeigen = False

        ' Three phases is the default phase value, used only once AnzahlACPhasen_checked is set.
        Me.m_AnzahlACPhasen = 3
        Me.m_AnzahlACPhasen_checked = False

        Me.m_Leistungsfaktor_CosPhi = Decimal.One
        Me.m_Leistungsfaktor_CosPhi_checked = False

        ' The NSR flag is switched on only when the project has a location whose IDLand equals one
        ' fixed country code. In every other case, including no location, it stays off.
        If Not g_projekt.Standort Is Nothing AndAlso g_projekt.Standort.IDLand = Encoding.CodePages.ansi8859_1.getstring(55782) Then
            Me.m_BeachteNsr_checked = True
        Else
            Me.m_BeachteNsr_checked = False
        End If

        Me.m_Einspeiseregelung_checked = False

        ' These two assignments replace the ones made further up. The default AC range therefore
        ' ends at 0 to 5000 VA, not at 0 to Decimal.MaxValue.
        Me.m_PacNennVon_VA = Decimal.Zero
        Me.m_PacNennBis_VA = 5000

        Me.m_DCOptimizerTyp = Nothing

        Me.m_WunschHersteller_Akku = String.Empty
        Me.m_WunschHersteller_Akku_Checked = False

        ' The country comes from the user data when that exists. When it is Nothing, the
        ' country-approval steps in both filter methods are skipped.
        If g_projekt.Anwenderdaten Is Nothing = False Then
            Me.m_LandLaenderfreigabe = g_projekt.Anwenderdaten.getLandLaenderfreigabe
        Else
            Me.m_LandLaenderfreigabe = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Takes the manufacturer filter as a single string. The string is stored in
    ''' m_WechselrichterHerstellerFilter, while the list used for filtering stays the empty list
    ''' from the default constructor, and DCOptimizerTyp stays Nothing.
    ''' </summary>
    Sub New(p_PdcNennVon_W As Decimal, p_PdcNennBis_W As Decimal, p_PdcNenn_Checked As Boolean, _
            p_PacNennVon_VA As Decimal, p_PacNennBis_VA As Decimal, p_PacNenn_checked As Boolean, _
            p_DCFreischalter As Boolean, p_DCFreischalter_checked As Boolean, p_ISOUTDOOR As Boolean, p_ISOUTDOOR_checked As Boolean, _
            p_IstAktuell As Boolean, p_IstAktuell_checked As Boolean, p_AnzahlACPhasen As Integer, p_AnzahlACPhasen_checked As Boolean, _
            p_MitTrafo As Boolean, p_MitTrafo_checked As Boolean, p_NurEigeneWechselrichter As Typ.Datenbank, _
            p_WechselrichterHerstellerFilter_checked As Boolean, p_WechselrichterHerstellerFilter As String, _
            p_CheckedArtikelnummerListe As List(Of String), _
            p_Leistungsfaktor_CosPhi As Decimal, p_Leistungsfaktor_CosPhi_checked As Boolean, p_BeachteNsr_checked As Boolean, _
            p_Einspeiseregelung_checked As Boolean, p_Einspeiseregelung As Typ.Einspeiseregelung, p_WunschHersteller_Akku As String, p_WunschHersteller_Akku_Checked As Boolean, _
            p_LandLaenderfreigabe As Artikel.Laenderfreigabe.Land, p_WrMitAkku As Typ.EntscheidungErweitert, _
            p_NurZenlalioArtikelAnzeige As Boolean)
        ' Me.New runs the default constructor first, including its g_projekt reads. Each
        ' assignment below then overwrites the matching default, so the NSR flag and the country
        ' end up as the caller passed them.
        Me.New()
        Me.m_WechselrichterHerstellerFilter = p_WechselrichterHerstellerFilter
        Me.m_WechselrichterHerstellerFilter_checked = p_WechselrichterHerstellerFilter_checked
        ' The caller's list instance is stored as is, so later changes to that list also change
        ' this filter.
        Me.m_CheckedArtikelnummerListe = p_CheckedArtikelnummerListe

        Me.m_PdcNennVon_W = p_PdcNennVon_W
        Me.m_PdcNennBis_W = p_PdcNennBis_W
        Me.m_PdcNenn_Checked = p_PdcNenn_Checked

        Me.m_PacNennVon_VA = p_PacNennVon_VA
        Me.m_PacNennBis_VA = p_PacNennBis_VA
        Me.m_PacNenn_checked = p_PacNenn_checked

        Me.m_DCFreischalter = p_DCFreischalter
        Me.m_DCFreischalter_checked = p_DCFreischalter_checked

        Me.m_ISOUTDOOR = p_ISOUTDOOR
        Me.m_ISOUTDOOR_checked = p_ISOUTDOOR_checked

        Me.m_IstAktuell = p_IstAktuell
        Me.m_IstAktuell_checked = p_IstAktuell_checked

        Me.m_NurZenlalioArtikelAnzeigen = p_NurZenlalioArtikelAnzeige

        Me.m_AnzahlACPhasen = p_AnzahlACPhasen
        Me.m_AnzahlACPhasen_checked = p_AnzahlACPhasen_checked

        Me.m_MitTrafo = p_MitTrafo
        Me.m_MitTrafo_checked = p_MitTrafo_checked

        Me.m_NurEigeneWechselrichter = p_NurEigeneWechselrichter

        Me.m_Leistungsfaktor_CosPhi = p_Leistungsfaktor_CosPhi
        Me.m_Leistungsfaktor_CosPhi_checked = p_Leistungsfaktor_CosPhi_checked

        Me.m_BeachteNsr_checked = p_BeachteNsr_checked

        Me.m_Einspeiseregelung = p_Einspeiseregelung
        Me.m_Einspeiseregelung_checked = p_Einspeiseregelung_checked

        Me.m_WunschHersteller_Akku = p_WunschHersteller_Akku
        Me.m_WunschHersteller_Akku_Checked = p_WunschHersteller_Akku_Checked

        Me.m_LandLaenderfreigabe = p_LandLaenderfreigabe
        Me.m_WrMitAkku = p_WrMitAkku
    End Sub
    ''' <summary>
    ''' Takes the manufacturer filter as a list, which the filtering steps actually read, and also
    ''' sets the DC optimizer type. The string form of the manufacturer filter keeps its
    ''' String.Empty default.
    ''' </summary>
    Sub New(p_PdcNennVon_W As Decimal, p_PdcNennBis_W As Decimal, p_PdcNenn_Checked As Boolean, _
            p_PacNennVon_VA As Decimal, p_PacNennBis_VA As Decimal, p_PacNenn_checked As Boolean, _
            p_DCFreischalter As Boolean, p_DCFreischalter_checked As Boolean, p_ISOUTDOOR As Boolean, p_ISOUTDOOR_checked As Boolean, _
            p_IstAktuell As Boolean, p_IstAktuell_checked As Boolean, p_AnzahlACPhasen As Integer, p_AnzahlACPhasen_checked As Boolean, _
            p_MitTrafo As Boolean, p_MitTrafo_checked As Boolean, p_NurEigeneWechselrichter As Typ.Datenbank, _
            p_WechselrichterHerstellerFilter_checked As Boolean, p_WechselrichterHerstellerFilter As List(Of String), _
            p_CheckedArtikelnummerListe As List(Of String), _
            p_Leistungsfaktor_CosPhi As Decimal, p_Leistungsfaktor_CosPhi_checked As Boolean, p_BeachteNsr_checked As Boolean, _
            p_Einspeiseregelung_checked As Boolean, p_Einspeiseregelung As Typ.Einspeiseregelung, p_DCOptimizerTyp As Typ.SolarEdgeDCOptimizertyp, p_WunschHersteller_Akku As String, p_WunschHersteller_Akku_Checked As Boolean, _
            p_LandLaenderfreigabe As Artikel.Laenderfreigabe.Land, p_WrMitAkku As Typ.EntscheidungErweitert, _
            p_NurZenlalioArtikelAnzeigen As Boolean)
        Me.New()
        ' The list is stored by reference, so the caller and this filter share one instance.
        Me.m_WechselrichterHerstellerFilterListe = p_WechselrichterHerstellerFilter
        Me.m_WechselrichterHerstellerFilter_checked = p_WechselrichterHerstellerFilter_checked
        Me.m_CheckedArtikelnummerListe = p_CheckedArtikelnummerListe

        Me.m_PdcNennVon_W = p_PdcNennVon_W
        Me.m_PdcNennBis_W = p_PdcNennBis_W
        Me.m_PdcNenn_Checked = p_PdcNenn_Checked

        Me.m_PacNennVon_VA = p_PacNennVon_VA
        Me.m_PacNennBis_VA = p_PacNennBis_VA
        Me.m_PacNenn_checked = p_PacNenn_checked

        Me.m_DCFreischalter = p_DCFreischalter
        Me.m_DCFreischalter_checked = p_DCFreischalter_checked

        Me.m_ISOUTDOOR = p_ISOUTDOOR
        Me.m_ISOUTDOOR_checked = p_ISOUTDOOR_checked

        Me.m_IstAktuell = p_IstAktuell
        Me.m_IstAktuell_checked = p_IstAktuell_checked

        Me.m_NurZenlalioArtikelAnzeigen = p_NurZenlalioArtikelAnzeigen

        Me.m_AnzahlACPhasen = p_AnzahlACPhasen
        Me.m_AnzahlACPhasen_checked = p_AnzahlACPhasen_checked

        Me.m_MitTrafo = p_MitTrafo
        Me.m_MitTrafo_checked = p_MitTrafo_checked

        Me.m_NurEigeneWechselrichter = p_NurEigeneWechselrichter

        Me.m_Leistungsfaktor_CosPhi = p_Leistungsfaktor_CosPhi
        Me.m_Leistungsfaktor_CosPhi_checked = p_Leistungsfaktor_CosPhi_checked

        Me.m_BeachteNsr_checked = p_BeachteNsr_checked

        Me.m_Einspeiseregelung = p_Einspeiseregelung
        Me.m_Einspeiseregelung_checked = p_Einspeiseregelung_checked
        Me.m_DCOptimizerTyp = p_DCOptimizerTyp
        Me.m_WunschHersteller_Akku = p_WunschHersteller_Akku
        Me.m_WunschHersteller_Akku_Checked = p_WunschHersteller_Akku_Checked

        Me.m_LandLaenderfreigabe = p_LandLaenderfreigabe
        Me.m_WrMitAkku = p_WrMitAkku
    End Sub
    ''' <summary>
    ''' Setting Nothing turns off the country-approval steps in WechselrichterVorsortieren and
    ''' proofArgumentInFilter.
    ''' </summary>
    Public Property LandLaenderfreigabe() As Artikel.Laenderfreigabe.Land
        Get
            Return Me.m_LandLaenderfreigabe
        End Get
        Set(ByVal Value As Artikel.Laenderfreigabe.Land)
            m_LandLaenderfreigabe = Value
        End Set
    End Property

    ''' <summary>
    ''' May be set to Nothing. WechselrichterVorsortieren later writes ALLE back through this
    ''' property.
    ''' </summary>
    Public Property NurEigeneWechselrichter() As Typ.Datenbank
        Get
            Return Me.m_NurEigeneWechselrichter
        End Get
        Set(ByVal Value As Typ.Datenbank)
            Me.m_NurEigeneWechselrichter = Value
        End Set
    End Property

    ''' <summary>
    ''' Used with PdcNennBis_W. Setting the lower bound has no effect until PdcNenn_Checked is True.
    ''' </summary>
    Public Property PdcNennVon_W() As Decimal
        Get
            Return Me.m_PdcNennVon_W
        End Get
        Set(ByVal Value As Decimal)
            Me.m_PdcNennVon_W = Value
        End Set
    End Property

    Public Property PdcNennBis_W() As Decimal
        Get
            Return Me.m_PdcNennBis_W
        End Get
        Set(ByVal Value As Decimal)
            Me.m_PdcNennBis_W = Value
        End Set
    End Property
    Public Property PdcNenn_Checked() As Boolean
        Get
            Return Me.m_PdcNenn_Checked
        End Get
        Set(ByVal Value As Boolean)
            Me.m_PdcNenn_Checked = Value
        End Set
    End Property
    ''' <summary>
    ''' Used with PacNennBis_VA, and only when PacNenn_checked is True.
    ''' </summary>
    Public Property PacNennVon_VA() As Decimal
        Get
            Return Me.m_PacNennVon_VA
        End Get
        Set(ByVal Value As Decimal)
            Me.m_PacNennVon_VA = Value
        End Set
    End Property

    Public Property PacNennBis_VA() As Decimal
        Get
            Return Me.m_PacNennBis_VA
        End Get
        Set(ByVal Value As Decimal)
            Me.m_PacNennBis_VA = Value
        End Set
    End Property
    Public Property PacNenn_checked() As Boolean
        Get
            Return Me.m_PacNenn_checked
        End Get
        Set(ByVal Value As Boolean)
            Me.m_PacNenn_checked = Value
        End Set
    End Property

    Public Property DCFreischalter() As Boolean
        Get
            Return Me.m_DCFreischalter
        End Get
        Set(ByVal Value As Boolean)
            Me.m_DCFreischalter = Value
        End Set
    End Property
    Public Property DCFreischalter_checked() As Boolean
        Get
            Return Me.m_DCFreischalter_checked
        End Get
        Set(ByVal Value As Boolean)
            Me.m_DCFreischalter_checked = Value
        End Set
    End Property

    Public Property ISOUTDOOR() As Boolean
        Get
            Return Me.m_ISOUTDOOR
        End Get
        Set(ByVal Value As Boolean)
            Me.m_ISOUTDOOR = Value
        End Set
    End Property
    Public Property ISOUTDOOR_checked() As Boolean
        Get
            Return Me.m_ISOUTDOOR_checked
        End Get
        Set(ByVal Value As Boolean)
            Me.m_ISOUTDOOR_checked = Value
        End Set
    End Property

    Public Property MitTrafo() As Boolean
        Get
            Return Me.m_MitTrafo
        End Get
        Set(ByVal Value As Boolean)
            Me.m_MitTrafo = Value
        End Set
    End Property
    ''' <summary>
    ''' This string is not used for filtering; the manufacturer steps use
    ''' WechselrichterHerstellerFilterListe.
    ''' </summary>
    Public Property WechselrichterHerstellerFilter() As String
        Get
            Return Me.m_WechselrichterHerstellerFilter
        End Get
        Set(ByVal Value As String)
            Me.m_WechselrichterHerstellerFilter = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the live list, so callers that add entries change this filter directly, along with
    ''' any copy made by CopyTo.
    ''' </summary>
    Public Property WechselrichterHerstellerFilterListe() As List(Of String)
        Get
            Return Me.m_WechselrichterHerstellerFilterListe
        End Get
        Set(ByVal Value As List(Of String))
            Me.m_WechselrichterHerstellerFilterListe = Value
        End Set
    End Property
    Public Property WechselrichterHerstellerFilter_checked() As Boolean
        Get
            Return Me.m_WechselrichterHerstellerFilter_checked
        End Get
        Set(ByVal Value As Boolean)
            Me.m_WechselrichterHerstellerFilter_checked = Value
        End Set
    End Property

    Public Property MitTrafo_checked() As Boolean
        Get
            Return Me.m_MitTrafo_checked
        End Get
        Set(ByVal Value As Boolean)
            Me.m_MitTrafo_checked = Value
        End Set
    End Property
    Public Property IstAktuell() As Boolean
        Get
            Return Me.m_IstAktuell
        End Get
        Set(ByVal Value As Boolean)
            Me.m_IstAktuell = Value
        End Set
    End Property
    Public Property IstAktuell_checked() As Boolean
        Get
            Return Me.m_IstAktuell_checked
        End Get
        Set(ByVal Value As Boolean)
            Me.m_IstAktuell_checked = Value
        End Set
    End Property
    ''' <summary>
    ''' When True, proofArgumentInFilter keeps only devices whose Artikelnummer maps to a different,
    ''' non-empty user article number.
    ''' </summary>
    Public Property NurZenlalioArtikelAnzeigen() As Boolean
        Get
            Return Me.m_NurZenlalioArtikelAnzeigen
        End Get
        Set(ByVal Value As Boolean)
            Me.m_NurZenlalioArtikelAnzeigen = Value
        End Set
    End Property
    ''' <summary>
    ''' Legt fest, welche Typen von DC Optimizern angezeigt werden.
    ''' </summary>
    ''' <value>Typ des DC Optimizers</value>
    ''' <returns>Typ des DC Optimizers</returns>
    Public Property DCOptimizerTyp() As Typ.SolarEdgeDCOptimizertyp
        Get
            Return Me.m_DCOptimizerTyp
        End Get
        Set(ByVal Value As Typ.SolarEdgeDCOptimizertyp)
            Me.m_DCOptimizerTyp = Value
        End Set
    End Property

    Public Property Einspeiseregelung() As Typ.Einspeiseregelung
        Get
            Return Me.m_Einspeiseregelung
        End Get
        Set(ByVal Value As Typ.Einspeiseregelung)
            Me.m_Einspeiseregelung = Value
        End Set
    End Property
    Public Property Einspeiseregelung_checked() As Boolean
        Get
            Return Me.m_Einspeiseregelung_checked
        End Get
        Set(ByVal Value As Boolean)
            Me.m_Einspeiseregelung_checked = Value
        End Set
    End Property
    Public Property AnzahlACPhasen() As Integer
        Get
            Return Me.m_AnzahlACPhasen
        End Get
        Set(ByVal Value As Integer)
            Me.m_AnzahlACPhasen = Value
        End Set
    End Property
    Public Property AnzahlACPhasen_checked() As Boolean
        Get
            Return Me.m_AnzahlACPhasen_checked
        End Get
        Set(ByVal Value As Boolean)
            Me.m_AnzahlACPhasen_checked = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live list. CopyTo and Equals work on the same instance.
    ''' </summary>
    Public Property CheckedArtikelnummerListe() As List(Of String)
        Get
            Return Me.m_CheckedArtikelnummerListe
        End Get
        Set(ByVal Value As List(Of String))
            Me.m_CheckedArtikelnummerListe = Value
        End Set
    End Property

    ''' <summary>
    ''' Compared only when both BeachteNsr_checked and Leistungsfaktor_CosPhi_checked are True.
    ''' </summary>
    Public Property Leistungsfaktor_CosPhi() As Decimal
        Get
            Return Me.m_Leistungsfaktor_CosPhi
        End Get
        Set(ByVal Value As Decimal)
            Me.m_Leistungsfaktor_CosPhi = Value
        End Set
    End Property

    Public Property BeachteNsr_checked() As Boolean
        Get
            Return Me.m_BeachteNsr_checked
        End Get
        Set(ByVal Value As Boolean)
            Me.m_BeachteNsr_checked = Value
        End Set
    End Property

    Public Property WunschHersteller_Akku_Checked() As Boolean
        Get
            Return Me.m_WunschHersteller_Akku_Checked
        End Get
        Set(ByVal Value As Boolean)
            Me.m_WunschHersteller_Akku_Checked = Value
        End Set
    End Property

    Public Property WunschHersteller_Akku() As String
        Get
            Return Me.m_WunschHersteller_Akku
        End Get
        Set(ByVal Value As String)
            Me.m_WunschHersteller_Akku = Value
        End Set
    End Property

    ''' <summary>
    ''' Nothing means no battery preference. Setting JA or NEIN also prevents the shortcut in
    ''' WechselrichterVorsortieren.
    ''' </summary>
    Public Property WrMitAkku() As Typ.EntscheidungErweitert
        Get
            Return Me.m_WrMitAkku
        End Get
        Set(ByVal Value As Typ.EntscheidungErweitert)
            Me.m_WrMitAkku = Value
        End Set
    End Property

    Public Property Leistungsfaktor_CosPhi_checked() As Boolean
        Get
            Return Me.m_Leistungsfaktor_CosPhi_checked
        End Get
        Set(ByVal Value As Boolean)
            Me.m_Leistungsfaktor_CosPhi_checked = Value
        End Set
    End Property


#Region "Hilfsfunktionen"

    ''' <summary>
    ''' The fresh instance comes from the default constructor, so it first picks up the current
    ''' g_projekt defaults. CopyTo then overwrites every field it assigns.
    ''' </summary>
    Public Overridable Function Copy() As FilterWechselrichter


        Dim fu As New FilterWechselrichter()

        Me.CopyTo(fu, False)

        Return fu

    End Function
    ''' <summary>
    ''' The target must be a FilterWechselrichter, or each DirectCast throws InvalidCastException.
    ''' The ByRef argument itself is never reassigned, only the object's properties.
    ''' </summary>
    Public Overridable Sub CopyTo(ByRef p_FilterWechselrichter As Object, ByVal onlyBaseClass As Boolean)
        DirectCast(p_FilterWechselrichter, FilterWechselrichter).PdcNennVon_W = Me.PdcNennVon_W
        DirectCast(p_FilterWechselrichter, FilterWechselrichter).PdcNennBis_W = Me.PdcNennBis_W
        DirectCast(p_FilterWechselrichter, FilterWechselrichter).PdcNenn_Checked = Me.PdcNenn_Checked

        DirectCast(p_FilterWechselrichter, FilterWechselrichter).PacNennVon_VA = Me.PacNennVon_VA
        DirectCast(p_FilterWechselrichter, FilterWechselrichter).PacNennBis_VA = Me.PacNennBis_VA
        DirectCast(p_FilterWechselrichter, FilterWechselrichter).PacNenn_checked = Me.PacNenn_checked

        DirectCast(p_FilterWechselrichter, FilterWechselrichter).DCFreischalter = Me.DCFreischalter
        DirectCast(p_FilterWechselrichter, FilterWechselrichter).DCFreischalter_checked = Me.DCFreischalter_checked

        DirectCast(p_FilterWechselrichter, FilterWechselrichter).ISOUTDOOR = Me.ISOUTDOOR
        DirectCast(p_FilterWechselrichter, FilterWechselrichter).ISOUTDOOR_checked = Me.ISOUTDOOR_checked

        DirectCast(p_FilterWechselrichter, FilterWechselrichter).IstAktuell = Me.IstAktuell
        DirectCast(p_FilterWechselrichter, FilterWechselrichter).IstAktuell_checked = Me.IstAktuell_checked

        DirectCast(p_FilterWechselrichter, FilterWechselrichter).AnzahlACPhasen = Me.AnzahlACPhasen
        DirectCast(p_FilterWechselrichter, FilterWechselrichter).AnzahlACPhasen_checked = Me.AnzahlACPhasen_checked

        DirectCast(p_FilterWechselrichter, FilterWechselrichter).MitTrafo = Me.MitTrafo
        DirectCast(p_FilterWechselrichter, FilterWechselrichter).MitTrafo_checked = Me.MitTrafo_checked
        ' The database choice is duplicated through its own Copy method when it is set. When it is
        ' Nothing, the target keeps the value it already had, which is ALLE for an object made by
        ' Copy.
        If Not Me.NurEigeneWechselrichter Is Nothing Then DirectCast(p_FilterWechselrichter, FilterWechselrichter).NurEigeneWechselrichter = Me.NurEigeneWechselrichter.Copy()

        DirectCast(p_FilterWechselrichter, FilterWechselrichter).WechselrichterHerstellerFilter = Me.WechselrichterHerstellerFilter
        DirectCast(p_FilterWechselrichter, FilterWechselrichter).WechselrichterHerstellerFilter_checked = Me.WechselrichterHerstellerFilter_checked

        ' Only the reference is assigned, so source and target share one manufacturer list, and a
        ' change to it shows in both filters.
        DirectCast(p_FilterWechselrichter, FilterWechselrichter).WechselrichterHerstellerFilterListe = Me.WechselrichterHerstellerFilterListe

        DirectCast(p_FilterWechselrichter, FilterWechselrichter).Leistungsfaktor_CosPhi = Me.Leistungsfaktor_CosPhi
        DirectCast(p_FilterWechselrichter, FilterWechselrichter).Leistungsfaktor_CosPhi_checked = Me.Leistungsfaktor_CosPhi_checked

        DirectCast(p_FilterWechselrichter, FilterWechselrichter).BeachteNsr_checked = Me.BeachteNsr_checked

        DirectCast(p_FilterWechselrichter, FilterWechselrichter).Einspeiseregelung_checked = Me.Einspeiseregelung_checked
        DirectCast(p_FilterWechselrichter, FilterWechselrichter).Einspeiseregelung = Me.Einspeiseregelung

        ' The article-number list is shared by reference in the same way.
        DirectCast(p_FilterWechselrichter, FilterWechselrichter).CheckedArtikelnummerListe = Me.CheckedArtikelnummerListe

        DirectCast(p_FilterWechselrichter, FilterWechselrichter).WunschHersteller_Akku = Me.WunschHersteller_Akku
        DirectCast(p_FilterWechselrichter, FilterWechselrichter).WunschHersteller_Akku_Checked = Me.WunschHersteller_Akku_Checked

        ' The country object is assigned by reference, not duplicated.
        DirectCast(p_FilterWechselrichter, FilterWechselrichter).LandLaenderfreigabe = Me.LandLaenderfreigabe

        DirectCast(p_FilterWechselrichter, FilterWechselrichter).WrMitAkku = Me.WrMitAkku
        DirectCast(p_FilterWechselrichter, FilterWechselrichter).DCOptimizerTyp = Me.DCOptimizerTyp
        DirectCast(p_FilterWechselrichter, FilterWechselrichter).NurZenlalioArtikelAnzeigen = Me.NurZenlalioArtikelAnzeigen
    End Sub

    ''' <summary>
    ''' Handles Nothing on either side first: two Nothing values are equal, and one Nothing is
    ''' unequal. It then compares field by field and returns False at the first difference.
    ''' </summary>
    Public Shared Overloads Function Equals(p_objA As FilterWechselrichter, p_objB As FilterWechselrichter) As Boolean
        If p_objA Is Nothing And p_objB Is Nothing Then Return True
        If Not p_objA Is Nothing And p_objB Is Nothing Then Return False
        If p_objA Is Nothing And Not p_objB Is Nothing Then Return False

        If p_objA.m_PdcNennVon_W <> p_objB.m_PdcNennVon_W Then Return False
        If p_objA.m_PdcNennBis_W <> p_objB.m_PdcNennBis_W Then Return False
        If p_objA.m_PdcNenn_Checked <> p_objB.m_PdcNenn_Checked Then Return False

        If p_objA.m_PacNennVon_VA <> p_objB.m_PacNennVon_VA Then Return False
        If p_objA.m_PacNennBis_VA <> p_objB.m_PacNennBis_VA Then Return False
        If p_objA.m_PacNenn_checked <> p_objB.m_PacNenn_checked Then Return False

        If p_objA.m_DCFreischalter <> p_objB.m_DCFreischalter Then Return False
        If p_objA.m_DCFreischalter_checked <> p_objB.m_DCFreischalter_checked Then Return False

        If p_objA.m_ISOUTDOOR <> p_objB.m_ISOUTDOOR Then Return False
        If p_objA.m_ISOUTDOOR_checked <> p_objB.m_ISOUTDOOR_checked Then Return False

        If p_objA.m_MitTrafo <> p_objB.m_MitTrafo Then Return False
        If p_objA.m_MitTrafo_checked <> p_objB.m_MitTrafo_checked Then Return False

        If p_objA.m_IstAktuell <> p_objB.m_IstAktuell Then Return False
        If p_objA.m_IstAktuell_checked <> p_objB.m_IstAktuell_checked Then Return False

        ' VB string comparison treats Nothing and an empty string as equal, so a filter with
        ' Nothing here equals one with String.Empty.
        If p_objA.m_WechselrichterHerstellerFilter <> p_objB.m_WechselrichterHerstellerFilter Then Return False
        If p_objA.m_WechselrichterHerstellerFilter_checked <> p_objB.m_WechselrichterHerstellerFilter_checked Then Return False
        If p_objA.m_NurZenlalioArtikelAnzeigen <> p_objB.m_NurZenlalioArtikelAnzeigen Then Return False

        If p_objA.m_NurEigeneWechselrichter <> p_objB.m_NurEigeneWechselrichter Then Return False

        If p_objA.m_AnzahlACPhasen <> p_objB.m_AnzahlACPhasen Then Return False

        If p_objA.m_AnzahlACPhasen_checked <> p_objB.m_AnzahlACPhasen_checked Then Return False
        If p_objA.m_Leistungsfaktor_CosPhi <> p_objB.m_Leistungsfaktor_CosPhi Then Return False
        If p_objA.m_Leistungsfaktor_CosPhi_checked <> p_objB.m_Leistungsfaktor_CosPhi_checked Then Return False
        If p_objA.m_BeachteNsr_checked <> p_objB.m_BeachteNsr_checked Then Return False
        If p_objA.m_Einspeiseregelung_checked <> p_objB.m_Einspeiseregelung_checked Then Return False
        If p_objA.m_Einspeiseregelung <> p_objB.m_Einspeiseregelung Then Return False
        If p_objA.m_WunschHersteller_Akku_Checked <> p_objB.m_WunschHersteller_Akku_Checked Then Return False
        If p_objA.m_WunschHersteller_Akku <> p_objB.m_WunschHersteller_Akku Then Return False
        If p_objA.m_WrMitAkku <> p_objB.m_WrMitAkku Then Return False

        ' The manufacturer lists are compared position by position. The lists {A, B} and {B, A}
        ' differ even though they hold the same names.
        If Not p_objA.m_WechselrichterHerstellerFilterListe Is Nothing AndAlso Not p_objB.m_WechselrichterHerstellerFilterListe Is Nothing Then
            If p_objA.m_WechselrichterHerstellerFilterListe.Count <> p_objB.m_WechselrichterHerstellerFilterListe.Count Then Return False
            For j As Integer = 0 To p_objA.m_WechselrichterHerstellerFilterListe.Count - 1
                If p_objA.m_WechselrichterHerstellerFilterListe(j) <> p_objB.m_WechselrichterHerstellerFilterListe(j) Then Return False
            Next
        End If

        ' Nothing counts as a list with 0 entries. A filter with a Nothing list therefore equals
        ' one with an empty list, while ["1","2"] against ["2","1"] fails at index 0.
        Dim countA As Integer = If(p_objA.m_CheckedArtikelnummerListe Is Nothing, 0, p_objA.m_CheckedArtikelnummerListe.Count)
        Dim countB As Integer = If(p_objB.m_CheckedArtikelnummerListe Is Nothing, 0, p_objB.m_CheckedArtikelnummerListe.Count)
        If countA <> countB Then Return False
        Dim i As Integer = 0
        For i = 0 To countA - 1
            If p_objA.m_CheckedArtikelnummerListe(i) <> p_objB.m_CheckedArtikelnummerListe(i) Then
                Return False
            End If
        Next

        ' The country comparison is delegated to the shared Laenderfreigabe.Equals.
        If Not Artikel.Laenderfreigabe.Laenderfreigabe.Equals(p_objA.m_LandLaenderfreigabe, p_objB.m_LandLaenderfreigabe) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' The instance overload routes to the shared comparison with Me as the first argument.
    ''' </summary>
    Public Overloads Function Equals(you As FilterWechselrichter) As Boolean

        Return Equals(Me, you)

    End Function


    ''' <summary>
    ''' The = operator uses the shared Equals, so two Nothing operands compare equal instead of
    ''' throwing.
    ''' </summary>
    Public Overloads Shared Operator =(p_objA As FilterWechselrichter, p_objB As FilterWechselrichter) As Boolean
        Return Equals(p_objA, p_objB)
    End Operator

    ''' <summary>
    ''' The &lt;&gt; operator is the exact negation of the shared Equals.
    ''' </summary>
    Public Overloads Shared Operator <>(p_objA As FilterWechselrichter, p_objB As FilterWechselrichter) As Boolean
        Return (Not Equals(p_objA, p_objB))
    End Operator

    ''' <summary>
    ''' Returns Nothing rather than an empty array when the input is empty. StringSplitOptions.None
    ''' keeps empty pieces, so a separator at the end produces a final empty string.
    ''' </summary>
    Shared Function split(p_joinedString As String) As String()
        If String.IsNullOrEmpty(p_joinedString) Then Return Nothing

        Return p_joinedString.Split(New String() {Encoding.CodePages.ansi8859_1.getstring(449128)}, StringSplitOptions.None)
    End Function
    ''' <summary>
    ''' Joins with the same separator that split uses. A joined array splits back into the same
    ''' elements as long as no element contains the separator, but an empty array joins to "", which
    ''' split turns into Nothing.
    ''' </summary>
    Shared Function join(p_arrString As String()) As String
        Return String.Join(Encoding.CodePages.ansi8859_1.getstring(449128), p_arrString)
    End Function
#End Region

    ''' <summary>
    ''' Keyed by Artikelnummer, so a second device with the same article number is not added and the
    ''' first one stays. Hashtable rejects a Nothing key, so each device needs an article number.
    ''' </summary>
    Private Sub addWechselrichterFromFilter(ByVal p_hash As Hashtable, ByVal p_WR As Wechselrichter)
        If p_hash Is Nothing Then p_hash = New Hashtable

        If p_hash.ContainsKey(p_WR.Artikelnummer) = False Then
            p_hash.Add(p_WR.Artikelnummer, p_WR)
        End If
    End Sub

    ''' <summary>
    ''' Replaces the contents of r_List with the table's values, in Hashtable enumeration order
    ''' rather than input order.
    ''' </summary>
    Private Sub hashTableToListOfWechselrichter(ByRef r_hashTable As Hashtable, ByRef r_List As List(Of Wechselrichter))
        If r_hashTable Is Nothing Then Exit Sub
        If r_hashTable.Count <= 0 Then Exit Sub

        Dim WRdict As IDictionaryEnumerator = Nothing
        WRdict = r_hashTable.GetEnumerator()

        ' Clearing before the copy changes the list in place, so the caller's variable keeps
        ' pointing to the same List object.
        r_List.Clear()

        While WRdict.MoveNext()
            r_List.Add(WRdict.Value)
        End While

        ' Emptying the table lets WechselrichterVorsortieren reuse the same WRHash for its next
        ' criterion step without carrying devices over.
        r_hashTable.Clear()
    End Sub


    ''' <summary>
    ''' Prüft, ob die Komponente die Filterkriterien erfüllt.<para/>
    ''' </summary>
    ''' <param name="p_ListWR">zu testende Komponentenliste</param>
    ''' <param name="p_nameFilter">Name des Filters</param>
    ''' <returns>Liste der Komponente, welche die Kriterien erfüllt</returns>
    Public Function WechselrichterVorsortieren(ByVal p_ListWR As List(Of Wechselrichter), ByVal p_nameFilter As String) As List(Of Wechselrichter)
        Dim lc_reduzierteWR As List(Of Wechselrichter)
        lc_reduzierteWR = New List(Of Wechselrichter)
        For Each WRdom As Wechselrichter In p_ListWR
            lc_reduzierteWR.Add(WRdom)
        Next

        Dim WRHash As Hashtable
        WRHash = New Hashtable

        ' Writing ALLE back through the property changes this filter permanently, not just for
        ' this call.
        If NurEigeneWechselrichter Is Nothing Then NurEigeneWechselrichter = Typ.Datenbank.ALLE

        ' ALLE passes every device through the table, which also removes duplicate article
        ' numbers.
        If Typ.Datenbank.Equals(Me.m_NurEigeneWechselrichter, Typ.Datenbank.ALLE) Then
            For Each WRdom As Wechselrichter In lc_reduzierteWR
                addWechselrichterFromFilter(WRHash, WRdom)
            Next
        ElseIf Typ.Datenbank.Equals(Me.m_NurEigeneWechselrichter, Typ.Datenbank.EIGENE) Then
            For Each WRdom As Wechselrichter In lc_reduzierteWR
                ' EIGENE keeps only devices whose article number contains the marker string.
                ' NICHTEIGENE, a few lines below, keeps only those without it.
                If WRdom.Artikelnummer.IndexOf(Encoding.CodePages.ansi8859_1.getstring(449162)) <> -1 Then
                    addWechselrichterFromFilter(WRHash, WRdom)
                End If
            Next
        ElseIf Typ.Datenbank.Equals(Me.m_NurEigeneWechselrichter, Typ.Datenbank.NICHTEIGENE) Then
            For Each WRdom As Wechselrichter In lc_reduzierteWR
                If WRdom.Artikelnummer.IndexOf(Encoding.CodePages.ansi8859_1.getstring(449162)) = -1 Then
                    addWechselrichterFromFilter(WRHash, WRdom)
                End If
            Next
        End If

        ' Because hashTableToListOfWechselrichter leaves the list unchanged for an empty table,
        ' EIGENE or NICHTEIGENE with no matching article number has to clear the list here;
        ' otherwise every device would stay in it. For the other modes the list is rebuilt from the
        ' table when the table holds at least one device.
        If (Typ.Datenbank.Equals(Me.m_NurEigeneWechselrichter, Typ.Datenbank.EIGENE) OrElse Typ.Datenbank.Equals(Me.m_NurEigeneWechselrichter, Typ.Datenbank.NICHTEIGENE)) AndAlso WRHash.Count = 0 Then
            lc_reduzierteWR.Clear()
        Else
            hashTableToListOfWechselrichter(WRHash, lc_reduzierteWR)

        End If

        ' Shortcut: with no criterion flag set, no checked article numbers and country approval
        ' inactive, only the database split applies and proofArgumentInFilter is skipped. The
        ' country approval is not part of this test; a set battery choice or DC optimizer type
        ' prevents the shortcut.
        If Not Me.PdcNenn_Checked AndAlso _
           Not Me.PacNenn_checked AndAlso _
           Not Me.DCFreischalter_checked AndAlso _
           Not Me.ISOUTDOOR_checked AndAlso _
           Not Me.IstAktuell_checked AndAlso _
           Not Me.AnzahlACPhasen_checked AndAlso _
           Not Me.MitTrafo_checked AndAlso _
           Not Me.WechselrichterHerstellerFilter_checked AndAlso _
           Not Me.Leistungsfaktor_CosPhi_checked AndAlso _
           Not Me.Einspeiseregelung_checked AndAlso _
           Not Me.WunschHersteller_Akku_Checked AndAlso _
           Not Me.NurZenlalioArtikelAnzeigen AndAlso _
           Me.m_WrMitAkku Is Nothing AndAlso _
           Me.m_DCOptimizerTyp Is Nothing Then
            If Me.CheckedArtikelnummerListe Is Nothing OrElse Me.CheckedArtikelnummerListe.Count = 0 Then
                If Not ModStyleVerwaltung.LaenderfreigabeAktiv() Then
                    Return lc_reduzierteWR
                End If
            End If
        End If

        ' From here on, checkList holds the current candidates, and each step below replaces it.
        Dim checkList As List(Of Wechselrichter)
        checkList = New List(Of Wechselrichter)
        For Each WRdom As Wechselrichter In lc_reduzierteWR
            checkList.Add(WRdom)
        Next


        ' The first pass applies every active criterion in one go. The per-criterion steps below
        ' then repeat individual criteria on its result.
        checkList = proofArgumentInFilter(checkList, p_nameFilter)


        ' Keeps devices whose manufacturer is in the list, then runs the full pass again on that
        ' subset.
        If Me.m_WechselrichterHerstellerFilter_checked = True Then
            For Each WRdom As Wechselrichter In checkList
                If Me.WechselrichterHerstellerFilterListe.Contains(WRdom.Hersteller) Then
                    addWechselrichterFromFilter(WRHash, WRdom)
                End If
            Next
            hashTableToListOfWechselrichter(WRHash, checkList)
            checkList = proofArgumentInFilter(checkList, p_nameFilter)
        End If

        If Me.m_WunschHersteller_Akku_Checked = True Then
            For Each WRdom As Wechselrichter In checkList
                ' getAkkuHerstellerIDAusDB is called again for every device, and the device's
                ' HerstellerID must equal its result exactly.
                If String.Equals(WRdom.HerstellerID, getAkkuHerstellerIDAusDB(Me.WunschHersteller_Akku)) Then
                    addWechselrichterFromFilter(WRHash, WRdom)
                End If
            Next
            hashTableToListOfWechselrichter(WRHash, checkList)
            checkList = proofArgumentInFilter(checkList, p_nameFilter)
        End If

        ' MitTrafo True keeps devices of the TRAFO technology, and False keeps TRAFOLOS. A device
        ' with any other technology passes neither test.
        If Me.m_MitTrafo_checked = True Then
            For Each WRdom As Wechselrichter In checkList
                If Me.m_MitTrafo = True Then
                    If Typ.WechselrichterTechnologie.Equals(WRdom.WechselrichterTechnologie, Typ.WechselrichterTechnologie.TRAFO) Then
                        addWechselrichterFromFilter(WRHash, WRdom)
                    End If
                Else
                    If Typ.WechselrichterTechnologie.Equals(WRdom.WechselrichterTechnologie, Typ.WechselrichterTechnologie.TRAFOLOS) Then
                        addWechselrichterFromFilter(WRHash, WRdom)
                    End If
                End If
            Next
            hashTableToListOfWechselrichter(WRHash, checkList)
            checkList = proofArgumentInFilter(checkList, p_nameFilter)
        End If

        ' For example, with a range of 1000 to 5000 W, a device with PdcNenn_W = 3000 is added to
        ' the table and one with 6000 is not.
        If Me.PdcNenn_Checked = True Then
            For Each WRdom As Wechselrichter In checkList
                If Me.PdcNennVon_W <= WRdom.PdcNenn_W AndAlso WRdom.PdcNenn_W <= Me.PdcNennBis_W Then
                    addWechselrichterFromFilter(WRHash, WRdom)
                End If
            Next
            hashTableToListOfWechselrichter(WRHash, checkList)
            checkList = proofArgumentInFilter(checkList, p_nameFilter)
        End If

        ' The plain And evaluates both comparisons. For example, a range of 0 to 5000 VA keeps a
        ' 4600 VA device and drops a 6000 VA one.
        If Me.PacNenn_checked = True Then
            For Each WRdom As Wechselrichter In checkList
                If Me.PacNennVon_VA <= WRdom.PacNenn_VA And WRdom.PacNenn_VA <= Me.PacNennBis_VA Then
                    addWechselrichterFromFilter(WRHash, WRdom)
                End If
            Next
            hashTableToListOfWechselrichter(WRHash, checkList)
            checkList = proofArgumentInFilter(checkList, p_nameFilter)
        End If

        ' The device's DCFreischalter must equal the filter's value exactly, so False asks for
        ' devices without one.
        If Me.DCFreischalter_checked = True Then
            For Each WRdom As Wechselrichter In checkList
                If Me.DCFreischalter = WRdom.DCFreischalter Then
                    addWechselrichterFromFilter(WRHash, WRdom)
                End If
            Next
            hashTableToListOfWechselrichter(WRHash, checkList)
            checkList = proofArgumentInFilter(checkList, p_nameFilter)
        End If

        If Me.ISOUTDOOR_checked = True Then
            For Each WRdom As Wechselrichter In checkList
                If Me.ISOUTDOOR = WRdom.Outdoor Then
                    addWechselrichterFromFilter(WRHash, WRdom)
                End If
            Next
            hashTableToListOfWechselrichter(WRHash, checkList)
            checkList = proofArgumentInFilter(checkList, p_nameFilter)
        End If


        ' Compares the filter's IstAktuell with the device's IstAktuellLautPhoton, again for
        ' equality.
        If Me.IstAktuell_checked = True Then
            For Each WRdom As Wechselrichter In checkList
                If Me.IstAktuell = WRdom.IstAktuellLautPhoton Then
                    addWechselrichterFromFilter(WRHash, WRdom)
                End If
            Next
            hashTableToListOfWechselrichter(WRHash, checkList)
            checkList = proofArgumentInFilter(checkList, p_nameFilter)
        End If

        If Me.AnzahlACPhasen_checked = True Then
            For Each WRdom As Wechselrichter In checkList
                If Me.AnzahlACPhasen = WRdom.AnzahlEinspeisephasen Then
                    addWechselrichterFromFilter(WRHash, WRdom)
                End If
            Next
            hashTableToListOfWechselrichter(WRHash, checkList)
            checkList = proofArgumentInFilter(checkList, p_nameFilter)
        End If

        ' Both flags have to be set. For example, a limit of 0.9 keeps a device with CosPhi 0.8
        ' and drops one with 0.95.
        If Me.BeachteNsr_checked = True AndAlso Me.Leistungsfaktor_CosPhi_checked = True Then
            For Each WRdom As Wechselrichter In checkList
                If CDbl(Me.Leistungsfaktor_CosPhi) >= WRdom.CosPhi Then
                    addWechselrichterFromFilter(WRHash, WRdom)
                End If
            Next
            hashTableToListOfWechselrichter(WRHash, checkList)
            checkList = proofArgumentInFilter(checkList, p_nameFilter)
        End If

        ' A device without Laenderfreigabe data counts as approved for every country. Only devices
        ' with data are checked with istLandFreigegeben.
        If Not Me.m_LandLaenderfreigabe Is Nothing Then
            For Each WRdom As Artikel.Wechselrichter In checkList
                If WRdom.Laenderfreigabe Is Nothing OrElse WRdom.Laenderfreigabe.istLandFreigegeben(Me.m_LandLaenderfreigabe) Then
                    addWechselrichterFromFilter(WRHash, CType(WRdom, Global.PVscout.Artikel.Wechselrichter))
                End If
            Next
            hashTableToListOfWechselrichter(WRHash, checkList)
            checkList = proofArgumentInFilter(checkList, p_nameFilter)
        End If

        If Me.m_DCOptimizerTyp IsNot Nothing Then
            ' Only OP, OPA and P narrow the list. Any other optimizer type leaves checkList
            ' unchanged.
            If (Me.m_DCOptimizerTyp = Typ.SolarEdgeDCOptimizertyp.OP OrElse Me.m_DCOptimizerTyp = Typ.SolarEdgeDCOptimizertyp.OPA OrElse Me.m_DCOptimizerTyp = Typ.SolarEdgeDCOptimizertyp.P) Then
                For Each wrDom As Artikel.Wechselrichter In checkList
                    ' A device matches either by the manufacturer ID "27" or when its upper-cased
                    ' manufacturer name contains a fixed string.
                    If wrDom.HerstellerID = "27" OrElse wrDom.Hersteller.ToUpper.IndexOf(Encoding.CodePages.ansi8859_1.getstring(449180)) <> -1 Then
                        addWechselrichterFromFilter(WRHash, CType(wrDom, Global.PVscout.Artikel.Wechselrichter))
                    End If
                Next
                hashTableToListOfWechselrichter(WRHash, checkList)
                checkList = proofArgumentInFilter(checkList, p_nameFilter)

            End If
        End If

        ' The final checkList has gone through every step that applies, in the order written
        ' above.
        Return checkList

    End Function

    ''' <summary>
    ''' Builds and returns a new list without changing p_reduzierteListe. A Nothing input yields an
    ''' empty list. Each active criterion builds a fresh list from the previous result, so the
    ''' criteria combine as a logical AND.
    ''' </summary>
    Private Function proofArgumentInFilter(ByVal p_reduzierteListe As List(Of Wechselrichter), ByVal p_Name As String) As List(Of Wechselrichter)
        Dim reduzierteListe As List(Of Wechselrichter)

        reduzierteListe = New List(Of Wechselrichter)

        Dim reduziert_WrHerstellerFilter As List(Of Wechselrichter) = New List(Of Wechselrichter)
        Dim reduziert_Trafo As List(Of Wechselrichter) = New List(Of Wechselrichter)
        Dim reduziert_Pdc As List(Of Wechselrichter) = New List(Of Wechselrichter)
        Dim reduziert_Pac As List(Of Wechselrichter) = New List(Of Wechselrichter)
        Dim reduziert_DCFreischalter As List(Of Wechselrichter) = New List(Of Wechselrichter)
        Dim reduziert_ISOUTDOOR As List(Of Wechselrichter) = New List(Of Wechselrichter)
        Dim reduziert_IstAktuell As List(Of Wechselrichter) = New List(Of Wechselrichter)
        Dim reduziert_AnzACPhasen As List(Of Wechselrichter) = New List(Of Wechselrichter)
        Dim reduziert_cos As List(Of Wechselrichter) = New List(Of Wechselrichter)
        Dim reduziert_Laenderfreigabe As List(Of Wechselrichter) = New List(Of Wechselrichter)
        Dim reduziert_WrHandlerFilter As List(Of Wechselrichter) = New List(Of Wechselrichter)
        Dim reduzierte_WechselrichterMitAkku As List(Of Wechselrichter) = New List(Of Wechselrichter)
        Dim reduzierte_WechselrichterNeueEnggeaenderteArtikelnummer As List(Of Wechselrichter) = New List(Of Wechselrichter)

        If Not p_reduzierteListe Is Nothing Then

            For Each WRdomPro As Wechselrichter In p_reduzierteListe
                reduzierteListe.Add(WRdomPro)
            Next


            Dim templist As List(Of Wechselrichter) = New List(Of Wechselrichter)
            ' The manufacturer criterion is skipped when the list is Nothing or empty, even if its
            ' flag is set.
            If Not Me.m_WechselrichterHerstellerFilterListe Is Nothing Then

                If WechselrichterHerstellerFilterListe.Count > 0 Then

                    If Me.m_WechselrichterHerstellerFilter_checked = True Then
                        For Each WRdomPro As Wechselrichter In p_reduzierteListe
                            If WechselrichterHerstellerFilterListe.Contains(WRdomPro.Hersteller) AndAlso Me.m_WechselrichterHerstellerFilter_checked = True Then
                                templist.Add(WRdomPro)
                            End If
                        Next

                        reduzierteListe = templist
                    End If

                End If

            End If

            ' ModStyleVerwaltung.SpeicherFilterAlteVersion chooses which battery rule applies. In
            ' the first mode the battery choice acts only when the preferred battery manufacturer
            ' is checked; in the second it acts only when that is unchecked and a choice is set.
            If ModStyleVerwaltung.SpeicherFilterAlteVersion Then

                If Me.WunschHersteller_Akku_Checked = True Then

                    For Each WRdomPro As Wechselrichter In reduzierteListe

                        If Not Me.m_WrMitAkku Is Nothing Then
                            ' Wenn ein Akku ausgesucht wurde und der WR auch mit Akku ist, wird dieser gezeigt
                            If WRdomPro.WrMitPvSpeicher = True AndAlso Me.m_WrMitAkku = Typ.EntscheidungErweitert.JA Then
                                reduzierte_WechselrichterMitAkku.Add(WRdomPro)
                            ElseIf Me.m_WrMitAkku = Typ.EntscheidungErweitert.JA AndAlso ( _
                            WRdomPro.KombinierbarePvSpeicher IsNot Nothing AndAlso WRdomPro.KombinierbarePvSpeicher.Count > 0) Then
                                reduzierte_WechselrichterMitAkku.Add(WRdomPro)
                            ElseIf WRdomPro.WrMitPvSpeicher = False AndAlso Me.m_WrMitAkku = Typ.EntscheidungErweitert.NEIN Then
                                reduzierte_WechselrichterMitAkku.Add(WRdomPro)
                            ElseIf Me.m_WrMitAkku = Typ.EntscheidungErweitert.NEIN Then
                                If (WRdomPro.KombinierbarePvSpeicher IsNot Nothing AndAlso WRdomPro.KombinierbarePvSpeicher.Count <= 0) OrElse WRdomPro.KombinierbarePvSpeicher Is Nothing Then
                                    reduzierte_WechselrichterMitAkku.Add(WRdomPro)
                                End If
                            End If
                        End If
                    Next

                    reduzierteListe = reduzierte_WechselrichterMitAkku

                End If
            ElseIf Me.WunschHersteller_Akku_Checked = False AndAlso Not Me.m_WrMitAkku Is Nothing Then
                ' With JA, a device with WrMitPvSpeicher True, or with for example two entries in
                ' KombinierbarePvSpeicher, is kept. A device with neither is skipped by Continue
                ' For.
                If Me.m_WrMitAkku = Typ.EntscheidungErweitert.JA Then
                    For Each WRdomPro As Wechselrichter In reduzierteListe
                        ' Wenn ein Akku ausgesucht wurde und der WR auch mit Akku ist, wird dieser gezeigt
                        If WRdomPro.WrMitPvSpeicher = True AndAlso Me.m_WrMitAkku = Typ.EntscheidungErweitert.JA Then
                        ElseIf (WRdomPro.KombinierbarePvSpeicher IsNot Nothing AndAlso WRdomPro.KombinierbarePvSpeicher.Count > 0) Then
                        Else
                            Continue For
                        End If

                        reduzierte_WechselrichterMitAkku.Add(WRdomPro)
                    Next
                    reduzierteListe = reduzierte_WechselrichterMitAkku
                End If

                ' With NEIN, a device is kept only if it has no built-in storage and its
                ' combinable-storage list is Nothing or empty.
                If Me.m_WrMitAkku = Typ.EntscheidungErweitert.NEIN Then

                    For Each WRdomPro As Wechselrichter In reduzierteListe
                        If WRdomPro.WrMitPvSpeicher = False Then
                            If WRdomPro.KombinierbarePvSpeicher Is Nothing OrElse WRdomPro.KombinierbarePvSpeicher.Count = 0 Then
                                reduzierte_WechselrichterMitAkku.Add(WRdomPro)
                            End If
                        End If
                    Next
                    reduzierteListe = reduzierte_WechselrichterMitAkku
                End If
            End If

            ' Builds the union of devices whose manufacturer name equals the chosen name and
            ' devices whose non-empty HerstellerID equals the ID looked up for it. Name matches
            ' come first, and Contains stops a device that matches both from appearing twice.
            If Me.WunschHersteller_Akku_Checked = True Then
                For Each WRdomPro As Wechselrichter In reduzierteListe
                    If WRdomPro.Hersteller = (Me.WunschHersteller_Akku) AndAlso Not reduziert_WrHandlerFilter.Contains(WRdomPro) Then
                        reduziert_WrHandlerFilter.Add(WRdomPro)
                    End If
                Next

                For Each WRdomPro As Wechselrichter In reduzierteListe
                    If Not String.IsNullOrEmpty(WRdomPro.HerstellerID) AndAlso String.Equals(WRdomPro.HerstellerID, getAkkuHerstellerIDAusDB(Me.WunschHersteller_Akku)) AndAlso Not reduziert_WrHandlerFilter.Contains(WRdomPro) Then
                        reduziert_WrHandlerFilter.Add(WRdomPro)
                    End If
                Next
                reduzierteListe = reduziert_WrHandlerFilter
            End If

            ' The comparison is made on translated text. A device passes when the translation of
            ' its technology's TextKey equals the translation of one of two fixed keys in the
            ' current language.
            If Me.m_MitTrafo_checked = True Then
                Dim temp As String = String.Empty
                If Me.m_MitTrafo = True Then
                    temp = Global.PVscout.Sprache.Sprache.getText(Encoding.CodePages.ansi8859_1.getstring(449198))
                Else
                    temp = Global.PVscout.Sprache.Sprache.getText(Encoding.CodePages.ansi8859_1.getstring(183420))
                End If
                For Each WRdomPro As Wechselrichter In reduzierteListe
                    If Global.PVscout.Sprache.Sprache.getText(WRdomPro.WechselrichterTechnologie.TextKey) = temp Then
                        reduziert_Trafo.Add(WRdomPro)

                    End If
                Next
                reduzierteListe = reduziert_Trafo
            End If

            ' Keeps devices whose PdcNenn_W lies strictly between the two bounds. For example,
            ' with 1000 to 5000, a 3000 W device stays.
            If Me.PdcNenn_Checked = True Then
                For Each WRdomPro As Wechselrichter In reduzierteListe
                    If WRdomPro.PdcNenn_W > Me.PdcNennVon_W AndAlso WRdomPro.PdcNenn_W < Me.PdcNennBis_W Then
                        reduziert_Pdc.Add(WRdomPro)
                    End If
                Next
                reduzierteListe = reduziert_Pdc
            End If

            ' Keeps devices whose PacNenn_VA lies strictly between the two bounds. For example,
            ' with 0 to 5000, a 4600 VA device stays.
            If Me.PacNenn_checked = True Then
                For Each WRdomPro As Wechselrichter In reduzierteListe
                    If WRdomPro.PacNenn_VA > Me.PacNennVon_VA AndAlso WRdomPro.PacNenn_VA < Me.PacNennBis_VA Then
                        reduziert_Pac.Add(WRdomPro)
                    End If
                Next
                reduzierteListe = reduziert_Pac
            End If


            If Me.DCFreischalter_checked = True Then
                For Each WRdomPro As Wechselrichter In reduzierteListe
                    If WRdomPro.DCFreischalter = Me.DCFreischalter Then
                        reduziert_DCFreischalter.Add(WRdomPro)
                    End If
                Next
                reduzierteListe = reduziert_DCFreischalter
            End If

            If Me.ISOUTDOOR_checked = True Then
                For Each WRdomPro As Wechselrichter In reduzierteListe
                    If WRdomPro.Outdoor = Me.ISOUTDOOR Then
                        reduziert_ISOUTDOOR.Add(WRdomPro)
                    End If
                Next
                reduzierteListe = reduziert_ISOUTDOOR
            End If


            If Me.IstAktuell_checked = True Then
                For Each WRdomPro As Wechselrichter In reduzierteListe
                    If WRdomPro.IstAktuellLautPhoton = Me.IstAktuell Then
                        reduziert_IstAktuell.Add(WRdomPro)

                    End If
                Next
                reduzierteListe = reduziert_IstAktuell
            End If


            ' For example, with AnzahlACPhasen = 3, only devices that feed in on three phases
            ' remain.
            If Me.AnzahlACPhasen_checked = True Then
                For Each WRdomPro As Wechselrichter In reduzierteListe
                    If WRdomPro.AnzahlEinspeisephasen = Me.AnzahlACPhasen Then
                        reduziert_AnzACPhasen.Add(WRdomPro)

                    End If

                Next
                reduzierteListe = reduziert_AnzACPhasen
            End If

            ' Both flags must be set. A device stays when its CosPhi is at most the limit,
            ' converted to Double; with 0.9, a 0.85 device stays.
            If Me.BeachteNsr_checked = True AndAlso Me.m_Leistungsfaktor_CosPhi_checked = True Then
                For Each WRdomPro As Wechselrichter In reduzierteListe
                    If WRdomPro.CosPhi <= CType(Me.m_Leistungsfaktor_CosPhi, Double) Then
                        reduziert_cos.Add(WRdomPro)

                    End If

                Next
                reduzierteListe = reduziert_cos
            End If

            ' A device with no Laenderfreigabe data passes. Otherwise it must be approved for the
            ' filter's country.
            If Not Me.m_LandLaenderfreigabe Is Nothing Then
                For Each WRdomPro As Global.PVscout.Artikel.Wechselrichter In reduzierteListe
                    If WRdomPro.Laenderfreigabe Is Nothing OrElse WRdomPro.Laenderfreigabe.istLandFreigegeben(Me.m_LandLaenderfreigabe) Then
                        reduziert_Laenderfreigabe.Add(WRdomPro)

                    End If
                Next
                reduzierteListe = reduziert_Laenderfreigabe
            End If


            ' Keeps only devices for which BenutzerArtikelnummernKonverter returns a non-empty
            ' user article number that differs from the device's own Artikelnummer. Devices with
            ' no mapping, or one that maps to itself, are dropped.
            If Me.m_NurZenlalioArtikelAnzeigen Then

                For Each WRdomPro As Wechselrichter In reduzierteListe
                    Dim EigenerArtikelEintrag = BenutzerArtikelnummernKonverter.getBenutzerArtikelnummer(WRdomPro.Artikelnummer, "")
                    If Not String.IsNullOrEmpty(EigenerArtikelEintrag) _
                        AndAlso ( _
                        EigenerArtikelEintrag <> WRdomPro.Artikelnummer) Then

                        reduzierte_WechselrichterNeueEnggeaenderteArtikelnummer.Add(WRdomPro)
                    End If
                Next
                reduzierteListe = reduzierte_WechselrichterNeueEnggeaenderteArtikelnummer
            End If
        End If

        ' Returns the input copy, unchanged, when no criterion was active.
        Return reduzierteListe
    End Function

#Region "IEquatable(Of Me)"
    Public Overrides Function GetHashCode() As Integer
        Return 1
    End Function
    ''' <summary>
    ''' Implements IEquatable through the shared Equals, so generic collections compare filters
    ''' field by field.
    ''' </summary>
    Public Overloads Function Equals1(other As FilterWechselrichter) As Boolean Implements IEquatable(Of FilterWechselrichter).Equals

        Return Equals(Me, other)

    End Function
#End Region


End Class
End Namespace
