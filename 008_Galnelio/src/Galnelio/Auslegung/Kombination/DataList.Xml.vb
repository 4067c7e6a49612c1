' Reads and writes the combination list as XML, one Kombination element per combination, each
' holding its Verschaltung elements followed by storage and three result values. ReadXML parses
' the same layout back and resolves article numbers through the ModPVscout database lookups. When
' the inverter, the module and at least one terminal are present, it rebuilds each Verschaltung
' through Galnelio.Verschaltung.KonvertToVerschaltung and keeps the cabling read from the file.
' Numbers are written with the invariant culture and read back with Val, which takes a period as
' the decimal point in every culture.
Namespace Galnelio.Auslegung.Kombination

    Partial Public Class DataList

        ' Geschrieben nach den Aufrufern (Projekt.2.vb/Projekt.3.vb: die Projektdatei liest und
        ' schreibt ihre Kombinationslisten). Gespeichert wird, woraus die Auslegung eine Kombination
        ' aufbaut: je Verschaltung Wechselrichter und Modul (ihre Artikelnummern, beim Lesen aus den
        ' Datenbanken geholt), wie oft sie vorkommt, je Anschlussklemme Module je Strang,
        ' Stränge, MPP-Tracker, Neigung, Ausrichtung und Dach (InterneVerschaltungsIndex), und ihre Kabelstrecken (je Streckenliste Start
        ' und Ende, je Strecke das Kabel aus der Kabeldatenbank, Länge, Anzahl und Dach), dazu ihr Speicher
        ' (seine Artikelnummer, beim Lesen aus der Speicherdatenbank geholt) und was die Speicherseiten
        ' aus seiner Rechnung zeigen: Eigenverbrauchs- und Autarkiequote und Speicherverluste. Die berechnete
        ' Verschaltung entsteht beim Lesen daraus, wie die Auslegung sie baut (KonvertToVerschaltung);
        ' der Ausdruck der Auslegung, der DC-Plan und die Stränge des Dachs lesen sie.

        Public Sub WriteXml(ByVal p_Writer As System.Xml.XmlWriter)
            ' Nothing entries are skipped, so they are not written and a list read back has no
            ' gaps: three combinations with the second one Nothing come back as two.
            For Each kombination As Data In m_listKombinationen
                If kombination Is Nothing Then Continue For
                p_Writer.WriteStartElement("Kombination")
                ' Index i serves both this list and m_listVerschaltungenWieOft, so the two must
                ' stay aligned; a Nothing entry is skipped but i still advances, e.g. [A, Nothing,
                ' B] writes A with count (0) and B with count (2).
                Dim verschaltungen As List(Of Verschaltung) = kombination.getVerschaltungen(False)
                For i As Integer = 0 To verschaltungen.Count - 1
                    Dim v As Verschaltung = verschaltungen(i)
                    If v Is Nothing Then Continue For
                    p_Writer.WriteStartElement("Verschaltung")
                    ' A missing inverter or module is written as an empty element; the reader
                    ' treats an empty value as "no lookup" and leaves that part unset.
                    p_Writer.WriteElementString("Wechselrichter", If(v.Wechselrichter Is Nothing, String.Empty, v.Wechselrichter.Artikelnummer))
                    p_Writer.WriteElementString("Modul", If(v.PVModul Is Nothing, String.Empty, v.PVModul.Artikelnummer))
                    p_Writer.WriteElementString("WieOft", kombination.m_listVerschaltungenWieOft(i).ToString(System.Globalization.CultureInfo.InvariantCulture))
                    If v.getAnschlussklemmen() IsNot Nothing AndAlso v.getAnschlussklemmen().ArrAnschlussklemmen IsNot Nothing Then
                        For Each klemme As Galnelio.Auslegung.Anschlussklemme.Data In v.getAnschlussklemmen().ArrAnschlussklemmen
                            ' The Klemme element is written even for a Nothing terminal, just
                            ' without attributes, so the reader keeps the order of the terminals;
                            ' the missing attributes read back as 0 through Val.
                            p_Writer.WriteStartElement("Klemme")
                            If klemme IsNot Nothing Then
                                p_Writer.WriteAttributeString("ModuleProString", klemme.AnzModuleProString.ToString(System.Globalization.CultureInfo.InvariantCulture))
                                p_Writer.WriteAttributeString("Strings", klemme.AnzStrings.ToString(System.Globalization.CultureInfo.InvariantCulture))
                                p_Writer.WriteAttributeString("MPPT", klemme.MPPT.ToString(System.Globalization.CultureInfo.InvariantCulture))
                                p_Writer.WriteAttributeString("Neigung", klemme.Neigung.ToString(System.Globalization.CultureInfo.InvariantCulture))
                                p_Writer.WriteAttributeString("Ausrichtung", klemme.Ausrichtung.ToString(System.Globalization.CultureInfo.InvariantCulture))
                                ' The Dach attribute carries InterneVerschaltungsIndex, which
                                ' ReadXML sets back on the terminal at the same position.
                                p_Writer.WriteAttributeString("Dach", klemme.InterneVerschaltungsIndex.ToString(System.Globalization.CultureInfo.InvariantCulture))
                            End If
                            p_Writer.WriteEndElement()
                        Next
                    End If
                    If v.Verkabelung IsNot Nothing AndAlso v.Verkabelung.KabelStreckeListeArr IsNot Nothing Then
                        For Each liste As Galnelio.Auslegung.Verkabelung.StreckeList In v.Verkabelung.KabelStreckeListeArr.StreckeListen
                            If liste Is Nothing Then Continue For
                            p_Writer.WriteStartElement("Streckenliste")
                            p_Writer.WriteAttributeString("Start", liste.StartIndex.ToString(System.Globalization.CultureInfo.InvariantCulture))
                            p_Writer.WriteAttributeString("Ende", liste.EndIndex.ToString(System.Globalization.CultureInfo.InvariantCulture))
                            For Each strecke As Galnelio.Interface.Elektrik.IStrecke In liste.Strecken
                                ' Only runs whose Kabel is a Galnelio.Artikel.Artikel are written,
                                ' since its article number is the key the reader resolves; other
                                ' runs do not reach the file.
                                Dim kabel As Galnelio.Artikel.Artikel = If(strecke Is Nothing, Nothing, TryCast(strecke.Kabel, Galnelio.Artikel.Artikel))
                                If kabel Is Nothing Then Continue For
                                p_Writer.WriteStartElement("Strecke")
                                p_Writer.WriteAttributeString("Kabel", kabel.Artikelnummer)
                                p_Writer.WriteAttributeString("Laenge", strecke.EinfacheLaenge_m.ToString(System.Globalization.CultureInfo.InvariantCulture))
                                p_Writer.WriteAttributeString("Anzahl", strecke.Anzahl.ToString(System.Globalization.CultureInfo.InvariantCulture))
                                ' Dach is written only for Verkabelung.Strecke runs; for any other
                                ' IStrecke the attribute is absent and ReadXML sets DachID to 0.
                                If TypeOf strecke Is Galnelio.Auslegung.Verkabelung.Strecke Then p_Writer.WriteAttributeString("Dach", CType(strecke, Galnelio.Auslegung.Verkabelung.Strecke).DachID.ToString(System.Globalization.CultureInfo.InvariantCulture))
                                p_Writer.WriteEndElement()
                            Next
                            p_Writer.WriteEndElement()
                        Next
                    End If
                    p_Writer.WriteEndElement()
                Next
                ' Without storage the element is left out; the three values below are always
                ' written, 0 included.
                If kombination.PVSpeicher IsNot Nothing Then p_Writer.WriteElementString("Speicher", kombination.PVSpeicher.Artikelnummer)
                p_Writer.WriteElementString("Eigenverbrauchsquote", kombination.Eigenverbrauchsanteil.ToString(System.Globalization.CultureInfo.InvariantCulture))
                p_Writer.WriteElementString("Autarkiequote", kombination.Autarkiequote.ToString(System.Globalization.CultureInfo.InvariantCulture))
                p_Writer.WriteElementString("SpeicherVerluste", kombination.SpeicherVerluste_kWh.ToString(System.Globalization.CultureInfo.InvariantCulture))
                p_Writer.WriteEndElement()
            Next
        End Sub

        ''' <summary>Liest die Kombinationen des Elements, auf dem p_Reader steht, bis zu seinem Ende.</summary>
        Public Sub ReadXML(ByVal p_Reader As System.Xml.XmlReader)
            ' The list is emptied first, so a read replaces and never merges, also when the
            ' element is empty.
            m_listKombinationen.Clear()
            If p_Reader.IsEmptyElement Then
                ' An empty element has no end tag, so one Read moves past it and the list stays
                ' empty.
                p_Reader.Read()
                Exit Sub
            End If
            ' XElement.Load takes in the whole subtree, after which the outer reader sits on the
            ' element's end tag; the following Read moves it on to the next node.
            Dim wurzel As System.Xml.Linq.XElement = System.Xml.Linq.XElement.Load(p_Reader.ReadSubtree())
            p_Reader.Read()
            For Each kElement As System.Xml.Linq.XElement In wurzel.Elements("Kombination")
                Dim kombination As New Data
                For Each vElement As System.Xml.Linq.XElement In kElement.Elements("Verschaltung")
                    Dim v As New Verschaltung
                    ' CStr of a missing XElement gives Nothing, which IsNullOrEmpty treats like an
                    ' empty string, so absent and empty elements both skip the database lookup.
                    Dim wrNummer As String = CStr(vElement.Element("Wechselrichter"))
                    Dim modulNummer As String = CStr(vElement.Element("Modul"))
                    If Not String.IsNullOrEmpty(wrNummer) Then v.setWechselrichter(Global.ModPVscout.getWechselrichterAusDB(wrNummer))
                    If Not String.IsNullOrEmpty(modulNummer) Then v.setModul(Global.ModPVscout.getPVModulAusDB(modulNummer))
                    Dim klemmen As New Galnelio.Auslegung.Anschlussklemme.DataList
                    Dim index As Integer = 0
                    For Each kl As System.Xml.Linq.XElement In vElement.Elements("Klemme")
                        ' Ausrichtung is passed before Neigung, the reverse of their attribute
                        ' order in the file; Val turns e.g. ModuleProString="12" into 12 and a
                        ' missing attribute into 0.
                        klemmen.Add(Nothing, index, CInt(Val(CStr(kl.Attribute("ModuleProString")))), CInt(Val(CStr(kl.Attribute("Strings")))),
                                    CInt(Val(CStr(kl.Attribute("MPPT")))), Nothing, Val(CStr(kl.Attribute("Ausrichtung"))), Val(CStr(kl.Attribute("Neigung"))), v.PVModul)
                        ' This relies on Add having stored the terminal at position index, which
                        ' the counter tracks in step with each Klemme element.
                        klemmen.ArrAnschlussklemmen(index).InterneVerschaltungsIndex = CInt(Val(CStr(kl.Attribute("Dach"))))
                        index += 1
                    Next
                    v.setAnschlussklemmen(klemmen)
                    For Each lElement As System.Xml.Linq.XElement In vElement.Elements("Streckenliste")
                        ' Verkabelung and its list array are created on the first Streckenliste
                        ' only, so a Verschaltung without runs keeps the Verkabelung a new
                        ' Verschaltung starts with.
                        If v.Verkabelung Is Nothing Then v.Verkabelung = New Galnelio.Auslegung.Verkabelung.Data With {.KabelStreckeListeArr = New Galnelio.Auslegung.Verkabelung.StreckeListeArray}
                        Dim liste As New Galnelio.Auslegung.Verkabelung.StreckeList(CInt(Val(CStr(lElement.Attribute("Start")))), CInt(Val(CStr(lElement.Attribute("Ende")))))
                        For Each sElement As System.Xml.Linq.XElement In lElement.Elements("Strecke")
                            ' A missing cable database is replaced by an empty list, so every run
                            ' is then skipped instead of failing; among cables with equal article
                            ' numbers, the first one found wins.
                            Dim kabel As Global.PVscout.Artikel.KabelStrecke = If(Global.ModPVscout.getKabelStreckenDatabase(), New List(Of Global.PVscout.Artikel.KabelStrecke)).Find(Function(k) k IsNot Nothing AndAlso k.Artikelnummer = CStr(sElement.Attribute("Kabel")))
                            ' A run whose cable is not found is dropped together with its length
                            ' and count, while its Streckenliste is still added.
                            If kabel Is Nothing Then Continue For
                            Dim strecke As Galnelio.Auslegung.Verkabelung.Strecke = kabel.KonvertiereZuIStrecke()
                            ' Val yields a Double that CDec converts for EinfacheLaenge_m, e.g.
                            ' Laenge="12.5" gives 12.5 in any culture.
                            strecke.EinfacheLaenge_m = CDec(Val(CStr(sElement.Attribute("Laenge"))))
                            strecke.Anzahl = CInt(Val(CStr(sElement.Attribute("Anzahl"))))
                            strecke.DachID = CInt(Val(CStr(sElement.Attribute("Dach"))))
                            liste.addStrecke(strecke)
                        Next
                        v.Verkabelung.KabelStreckeListeArr.addStreckeliste(liste)
                    Next
                    ' The rebuild needs both parts and at least one terminal; otherwise v stays
                    ' the Verschaltung assembled above, e.g. when a lookup above gave Nothing.
                    If v.Wechselrichter IsNot Nothing AndAlso v.PVModul IsNot Nothing AndAlso klemmen.ArrAnschlussklemmen IsNot Nothing AndAlso klemmen.ArrAnschlussklemmen.Length > 0 Then
                        ' The terminals are mapped to Datentypen.Anschlussklemme with module
                        ' count, strings, MPP tracker and InterneVerschaltungsIndex only; tilt and
                        ' azimuth do not enter this list.
                        Dim berechnet As New Galnelio.Verschaltung(v.PVModul, v.Wechselrichter, Nothing, Nothing, 1D, 100, Nothing, Nothing, Nothing, Nothing,
                                                                   New Global.Datentypen.Anschlussklemmenliste(klemmen.ArrAnschlussklemmen.Select(Function(k) New Global.Datentypen.Anschlussklemme(k.AnzModuleProString, k.AnzStrings, k.MPPT) With {.InterneVerschaltungsIndex = k.InterneVerschaltungsIndex}).ToArray()))
                        ' The cabling is held aside because v is replaced by the rebuilt
                        ' Verschaltung, and it is reattached right after.
                        Dim verkabelung As Galnelio.Auslegung.Verkabelung.Data = v.Verkabelung
                        ' Tilt and azimuth come from the first terminal alone, the only angles
                        ' passed into the rebuild.
                        v = berechnet.KonvertToVerschaltung(klemmen.ArrAnschlussklemmen(0).Neigung, klemmen.ArrAnschlussklemmen(0).Ausrichtung)
                        v.Verkabelung = verkabelung
                    End If
                    ' A missing WieOft element reads as 0.
                    kombination.addVerschaltung(v, CInt(Val(CStr(vElement.Element("WieOft")))))
                Next
                ' The Speicher value is read once to test for emptiness and once for the lookup;
                ' without it, PVSpeicher keeps whatever a new Data holds.
                If Not String.IsNullOrEmpty(CStr(kElement.Element("Speicher"))) Then kombination.PVSpeicher = Global.ModPVscout.getAkkuAusDB(CStr(kElement.Element("Speicher")))
                ' Element names differ from the properties: Eigenverbrauchsquote feeds
                ' Eigenverbrauchsanteil and SpeicherVerluste feeds SpeicherVerluste_kWh; missing
                ' values become 0.
                kombination.Eigenverbrauchsanteil = Val(CStr(kElement.Element("Eigenverbrauchsquote")))
                kombination.Autarkiequote = Val(CStr(kElement.Element("Autarkiequote")))
                kombination.SpeicherVerluste_kWh = Val(CStr(kElement.Element("SpeicherVerluste")))
                ' Each Kombination element becomes one entry, in file order.
                m_listKombinationen.Add(kombination)
            Next
        End Sub

    End Class

End Namespace
