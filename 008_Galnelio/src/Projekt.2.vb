' Restores a Projekt from XML as the read side of IXmlSerializable. ReadXml walks the children of
' the project element and dispatches on each element name: it sets print flags and numeric or text
' settings, or builds sub-objects that read their own XML. Roof drawings are collected in
' m_hashDatenDachzeichnung, keyed by ID, and the combination branches depend on at least one
' drawing having been read before them. Parse errors are reported through GlobalServiceManager and
' do not stop the method. A pass outside the error handler then fills gaps in each drawing and its
' mounting system, rebuilds Daecher, and blanks one inverter manufacturer name in the inverter
' filter and in all three combination lists.
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.PVGenerator.Tabellenerstellung
Imports Galnelio.[Interface].[Object]
Imports Galnelio.Dachzeichnung.Tabellenerstellung

Partial Public Class Projekt
    Implements System.Xml.Serialization.IXmlSerializable

#Region "IXmlSerializable Members"

    ''' <summary>
    ''' Reads the specified reader.
    ''' </summary>
    ''' <param name="p_reader">The reader.</param>
    ''' <exception cref="System.Xml.XmlException">Falsches Dokumentenformat oder Feldbelegung
    ''' </exception>
    Public Sub ReadXml(ByVal p_reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        ' Everything up to the root end tag sits in this Try. An exception from any branch
        ' abandons the remaining elements and is reported by the handler at the end. The
        ' post-processing after the Try still runs on whatever was read up to that point.
        Try

            ' An empty project element is consumed, and the Return leaves the Sub entirely. None
            ' of the post-processing after the Try runs, and no field is touched.
            If p_reader.IsEmptyElement Then
                p_reader.ReadElementString()
                Return
            End If

            ' The root name is captured so the loop below can recognise the matching end tag,
            ' whatever the element is called.
            Dim p As String = p_reader.Name
            Dim zeitpunktDerErfassung As Date
            ' Attributes must be taken before ReadStartElement at the next step moves the reader
            ' off the start tag. If the date is missing or Date.Parse fails under the current
            ' culture, the value stays at Date's default. Projektdaten.DatumErstellung then inherits
            ' that default.
            If p_reader.HasAttributes AndAlso p_reader("Erfassung") IsNot Nothing AndAlso p_reader("Erfassung") <> "" Then
                Try
                    zeitpunktDerErfassung = Date.Parse(p_reader("Erfassung"))
                Catch ex As Exception
                    'Fehler beim Einlesen des Datums
                    'to ensure backward compatibility, continue without error message
                End Try
            End If

            p_reader.ReadStartElement(p)
            ' Holds the mounting system built from DatenDachzeichnung elements. It is attached to
            ' a drawing only after the loop, and only when exactly one drawing was read.
            Dim datenDachzeichnungSTE As PVscout.Dachzeichnung.BaseGestellsystem = Nothing

            ' Runs until the reader reaches the root's end tag. Element nodes are dispatched by
            ' name and every other node is stepped over with Read. If Read reports the end of
            ' input, the Sub returns and the post-processing is skipped.
            While Not (p_reader.Name = p And _
                p_reader.NodeType = System.Xml.XmlNodeType.EndElement)
                If p_reader.NodeType = System.Xml.XmlNodeType.Element Then
                    Select Case p_reader.Name
                        Case "DatenDachzeichnung"
                            ' The Gestellsystem attribute must be a name Type.GetType can resolve.
                            ' For types outside the calling assembly and mscorlib, that means an
                            ' assembly-qualified name. An unresolvable name leaves T as Nothing,
                            ' and nothing is read in this branch.
                            Dim T As Type = Type.GetType(p_reader.GetAttribute("Gestellsystem"))
                            If T IsNot Nothing Then
                                ' Only the first resolvable DatenDachzeichnung element creates an
                                ' instance. Later ones read into that same object and overwrite
                                ' whatever their XML covers.
                                If datenDachzeichnungSTE Is Nothing Then
                                    ' The XmlException is caught by the outer handler, so a type
                                    ' outside the BaseGestellsystem hierarchy ends the read with a
                                    ' report instead of reaching the caller.
                                    ' Activator.CreateInstance needs a public parameterless
                                    ' constructor on the resolved type.
                                    If Not GetType(PVscout.Dachzeichnung.BaseGestellsystem).IsAssignableFrom(T) Then
                                        Throw New System.Xml.XmlException("Falsches Dokumentenformat oder Feldbelegung: Gestellsystem")
                                    End If
                                    Dim o As Object = Activator.CreateInstance(T)
                                    datenDachzeichnungSTE = TryCast(o, PVscout.Dachzeichnung.BaseGestellsystem)
                                End If
                                datenDachzeichnungSTE.ReadXml(p_reader)
                            End If

                            '' This information are not needed but we have to parse
                        Case "SortPlaneInfoboxSide", "SortStringInfoboxSide"
                            ' Skip consumes the element together with its children, so the value
                            ' is dropped without being parsed.
                            p_reader.Skip()

                        ' The case labels here are enum member names, so an element is recognised
                        ' only if its name equals a DruckAuswahl.enumWasIstZuDrucken member name;
                        ' renaming a member changes which element sets the flag. CBool accepts
                        ' words such as True as well as numbers, so "1" gives True. Text it cannot
                        ' convert throws into the outer handler.
                        Case DruckAuswahl.enumWasIstZuDrucken.DruckeZusammenfassung.ToString
                            Me.DruckeZusammenfassung = CBool(p_reader.ReadElementString)

                        Case DruckAuswahl.enumWasIstZuDrucken.DruckeAntragBundesnetzagentur.ToString
                            Me.DruckeAntragBundesnetzagentur = CBool(p_reader.ReadElementString)

                        Case DruckAuswahl.enumWasIstZuDrucken.DruckeDCSchaltPlan.ToString
                            Me.DruckeDCSchaltPlan = CBool(p_reader.ReadElementString)


                        ' The element is consumed and its value discarded; no field is set from
                        ' it.
                        Case "DruckeProjektname"
                            p_reader.ReadElementString()


                        Case DruckAuswahl.enumWasIstZuDrucken.DruckeAuslegungInfo.ToString
                            Me.DruckeAuslegungInfo = CBool(p_reader.ReadElementString)

                        Case DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteMaterialliste.ToString
                            Me.DruckeStuecklisteMaterialliste = CBool(p_reader.ReadElementString)

                        Case DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteMateriallisteMitPreise.ToString
                            Me.DruckeStuecklisteMateriallisteMitPreise = CBool(p_reader.ReadElementString)

                        Case DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungStrangverschaltung.ToString
                            Me.DruckeDachzeichnungStrangverschaltung = CBool(p_reader.ReadElementString)


                        Case DruckAuswahl.enumWasIstZuDrucken.DruckeErtragsminderung.ToString
                            Me.DruckeErtragsminderung = CBool(p_reader.ReadElementString)

                        Case DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungPVGenerator.ToString
                            Me.DruckeDachzeichnungPVGenerator = CBool(p_reader.ReadElementString)

                        Case DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungPVGenerator.ToString
                            Me.DruckeDachzeichnungPVGenerator = CBool(p_reader.ReadElementString)

                        Case DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungVerschattung.ToString
                            Me.DruckeDachzeichnungVerschattung = CBool(p_reader.ReadElementString)

                        Case DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungInfobloecke.ToString
                            Me.DruckeDachzeichnungInfobloecke = CBool(p_reader.ReadElementString)

                        Case DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungGestellsystem.ToString
                            Me.DruckeDachzeichnungGestellsystem = CBool(p_reader.ReadElementString)

                        Case DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungInnen.ToString
                            Me.DruckeDachzeichnungBemassungInnen = CBool(p_reader.ReadElementString)


                        Case DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungBemassungAussen.ToString
                            Me.DruckeDachzeichnungBemassungAussen = CBool(p_reader.ReadElementString)

                        Case DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitLiqiditaetsplan.ToString
                            Me.DruckeWirtschaftlichkeitLiqiditaetsplan = CBool(p_reader.ReadElementString)

                        Case DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitFinanzplan.ToString
                            Me.DruckeWirtschaftlichkeitFinanzplan = CBool(p_reader.ReadElementString)

                        Case DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitErfolgsplan.ToString
                            Me.DruckeWirtschaftlichkeitErfolgsplan = CBool(p_reader.ReadElementString)

                        ' This element name sets the same Eingabeprotokoll flag as the enum-named
                        ' case below, so either spelling in a file ends up in one property.
                        Case "DruckeWirtschaftlichkeit"
                            Me.DruckeWirtschaftlichkeitEingabeprotokoll = CBool(p_reader.ReadElementString)

                        Case DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitEingabeprotokoll.ToString
                            Me.DruckeWirtschaftlichkeitEingabeprotokoll = CBool(p_reader.ReadElementString)

                        ' The attributes are read before ReadXml runs, because ReadXml moves the
                        ' reader past the start tag. A non-empty ID selects the five-argument
                        ' constructor; otherwise only the name and postal code are passed.
                        ' Me.Kundenname is used as it stands at this point in the read.
                        Case "Standort"
                            '' Reset the invoking state of the current object with bug 7647
                            If p_reader.GetAttribute("ID") IsNot Nothing AndAlso p_reader.GetAttribute("ID") <> "" Then
                                m_Standort = New Galnelio.Standort.Standort(Me.Kundenname, p_reader.GetAttribute("Postleitzahl"), p_reader.GetAttribute("ID"), Nothing, Nothing)
                            Else
                                m_Standort = New Galnelio.Standort.Standort(Me.Kundenname, p_reader.GetAttribute("Postleitzahl"))
                            End If
                            m_Standort.ReadXml(p_reader)

                        ' The label is the class name FilterWechselrichter, so the element name
                        ' must match it exactly. Each occurrence replaces the previous filter with
                        ' a new instance before reading.
                        Case GetType(Galnelio.PVGenerator.FilterWechselrichter).Name
                            '' Reset the invoking state of the current object wit bug 7647
                            Me.m_FilterWechselrichter = New Galnelio.PVGenerator.FilterWechselrichter
                            Me.m_FilterWechselrichter.ReadXML(p_reader)

                        Case "ObrotorArtikelOptionen" 'keine property
                            '' Reset the invoking state of the current object wit bug 7647
                            m_ObrotorArtikelOptionen = New Obrotor.Ballastberechnung.ArtikelOption
                            m_ObrotorArtikelOptionen.ReadXml(p_reader)

                        Case GetType(Galnelio.PVGenerator.FilterPVSpeicher).Name
                            '' Reset the invoking state of the current object wit bug 7647
                            Me.m_FilterPVSpeicher = New Galnelio.PVGenerator.FilterPVSpeicher
                            Me.m_FilterPVSpeicher.ReadXML(p_reader)

                        ' The list is replaced, not appended to, so a repeated element keeps only
                        ' the last array read. The same holds for the PV storage list below.
                        Case "GewaehlteWechselrichterArtikelnummern"
                            m_GewaehlteWechselrichterArtikelnummern = New List(Of String)
                            'einlesen
                            m_GewaehlteWechselrichterArtikelnummern.AddRange(Galnelio.Helper.XML.ReadStringArray(p_reader))

                        Case "GewaehltePVSpeicherArtikelnummern"
                            m_GewaehltePVSpeicherArtikelnummern = New List(Of String)
                            'einlesen
                            m_GewaehltePVSpeicherArtikelnummern.AddRange(Galnelio.Helper.XML.ReadStringArray(p_reader))


                        ' This branch needs at least one drawing already stored in
                        ' m_hashDatenDachzeichnung, because the conversion takes the ID and
                        ' ModulTemp of the first stored drawing. If the drawing elements come
                        ' later in the file, indexing the empty list throws into the outer
                        ' handler.
                        Case "Kombination"
                            Dim k As New Galnelio.KombinationListe

                            k.ReadXML(p_reader)

                            ' hier greife ich mal relativ rabiat in die DAtenstruktur ein. Wenn die Kombi gespeichert wurde, gab es immer keine mathcede Verschattung
                            If k IsNot Nothing AndAlso KeineVerschattung Then
                                ' Shading data is matched onto the read combinations only while
                                ' KeineVerschattung holds for the project.
                                AddMatchedVerschattung(k)
                            End If

                            'jetzt die Dachzeichnung erzeugen
                            Dim l1 As New List(Of Galnelio.Dachzeichnung.Data.Dachzeichnung)
                            For Each Dz As Galnelio.Dachzeichnung.Data.Dachzeichnung In m_hashDatenDachzeichnung.Values
                                l1.Add(Dz)
                            Next

                            ' Hashtable enumeration order is not insertion order. With several
                            ' drawings, the one that supplies ID and ModulTemp is therefore not
                            ' tied to file order. The converted result replaces m_kombination.
                            If k IsNot Nothing Then m_kombination = Datenstrukturumwandlung(k, l1(0).ID, l1(0).ModulTemp)

                        Case "Kundendaten"
                            '' Reset the invoking state of the current object with bug 7647
                            Me.m_Kundendaten = New Galnelio.Kontakt.Kundendaten
                            Me.m_Kundendaten.readxml(p_reader)

                        Case "Projektdaten"
                            '' Reset the invoking state of the current object with bug 7647
                            Me.m_Projektdaten = New Galnelio.Kontakt.Projektdaten
                            Me.m_Projektdaten.readXML(p_reader)
                            ' Comparing a Date with Nothing tests for the default value, midnight
                            ' on 1 January of year 1. Only then is the creation date filled from
                            ' the Erfassung attribute, which may itself still hold that default.
                            If (Me.m_Projektdaten.DatumErstellung = Nothing) Then
                                Me.m_Projektdaten.DatumErstellung = zeitpunktDerErfassung
                            End If

                        Case "DruckAuswahl"
                            Me.m_DruckAuswahl = New DruckAuswahl
                            Me.m_DruckAuswahl.ReadXml(p_reader)

                        ' The label resolves to the element name Hashtable. Each such element
                        ' holds one drawing, read through PVGenerator.Info and filed under its ID.
                        ' Hashtable.Add throws on a repeated ID, which ends the read through the
                        ' outer handler. The table is created on first use and shared with the
                        ' DatenDachzeichnungParams branch.
                        Case GetType(Hashtable).Name
                            If m_hashDatenDachzeichnung Is Nothing Then
                                m_hashDatenDachzeichnung = New Hashtable
                            End If
                            Dim Info As New Galnelio.PVGenerator.Info
                            Dim DZ As Galnelio.Dachzeichnung.Data.Dachzeichnung = Info.ReadXml(p_reader)
                            m_hashDatenDachzeichnung.Add(DZ.ID, DZ)
                            EndWorkAuslegung(DZ.ID)


                        ' Follows the same conversion path as the Kombination branch and needs a
                        ' stored drawing in the same way. Here the result goes to
                        ' m_kombinationListe.
                        Case "KombinationListe"
                            Dim k As New Galnelio.KombinationListe

                            k.ReadXML(p_reader)

                            ' hier greife ich mal relativ rabiat in die DAtenstruktur ein. Wenn die Kombi gespeichert wurde, gab es immer keine mathcede Verschattung
                            If k IsNot Nothing AndAlso KeineVerschattung Then
                                AddMatchedVerschattung(k)
                            End If

                            'jetzt die Dachzeichnung erzeugen
                            Dim l1 As New List(Of Galnelio.Dachzeichnung.Data.Dachzeichnung)
                            For Each Dz As Galnelio.Dachzeichnung.Data.Dachzeichnung In m_hashDatenDachzeichnung.Values
                                l1.Add(Dz)
                            Next

                            If k IsNot Nothing Then m_kombinationListe = Datenstrukturumwandlung(k, l1(0).ID, l1(0).ModulTemp)

                        ' The three shading values are taken as the element text, with no parsing
                        ' in this method.
                        Case "VerschattungTyp"
                            VerschattungTyp = p_reader.ReadElementString

                        Case "VerschattungSkalierung"
                            VerschattungSkalierung = p_reader.ReadElementString

                        Case "VerschattungAzimuth"
                            VerschattungAzimuth = p_reader.ReadElementString
                        Case "ManuellesAuslegungsverhaeltnis"
                            ' Boolean.Parse accepts only True or False, ignoring case and
                            ' surrounding white space. A "1" that CBool would accept throws here
                            ' and ends the read through the outer handler.
                            m_ManuellesAuslegungsveraheltnis = Boolean.Parse(p_reader.ReadElementString)
                        Case "MinAuslegungsverhaeltnis"
                            m_MinAuslegungsverhaeltnis = p_reader.ReadElementString
                        Case "MaxAuslegungsverhaeltnis"
                            m_MaxAuslegungsverhaeltnis = p_reader.ReadElementString
                        Case "ACNennleistung_TotalCheckedAuslegungsparameter"
                            m_ACNennLeistung_TotalCheckedAuslegungsparameter = Boolean.Parse(p_reader.ReadElementString)
                        Case "ACNennLeistungVon_TotalAuslegungsparameter"
                            m_ACNennLeistungVon_TotalAuslegungsparameter = p_reader.ReadElementString
                        Case "ACNennLeistungBis_TotalAuslegungsparameter"
                            m_ACNennLeistungBis_TotalAuslegungsparameter = p_reader.ReadElementString
                        Case "BegrenzungEinspeisewirkleistungBeachten"
                            m_BegrenzungEinspeisewirkleistungBeachten = Boolean.Parse(p_reader.ReadElementString)
                        Case "ManuelleModulTemperatur"
                            m_ManuelleModulTemperatur = Boolean.Parse(p_reader.ReadElementString)
                        ' Both element names fill the same field, so a file using either name
                        ' gives the same result.
                        Case "MinModulTemperaturUoc", "UocMinModulTemp"
                            m_MinModulTemperaturUoc = p_reader.ReadElementString
                        Case "MinModulTemperaturUmpp"
                            m_MinModulTemperaturUmpp = p_reader.ReadElementString
                        Case "MaxModulTemperatur"
                            m_MaxModulTemperatur = p_reader.ReadElementString

                        Case "Stueckliste"
                            ' Unlike most branches, an existing parts list is kept and ReadXml
                            ' reads into it. DiffStueckliste below is always replaced by a new
                            ' object.
                            If StueckListe Is Nothing Then StueckListe = New Galnelio.Stueckliste.BillOfMaterialsListe

                            StueckListe.ReadXml(p_reader)

                        Case "SpeicherStueckliste"
                            ' The storage parts list follows the same rule: it is created only if
                            ' none exists yet.
                            If BillofMaterialsSpeicher Is Nothing Then BillofMaterialsSpeicher = New Galnelio.Stueckliste.BillOfMaterialsListe

                            BillofMaterialsSpeicher.readXML(p_reader)

                        Case "DiffStueckliste"
                            m_DiffStueckliste = New Galnelio.Stueckliste.BillOfMaterialsListe
                            m_DiffStueckliste.ReadXml(p_reader)

                        Case "ACAnschlussPlan"
                            '' Reset the invoking state of the current object with bug 7647
                            m_ACAnschlussplan = New Galnelio.ACAnschlussPlan.ACAnschlussPlan
                            m_ACAnschlussplan.ReadXML(p_reader)

                        Case "DatenDachzeichnungParams"
                            Dim S As String

                            'wenn noch zu alter Stand
                            If p_reader.IsEmptyElement Then
                                p_reader.ReadElementString()
                                Continue While
                            End If

                            S = p_reader.Name
                            p_reader.ReadStartElement(S)
                            If m_hashDatenDachzeichnung Is Nothing Then
                                m_hashDatenDachzeichnung = New Hashtable
                            End If

                            ' The inner loop runs until this container's end tag. Only Data
                            ' children become drawings; any other child is skipped together with
                            ' its subtree.
                            While Not (p_reader.Name = S And _
                                p_reader.NodeType = System.Xml.XmlNodeType.EndElement)
                                'Datenstrukturen einlesen und einfügen
                                If p_reader.NodeType = System.Xml.XmlNodeType.Element Then
                                    Select Case p_reader.Name
                                        Case "Data"

                                            Dim datenDachzeichnung As New PVscout.Dachzeichnung.DatenDachzeichnung

                                            ' Gestellsystem and DatenDachzeichnung start as
                                            ' Nothing, and Ausrichtung starts as -1, so anything
                                            ' the XML leaves unset stays recognisable. The drawing
                                            ' pass later replaces a remaining -1 with
                                            ' Projekt.ausrichtung_default.
                                            datenDachzeichnung.Gestellsystem = Nothing
                                            datenDachzeichnung.DatenDachzeichnung = Nothing
                                            datenDachzeichnung.Ausrichtung = -1
                                            datenDachzeichnung.ReadXml(p_reader)

                                            ' Drawings from this container share the table with
                                            ' the Hashtable branch, so a repeated ID throws on Add
                                            ' here as well.
                                            Me.m_hashDatenDachzeichnung.Add(datenDachzeichnung.ID, datenDachzeichnung)
                                            EndWorkAuslegung(datenDachzeichnung.ID)

                                        Case Else
                                            p_reader.Skip()
                                    End Select
                                Else
                                    ' As in the outer loop, running out of input returns from the
                                    ' Sub and skips the post-processing.
                                    If Not p_reader.Read Then Return
                                End If
                            End While
                            ' Consumes the container's end tag, so the outer loop resumes at the
                            ' next sibling.
                            p_reader.ReadEndElement()

                        Case "GelaendeKategorie"
                            '' Reset the invoking state of the current object with bug 7647
                            Me.m_GelaendeKategorie = New Galnelio.Standort.Typ.Gelaendekategorie
                            Me.m_GelaendeKategorie.ReadXML(p_reader)

                        Case "WindLastzone"
                            '' Reset the invoking state of the current object with bug 7647
                            Me.m_Windlastzone = New Galnelio.Standort.Typ.Windlastzone
                            Me.m_Windlastzone.ReadXml(p_reader)

                        Case "SchneeLastzone"
                            '' Reset the invoking state of the current object with bug 7647
                            Me.m_Schneelastzone = New Galnelio.Standort.Typ.Schneelastzone
                            m_Schneelastzone.ReadXml(p_reader)

                        ' CDec converts text with the current culture's number format, so the
                        ' decimal separator in the file has to suit it. The same applies to the
                        ' other CDec and CDbl fields in this method.
                        Case "BenutzerHNN_m"
                            m_BenutzerHNN_m = CDec(p_reader.ReadElementString)

                        Case "Dachneigung_Grad"
                            Me.Dachneigung_Grad = CDec(p_reader.ReadElementString)

                        Case "Dachausrichtung_Grad"
                            Me.Dachausrichtung_Grad = CDec(p_reader.ReadElementString)

                        Case "Windgeschwindigkeit_Manuell"
                            Me.m_Windgeschwindigkeit_Manuell = CDec(p_reader.ReadElementString)
                        Case "NorddeutschesTiefland"
                            Me.m_NorddeutschesTiefland = CBool(p_reader.ReadElementString)
                        Case "SchneelastAmBoden_Manuell"
                            Me.m_SchneelastAmBoden_Manuell = CDec(p_reader.ReadElementString)
                        Case "LasteingabeManuell"
                            Me.m_LasteingabeManuell = CBool(p_reader.ReadElementString)
                        Case "SolarManager_In_Warenkorb_legen"
                            Me.m_SolarManager_In_Warenkorb_legen = CBool(p_reader.ReadElementString)
                        ' CInt rounds a fractional value to the nearest integer with ties to even,
                        ' so a value of 30.5 becomes 30.
                        Case "NurStangenWareVerwenden"
                            Me.m_NurStangenWareVerwenden = CBool(p_reader.ReadElementString)
                        Case "NurZenlalioArtikelAnzeigen"
                            Me.m_NurZenlalioArtikelAnzeigen = CBool(p_reader.ReadElementString)

                        Case "SolarManager_Anzahl_Stecker"
                            ' Integer.Parse throws on empty or non-numeric text, which ends the
                            ' read through the outer handler.
                            Me.m_SolarManager_Anzahl_Stecker = Integer.Parse(p_reader.ReadElementString)

                        Case "Schnellauslegung"
                            Me.m_Schnellauslegung = CBool(p_reader.ReadElementString)

                        Case "WirtProjekt"
                            ' The economics project is created before the emptiness check, so an
                            ' empty WirtProjekt element still leaves m_WirtProjekt non-null.
                            If m_WirtProjekt Is Nothing Then m_WirtProjekt = New Galnelio.Wirtschaftlichkeit.Konverter.Projekt
                            If p_reader.IsEmptyElement Then
                                p_reader.ReadElementString()
                                Continue While
                            End If
                            m_WirtProjekt.ReadXml(p_reader)

                        Case "LaenderFreigabePraefix"
                            '' Reset the invoking state of the current object with bug 7647
                            Me.m_LaenderFreigabePraefix = New Galnelio.Typ.Laenderprefix
                            Me.m_LaenderFreigabePraefix.ReadXml(p_reader)

                        Case "Anwenderdaten"
                            '' Reset the invoking state of the current object with bug 7647
                            Me.m_Anwenderdaten = New Galnelio.Kontakt.Anwenderdaten
                            m_Anwenderdaten.readxml(p_reader)

                        Case "SelectedMonitoringArtikel"
                            '' Reset the invoking state of the current object with bug 7647
                            Me.m_SelectedMonitoringArtikel = New PVscout.Artikel.Monitoring
                            m_SelectedMonitoringArtikel.readxml(p_reader)

                        Case "SystemVersion"
                            'DO NOT: p_reader.ReadElementString() --> leerer Knoten
                            p_reader.ReadStartElement("SystemVersion")
                            ' The loop stops at the first end tag or at any node named
                            ' SystemVersion. Child elements are consumed whole by
                            ' ReadElementString or Skip, so the first end tag reached is the
                            ' container's own.
                            While Not (p_reader.Name = "SystemVersion" Or _
                                p_reader.NodeType = System.Xml.XmlNodeType.EndElement)
                                If p_reader.NodeType = System.Xml.XmlNodeType.Element Then
                                    Select Case p_reader.Name
                                        Case "Build"
                                            p_reader.ReadElementString()
                                        Case "ProductName"
                                            m_ProductName = CStr(p_reader.ReadElementString)
                                        Case "ProductVersion"
                                            Dim version As String = CStr(p_reader.ReadElementString)

                                            ' System.Version needs two to four dot-separated
                                            ' numbers, for example 2.0.1303.10; other text throws.
                                            ' The value feeds the version threshold in the drawing
                                            ' pass below.
                                            Me.m_ProductVersion = New System.Version(version)
                                        Case "Revision"
                                            p_reader.ReadElementString()
                                        Case Else
                                            p_reader.Skip()
                                    End Select
                                Else
                                    If Not p_reader.Read Then Return
                                End If
                            End While
                            p_reader.ReadEndElement()

                        Case "OrderDataDateiMitPfad"
                            m_OrderDataDateiMitPfad = CStr(p_reader.ReadElementString)

                        Case "BenutzeUserArtikelnummer"
                            m_BenutzeUserArtikelnummer = CBool(p_reader.ReadElementString)

                        Case "BenutzeUserHersteller"
                            m_BenutzeUserHersteller = CBool(p_reader.ReadElementString)

                        Case "BenutzeUserBeschreibung"
                            m_BenutzeUserBeschreibung = CBool(p_reader.ReadElementString)

                        Case "DruckdatenEigeneSeiten"
                            '' Reset the invoking state of the current object with bug 7647
                            m_DruckdatenEigeneSeiten = New Galnelio.Druck.DruckdatenEigeneSeiten
                            m_DruckdatenEigeneSeiten.readXml(p_reader)

                        Case "DruckdatenAkkuDiagramm"
                            '' Reset the invoking state of the current object with bug 7647
                            m_DruckdatenAkkuDiagramm = New Galnelio.Druck.DruckdatenEigeneSeiten
                            m_DruckdatenAkkuDiagramm.readXml(p_reader)

                        Case "Preiskalkulation_Aufschlag"
                            Preiskalkulation_Aufschlag = CDec(p_reader.ReadElementString)

                        Case "Preiskalkulation_Rabatt"
                            Preiskalkulation_Rabatt = CDec(p_reader.ReadElementString)

                        Case "Preiskalkulation_ExtraZeile_Preis"
                            Preiskalkulation_ExtraZeile_Preis = CDec(p_reader.ReadElementString)

                        Case "Preiskalkulation_ExtraZeile_Menge"
                            Preiskalkulation_ExtraZeile_Menge = CDec(p_reader.ReadElementString)

                        Case "Preiskalkulation_ExtraZeilen"
                            ' Rows are collected into a dictionary keyed by row number; each value
                            ' is a two-item list of text, then unit. A Nummer element opens a new
                            ' list, and Text and Einheit write into the list opened last. Nummer
                            ' 3, Text Montage and Einheit Std give key 3 with {Montage, Std}. A
                            ' Text before any Nummer lands under key 0, and a repeated Nummer
                            ' throws on Add.
                            p_reader.ReadStartElement("Preiskalkulation_ExtraZeilen")
                            Dim m1 As Integer = 0
                            Dim s1 As String = ""
                            Dim s2 As String = ""
                            Dim liste As New List(Of String)
                            liste.Add(s1)
                            liste.Add(s2)
                            Dim hash As New Dictionary(Of Integer, Global.System.Collections.Generic.List(Of String))
                            ' The loop ends at the first end tag reached, which is the container's
                            ' once its children are consumed. That end tag is not read here; the
                            ' outer loop's Read steps over it.
                            While Not (p_reader.Name = "SystemVersion" Or _
                                p_reader.NodeType = System.Xml.XmlNodeType.EndElement)
                                If p_reader.NodeType = System.Xml.XmlNodeType.Element Then
                                    Select Case p_reader.Name
                                        Case "Preiskalkulation_ExtraZeile_Nummer"
                                            m1 = CInt(p_reader.ReadElementString)
                                            liste = New List(Of String)
                                            liste.Add("")
                                            liste.Add("")
                                            hash.Add(m1, liste)

                                        Case "Preiskalkulation_ExtraZeile_Text"
                                            s1 = CStr(p_reader.ReadElementString)
                                            If hash.ContainsKey(m1) Then
                                                liste.Item(0) = s1
                                                hash.Item(m1) = liste
                                            Else
                                                liste.Item(0) = s1
                                                hash.Add(m1, liste)
                                            End If

                                        Case "Preiskalkulation_ExtraZeile_Einheit"
                                            s2 = CStr(p_reader.ReadElementString)
                                            If hash.ContainsKey(m1) Then
                                                liste.Item(1) = s2
                                                hash.Item(m1) = liste
                                            Else
                                                liste.Item(1) = s2
                                                hash.Add(m1, liste)
                                            End If

                                        Case Else
                                            p_reader.Skip()
                                    End Select
                                Else
                                    If Not p_reader.Read Then Return
                                End If
                            End While

                            Preiskalkulation_ExtraZeilen = New Global.System.Collections.Generic.Dictionary(Of Integer, Global.System.Collections.Generic.List(Of String))
                            Preiskalkulation_ExtraZeilen = hash


                        ' This element fills m_kombination directly from a DataList, while the
                        ' Kombination branch builds it by conversion. Whichever element comes
                        ' later in the file wins.
                        Case "DCSchaltPlanHauptBetriebsmittelListe"
                            '' Reset the invoking state of the current object with bug 7647
                            m_kombination = New Galnelio.Auslegung.Kombination.DataList
                            m_kombination.ReadXML(p_reader)

                        ' Read as a DataList directly, unlike the KombinationListe branch, which
                        ' converts through Datenstrukturumwandlung.
                        Case "kombinationListe"
                            '' Reset the invoking state of the current object with bug 7647
                            m_kombinationListe = New Galnelio.Auslegung.Kombination.DataList
                            m_kombinationListe.ReadXML(p_reader)

                        Case "kombinationListeMitAkku"
                            '' Reset the invoking state of the current object with bug 7647
                            m_kombinationListeMitAkku = New Galnelio.Auslegung.Kombination.DataList
                            m_kombinationListeMitAkku.ReadXML(p_reader)

                        Case "Lastprofil_StandardGewaehlt"
                            Me.m_Lastprofil_StandardGewaehlt = CStr(p_reader.ReadElementString)

                        Case "Lastprofil_TypGewaehlt"
                            Me.m_LastprofilTyp_Gewaehlt = CStr(p_reader.ReadElementString)

                        Case "Verbrauch_Akku_Beachten"
                            Me.m_Verbrauch_Akku_Beachten = CBool(p_reader.ReadElementString)

                        Case "LastProfil_Gesamtleistung_kWh"
                            Me.m_Lastprofil_Gesamtleistung_kWh = CDec(p_reader.ReadElementString)

                        Case "Lastprofil_Eigenverbrauch"
                            Me.m_Lastprofil_Eigenverbrauch = CBool(p_reader.ReadElementString)

                        Case "Lastprofil_EigenverbrauchWert"
                            Me.m_Lastprofil_EigenverbrauchWert = CDec(p_reader.ReadElementString)

                        Case "Lastprofil_AutarkiequoteWert"
                            Me.m_Lastprofil_AutarkiequoteWert = CDec(p_reader.ReadElementString)

                        Case "LastprofilImportedPfad"
                            Me.m_LastprofilImportedPfad = CStr(p_reader.ReadElementString)

                        Case "Lastprofil_Datenjahr"
                            Me.m_Lastprofil_Datenjahr = CStr(p_reader.ReadElementString)

                        Case "LastprofilDaten"
                            Me.LastprofilDaten = CStr(p_reader.ReadElementString)

                        Case "LastprofilImportedDefaultLastProfil", "LastProfil_Gewaehlt", "Lastprofil_Data"
                            ' XmlSerializer deserializes the element at the current position as
                            ' Lastprofil_Data. All three element names write m_LastprofilImported,
                            ' so a later one overrides an earlier one.
                            Dim xm As New System.Xml.Serialization.XmlSerializer(GetType(Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data))
                            Me.m_LastprofilImported = New Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data

                            Me.m_LastprofilImported = DirectCast(xm.Deserialize(p_reader), Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data)
                        Case "Erzeugunsgang_StandortID"
                            Me.m_Erzeugunsgang_StandortID = CStr(p_reader.ReadElementString)

                        Case "Erzeugungsgang_Dachneigung_Grad"
                            m_Erzeugungsgang_Dachneigung_Grad = CInt(p_reader.ReadElementString)

                        Case "Erzeugungsgang_Ausrichtung_Grad"
                            m_Erzeugungsgang_Ausrichtung_Grad = CInt(p_reader.ReadElementString)

                        Case "Erzeugungsgang_Nennleistung_W"
                            m_Erzeugungsgang_Nennleistung_W = CDbl(p_reader.ReadElementString)

                        Case "Erzeugungsgang_PVModul"
                            '' Reset the invoking state of the current object with bug 7647
                            m_Erzeugungsgang_PVModul = New Galnelio.Artikel.PVModul
                            m_Erzeugungsgang_PVModul.ReadXml(p_reader)

                        Case "SchnellauslegungWR"
                            '' Reset the invoking state of the current object with bug 7647
                            Me.m_SchnellauslegungWR = New Galnelio.Artikel.Wechselrichter
                            m_SchnellauslegungWR.ReadXml(p_reader)

                        Case "SchnellauslegungPVMArtNr"
                            ' Two start tags are consumed before the string array is read: the
                            ' element itself and one wrapper inside it. Any end tags left
                            ' afterwards are not element nodes, so the outer loop steps over them
                            ' with Read.
                            p_reader.ReadStartElement() ' GetType().Name
                            p_reader.ReadStartElement() 'ListOFSchnellauslegungPVMArtNr
                            m_SchnellauslegungPVMArtNr = New System.Collections.Generic.List(Of String)
                            m_SchnellauslegungPVMArtNr.AddRange(Galnelio.Helper.XML.ReadStringArray(p_reader))

                        ' Unknown elements are consumed whole by ReadOuterXml and their content
                        ' dropped, so files carrying properties this code does not handle still
                        ' load.
                        Case Else
                            'Element - possibly error unknown property in PRoject class - > Else?
                            p_reader.ReadOuterXml()
                    End Select
                Else
                    If Not p_reader.Read Then Return
                End If
            End While
            ' Consumes the root end tag and leaves the reader on whatever follows, for the caller.
            p_reader.ReadEndElement()

            ' The mounting system from DatenDachzeichnung goes onto the stored drawing only when
            ' exactly one drawing was read. With zero drawings or several, it is attached nowhere.
            If m_hashDatenDachzeichnung IsNot Nothing AndAlso m_hashDatenDachzeichnung.Count = 1 Then
                Dim allVals As New List(Of Object)
                For Each key As Object In m_hashDatenDachzeichnung.Keys
                    allVals.Add(m_hashDatenDachzeichnung.Item(key))
                Next key

                Dim DachZ As Galnelio.Dachzeichnung.Data.Dachzeichnung = CType(allVals(0), Galnelio.Dachzeichnung.Data.Dachzeichnung)
                If datenDachzeichnungSTE IsNot Nothing Then
                    DachZ.Gestellsystem = datenDachzeichnungSTE
                End If
            End If

        Catch ex As Exception
            ' Failures are reported with their message and stack trace and are not rethrown. The
            ' caller therefore gets a partly filled project, and execution continues into the
            ' post-processing.
            GlobalServiceManager.ExceptionMgr.CreateException("Fehler beim Einlesen der Datei", cst_Fehler_automatisch, ex.Message & vbNewLine & ex.StackTrace)
        End Try

        ' From here on the code runs outside the Try, so exceptions in the drawing pass or in the
        ' list clean-ups reach the caller. Only stored drawings of type PVscout DatenDachzeichnung
        ' are adjusted, in place; other drawing types are left alone.
        For Each o As Object In m_hashDatenDachzeichnung.Values
            Dim DachZ As Galnelio.Dachzeichnung.Data.Dachzeichnung = CType(o, Galnelio.Dachzeichnung.Data.Dachzeichnung)
            If TypeOf DachZ Is PVscout.Dachzeichnung.DatenDachzeichnung Then
                Dim DachZeichnung As PVscout.Dachzeichnung.DatenDachzeichnung = TryCast(DachZ, PVscout.Dachzeichnung.DatenDachzeichnung)
                If DachZeichnung Is Nothing Then
                    Continue For
                End If

                ''geändert nach Massakonzept
                'wenn unbekannt oder WE, dann auf Dachart BETON ändern
                If DachZeichnung.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
                    If DachZeichnung.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH OrElse DachZeichnung.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
                        DachZeichnung.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.BETONDACH
                    End If
                End If

                'altes file
                If DachZeichnung.Dachart = Galnelio.Typ.Dachart.FLACHDACH AndAlso DachZeichnung.Dacheindeckung Is Nothing Then
                    DachZeichnung.Dacheindeckung = PVscout.Typ.Dacheindeckung.UNBEKANNT
                End If

                'neu 1.10.7279 Manuelle Ausrichtung
                If DachZeichnung.Ausrichtung = -1 Then
                    'Berucksichtigung ob das Gestellsystem Manuelle Dachausrichtung unterstutzt- Sonst Naturlich welt!!
                    DachZeichnung.Ausrichtung = Projekt.ausrichtung_default
                End If


                'geändert BUg 5381, Flachdach niemals manuelle ausrichtung
                '20100914, entfernt
                If Me.ProductVersion < New Version(2, 0, 1303, 10) Then
                    ' Versions are compared component by component. A file written by 2.0.1303.9
                    ' falls below the threshold, so every non-flat roof is set to manual
                    ' orientation; 2.0.1303.10 and later keep the stored flag. If ProductVersion
                    ' yields Nothing, the Version operator treats it as lower.
                    If DachZeichnung.Dachart <> Galnelio.Typ.Dachart.FLACHDACH Then
                        DachZeichnung.ManuelleDachausrichtung = True
                    End If
                End If

                'falls die Dachzeichung nach 1.10 importiert wird, wurden keine ListeModule gespeichert
                'die erste kombi auslesen und ListePVModule füllen
                If DachZeichnung.PVModul Is Nothing AndAlso Kombination IsNot Nothing Then
                    ' The module comes from the first Verschaltung of the first combination in
                    ' Kombination, which must be a DataList or the cast throws to the caller. With
                    ' no combinations or no Verschaltungen, the drawing still has no module.
                    Dim kombinationenliste As List(Of Galnelio.Auslegung.Kombination.Data) = CType(Kombination, Galnelio.Auslegung.Kombination.DataList).getKombinationen

                    If kombinationenliste IsNot Nothing AndAlso kombinationenliste.Count > 0 Then
                        If kombinationenliste(0).getVerschaltungen(False) IsNot Nothing AndAlso kombinationenliste(0).getVerschaltungen(False).Count > 0 Then
                            Dim Modul As Galnelio.Artikel.PVModul = kombinationenliste(0).getVerschaltungen(False)(0).Modul


                            DachZeichnung.AddPVModul(Modul)
                        End If
                    End If
                End If

                'leere modulfelder mit modulgröße versehen
                For Each m As Galnelio.Dachzeichnung.Data.Modulfield In DachZeichnung.ListeModulfelder
                    ' The module check gives the same result for every field: without a module, no
                    ' sizes are filled.
                    If DachZeichnung.PVModul Is Nothing Then Continue For
                    If m.ModulGroesse = Size.Empty Then
                        ' The size is length by width, converted with CInt, which rounds to the
                        ' nearest integer with ties to even instead of truncating. A 1650.6 by
                        ' 991.5 module gives 1651 by 992.
                        m.ModulGroesse = New Size(CInt(DachZeichnung.PVModul.Length), CInt(DachZeichnung.PVModul.Width))
                    End If
                    'oder service datenbank gestellBlPVBelegung -> modulgröße
                    If m.GestellModulGroesse = Size.Empty AndAlso DachZeichnung.DatenDachzeichnung IsNot Nothing Then
                        ' The mounting size comes from the drawing's mounting data for the field's
                        ' Groesse and requires that data to exist. In both fills, an empty size is
                        ' the marker that triggers filling.
                        m.GestellModulGroesse = New Size(CInt(DachZeichnung.DatenDachzeichnung.getModulLength(m.Groesse, CType(DachZeichnung.PVModul, Galnelio.Artikel.PVModul))), CInt(DachZeichnung.DatenDachzeichnung.getModulWidth(m.Groesse, CType(DachZeichnung.PVModul, Galnelio.Artikel.PVModul))))
                    End If
                Next


                ' gewählte Gestellsystem ein gestell sein soll und Theoretischer Datensatz (incls Standort) anlegen
                ' Gestellsystem soll auch die ModulFolge von Oben/unten mitspeicherun
                If TypeOf DachZeichnung.DatenDachzeichnung Is PVscout.BaseGestellsystem.Obrotor AndAlso DachZeichnung.Gestellsystem Is Nothing Then
                    ' For Obrotor base data without a mounting system: if it has no module, its
                    ' Gestellsystem code is normalised first. Then its Standort is cleared, and
                    ' the drawing takes its mounting system from the data's GestellsystemDaten.
                    Dim GestellM As PVscout.BaseGestellsystem.Obrotor = TryCast(DachZeichnung.DatenDachzeichnung, PVscout.BaseGestellsystem.Obrotor)

                    'no PVModul
                    If GestellM.Modul Is Nothing Then
                        ' Without a module, a stored 0 becomes GESTELLSYSTEMART_TRAPEZ, other values
                        ' below 2.31 become AUFSTAENDERUNG_MACH1, and values from 2.31 up become
                        ' AUFSTAENDERUNG_OST_WEST_MACH1_FASTWEST.
                        If GestellM.Gestellsystem = 0 Then
                            GestellM.Gestellsystem = Obrotor.Typ.Gestellsystem.GESTELLSYSTEMART_TRAPEZ
                        ElseIf GestellM.Gestellsystem < 2.31 Then
                            GestellM.Gestellsystem = Obrotor.Typ.Gestellsystem.AUFSTAENDERUNG_MACH1
                        Else
                            GestellM.Gestellsystem = Obrotor.Typ.Gestellsystem.AUFSTAENDERUNG_OST_WEST_MACH1_FASTWEST
                        End If
                    End If

                    'Standort
                    GestellM.Standort = Nothing
                    DachZeichnung.DatenDachzeichnung = GestellM
                    ' The drawing's mounting system is taken from the Obrotor data. The
                    ' temporary parts lists are carried over after it, so the new object holds
                    ' them too.
                    DachZeichnung.Gestellsystem = GestellM.GestellsystemDaten
                    ' GestellsystemDaten must be a BasisGestellObrotor here. This code runs
                    ' outside the Try block, so a failed cast reaches the caller.
                    CType(DachZeichnung.Gestellsystem, PVscout.Gestellsystem.Obrotor.BasisGestellObrotor).TempStueckliste = GestellM.TempStueckliste
                    CType(DachZeichnung.Gestellsystem, PVscout.Gestellsystem.Obrotor.BasisGestellObrotor).TempStuecklisteKostenpflichtig = GestellM.TempStuecklisteKostenpflichtig


                ElseIf TypeOf DachZeichnung.DatenDachzeichnung Is PVscout.BaseGestellsystem.Obrotor AndAlso DachZeichnung.Gestellsystem IsNot Nothing Then
                    Dim GestellM As PVscout.BaseGestellsystem.Obrotor = TryCast(DachZeichnung.DatenDachzeichnung, PVscout.BaseGestellsystem.Obrotor)
                    ' With a mounting system already present, the link runs the other way: the
                    ' Obrotor data's Standort points to the drawing's mounting system.
                    GestellM.Standort = DachZeichnung.Gestellsystem
                    DachZeichnung.DatenDachzeichnung = GestellM
                End If

                'Gestelle aus liste extrahieren, und an DAchzeichnung hängen
                If Not DachZeichnung.PVModul Is Nothing AndAlso Not DachZeichnung.Gestellsystem Is Nothing Then

                    ' SubGestellChanged records whether a module was filled into any mounting
                    ' system below. Only then are the module tables rebuilt at the end of this
                    ' block.
                    Dim SubGestellChanged As Boolean = False
                    ' The BasisGestellsystem, Calnovia and RallaTix checks are separate TryCasts.
                    ' Each gives its system the result of Clone on the drawing's module when the
                    ' system has no module.
                    Dim GestellS As PVscout.Gestellsystem.BasisGestellsystem = TryCast(DachZeichnung.Gestellsystem, PVscout.Gestellsystem.BasisGestellsystem)

                    If GestellS IsNot Nothing AndAlso GestellS.Modul Is Nothing Then
                        SubGestellChanged = True
                        GestellS.Modul = CType(CType(DachZeichnung.PVModul, Galnelio.Artikel.PVModul).Clone(), Galnelio.Artikel.PVModul)
                    End If

                    'nochmalsSubmodul in teilmodule übertragen-> keine PVModulliste=> Modul für alle!!!
                    Dim GestellCalnovia As PVscout.Gestellsystem.Calnovia.BasisGestellCalnovia = TryCast(DachZeichnung.Gestellsystem, PVscout.Gestellsystem.Calnovia.BasisGestellCalnovia)
                    If GestellCalnovia IsNot Nothing AndAlso GestellCalnovia.Modul Is Nothing Then
                        SubGestellChanged = True
                        GestellCalnovia.Modul = CType(CType(DachZeichnung.PVModul, Galnelio.Artikel.PVModul).Clone(), Galnelio.Artikel.PVModul)

                    End If

                    ' The drawing's module order overrides the Calnovia system's own.
                    If Not GestellCalnovia Is Nothing AndAlso Not GestellCalnovia.PVModulFolge = DachZeichnung.PVModulFolge Then
                        GestellCalnovia.PVModulFolge = DachZeichnung.PVModulFolge
                    End If

                    If TypeOf DachZeichnung.Gestellsystem Is PVscout.Gestellsystem.Calnovia.SingleFix AndAlso TypeOf DachZeichnung.DatenDachzeichnung Is PVscout.BaseGestellsystem.Calnovia Then
                        ' For a SingleFix on Calnovia base data, a missing Winkel_a is copied from
                        ' the base data, and a missing Winkelbezeichnung is set from the roof
                        ' construction. The base data's Dachbelegung is then pointed at the
                        ' mounting system.
                        Dim GestellSingle As PVscout.Gestellsystem.Calnovia.SingleFix = CType(DachZeichnung.Gestellsystem, PVscout.Gestellsystem.Calnovia.SingleFix)
                        Dim StandortSingle As PVscout.BaseGestellsystem.Calnovia = CType(DachZeichnung.DatenDachzeichnung, PVscout.BaseGestellsystem.Calnovia)

                        If GestellSingle.Winkel_a Is Nothing AndAlso StandortSingle.Winkel_a IsNot Nothing Then
                            GestellSingle.Winkel_a = StandortSingle.Winkel_a
                        End If

                        If GestellSingle.Winkelbezeichnung Is Nothing Then
                            GestellSingle.Winkelbezeichnung = DachZeichnung.Dachkonstruktion
                        End If

                        'Standort an Gestell Zuweisen
                        StandortSingle.Dachbelegung = DachZeichnung.Gestellsystem
                    End If

                    Dim GestellRallaTix As PVscout.Gestellsystem.RALLATIX.BasisGestellRallaTix = TryCast(DachZeichnung.Gestellsystem, PVscout.Gestellsystem.RALLATIX.BasisGestellRallaTix)
                    If GestellRallaTix IsNot Nothing AndAlso GestellRallaTix.Modul Is Nothing Then
                        SubGestellChanged = True
                        GestellRallaTix.Modul = CType(CType(DachZeichnung.PVModul, Galnelio.Artikel.PVModul).Clone(), Galnelio.Artikel.PVModul)
                    End If


                    'wege neuem KOnstruktor, wird jetzt auch das theoretische desgin erzeugt
                    If Not DachZeichnung.DatenDachzeichnung Is Nothing AndAlso DachZeichnung.DatenDachzeichnung.GestellsystemDaten Is Nothing AndAlso _
                        TypeOf DachZeichnung.Gestellsystem Is PVscout.Gestellsystem.RALLATIX.BasisGestellRallaTix Then

                        'geändert 26.3.2009
                        'wenn sub gestell, und vorher kein design erzeugt, dann hier erzeugen
                        Dim GestellRallaTix1 As PVscout.BaseGestellsystem.RallaTix = TryCast(DachZeichnung.DatenDachzeichnung, PVscout.BaseGestellsystem.RallaTix)
                        ' When RallaTix base data has no GestellsystemDaten, the drawing's
                        ' RallaTix system becomes that property. The drawing's Gestellsystem is
                        ' then set back from it, so both sides refer to the same system.
                        GestellRallaTix1.GestellsystemDaten = CType(DachZeichnung.Gestellsystem, PVscout.Gestellsystem.RALLATIX.BasisGestellRallaTix)

                        DachZeichnung.DatenDachzeichnung = GestellRallaTix1
                        DachZeichnung.Gestellsystem = GestellRallaTix1.GestellsystemDaten
                    End If

                    ' Garleren is stored as the Welvotia base data's system (GestellsystemDaten) when that data has
                    ' no GestellsystemDaten yet.
                    If Not DachZeichnung.DatenDachzeichnung Is Nothing AndAlso DachZeichnung.DatenDachzeichnung.GestellsystemDaten Is Nothing AndAlso _
                        TypeOf DachZeichnung.Gestellsystem Is PVscout.Gestellsystem.Welvotia.Garleren Then

                        Dim GestellSCH As PVscout.BaseGestellsystem.Welvotia = TryCast(DachZeichnung.DatenDachzeichnung, PVscout.BaseGestellsystem.Welvotia)

                        'wenn vorher kein design erzeugt, dann hier erzeugen
                        ' Standalone daten
                        GestellSCH.GestellsystemDaten = CType(DachZeichnung.Gestellsystem, PVscout.Gestellsystem.Welvotia.Garleren)
                        DachZeichnung.DatenDachzeichnung = GestellSCH
                    End If


                    '###### for 1.8 Multi Klemmen ##########
                    If Not DachZeichnung.DatenDachzeichnung Is Nothing AndAlso Not DachZeichnung.Gestellsystem Is Nothing Then
                        ' Each of the three RallaTix clamp systems has its empty clamp or rail
                        ' slots filled from the base data's KlemmenAllgmeinSchiene. Each is then
                        ' set as the base data's GestellsystemDaten, and the base data is expected
                        ' to be RallaTix in all three cases.
                        If TypeOf DachZeichnung.Gestellsystem Is PVscout.Gestellsystem.RALLATIX.EinlagigesKlemmsystem Then
                            Dim Gestell As PVscout.BaseGestellsystem.RallaTix = TryCast(DachZeichnung.DatenDachzeichnung, PVscout.BaseGestellsystem.RallaTix)

                            If DirectCast(DachZeichnung.Gestellsystem, PVscout.Gestellsystem.RALLATIX.EinlagigesKlemmsystem).SchieberKlemme Is Nothing AndAlso _
                                Gestell.KlemmenAllgmeinSchiene IsNot Nothing Then
                                DirectCast(DachZeichnung.Gestellsystem, PVscout.Gestellsystem.RALLATIX.EinlagigesKlemmsystem).SchieberKlemme = Gestell.KlemmenAllgmeinSchiene
                            End If

                            Gestell.GestellsystemDaten = DirectCast(DachZeichnung.Gestellsystem, PVscout.Gestellsystem.RALLATIX.EinlagigesKlemmsystem)
                            DachZeichnung.DatenDachzeichnung = Gestell
                        ElseIf TypeOf DachZeichnung.Gestellsystem Is PVscout.Gestellsystem.RALLATIX.ZweilagigesKlemmsystem Then
                            ' In the two-layer system, the left and right rails are each filled
                            ' independently, and only when they are empty.
                            Dim Gestell As PVscout.BaseGestellsystem.RallaTix = TryCast(DachZeichnung.DatenDachzeichnung, PVscout.BaseGestellsystem.RallaTix)

                            If DirectCast(DachZeichnung.Gestellsystem, PVscout.Gestellsystem.RALLATIX.ZweilagigesKlemmsystem).Modulflaechenschiene_Links Is Nothing AndAlso _
                                Gestell.KlemmenAllgmeinSchiene IsNot Nothing Then
                                DirectCast(DachZeichnung.Gestellsystem, PVscout.Gestellsystem.RALLATIX.ZweilagigesKlemmsystem).Modulflaechenschiene_Links = Gestell.KlemmenAllgmeinSchiene
                            End If

                            If DirectCast(DachZeichnung.Gestellsystem, PVscout.Gestellsystem.RALLATIX.ZweilagigesKlemmsystem).Modulflaechenschiene_Rechts Is Nothing AndAlso _
                                Gestell.KlemmenAllgmeinSchiene IsNot Nothing Then
                                DirectCast(DachZeichnung.Gestellsystem, PVscout.Gestellsystem.RALLATIX.ZweilagigesKlemmsystem).Modulflaechenschiene_Rechts = Gestell.KlemmenAllgmeinSchiene
                            End If

                            Gestell.GestellsystemDaten = DirectCast(DachZeichnung.Gestellsystem, PVscout.Gestellsystem.RALLATIX.ZweilagigesKlemmsystem)
                            DachZeichnung.DatenDachzeichnung = Gestell

                        ElseIf TypeOf DachZeichnung.Gestellsystem Is PVscout.Gestellsystem.RALLATIX.EinlegeSystem Then
                            Dim Gestell As PVscout.BaseGestellsystem.RallaTix = TryCast(DachZeichnung.DatenDachzeichnung, PVscout.BaseGestellsystem.RallaTix)

                            If DirectCast(DachZeichnung.Gestellsystem, PVscout.Gestellsystem.RALLATIX.EinlegeSystem).EinlegeSchieberKlemme Is Nothing AndAlso _
                                Gestell.KlemmenAllgmeinSchiene IsNot Nothing Then
                                DirectCast(DachZeichnung.Gestellsystem, PVscout.Gestellsystem.RALLATIX.EinlegeSystem).EinlegeSchieberKlemme = Gestell.KlemmenAllgmeinSchiene
                            End If

                            If DirectCast(DachZeichnung.Gestellsystem, PVscout.Gestellsystem.RALLATIX.EinlegeSystem).EndStueck Is Nothing Then
                                ' An EinlegeSystem without an end piece takes the article stored
                                ' under ArtNr_MPT_Endstueck in the base data's TempArtikelnummern.
                                DirectCast(DachZeichnung.Gestellsystem, PVscout.Gestellsystem.RALLATIX.EinlegeSystem).EndStueck = Gestell.TempArtikelnummern(ArtNr_MPT_Endstueck)
                            End If

                            Gestell.GestellsystemDaten = DirectCast(DachZeichnung.Gestellsystem, PVscout.Gestellsystem.RALLATIX.EinlegeSystem)
                            DachZeichnung.DatenDachzeichnung = Gestell
                        End If
                    End If

                    'gestell on?
                    If TypeOf DachZeichnung.DatenDachzeichnung Is PVscout.BaseGestellsystem.LANNELIA Then
                        ' For each of the eight base data types from here to the end of the block,
                        ' the base data's GestellsystemDaten is set to the drawing's
                        ' Gestellsystem, and the object is assigned back to DatenDachzeichnung. A
                        ' base type not named here keeps its previous link.
                        Dim Gestell As PVscout.BaseGestellsystem.LANNELIA = TryCast(DachZeichnung.DatenDachzeichnung, PVscout.BaseGestellsystem.LANNELIA)

                        Gestell.GestellsystemDaten = DachZeichnung.Gestellsystem
                        DachZeichnung.DatenDachzeichnung = Gestell
                    End If

                    If TypeOf DachZeichnung.DatenDachzeichnung Is PVscout.BaseGestellsystem.Lanvotra Then
                        Dim Gestell As PVscout.BaseGestellsystem.Lanvotra = TryCast(DachZeichnung.DatenDachzeichnung, PVscout.BaseGestellsystem.Lanvotra)

                        Gestell.GestellsystemDaten = DachZeichnung.Gestellsystem
                        DachZeichnung.DatenDachzeichnung = Gestell
                    End If

                    If TypeOf DachZeichnung.DatenDachzeichnung Is PVscout.BaseGestellsystem.MiveTro Then
                        Dim Gestell As PVscout.BaseGestellsystem.MiveTro = TryCast(DachZeichnung.DatenDachzeichnung, PVscout.BaseGestellsystem.MiveTro)

                        Gestell.GestellsystemDaten = DachZeichnung.Gestellsystem
                        DachZeichnung.DatenDachzeichnung = Gestell
                    End If

                    If TypeOf DachZeichnung.DatenDachzeichnung Is PVscout.BaseGestellsystem.IXRATEC Then
                        Dim Gestell As PVscout.BaseGestellsystem.IXRATEC = TryCast(DachZeichnung.DatenDachzeichnung, PVscout.BaseGestellsystem.IXRATEC)

                        Gestell.GestellsystemDaten = DachZeichnung.Gestellsystem
                        DachZeichnung.DatenDachzeichnung = Gestell
                    End If

                    If TypeOf DachZeichnung.DatenDachzeichnung Is PVscout.BaseGestellsystem.welvinex Then
                        Dim Gestell As PVscout.BaseGestellsystem.welvinex = TryCast(DachZeichnung.DatenDachzeichnung, PVscout.BaseGestellsystem.welvinex)

                        Gestell.GestellsystemDaten = DachZeichnung.Gestellsystem
                        DachZeichnung.DatenDachzeichnung = Gestell
                    End If


                    If TypeOf DachZeichnung.DatenDachzeichnung Is PVscout.BaseGestellsystem.SelraRio Then
                        Dim Gestell As PVscout.BaseGestellsystem.SelraRio = TryCast(DachZeichnung.DatenDachzeichnung, PVscout.BaseGestellsystem.SelraRio)

                        Gestell.GestellsystemDaten = DachZeichnung.Gestellsystem
                        DachZeichnung.DatenDachzeichnung = Gestell
                    End If

                    If TypeOf DachZeichnung.DatenDachzeichnung Is PVscout.BaseGestellsystem.Zenlalio Then
                        Dim Gestell As PVscout.BaseGestellsystem.Zenlalio = TryCast(DachZeichnung.DatenDachzeichnung, PVscout.BaseGestellsystem.Zenlalio)

                        Gestell.GestellsystemDaten = DachZeichnung.Gestellsystem
                        DachZeichnung.DatenDachzeichnung = Gestell
                    End If

                    If TypeOf DachZeichnung.DatenDachzeichnung Is PVscout.BaseGestellsystem.elmenia Then
                        Dim Gestell As PVscout.BaseGestellsystem.elmenia = TryCast(DachZeichnung.DatenDachzeichnung, PVscout.BaseGestellsystem.elmenia)

                        Gestell.GestellsystemDaten = DachZeichnung.Gestellsystem
                        DachZeichnung.DatenDachzeichnung = Gestell
                    End If

                    ' falls sich etwas ge#ndert hat
                    If SubGestellChanged Then
                        ' The module, module-field and combined module-field tables are rebuilt
                        ' only when a module was filled into a mounting system above.
                        createTableToModule(DachZeichnung.ListePVModule)
                        CreateTableModulbelegung(DachZeichnung.ListeModulfelder)
                        CreateTableZusammengefassteModulbelegung(DachZeichnung.ListeZusammengefassteModulfelder)
                    End If
                End If
            End If
        Next


        ' Filter entries equal to the hard-coded manufacturer name are set to an empty string
        ' instead of being removed, so the list keeps its count and order.
        If m_FilterWechselrichter IsNot Nothing AndAlso m_FilterWechselrichter.WechselrichterHerstellerFilterListe IsNot Nothing AndAlso m_FilterWechselrichter.WechselrichterHerstellerFilterListe.Count > 0 Then
            For i As Integer = 0 To m_FilterWechselrichter.WechselrichterHerstellerFilterListe.Count - 1
                If m_FilterWechselrichter.WechselrichterHerstellerFilterListe(i) = "Solarmax" Then
                    m_FilterWechselrichter.WechselrichterHerstellerFilterListe(i) = ""
                End If
            Next
        End If

        ' Daecher is built anew after the drawing pass, so the table it receives holds the
        ' adjusted drawings.
        Me.Daecher = New DaecherListe
        Me.Daecher.ConvertHasTableToDaecherListe(m_hashDatenDachzeichnung)

        ' When no separate combination was read, m_kombination becomes a new DataList that holds
        ' the first entry of m_kombinationListe.
        If m_kombination Is Nothing AndAlso m_kombinationListe IsNot Nothing AndAlso m_kombinationListe.getKombination(0) IsNot Nothing Then
            m_kombination = New Galnelio.Auslegung.Kombination.DataList
            m_kombination.Replace(m_kombinationListe.getKombination(0))
        End If

        ' The same manufacturer name is blanked on the inverter of every Verschaltung in
        ' m_kombination, m_kombinationListe and m_kombinationListeMitAkku. Verschaltungen without
        ' an inverter and combinations without Verschaltungen are passed over.
        If m_kombination IsNot Nothing Then
            For Each kombi As Galnelio.Auslegung.Kombination.Data In m_kombination.getKombinationen
                If kombi.getVerschaltungen(False) IsNot Nothing AndAlso kombi.getVerschaltungen(False).Count > 0 Then
                    For Each verschaltung As Galnelio.Auslegung.Verschaltung In kombi.getVerschaltungen(False)
                        If verschaltung.Wechselrichter IsNot Nothing AndAlso verschaltung.Wechselrichter.Hersteller = "Solarmax" Then
                            verschaltung.Wechselrichter.Hersteller = ""
                        End If
                    Next
                End If
            Next
        End If

        If m_kombinationListe IsNot Nothing Then
            For Each kombi As Galnelio.Auslegung.Kombination.Data In m_kombinationListe.getKombinationen
                If kombi.getVerschaltungen(False) IsNot Nothing AndAlso kombi.getVerschaltungen(False).Count > 0 Then
                    For Each verschaltung As Galnelio.Auslegung.Verschaltung In kombi.getVerschaltungen(False)
                        If verschaltung.Wechselrichter IsNot Nothing AndAlso verschaltung.Wechselrichter.Hersteller = "Solarmax" Then
                            verschaltung.Wechselrichter.Hersteller = ""
                        End If
                    Next
                End If
            Next
        End If

        If m_kombinationListeMitAkku IsNot Nothing Then
            For Each kombi As Galnelio.Auslegung.Kombination.Data In m_kombinationListeMitAkku.getKombinationen
                If kombi.getVerschaltungen(False) IsNot Nothing AndAlso kombi.getVerschaltungen(False).Count > 0 Then
                    For Each verschaltung As Galnelio.Auslegung.Verschaltung In kombi.getVerschaltungen(False)
                        If verschaltung.Wechselrichter IsNot Nothing AndAlso verschaltung.Wechselrichter.Hersteller = "Solarmax" Then
                            verschaltung.Wechselrichter.Hersteller = ""
                        End If
                    Next
                End If
            Next
        End If

    End Sub

#End Region

End Class
