#Region " Imports "

Imports System.Xml
Imports System.Xml.Serialization
Imports Galnelio.Helper
Imports Galnelio.Interface
Imports Galnelio.Sprache
Imports Galnelio.Typ
Imports Galnelio.Verschattung

#End Region

Namespace Data

Partial Public Class Dachzeichnung
    Implements IXmlSerializable

    ''' <summary>
    ''' Writes the drawing as a fixed sequence of child elements under the element the caller has
    ''' already opened. Single objects and lists are left out entirely when they are Nothing, so a
    ''' reader must accept any of them as missing.
    ''' </summary>
    Public Overridable Sub WriteXml(ByVal p_writer As XmlWriter) Implements IXmlSerializable.WriteXml

        ' Name
        If Not (IsNothing(m_Name)) AndAlso m_Name <> "" Then
            ' A name that is Nothing or empty produces no Name element.
            m_writeToXml(p_writer, "Name", m_Name)
        End If

        ' ID
        m_writeToXml(p_writer, "ID", GetZahlAlsStr(m_ID))

        ' Dachflaeche
        m_writeToXml(p_writer, "Dachflaeche_m2", GetZahlAlsStr(Dachflaeche_m2))

        ' ---- Dachneigung und Aurichtung ---
        m_writeToXml(p_writer, "DachNeigung_grad", Helper.GetZahlAlsStr(m_DachNeigung_grad))
        m_writeToXml(p_writer, "Ausrichtung_grad", Helper.GetZahlAlsStr(m_Ausrichtung_grad))
        m_writeToXml(p_writer, "Gebaeudehoehe_m", XmlConvert.ToString(Gebaeudehoehe_m))

        ' Horizontaler Abstand zur ersten Dachkonstruktion
        m_writeToXml(p_writer, "AbstandErsteDachkonstruktion_cm", GetZahlAlsStr(m_AbstandErsteDachkonstruktion_cm))

        ' Dachbreite in cm
        m_writeToXml(p_writer, "BreiteDachkonstruktion_cm", GetZahlAlsStr(m_BreiteDachkonstruktion_cm))

        ' Abstand zwischen den Dachkonstruktionen in cm
        m_writeToXml(p_writer, "AbstandDachkonstruktion_cm", GetZahlAlsStr(m_AbstandDachkonstruktion_cm))

        ' Abstand der ersten Hochsicke vom ersten def. Ziegel-Raster
        m_writeToXml(p_writer, "AbstandErsteHochSicke_cm", GetZahlAlsStr(m_AbstandErsteHochSicke_cm))

        ' Hochsicken
        m_writeToXml(p_writer, "BreiteHochSicken_cm", GetZahlAlsStr(m_BreiteHochSicken_cm))

        ' Abstand der Hochsicken
        m_writeToXml(p_writer, "AbstandHochSicken_cm", GetZahlAlsStr(m_AbstandHochSicken_cm))

        ' Status Statikdaten
        m_writeToXml(p_writer, "StatikUngueltig_GeneratorDatenAenderung", m_StatikUngueltig_GeneratorDatenAenderung.ToString)
        ' Each reason the structural calculation became invalid is saved as its own True/False
        ' flag. Boolean.ToString writes "True" or "False" here.
        m_writeToXml(p_writer, "StatikUngueltig_DurchAenderungNeigungOderAusrichtung", m_StatikUngueltig_DurchAenderungNeigungOderAusrichtung.ToString)
        m_writeToXml(p_writer, "StatikUngueltig_WegenStandortAenderung", m_StatikUngueltig_WegenStandortAenderung.ToString)

        ' Angabe ob die Ansicht die Statik aendern muss
        m_writeToXml(p_writer, "DachMussNeugezeichnetWerden", m_DachMussNeugezeichnetWerden.ToString)

        ' Angaben ob die Statik neu berechnet werden muss
        m_writeToXml(p_writer, "StatikNeuBerechnenNotwendig", m_StatikNeuBerechnenNotwendig.ToString)

        ' Gestell
        If Not (IsNothing(m_Gestellsystem)) Then
            ' The wrapper carries the assembly qualified name in its Type attribute, where
            ' ReadXmlSelect reads it (as the module and roof-object entries do), followed by the
            ' frame system's own data. The type name comes first so the concrete class is known
            ' before its content. That name includes the assembly name and version, so renaming or
            ' moving the class changes what gets saved.
            p_writer.WriteStartElement("Gestellsystem")
            Dim gestellTyp As Type = Gestellsystem.GetType
            p_writer.WriteAttributeString("Type", gestellTyp.AssemblyQualifiedName)
            m_Gestellsystem.WriteXml(p_writer)
            p_writer.WriteEndElement()
        End If

        ' Dachart
        If Not (IsNothing(Dachart)) Then
            p_writer.WriteStartElement("Dachart")
            m_Dachart.WriteXml(p_writer)
            p_writer.WriteEndElement()
        End If

        ' Dacheindeckung
        If Not IsNothing(m_dacheindeckung) Then
            p_writer.WriteStartElement("Dacheindeckung")
            m_dacheindeckung.WriteXml(p_writer)
            p_writer.WriteEndElement()
        End If

        ' Dehnungsfugen Dachziegel
        If Not (IsNothing(m_Dehnungsfuge)) Then
            ' The element is named as a list, but it wraps a single object that writes its own
            ' children.
            p_writer.WriteStartElement("ListeDehnungsfuge")
            m_Dehnungsfuge.WriteXml(p_writer)
            p_writer.WriteEndElement()
        End If

        ' Wartungsgang
        If Not (IsNothing(m_Wartungsgang)) Then
            p_writer.WriteStartElement("Wartungsgang")
            m_Wartungsgang.WriteXml(p_writer)
            p_writer.WriteEndElement()
        End If

        ' Liste der Punkte auf der Grundflaeche
        If Not (IsNothing(m_listeDachEckpunkte)) Then
            p_writer.WriteStartElement("ListeDachEckpunkte")
            ' Corner points are written in list order, each under its own RoofPoint element.
            For Each i As RoofPoint In m_listeDachEckpunkte
                p_writer.WriteStartElement("RoofPoint")
                i.writeXML(p_writer)
                p_writer.WriteEndElement()
            Next
            p_writer.WriteEndElement()
        End If

        ' Liste der Punkte auf der Flachdach-
        ' Grundflaeche, deren Ausrichtung manuell
        ' veraendert werden kann
        If Not (IsNothing(m_listeDachEckpunkteOhneAusrichtungFuerFlachdach)) Then
            ' This is a second, separate set of flat roof corner points. It is saved alongside the
            ' first set, not in place of it.
            p_writer.WriteStartElement("listeDachEckpunkteOhneAusrichtungFuerFlachdach")
            For Each i As RoofPoint In m_listeDachEckpunkteOhneAusrichtungFuerFlachdach
                p_writer.WriteStartElement("RoofPoint")
                i.writeXML(p_writer)
                p_writer.WriteEndElement()
            Next
            p_writer.WriteEndElement()
        End If

        ' Dachrand links
        m_writeToXml(p_writer, "RandLinks_m", GetZahlAlsStr(m_RandLinks_m))

        ' Dachrand oben
        m_writeToXml(p_writer, "RandOben_m", GetZahlAlsStr(m_RandOben_m))

        ' Dachrand rechts
        m_writeToXml(p_writer, "RandRechts_m", GetZahlAlsStr(m_RandRechts_m))

        ' Dachrand unten
        m_writeToXml(p_writer, "RandUnten_m", GetZahlAlsStr(m_RandUnten_m))

        ' Ausrichtung der Module: True=hochkant, False=quer
        m_writeToXml(p_writer, "ModulAusrichtungHochkant", m_ModulAusrichtungHochkant.ToString)

        ' Modulbild
        m_writeToXml(p_writer, "ModulBild", Helper.XML.ImageToXMLString(m_ModulBild))

        ' Hochsicken anzeigen ?
        m_writeToXml(p_writer, "HochsickenAnzeigen", m_HochsickenAnzeigen.ToString)

        ' sind die Module parallel zur Dachneigung ausgerichtet?
        ' Dachneigung anstelle der ModulNeigung festlegen ?
        m_writeToXml(p_writer, "Dachparallel", m_Dachparallel.ToString)

        ' Modultyp
        If Not (IsNothing(m_PVModul)) Then
            ' The module type sits under PVModul with its concrete type name as the Type
            ' attribute, as ReadXml reads it back.
            p_writer.WriteStartElement("PVModul")
            p_writer.WriteAttributeString("Type", m_PVModul.GetType.AssemblyQualifiedName)
            m_PVModul.WriteXml(p_writer)
            p_writer.WriteEndElement()
        End If

        ' Standort
        If Not (IsNothing(Standort)) Then
            p_writer.WriteStartElement("Standort")
            Standort.WriteXml(p_writer)
            p_writer.WriteEndElement()
        End If

        ' Liste der einzelne Solarmodule
        If Not (IsNothing(m_listePVModule)) Then
            p_writer.WriteStartElement("ListePVModule")
            For Each i As PVModul In m_listePVModule
                p_writer.WriteStartElement("Item")
                i.WriteXml(p_writer)
                p_writer.WriteEndElement()
            Next
            p_writer.WriteEndElement()
        End If

        ' Liste der einzelne PV-Generator Einheiten mit Angabe des Dateinamens des Bilder
        If Not (IsNothing(m_ListePvGeneratorEinheiten)) Then
            p_writer.WriteStartElement("ListePvGeneratorEinheiten")
            ' The list holds interface references, so items can be different implementations. Each
            ' entry therefore records its concrete type as its Type attribute.
            For Each i As IGeneratoreinheit In m_ListePvGeneratorEinheiten
                p_writer.WriteStartElement("Generatoren")
                p_writer.WriteAttributeString("Type", i.GetType.AssemblyQualifiedName)
                i.WriteXml(p_writer)
                p_writer.WriteEndElement()
            Next
            p_writer.WriteEndElement()
        End If

        ' Liste der zusammengefassten Modulefelder (d500)
        If Not (IsNothing(m_listeModulfelder)) Then

            ' Liste der Modulfelder
            p_writer.WriteStartElement("ListeModulfelder")
            ' Module fields and merged module fields are kept in two separate lists, and each is
            ' written under its own element.
            For Each i As Modulfield In m_listeModulfelder
                p_writer.WriteStartElement("Item")
                i.WriteXml(p_writer)
                p_writer.WriteEndElement()
            Next
            p_writer.WriteEndElement()
        End If

        ' Liste der zusammengefassten Modulefelder (d500x2)
        If Not (IsNothing(m_ListeZusammengefassteModulfelder)) Then

            ' Liste der Modulfelder
            p_writer.WriteStartElement("ListeZusammengefassteModulfelder")
            For Each i As ZusammengefasstesModulfeld In m_ListeZusammengefassteModulfelder
                p_writer.WriteStartElement("Item")
                i.writeXML(p_writer)
                p_writer.WriteEndElement()
            Next
            p_writer.WriteEndElement()
        End If

        ' Dachkonstruktion
        If Not (IsNothing(m_listeDachkonstruktion)) Then

            ' Liste der Dachkonstruktionen
            p_writer.WriteStartElement("ListeDachkonstruktion")
            For Each i As Dachkonstruktion In m_listeDachkonstruktion
                p_writer.WriteStartElement("Item")
                i.WriteXml(p_writer)
                p_writer.WriteEndElement()
            Next
            p_writer.WriteEndElement()

        End If

        ' Schienen
        If Not (IsNothing(m_listeSchienen)) Then

            ' Fuer jede Schiene
            p_writer.WriteStartElement("ListeSchienen")
            For Each i As Rail In m_listeSchienen
                p_writer.WriteStartElement("Item")
                i.WriteXml(p_writer)
                p_writer.WriteEndElement()
            Next
            p_writer.WriteEndElement()

        End If

        ' Liste der Dachobjekte
        If Not (IsNothing(m_listeDachobjekte)) Then
            p_writer.WriteStartElement("Listedachobjekte")
            ' Roof objects can be subclasses of Dachobjekt, so each Item stores its runtime type
            ' as its Type attribute.
            For Each i As Dachobjekt In m_listeDachobjekte
                p_writer.WriteStartElement("Item")
                p_writer.WriteAttributeString("Type", (i).GetType.AssemblyQualifiedName)
                i.writeXML(p_writer)
                p_writer.WriteEndElement()
            Next
            p_writer.WriteEndElement()
        End If

        ' Liste der Schatten
        If Not (IsNothing(m_listeSchatten)) Then
            p_writer.WriteStartElement("ListeSchatten")
            ' As with roof objects, each shadow stores its runtime type as an attribute because the list can
            ' mix Shadow subclasses.
            For Each i As Shadow In m_listeSchatten
                p_writer.WriteStartElement("Item")
                p_writer.WriteAttributeString("Type", (i).GetType.AssemblyQualifiedName)
                i.WriteXml(p_writer)
                p_writer.WriteEndElement()
            Next
            p_writer.WriteEndElement()
        End If

        ' Liste der Dachhaken
        If Not (IsNothing(m_listeDachhaken)) Then
            p_writer.WriteStartElement("ListeDachhaken")
            For Each i As RafterPoint In m_listeDachhaken
                p_writer.WriteStartElement("Item")
                i.WriteXml(p_writer)
                p_writer.WriteEndElement()
            Next
            p_writer.WriteEndElement()
        End If

        ' Liste der einzelne Verschraubdosen der Solarmodule
        If Not (IsNothing(m_listeAnschlussDosenPVModul)) AndAlso m_listeAnschlussDosenPVModul.Count > 0 Then
            p_writer.WriteStartElement("ListeAnschlussDosenPVModule")
            For Each i As AnschlussDosePVModul In m_listeAnschlussDosenPVModul
                p_writer.WriteStartElement("Item")
                i.WriteXml(p_writer)
                p_writer.WriteEndElement()
            Next
            p_writer.WriteEndElement()
        End If

        ' Liste der einzelnen Kabel
        If Not (IsNothing(m_listeKabelZwischenAnschlussDosenPVModul)) AndAlso m_listeKabelZwischenAnschlussDosenPVModul.Count > 0 Then
            p_writer.WriteStartElement("ListeKabelZwischenAnschlussDosenPVModule")
            For Each i As Kabel In m_listeKabelZwischenAnschlussDosenPVModul
                p_writer.WriteStartElement("Item")
                i.writeXML(p_writer)
                p_writer.WriteEndElement()
            Next
            p_writer.WriteEndElement()
        End If

        ' Querlattung
        If Not (IsNothing(m_Querlattung)) AndAlso m_Querlattung.Count > 0 Then
            p_writer.WriteStartElement("ListeQuerlattung")
            For Each q In m_Querlattung
                p_writer.WriteStartElement("Item")
                q.WriteXml(p_writer)
                p_writer.WriteEndElement()
            Next
            p_writer.WriteEndElement()
        End If

        ' Groesse des Buegels
        If Not (IsNothing(m_Buegel)) AndAlso m_Buegel.Count > 0 Then

            ' Root
            p_writer.WriteStartElement("ListeGroesseBuegel")

            ' Groesse (Startposition und Ende)
            For Each b As Buegel In m_Buegel
                ' Each bracket writes its own start and end position inside an Item element.
                p_writer.WriteStartElement("Item")
                b.WriteXml(p_writer)
                p_writer.WriteEndElement()
            Next

            ' Root
            p_writer.WriteEndElement()
        End If

        ' Liste der Verblechungen
        If Not (IsNothing(m_Verblechungen)) AndAlso m_Verblechungen.Count > 0 Then
            p_writer.WriteStartElement("ListeVerblechungen")
            For Each i As Verblechung In m_Verblechungen
                p_writer.WriteStartElement("Item")
                i.WriteXml(p_writer)
                p_writer.WriteEndElement()
            Next
            p_writer.WriteEndElement()
        End If

        ' Liste der Dachabmessungen
        If Not (IsNothing(m_ListeDachabmessungen)) AndAlso m_ListeDachabmessungen.Count > 0 Then
            p_writer.WriteStartElement("ListeDachabmessungen")
            For Each a In m_ListeDachabmessungen
                p_writer.WriteStartElement("Item")
                a.WriteXml(p_writer)
                p_writer.WriteEndElement()
            Next
            p_writer.WriteEndElement()
        End If

        ' ListeOfErrorNumbers
        If Not (IsNothing(m_listOfErrorTextKeys)) AndAlso m_listOfErrorTextKeys.Count > 0 Then
            ' The element name says IDs, but the entries are error text keys. Each key is written
            ' as the text of its own Item element.
            p_writer.WriteStartElement("ListeFehlermeldungenIDs")
            For Each i As String In m_listOfErrorTextKeys
                m_writeToXml(p_writer, "Item", i)
            Next
            p_writer.WriteEndElement()
        End If

        ' Bedarfsliste
        If Not (IsNothing(m_Bedarfsliste)) Then
            p_writer.WriteStartElement("Bedarfsliste")
            ' The requirements list is written as one nested element. The Nothing check skips it
            ' entirely when no list exists.
            m_Bedarfsliste.WriteXML(p_writer)
            p_writer.WriteEndElement()
        End If

        ' Laenge des Kabels in Zusammenhang mit Modulen
        m_writeToXml(p_writer, "LaengeKabelAmModul_cm", Helper.GetZahlAlsStr(m_LaengeKabelAmModul_cm))

        ' String der Notizen
        m_writeToXml(p_writer, "DruckDatenDachNotizen", m_DruckDatenDachNotizen)

        ' Sichtbare Breite vom Ziegel
        m_writeToXml(p_writer, "SichtbareBreiteZiegel_cm", GetZahlAlsStr(m_SichtbareBreiteZiegel_cm))

        ' Sichtbare Laenge vom Ziegel
        m_writeToXml(p_writer, "SichtbareLaengeZiegel_cm", GetZahlAlsStr(m_SichtbareLaengeZiegel_cm))

        ' Horizontaler Abstand zur Nord-West Ecke
        m_writeToXml(p_writer, "AbstandHorizontalStartpunkt_cm", GetZahlAlsStr(m_AbstandHorizontalStartpunkt_cm))

        ' Vertikaler Abstand zur Nord-West Ecke
        m_writeToXml(p_writer, "AbstandVertikalStartpunkt_cm", GetZahlAlsStr(m_AbstandVertikalStartpunkt_cm))

        ' Startposition des Ziegel-Rasters
        If Not (IsNothing(m_StartPositionZiegelRaster)) Then
            ' The tile grid start position is written last, after the scalar tile and start point
            ' values.
            p_writer.WriteElementString("StartPositionZiegelRaster", m_StartPositionZiegelRaster.ToString())
        End If

    End Sub

End Class

End Namespace
